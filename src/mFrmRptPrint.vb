Imports System.Drawing.Printing

''' <summary>
''' エラーリスト: draws the rows of gudtTNATZ with mintERR &lt;&gt; 0 (the error CSV's fields) with a
''' PrintDocument. gintPrintType 1 shows it in a preview, 2 prints it, 3 exports it as PDF to
''' gobjCommDB.mstrCSV_Write_File_Name; 2 and 3 close the form when done.
''' </summary>
Public Class mFrmRptPrint
    Inherits Form

    Public mdocPrint As PrintDocument
    Public mpvwPrint As PrintPreviewControl

    Private ReadOnly mfntBody As Font
    Private ReadOnly mfntTitle As Font
    Private mlstRows As List(Of Integer)      ' gudtTNATZ indexes with an error
    Private mintNextRow As Integer            ' next entry of mlstRows to print
    Private mintPage As Integer
    Private mintPageTotal As Integer

    ' Column widths in 1/100 inch; the last column (エラー内容) takes what is left.
    Private Shared ReadOnly mintColW() As Integer = {40, 70, 45, 55, 65, 30, 120, 85}
    Private Const LINE_H As Single = 18
    Private Const TITLE_H As Single = 55
    Private Const FOOT_H As Single = 25

    Public Sub New()
        mfntBody = New Font("ＭＳ ゴシック", 9)
        mfntTitle = New Font("ＭＳ ゴシック", 14, FontStyle.Bold)

        mdocPrint = New PrintDocument
        mdocPrint.DocumentName = gstrPGMID & " エラーリスト"
        AddHandler mdocPrint.BeginPrint, AddressOf docPrint_BeginPrint
        AddHandler mdocPrint.PrintPage, AddressOf docPrint_PrintPage

        Text = "エラーリスト"
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(1000, 850)

        mpvwPrint = New PrintPreviewControl With {.Dock = DockStyle.Fill}
        Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 36}
        Dim btnClose As New Button With {.Text = "閉じる", .Width = 90}
        AddHandler btnClose.Click, Sub() Close()
        pnl.Controls.Add(btnClose)
        Controls.Add(mpvwPrint)
        Controls.Add(pnl)
        CancelButton = btnClose
    End Sub

    Private Sub mFrmRptPrint_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        subSetPrinter()
        Select Case gintPrintType
            Case 1
                mpvwPrint.Document = mdocPrint
                mpvwPrint.Zoom = 1.0               ' 100%; AutoZoom makes the page too small to read
            Case 2
                subPrint()
            Case 3
                ActiveReports.Export.Pdf.PdfExport.Export(mdocPrint, gobjCommDB.mstrCSV_Write_File_Name)
        End Select
        If gintPrintType = 2 OrElse gintPrintType = 3 Then Close()
    End Sub

    ''' <summary>Prints without a progress dialog. Mono (libgdiplus) misplaces text on its printer surface
    ''' while lines and images are right, so the pages are rendered as images first and those images are printed.</summary>
    Private Sub subPrint()
        Dim pvc As New PagePreviewController
        mdocPrint.PrintController = pvc
        mdocPrint.Print()
        mdocPrint.PrintController = New StandardPrintController
        Dim pages() As PreviewPageInfo = pvc.GetPreviewPageInfo()
        Dim n As Integer = 0
        Using docImg As New PrintDocument With {.PrinterSettings = mdocPrint.PrinterSettings, .DefaultPageSettings = mdocPrint.DefaultPageSettings,
                                                .DocumentName = mdocPrint.DocumentName, .PrintController = New StandardPrintController}
            AddHandler docImg.PrintPage, Sub(s As Object, ev As PrintPageEventArgs)
                                             ev.Graphics.DrawImage(pages(n).Image, ev.PageBounds)
                                             n += 1
                                             ev.HasMorePages = n < pages.Length
                                         End Sub
            docImg.Print()
        End Using
        For Each p As PreviewPageInfo In pages
            p.Image.Dispose()
        Next
    End Sub

    ''' <summary>Printer: gstrPrinterNm, else gstrIniプリンター, else the default; A4 when it has it (also for
    ''' the preview and the PDF, so they match the print).</summary>
    Private Sub subSetPrinter()
        ' Only installed names are set: Mono throws on an unknown printer name.
        Dim lstInstalled As New List(Of String)
        For Each strName As String In PrinterSettings.InstalledPrinters
            lstInstalled.Add(strName)
        Next
        For Each strName As String In New String() {gstrPrinterNm, gstrIniプリンター}
            If Not String.IsNullOrEmpty(strName) AndAlso lstInstalled.Contains(strName) Then
                mdocPrint.PrinterSettings.PrinterName = strName
                Exit For
            End If
        Next
        For Each ps As PaperSize In mdocPrint.PrinterSettings.PaperSizes
            If ps.Kind = PaperKind.A4 Then mdocPrint.DefaultPageSettings.PaperSize = ps : Exit For
        Next
    End Sub

    Private Sub docPrint_BeginPrint(sender As Object, e As PrintEventArgs)
        mlstRows = New List(Of Integer)
        If gudtTNATZ IsNot Nothing Then
            For i As Integer = 1 To gudtTNATZ.Length - 1
                If gudtTNATZ(i).mintERR <> 0 Then mlstRows.Add(i)
            Next
        End If
        mintNextRow = 0
        mintPage = 0
        mintPageTotal = 0
    End Sub

    Private Sub docPrint_PrintPage(sender As Object, e As PrintPageEventArgs)
        Dim g As Graphics = e.Graphics
        Dim rb As Rectangle = e.PageBounds
        ' Narrow margins (0.4 inch) so the error text has room on A4 portrait.
        Dim sngL As Single = rb.Left + 40, sngR As Single = rb.Right - 40
        Dim sngT As Single = rb.Top + 40, sngB As Single = rb.Bottom - 40
        Dim intPerPage As Integer = Math.Max(1, CInt(Math.Floor((sngB - sngT - TITLE_H - LINE_H - FOOT_H) / LINE_H)))
        If mintPageTotal = 0 Then mintPageTotal = Math.Max(1, CInt(Math.Ceiling(mlstRows.Count / intPerPage)))
        mintPage += 1

        Dim sfL As New StringFormat With {.Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap, .LineAlignment = StringAlignment.Center}
        Dim sfR As New StringFormat(sfL) With {.Alignment = StringAlignment.Far}
        Dim sfC As New StringFormat(sfL) With {.Alignment = StringAlignment.Center}

        ' Title, program id and date.
        g.DrawString(gHeaderTitle & " エラーリスト", mfntTitle, Brushes.Black, New RectangleF(sngL, sngT, sngR - sngL, 30), sfC)
        g.DrawString(gstrPGMID, mfntBody, Brushes.Black, New RectangleF(sngL, sngT, 200, 20), sfL)
        g.DrawString(Now.ToString("yyyy/MM/dd HH:mm"), mfntBody, Brushes.Black, New RectangleF(sngR - 200, sngT, 200, 20), sfR)

        ' Column x positions.
        Dim sngX(9) As Single
        sngX(0) = sngL
        For c As Integer = 0 To 7
            sngX(c + 1) = sngX(c) + mintColW(c)
        Next
        sngX(9) = sngR

        Dim sngY As Single = sngT + TITLE_H
        With gudt帳票ヘッダー項目Data(0)
            subDrawLine(g, sngX, sngY, sfL, .mstrHeaderNm1, .mstrHeaderNm2, .mstrHeaderNm3, .mstrHeaderNm4, .mstrHeaderNm5,
                        .mstrHeaderNm6, .mstrHeaderNm7, .mstrHeaderNm8, .mstrHeaderNm9)
        End With
        g.DrawLine(Pens.Black, sngL, sngY, sngR, sngY)
        sngY += LINE_H
        g.DrawLine(Pens.Black, sngL, sngY, sngR, sngY)

        Dim intCnt As Integer = 0
        Do While mintNextRow < mlstRows.Count AndAlso intCnt < intPerPage
            Dim i As Integer = mlstRows(mintNextRow)
            With gudtTNATZ(i)
                subDrawLine(g, sngX, sngY, sfL, i.ToString, .mintSDATE.ToString, .mintTENPO.ToString, .mintSIIRE.ToString,
                            .mintDENP.ToString, .mintGYO.ToString, .mlngJAN.ToString,
                            If(.mintERR = 9, "未処理エラー", "処理エラー"), .mstrErr)
            End With
            sngY += LINE_H
            mintNextRow += 1
            intCnt += 1
        Loop
        g.DrawLine(Pens.Black, sngL, sngY, sngR, sngY)

        g.DrawString(mintPage & " / " & mintPageTotal, mfntBody, Brushes.Black, New RectangleF(sngL, sngB - FOOT_H, sngR - sngL, FOOT_H), sfC)
        e.HasMorePages = mintNextRow < mlstRows.Count
    End Sub

    Private Sub subDrawLine(g As Graphics, sngX() As Single, sngY As Single, sf As StringFormat, ParamArray strCol() As String)
        For c As Integer = 0 To 8
            g.DrawString(If(strCol(c), ""), mfntBody, Brushes.Black, New RectangleF(sngX(c) + 2, sngY, sngX(c + 1) - sngX(c) - 4, LINE_H), sf)
        Next
    End Sub

    ''' <summary>Mono's PreviewPrintController leaves each page's Graphics open; it is closed here so the page
    ''' images can be disposed safely (a Graphics finalized after its image crashes libgdiplus).</summary>
    Private Class PagePreviewController
        Inherits PreviewPrintController
        Public Overrides Sub OnEndPage(document As PrintDocument, e As PrintPageEventArgs)
            MyBase.OnEndPage(document, e)
            e.Graphics.Dispose()
        End Sub
    End Class

End Class
