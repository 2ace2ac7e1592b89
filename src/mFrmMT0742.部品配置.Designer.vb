Partial Class mFrmMT0742
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel
        Me.lblMemo1 = New System.Windows.Forms.Label
        Me.CntHP = New cntHaedPanel.cntHeadPanel
        Me.lbl処理区分 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRead_Co = New System.Windows.Forms.Label
        Me.lblOK_Co = New System.Windows.Forms.Label
        Me.lblOKNG_Co = New System.Windows.Forms.Label
        Me.lblSyori_Co = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblTouroku_Co = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtRead_File = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbnERROn = New System.Windows.Forms.RadioButton
        Me.rbnERROff = New System.Windows.Forms.RadioButton
        Me.lblNG_CO = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtSDATE = New NnsTextBox.NnsTextBox
        Me.lblTENPO_CD = New System.Windows.Forms.Label
        Me.lblTenpo = New System.Windows.Forms.Label
        Me.lblTENPO_NM = New System.Windows.Forms.Label
        Me.lblTANA_CD = New System.Windows.Forms.Label
        Me.lblTANA = New System.Windows.Forms.Label
        Me.lblSYOHN_KOSU = New System.Windows.Forms.Label
        Me.lblSYOHN = New System.Windows.Forms.Label
        Me.lblKOMENNTO = New System.Windows.Forms.Label
        Me.lblMEMO = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 0
        Me.CntFP.TabStop = False
        '
        'lblMemo1
        '
        Me.lblMemo1.BackColor = System.Drawing.Color.Transparent
        Me.lblMemo1.Font = New System.Drawing.Font("MS UI Gothic", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMemo1.ForeColor = System.Drawing.Color.Blue
        Me.lblMemo1.Location = New System.Drawing.Point(8, 592)
        Me.lblMemo1.Name = "lblMemo1"
        Me.lblMemo1.Size = New System.Drawing.Size(996, 24)
        Me.lblMemo1.TabIndex = 0
        Me.lblMemo1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lbl処理区分
        '
        Me.lbl処理区分.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl処理区分.Font = New System.Drawing.Font("ＭＳ ゴシック", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl処理区分.Location = New System.Drawing.Point(4, 60)
        Me.lbl処理区分.Name = "lbl処理区分"
        Me.lbl処理区分.Size = New System.Drawing.Size(256, 32)
        Me.lbl処理区分.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(96, 400)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 28)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "データ件数 : "
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(356, 400)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 28)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "正常件数 : "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(356, 428)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(184, 28)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "処理エラー件数 : "
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblRead_Co
        '
        Me.lblRead_Co.BackColor = System.Drawing.Color.White
        Me.lblRead_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRead_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblRead_Co.ForeColor = System.Drawing.Color.Black
        Me.lblRead_Co.Location = New System.Drawing.Point(220, 400)
        Me.lblRead_Co.Name = "lblRead_Co"
        Me.lblRead_Co.Size = New System.Drawing.Size(124, 28)
        Me.lblRead_Co.TabIndex = 3
        Me.lblRead_Co.Text = "0 "
        Me.lblRead_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOK_Co
        '
        Me.lblOK_Co.BackColor = System.Drawing.Color.White
        Me.lblOK_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOK_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOK_Co.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOK_Co.Location = New System.Drawing.Point(540, 400)
        Me.lblOK_Co.Name = "lblOK_Co"
        Me.lblOK_Co.Size = New System.Drawing.Size(124, 28)
        Me.lblOK_Co.TabIndex = 4
        Me.lblOK_Co.Text = "0 "
        Me.lblOK_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOKNG_Co
        '
        Me.lblOKNG_Co.BackColor = System.Drawing.Color.White
        Me.lblOKNG_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOKNG_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblOKNG_Co.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblOKNG_Co.Location = New System.Drawing.Point(540, 428)
        Me.lblOKNG_Co.Name = "lblOKNG_Co"
        Me.lblOKNG_Co.Size = New System.Drawing.Size(124, 28)
        Me.lblOKNG_Co.TabIndex = 5
        Me.lblOKNG_Co.Text = "0 "
        Me.lblOKNG_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSyori_Co
        '
        Me.lblSyori_Co.BackColor = System.Drawing.Color.White
        Me.lblSyori_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSyori_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSyori_Co.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSyori_Co.Location = New System.Drawing.Point(796, 400)
        Me.lblSyori_Co.Name = "lblSyori_Co"
        Me.lblSyori_Co.Size = New System.Drawing.Size(124, 28)
        Me.lblSyori_Co.TabIndex = 18
        Me.lblSyori_Co.Text = "0 "
        Me.lblSyori_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label6.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(672, 400)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(124, 28)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "処理件数 : "
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTouroku_Co
        '
        Me.lblTouroku_Co.BackColor = System.Drawing.Color.White
        Me.lblTouroku_Co.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTouroku_Co.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTouroku_Co.ForeColor = System.Drawing.Color.Blue
        Me.lblTouroku_Co.Location = New System.Drawing.Point(796, 428)
        Me.lblTouroku_Co.Name = "lblTouroku_Co"
        Me.lblTouroku_Co.Size = New System.Drawing.Size(124, 28)
        Me.lblTouroku_Co.TabIndex = 21
        Me.lblTouroku_Co.Text = "0 "
        Me.lblTouroku_Co.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label7.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(672, 428)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(124, 28)
        Me.Label7.TabIndex = 20
        Me.Label7.Text = "登録件数 : "
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(28, 104)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(192, 28)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "取込ファイル :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtRead_File
        '
        Me.txtRead_File.AcceptsTab = True
        Me.txtRead_File.Enabled = False
        Me.txtRead_File.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtRead_File.Location = New System.Drawing.Point(28, 132)
        Me.txtRead_File.Name = "txtRead_File"
        Me.txtRead_File.ReadOnly = True
        Me.txtRead_File.Size = New System.Drawing.Size(960, 26)
        Me.txtRead_File.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbnERROn)
        Me.GroupBox1.Controls.Add(Me.rbnERROff)
        Me.GroupBox1.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(96, 492)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(824, 68)
        Me.GroupBox1.TabIndex = 38
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "エラー明細処理"
        '
        'rbnERROn
        '
        Me.rbnERROn.AutoSize = True
        Me.rbnERROn.Location = New System.Drawing.Point(408, 28)
        Me.rbnERROn.Name = "rbnERROn"
        Me.rbnERROn.Size = New System.Drawing.Size(352, 23)
        Me.rbnERROn.TabIndex = 1
        Me.rbnERROn.TabStop = True
        Me.rbnERROn.Text = "エラーとして棚卸処理（致命的エラーは除く）"
        Me.rbnERROn.UseVisualStyleBackColor = True
        '
        'rbnERROff
        '
        Me.rbnERROff.AutoSize = True
        Me.rbnERROff.Location = New System.Drawing.Point(120, 28)
        Me.rbnERROff.Name = "rbnERROff"
        Me.rbnERROff.Size = New System.Drawing.Size(211, 23)
        Me.rbnERROff.TabIndex = 0
        Me.rbnERROff.TabStop = True
        Me.rbnERROff.Text = "エラー行棚卸処理しない"
        Me.rbnERROff.UseVisualStyleBackColor = True
        '
        'lblNG_CO
        '
        Me.lblNG_CO.BackColor = System.Drawing.Color.White
        Me.lblNG_CO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNG_CO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblNG_CO.ForeColor = System.Drawing.Color.Red
        Me.lblNG_CO.Location = New System.Drawing.Point(540, 456)
        Me.lblNG_CO.Name = "lblNG_CO"
        Me.lblNG_CO.Size = New System.Drawing.Size(124, 28)
        Me.lblNG_CO.TabIndex = 6
        Me.lblNG_CO.Text = "0 "
        Me.lblNG_CO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label10.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(356, 456)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(184, 28)
        Me.Label10.TabIndex = 42
        Me.Label10.Text = "未処理エラー件数 : "
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label5.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(220, 180)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(124, 28)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "登録日付*: "
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtSDATE
        '
        Me.txtSDATE.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSDATE.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSDATE.Location = New System.Drawing.Point(344, 180)
        Me.txtSDATE.MaxLength = 8
        Me.txtSDATE.Name = "txtSDATE"
        Me.txtSDATE.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.Free
        Me.txtSDATE.NnsDecimal = 0
        Me.txtSDATE.NnsDefault = ""
        Me.txtSDATE.NnsErrValue = False
        Me.txtSDATE.NnsExitCheck = True
        Me.txtSDATE.NnsFormat = "0000/00/00"
        Me.txtSDATE.NnsMaxByte = 8
        Me.txtSDATE.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txtSDATE.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtSDATE.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txtSDATE.NnsMsg = "入力は 日付 です。"
        Me.txtSDATE.NnsNextFocus = True
        Me.txtSDATE.NnsOnlyChar = ""
        Me.txtSDATE.NnsSelAll = True
        Me.txtSDATE.Nnsﾏｲﾅｽ = False
        Me.txtSDATE.Size = New System.Drawing.Size(144, 28)
        Me.txtSDATE.TabIndex = 45
        Me.txtSDATE.Tag = "5"
        Me.txtSDATE.Text = "12345678901234"
        Me.txtSDATE.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblTENPO_CD
        '
        Me.lblTENPO_CD.BackColor = System.Drawing.Color.White
        Me.lblTENPO_CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTENPO_CD.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTENPO_CD.ForeColor = System.Drawing.Color.Black
        Me.lblTENPO_CD.Location = New System.Drawing.Point(344, 216)
        Me.lblTENPO_CD.Name = "lblTENPO_CD"
        Me.lblTENPO_CD.Size = New System.Drawing.Size(144, 28)
        Me.lblTENPO_CD.TabIndex = 0
        Me.lblTENPO_CD.Text = "0 "
        Me.lblTENPO_CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTenpo
        '
        Me.lblTenpo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTenpo.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTenpo.Location = New System.Drawing.Point(220, 216)
        Me.lblTenpo.Name = "lblTenpo"
        Me.lblTenpo.Size = New System.Drawing.Size(124, 28)
        Me.lblTenpo.TabIndex = 46
        Me.lblTenpo.Text = "棚卸店舗 : "
        Me.lblTenpo.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTENPO_NM
        '
        Me.lblTENPO_NM.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTENPO_NM.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTENPO_NM.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTENPO_NM.ForeColor = System.Drawing.Color.Black
        Me.lblTENPO_NM.Location = New System.Drawing.Point(488, 216)
        Me.lblTENPO_NM.Name = "lblTENPO_NM"
        Me.lblTENPO_NM.Size = New System.Drawing.Size(284, 28)
        Me.lblTENPO_NM.TabIndex = 48
        Me.lblTENPO_NM.Text = "0 "
        Me.lblTENPO_NM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTANA_CD
        '
        Me.lblTANA_CD.BackColor = System.Drawing.Color.White
        Me.lblTANA_CD.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTANA_CD.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTANA_CD.ForeColor = System.Drawing.Color.Black
        Me.lblTANA_CD.Location = New System.Drawing.Point(344, 248)
        Me.lblTANA_CD.Name = "lblTANA_CD"
        Me.lblTANA_CD.Size = New System.Drawing.Size(144, 28)
        Me.lblTANA_CD.TabIndex = 1
        Me.lblTANA_CD.Text = "0 "
        Me.lblTANA_CD.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTANA
        '
        Me.lblTANA.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTANA.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTANA.Location = New System.Drawing.Point(220, 248)
        Me.lblTANA.Name = "lblTANA"
        Me.lblTANA.Size = New System.Drawing.Size(124, 28)
        Me.lblTANA.TabIndex = 49
        Me.lblTANA.Text = "棚番号 : "
        Me.lblTANA.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSYOHN_KOSU
        '
        Me.lblSYOHN_KOSU.BackColor = System.Drawing.Color.White
        Me.lblSYOHN_KOSU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSYOHN_KOSU.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSYOHN_KOSU.ForeColor = System.Drawing.Color.Black
        Me.lblSYOHN_KOSU.Location = New System.Drawing.Point(344, 280)
        Me.lblSYOHN_KOSU.Name = "lblSYOHN_KOSU"
        Me.lblSYOHN_KOSU.Size = New System.Drawing.Size(144, 28)
        Me.lblSYOHN_KOSU.TabIndex = 2
        Me.lblSYOHN_KOSU.Text = "0 "
        Me.lblSYOHN_KOSU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSYOHN
        '
        Me.lblSYOHN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSYOHN.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSYOHN.Location = New System.Drawing.Point(220, 280)
        Me.lblSYOHN.Name = "lblSYOHN"
        Me.lblSYOHN.Size = New System.Drawing.Size(124, 28)
        Me.lblSYOHN.TabIndex = 51
        Me.lblSYOHN.Text = "商品数 : "
        Me.lblSYOHN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKOMENNTO
        '
        Me.lblKOMENNTO.BackColor = System.Drawing.Color.White
        Me.lblKOMENNTO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKOMENNTO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKOMENNTO.ForeColor = System.Drawing.Color.Black
        Me.lblKOMENNTO.Location = New System.Drawing.Point(344, 312)
        Me.lblKOMENNTO.Name = "lblKOMENNTO"
        Me.lblKOMENNTO.Size = New System.Drawing.Size(568, 28)
        Me.lblKOMENNTO.TabIndex = 54
        Me.lblKOMENNTO.Text = "12345678901234567890123456789012345678901234567890"
        Me.lblKOMENNTO.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMEMO
        '
        Me.lblMEMO.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMEMO.Font = New System.Drawing.Font("MS UI Gothic", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMEMO.Location = New System.Drawing.Point(220, 312)
        Me.lblMEMO.Name = "lblMEMO"
        Me.lblMEMO.Size = New System.Drawing.Size(124, 28)
        Me.lblMEMO.TabIndex = 53
        Me.lblMEMO.Text = "コメント : "
        Me.lblMEMO.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mFrmMT0742
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblKOMENNTO)
        Me.Controls.Add(Me.lblMEMO)
        Me.Controls.Add(Me.lblSYOHN_KOSU)
        Me.Controls.Add(Me.lblSYOHN)
        Me.Controls.Add(Me.lblTANA_CD)
        Me.Controls.Add(Me.lblTANA)
        Me.Controls.Add(Me.lblTENPO_NM)
        Me.Controls.Add(Me.lblTENPO_CD)
        Me.Controls.Add(Me.lblTenpo)
        Me.Controls.Add(Me.txtSDATE)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblNG_CO)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtRead_File)
        Me.Controls.Add(Me.lblTouroku_Co)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.lblSyori_Co)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblOKNG_Co)
        Me.Controls.Add(Me.lblOK_Co)
        Me.Controls.Add(Me.lblRead_Co)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lbl処理区分)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.lblMemo1)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "mFrmMT0742"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT0742商品CSV取込"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
