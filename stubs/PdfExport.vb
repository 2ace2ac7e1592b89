' 作業用の代替: a working stand-in for the report engine's PDF export (ActiveReports.Export.Pdf.PdfExport), which is not available.
' It renders the pages of a System.Drawing.Printing.PrintDocument with a PreviewPrintController and writes
' each page image as one PDF page with PDFsharp 6.2.4. PDFsharp draws only images here, so no font resolver is needed.
Imports System.Drawing.Printing
Imports System.IO
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Namespace ActiveReports.Export.Pdf

    Public Class PdfExport

        ''' <summary>Writes every page of document to strPath as a PDF file (one page per printed page).</summary>
        Public Shared Sub Export(ByVal document As PrintDocument, ByVal strPath As String)
            Dim oldController As PrintController = document.PrintController
            Dim preview As New PagePreviewController
            Dim pages() As PreviewPageInfo
            Try
                document.PrintController = preview
                document.Print()
                pages = preview.GetPreviewPageInfo()
            Finally
                document.PrintController = oldController
            End Try

            Using pdf As New PdfDocument
                pdf.Info.Title = document.DocumentName
                For Each info As PreviewPageInfo In pages
                    Using ms As New MemoryStream
                        info.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png)
                        ms.Position = 0
                        ' PhysicalSize is in 1/100 inch; A4 when it is not known.
                        Dim w As Double = If(info.PhysicalSize.Width > 0, info.PhysicalSize.Width * 0.72, 595.28)
                        Dim h As Double = If(info.PhysicalSize.Height > 0, info.PhysicalSize.Height * 0.72, 841.89)
                        Dim page As PdfPage = pdf.AddPage()
                        page.Width = XUnit.FromPoint(w)
                        page.Height = XUnit.FromPoint(h)
                        Using img As XImage = XImage.FromStream(ms), gfx As XGraphics = XGraphics.FromPdfPage(page)
                            gfx.DrawImage(img, 0, 0, w, h)
                        End Using
                    End Using
                    info.Image.Dispose()
                Next
                pdf.Save(strPath)
            End Using
        End Sub

    End Class

    ''' <summary>A PreviewPrintController that closes each page's Graphics: Mono's leaves it open, and a Graphics
    ''' finalized after its page image was disposed crashes libgdiplus.</summary>
    Friend NotInheritable Class PagePreviewController
        Inherits PreviewPrintController
        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            MyBase.OnEndPage(document, e)
            e.Graphics.Dispose()
        End Sub
    End Class

End Namespace
