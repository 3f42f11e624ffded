<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMST011
    Inherits EvviRio.frmBaseMaster

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMST011))
        Me.grpTabBase = New System.Windows.Forms.GroupBox()
        Me.iedUserNm = New TORVAVIK.Win.Controls.EditEx()
        Me.iedMemo = New TORVAVIK.Win.Controls.EditEx()
        Me.lblUserNm = New System.Windows.Forms.Label()
        Me.lblMemo = New System.Windows.Forms.Label()
        Me.imaZipCd = New TORVAVIK.Win.Controls.MaskEx()
        Me.iedFax = New TORVAVIK.Win.Controls.EditEx()
        Me.iedTel = New TORVAVIK.Win.Controls.EditEx()
        Me.lblFax = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblTel = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblZipCd = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblAddress3 = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblAddress2 = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblAddress1 = New TORVAVIK.Win.Controls.LabelEx()
        Me.iedAddress3 = New TORVAVIK.Win.Controls.EditEx()
        Me.iedAddress2 = New TORVAVIK.Win.Controls.EditEx()
        Me.iedAddress1 = New TORVAVIK.Win.Controls.EditEx()
        Me.iedEnterprise = New TORVAVIK.Win.Controls.EditEx()
        Me.lblEnterprise = New TORVAVIK.Win.Controls.LabelEx()
        Me.iedPresidentNm = New TORVAVIK.Win.Controls.EditEx()
        Me.lblPresidentNm = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblCompanyNm = New TORVAVIK.Win.Controls.LabelEx()
        Me.iedCompanyNm = New TORVAVIK.Win.Controls.EditEx()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.pnlRunButton = New System.Windows.Forms.Panel()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.grpTabBase.SuspendLayout()
        CType(Me.iedUserNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imaZipCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedFax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedTel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedAddress3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedAddress2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedAddress1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedEnterprise, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedPresidentNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedCompanyNm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRunButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTabBase
        '
        Me.grpTabBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabBase.Controls.Add(Me.iedUserNm)
        Me.grpTabBase.Controls.Add(Me.iedMemo)
        Me.grpTabBase.Controls.Add(Me.lblUserNm)
        Me.grpTabBase.Controls.Add(Me.lblMemo)
        Me.grpTabBase.Controls.Add(Me.imaZipCd)
        Me.grpTabBase.Controls.Add(Me.iedFax)
        Me.grpTabBase.Controls.Add(Me.iedTel)
        Me.grpTabBase.Controls.Add(Me.lblFax)
        Me.grpTabBase.Controls.Add(Me.lblTel)
        Me.grpTabBase.Controls.Add(Me.lblZipCd)
        Me.grpTabBase.Controls.Add(Me.lblAddress3)
        Me.grpTabBase.Controls.Add(Me.lblAddress2)
        Me.grpTabBase.Controls.Add(Me.lblAddress1)
        Me.grpTabBase.Controls.Add(Me.iedAddress3)
        Me.grpTabBase.Controls.Add(Me.iedAddress2)
        Me.grpTabBase.Controls.Add(Me.iedAddress1)
        Me.grpTabBase.Controls.Add(Me.iedEnterprise)
        Me.grpTabBase.Controls.Add(Me.lblEnterprise)
        Me.grpTabBase.Controls.Add(Me.iedPresidentNm)
        Me.grpTabBase.Controls.Add(Me.lblPresidentNm)
        Me.grpTabBase.Controls.Add(Me.lblCompanyNm)
        Me.grpTabBase.Controls.Add(Me.iedCompanyNm)
        Me.grpTabBase.Location = New System.Drawing.Point(8, 8)
        Me.grpTabBase.Name = "grpTabBase"
        Me.grpTabBase.Size = New System.Drawing.Size(486, 394)
        Me.grpTabBase.TabIndex = 0
        Me.grpTabBase.TabStop = False
        '
        'iedUserNm
        '
        Me.iedUserNm.AutoPad = False
        Me.iedUserNm.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.iedUserNm.HighlightText = True
        Me.iedUserNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedUserNm.LengthAsByte = True
        Me.iedUserNm.Location = New System.Drawing.Point(84, 20)
        Me.iedUserNm.MaxLength = 20
        Me.iedUserNm.Name = "iedUserNm"
        Me.iedUserNm.PadString = "0"c
        Me.iedUserNm.Size = New System.Drawing.Size(136, 20)
        Me.iedUserNm.TabIndex = 1
        Me.iedUserNm.Text = "あああああああああん"
        Me.iedUserNm.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedUserNm.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedMemo
        '
        Me.iedMemo.AcceptsReturn = True
        Me.iedMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.iedMemo.AutoPad = False
        Me.iedMemo.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.iedMemo.HighlightText = True
        Me.iedMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedMemo.LengthAsByte = True
        Me.iedMemo.Location = New System.Drawing.Point(84, 308)
        Me.iedMemo.MaxLength = 100
        Me.iedMemo.Multiline = True
        Me.iedMemo.Name = "iedMemo"
        Me.iedMemo.PadString = "0"c
        Me.iedMemo.ScrollBarMode = GrapeCity.Win.Input.ScrollBarMode.Fixed
        Me.iedMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.iedMemo.Size = New System.Drawing.Size(376, 32)
        Me.iedMemo.TabIndex = 21
        Me.iedMemo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedMemo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Top
        '
        'lblUserNm
        '
        Me.lblUserNm.AutoSize = True
        Me.lblUserNm.Location = New System.Drawing.Point(16, 24)
        Me.lblUserNm.Name = "lblUserNm"
        Me.lblUserNm.Size = New System.Drawing.Size(29, 12)
        Me.lblUserNm.TabIndex = 0
        Me.lblUserNm.Text = "氏名"
        '
        'lblMemo
        '
        Me.lblMemo.AutoSize = True
        Me.lblMemo.Location = New System.Drawing.Point(16, 312)
        Me.lblMemo.Name = "lblMemo"
        Me.lblMemo.Size = New System.Drawing.Size(29, 12)
        Me.lblMemo.TabIndex = 20
        Me.lblMemo.Text = "備考"
        '
        'imaZipCd
        '
        Me.imaZipCd.Format = New GrapeCity.Win.Input.MaskFormat("\D{3}-\D{4}", "", "")
        Me.imaZipCd.HighlightText = GrapeCity.Win.Input.HighlightText.Field
        Me.imaZipCd.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.imaZipCd.Location = New System.Drawing.Point(84, 148)
        Me.imaZipCd.Name = "imaZipCd"
        Me.imaZipCd.Size = New System.Drawing.Size(56, 20)
        Me.imaZipCd.TabAction = GrapeCity.Win.Input.TabAction.Field
        Me.imaZipCd.TabIndex = 9
        Me.imaZipCd.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.imaZipCd.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.imaZipCd.Value = ""
        '
        'iedFax
        '
        Me.iedFax.AllowSpace = GrapeCity.Win.Input.AllowSpace.None
        Me.iedFax.AutoPad = False
        Me.iedFax.Format = "#"
        Me.iedFax.HighlightText = True
        Me.iedFax.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.iedFax.LengthAsByte = True
        Me.iedFax.Location = New System.Drawing.Point(252, 276)
        Me.iedFax.MaxLength = 13
        Me.iedFax.Name = "iedFax"
        Me.iedFax.PadString = "0"c
        Me.iedFax.Size = New System.Drawing.Size(88, 20)
        Me.iedFax.TabIndex = 19
        Me.iedFax.Text = "090-0000-0000"
        Me.iedFax.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedFax.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedTel
        '
        Me.iedTel.AllowSpace = GrapeCity.Win.Input.AllowSpace.None
        Me.iedTel.AutoPad = False
        Me.iedTel.Format = "#"
        Me.iedTel.HighlightText = True
        Me.iedTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.iedTel.LengthAsByte = True
        Me.iedTel.Location = New System.Drawing.Point(84, 276)
        Me.iedTel.MaxLength = 13
        Me.iedTel.Name = "iedTel"
        Me.iedTel.PadString = "0"c
        Me.iedTel.Size = New System.Drawing.Size(88, 20)
        Me.iedTel.TabIndex = 17
        Me.iedTel.Text = "075-000-0000"
        Me.iedTel.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedTel.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblFax
        '
        Me.lblFax.AutoSize = True
        Me.lblFax.Location = New System.Drawing.Point(184, 280)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(65, 12)
        Me.lblFax.TabIndex = 18
        Me.lblFax.Text = "ファックス"
        '
        'lblTel
        '
        Me.lblTel.AutoSize = True
        Me.lblTel.Location = New System.Drawing.Point(16, 280)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.Size = New System.Drawing.Size(53, 12)
        Me.lblTel.TabIndex = 16
        Me.lblTel.Text = "電話番号"
        '
        'lblZipCd
        '
        Me.lblZipCd.AutoSize = True
        Me.lblZipCd.Location = New System.Drawing.Point(16, 152)
        Me.lblZipCd.Name = "lblZipCd"
        Me.lblZipCd.Size = New System.Drawing.Size(53, 12)
        Me.lblZipCd.TabIndex = 8
        Me.lblZipCd.Text = "郵便番号"
        '
        'lblAddress3
        '
        Me.lblAddress3.AutoSize = True
        Me.lblAddress3.Location = New System.Drawing.Point(16, 248)
        Me.lblAddress3.Name = "lblAddress3"
        Me.lblAddress3.Size = New System.Drawing.Size(41, 12)
        Me.lblAddress3.TabIndex = 14
        Me.lblAddress3.Text = "住所３"
        '
        'lblAddress2
        '
        Me.lblAddress2.AutoSize = True
        Me.lblAddress2.Location = New System.Drawing.Point(16, 216)
        Me.lblAddress2.Name = "lblAddress2"
        Me.lblAddress2.Size = New System.Drawing.Size(41, 12)
        Me.lblAddress2.TabIndex = 12
        Me.lblAddress2.Text = "住所２"
        '
        'lblAddress1
        '
        Me.lblAddress1.AutoSize = True
        Me.lblAddress1.Location = New System.Drawing.Point(16, 184)
        Me.lblAddress1.Name = "lblAddress1"
        Me.lblAddress1.Size = New System.Drawing.Size(41, 12)
        Me.lblAddress1.TabIndex = 10
        Me.lblAddress1.Text = "住所１"
        '
        'iedAddress3
        '
        Me.iedAddress3.AutoPad = False
        Me.iedAddress3.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.iedAddress3.HighlightText = True
        Me.iedAddress3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedAddress3.LengthAsByte = True
        Me.iedAddress3.Location = New System.Drawing.Point(84, 244)
        Me.iedAddress3.MaxLength = 40
        Me.iedAddress3.Name = "iedAddress3"
        Me.iedAddress3.PadString = "0"c
        Me.iedAddress3.Size = New System.Drawing.Size(256, 20)
        Me.iedAddress3.TabIndex = 15
        Me.iedAddress3.Text = "ＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮ"
        Me.iedAddress3.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedAddress3.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedAddress2
        '
        Me.iedAddress2.AutoPad = False
        Me.iedAddress2.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.iedAddress2.HighlightText = True
        Me.iedAddress2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedAddress2.LengthAsByte = True
        Me.iedAddress2.Location = New System.Drawing.Point(84, 212)
        Me.iedAddress2.MaxLength = 40
        Me.iedAddress2.Name = "iedAddress2"
        Me.iedAddress2.PadString = "0"c
        Me.iedAddress2.Size = New System.Drawing.Size(256, 20)
        Me.iedAddress2.TabIndex = 13
        Me.iedAddress2.Text = "ＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮ"
        Me.iedAddress2.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedAddress2.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedAddress1
        '
        Me.iedAddress1.AutoPad = False
        Me.iedAddress1.DisabledForeColor = System.Drawing.SystemColors.ControlText
        Me.iedAddress1.HighlightText = True
        Me.iedAddress1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedAddress1.LengthAsByte = True
        Me.iedAddress1.Location = New System.Drawing.Point(84, 180)
        Me.iedAddress1.MaxLength = 40
        Me.iedAddress1.Name = "iedAddress1"
        Me.iedAddress1.PadString = "0"c
        Me.iedAddress1.Size = New System.Drawing.Size(256, 20)
        Me.iedAddress1.TabIndex = 11
        Me.iedAddress1.Text = "ＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮＮ"
        Me.iedAddress1.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedAddress1.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedEnterprise
        '
        Me.iedEnterprise.AutoPad = False
        Me.iedEnterprise.HighlightText = True
        Me.iedEnterprise.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedEnterprise.LengthAsByte = True
        Me.iedEnterprise.Location = New System.Drawing.Point(84, 84)
        Me.iedEnterprise.MaxLength = 60
        Me.iedEnterprise.Name = "iedEnterprise"
        Me.iedEnterprise.PadString = "0"c
        Me.iedEnterprise.Size = New System.Drawing.Size(376, 20)
        Me.iedEnterprise.TabIndex = 5
        Me.iedEnterprise.Text = "あいうえおかきくけこあいうえおかきくけこあいうえおかきくけこ"
        Me.iedEnterprise.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedEnterprise.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblEnterprise
        '
        Me.lblEnterprise.AutoSize = True
        Me.lblEnterprise.Location = New System.Drawing.Point(16, 88)
        Me.lblEnterprise.Name = "lblEnterprise"
        Me.lblEnterprise.Size = New System.Drawing.Size(53, 12)
        Me.lblEnterprise.TabIndex = 4
        Me.lblEnterprise.Text = "事業部名"
        '
        'iedPresidentNm
        '
        Me.iedPresidentNm.AutoPad = False
        Me.iedPresidentNm.HighlightText = True
        Me.iedPresidentNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedPresidentNm.LengthAsByte = True
        Me.iedPresidentNm.Location = New System.Drawing.Point(84, 116)
        Me.iedPresidentNm.MaxLength = 60
        Me.iedPresidentNm.Name = "iedPresidentNm"
        Me.iedPresidentNm.PadString = "0"c
        Me.iedPresidentNm.Size = New System.Drawing.Size(376, 20)
        Me.iedPresidentNm.TabIndex = 7
        Me.iedPresidentNm.Text = "あいうえおかきくけこあいうえおかきくけこあいうえおかきくけこ"
        Me.iedPresidentNm.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedPresidentNm.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblPresidentNm
        '
        Me.lblPresidentNm.AutoSize = True
        Me.lblPresidentNm.Location = New System.Drawing.Point(16, 120)
        Me.lblPresidentNm.Name = "lblPresidentNm"
        Me.lblPresidentNm.Size = New System.Drawing.Size(53, 12)
        Me.lblPresidentNm.TabIndex = 6
        Me.lblPresidentNm.Text = "代表者名"
        '
        'lblCompanyNm
        '
        Me.lblCompanyNm.AutoSize = True
        Me.lblCompanyNm.Location = New System.Drawing.Point(16, 56)
        Me.lblCompanyNm.Name = "lblCompanyNm"
        Me.lblCompanyNm.Size = New System.Drawing.Size(41, 12)
        Me.lblCompanyNm.TabIndex = 2
        Me.lblCompanyNm.Text = "会社名"
        '
        'iedCompanyNm
        '
        Me.iedCompanyNm.AutoPad = False
        Me.iedCompanyNm.HighlightText = True
        Me.iedCompanyNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedCompanyNm.LengthAsByte = True
        Me.iedCompanyNm.Location = New System.Drawing.Point(84, 52)
        Me.iedCompanyNm.MaxLength = 60
        Me.iedCompanyNm.Name = "iedCompanyNm"
        Me.iedCompanyNm.PadString = "0"c
        Me.iedCompanyNm.Size = New System.Drawing.Size(376, 20)
        Me.iedCompanyNm.TabIndex = 3
        Me.iedCompanyNm.Text = "あいうえおかきくけこあいうえおかきくけこあいうえおかきくけこ"
        Me.iedCompanyNm.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedCompanyNm.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.Navy
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(427, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Tag = "3"
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.Navy
        Me.btnClear.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.Location = New System.Drawing.Point(133, 0)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(80, 24)
        Me.btnClear.TabIndex = 0
        Me.btnClear.Tag = "3"
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'pnlRunButton
        '
        Me.pnlRunButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRunButton.BackColor = System.Drawing.Color.Navy
        Me.pnlRunButton.Controls.Add(Me.btnClose)
        Me.pnlRunButton.Controls.Add(Me.btnClear)
        Me.pnlRunButton.Controls.Add(Me.btnReg)
        Me.pnlRunButton.Location = New System.Drawing.Point(0, 406)
        Me.pnlRunButton.Name = "pnlRunButton"
        Me.pnlRunButton.Size = New System.Drawing.Size(506, 24)
        Me.pnlRunButton.TabIndex = 1
        Me.pnlRunButton.Tag = "3"
        '
        'btnReg
        '
        Me.btnReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReg.BackColor = System.Drawing.Color.Navy
        Me.btnReg.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnReg.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnReg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReg.ForeColor = System.Drawing.Color.White
        Me.btnReg.Location = New System.Drawing.Point(351, 0)
        Me.btnReg.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(80, 24)
        Me.btnReg.TabIndex = 1
        Me.btnReg.Tag = "3"
        Me.btnReg.Text = "登　録"
        Me.btnReg.UseVisualStyleBackColor = False
        '
        'frmMST011
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(504, 430)
        Me.Controls.Add(Me.grpTabBase)
        Me.Controls.Add(Me.pnlRunButton)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmMST011"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "基本情報"
        Me.grpTabBase.ResumeLayout(False)
        Me.grpTabBase.PerformLayout()
        CType(Me.iedUserNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imaZipCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedFax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedTel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedAddress3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedAddress2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedAddress1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedEnterprise, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedPresidentNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedCompanyNm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRunButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTabBase As System.Windows.Forms.GroupBox
    Friend WithEvents iedUserNm As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedMemo As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents lblUserNm As System.Windows.Forms.Label
    Friend WithEvents lblMemo As System.Windows.Forms.Label
    Friend WithEvents imaZipCd As TORVAVIK.Win.Controls.MaskEx
    Friend WithEvents iedFax As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedTel As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents lblFax As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblTel As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblZipCd As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblAddress3 As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblAddress2 As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblAddress1 As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents iedAddress3 As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedAddress2 As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedAddress1 As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedEnterprise As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents lblEnterprise As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents iedPresidentNm As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents lblPresidentNm As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblCompanyNm As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents iedCompanyNm As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents pnlRunButton As System.Windows.Forms.Panel
    Friend WithEvents btnReg As System.Windows.Forms.Button
End Class
