<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSYS902
    Inherits EvviRio.frmBase

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSYS902))
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlRunButton = New System.Windows.Forms.Panel()
        Me.grpMaster = New System.Windows.Forms.GroupBox()
        Me.btnMstAllCancel = New System.Windows.Forms.Button()
        Me.btnMstAllSelect = New System.Windows.Forms.Button()
        Me.chkBmt074 = New System.Windows.Forms.CheckBox()
        Me.chkBmt0721 = New System.Windows.Forms.CheckBox()
        Me.chkBmt0720 = New System.Windows.Forms.CheckBox()
        Me.chkBmt015 = New System.Windows.Forms.CheckBox()
        Me.chkBmt011 = New System.Windows.Forms.CheckBox()
        Me.chkBmt002 = New System.Windows.Forms.CheckBox()
        Me.chkBmt001 = New System.Windows.Forms.CheckBox()
        Me.btnMstExecution = New System.Windows.Forms.Button()
        Me.grpEqStk = New System.Windows.Forms.GroupBox()
        Me.iedEqStkNoTo = New TORVAVIK.Win.Controls.EditEx()
        Me.iedEqStkNoFrom = New TORVAVIK.Win.Controls.EditEx()
        Me.btnEqStkAllCancel = New System.Windows.Forms.Button()
        Me.btnEqStkAllSelect = New System.Windows.Forms.Button()
        Me.btnDisp = New System.Windows.Forms.Button()
        Me.btnEqStkExecution = New System.Windows.Forms.Button()
        Me.eshEqStkList = New TORVAVIK.Win.Controls.SheetEx()
        Me.lblEqStkNo2 = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblEqStkNo = New TORVAVIK.Win.Controls.LabelEx()
        Me.idaUpdtDtTo = New TORVAVIK.Win.Controls.DateEx()
        Me.lblUpdtDtFrom = New TORVAVIK.Win.Controls.LabelEx()
        Me.lblUpdtDt = New TORVAVIK.Win.Controls.LabelEx()
        Me.idaUpdtDtFrom = New TORVAVIK.Win.Controls.DateEx()
        Me.radDownload = New System.Windows.Forms.RadioButton()
        Me.radUpload = New System.Windows.Forms.RadioButton()
        Me.grpMasterConfig = New System.Windows.Forms.GroupBox()
        Me.btnReg = New System.Windows.Forms.Button()
        Me.chkMstAuto = New System.Windows.Forms.CheckBox()
        Me.pnlRunButton.SuspendLayout
        Me.grpMaster.SuspendLayout
        Me.grpEqStk.SuspendLayout
        CType(Me.iedEqStkNoTo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.iedEqStkNoFrom,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.eshEqStkList,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.idaUpdtDtTo,System.ComponentModel.ISupportInitialize).BeginInit
        CType(Me.idaUpdtDtFrom,System.ComponentModel.ISupportInitialize).BeginInit
        Me.grpMasterConfig.SuspendLayout
        Me.SuspendLayout
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.Navy
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(874, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.TabIndex = 0
        Me.btnClose.Tag = "3"
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = false
        '
        'pnlRunButton
        '
        Me.pnlRunButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.pnlRunButton.BackColor = System.Drawing.Color.Navy
        Me.pnlRunButton.Controls.Add(Me.btnClose)
        Me.pnlRunButton.Location = New System.Drawing.Point(0, 564)
        Me.pnlRunButton.Name = "pnlRunButton"
        Me.pnlRunButton.Size = New System.Drawing.Size(960, 24)
        Me.pnlRunButton.TabIndex = 3
        Me.pnlRunButton.Tag = "3"
        '
        'grpMaster
        '
        Me.grpMaster.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpMaster.Controls.Add(Me.btnMstAllCancel)
        Me.grpMaster.Controls.Add(Me.btnMstAllSelect)
        Me.grpMaster.Controls.Add(Me.chkBmt074)
        Me.grpMaster.Controls.Add(Me.chkBmt0721)
        Me.grpMaster.Controls.Add(Me.chkBmt0720)
        Me.grpMaster.Controls.Add(Me.chkBmt015)
        Me.grpMaster.Controls.Add(Me.chkBmt011)
        Me.grpMaster.Controls.Add(Me.chkBmt002)
        Me.grpMaster.Controls.Add(Me.chkBmt001)
        Me.grpMaster.Controls.Add(Me.btnMstExecution)
        Me.grpMaster.Location = New System.Drawing.Point(552, 72)
        Me.grpMaster.Name = "grpMaster"
        Me.grpMaster.Size = New System.Drawing.Size(392, 480)
        Me.grpMaster.TabIndex = 2
        Me.grpMaster.TabStop = false
        Me.grpMaster.Text = "マスタデータダウンロード"
        '
        'btnMstAllCancel
        '
        Me.btnMstAllCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnMstAllCancel.Location = New System.Drawing.Point(96, 448)
        Me.btnMstAllCancel.Name = "btnMstAllCancel"
        Me.btnMstAllCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnMstAllCancel.TabIndex = 10
        Me.btnMstAllCancel.Text = "全解除"
        Me.btnMstAllCancel.UseVisualStyleBackColor = true
        '
        'btnMstAllSelect
        '
        Me.btnMstAllSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnMstAllSelect.Location = New System.Drawing.Point(8, 448)
        Me.btnMstAllSelect.Name = "btnMstAllSelect"
        Me.btnMstAllSelect.Size = New System.Drawing.Size(80, 24)
        Me.btnMstAllSelect.TabIndex = 9
        Me.btnMstAllSelect.Text = "全選択"
        Me.btnMstAllSelect.UseVisualStyleBackColor = true
        '
        'chkBmt074
        '
        Me.chkBmt074.AutoSize = true
        Me.chkBmt074.Location = New System.Drawing.Point(32, 280)
        Me.chkBmt074.Name = "chkBmt074"
        Me.chkBmt074.Size = New System.Drawing.Size(108, 16)
        Me.chkBmt074.TabIndex = 7
        Me.chkBmt074.Text = "備品分類マスタ"
        Me.chkBmt074.UseVisualStyleBackColor = true
        '
        'chkBmt0721
        '
        Me.chkBmt0721.AutoSize = true
        Me.chkBmt0721.Location = New System.Drawing.Point(32, 240)
        Me.chkBmt0721.Name = "chkBmt0721"
        Me.chkBmt0721.Size = New System.Drawing.Size(108, 16)
        Me.chkBmt0721.TabIndex = 6
        Me.chkBmt0721.Text = "使用場所マスタ"
        Me.chkBmt0721.UseVisualStyleBackColor = true
        '
        'chkBmt0720
        '
        Me.chkBmt0720.AutoSize = true
        Me.chkBmt0720.Location = New System.Drawing.Point(32, 200)
        Me.chkBmt0720.Name = "chkBmt0720"
        Me.chkBmt0720.Size = New System.Drawing.Size(108, 16)
        Me.chkBmt0720.TabIndex = 5
        Me.chkBmt0720.Text = "保管場所マスタ"
        Me.chkBmt0720.UseVisualStyleBackColor = true
        '
        'chkBmt015
        '
        Me.chkBmt015.AutoSize = true
        Me.chkBmt015.Location = New System.Drawing.Point(32, 160)
        Me.chkBmt015.Name = "chkBmt015"
        Me.chkBmt015.Size = New System.Drawing.Size(96, 16)
        Me.chkBmt015.TabIndex = 4
        Me.chkBmt015.Text = "コンボマスタ"
        Me.chkBmt015.UseVisualStyleBackColor = true
        '
        'chkBmt011
        '
        Me.chkBmt011.AutoSize = true
        Me.chkBmt011.Location = New System.Drawing.Point(32, 40)
        Me.chkBmt011.Name = "chkBmt011"
        Me.chkBmt011.Size = New System.Drawing.Size(72, 16)
        Me.chkBmt011.TabIndex = 0
        Me.chkBmt011.Text = "基本情報"
        Me.chkBmt011.UseVisualStyleBackColor = true
        '
        'chkBmt002
        '
        Me.chkBmt002.AutoSize = true
        Me.chkBmt002.Location = New System.Drawing.Point(32, 120)
        Me.chkBmt002.Name = "chkBmt002"
        Me.chkBmt002.Size = New System.Drawing.Size(84, 16)
        Me.chkBmt002.TabIndex = 2
        Me.chkBmt002.Text = "部門マスタ"
        Me.chkBmt002.UseVisualStyleBackColor = true
        '
        'chkBmt001
        '
        Me.chkBmt001.AutoSize = true
        Me.chkBmt001.Location = New System.Drawing.Point(32, 80)
        Me.chkBmt001.Name = "chkBmt001"
        Me.chkBmt001.Size = New System.Drawing.Size(84, 16)
        Me.chkBmt001.TabIndex = 1
        Me.chkBmt001.Text = "氏名マスタ"
        Me.chkBmt001.UseVisualStyleBackColor = true
        '
        'btnMstExecution
        '
        Me.btnMstExecution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnMstExecution.Location = New System.Drawing.Point(304, 448)
        Me.btnMstExecution.Name = "btnMstExecution"
        Me.btnMstExecution.Size = New System.Drawing.Size(80, 24)
        Me.btnMstExecution.TabIndex = 11
        Me.btnMstExecution.Text = "実　行"
        Me.btnMstExecution.UseVisualStyleBackColor = true
        '
        'grpEqStk
        '
        Me.grpEqStk.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpEqStk.Controls.Add(Me.iedEqStkNoTo)
        Me.grpEqStk.Controls.Add(Me.iedEqStkNoFrom)
        Me.grpEqStk.Controls.Add(Me.btnEqStkAllCancel)
        Me.grpEqStk.Controls.Add(Me.btnEqStkAllSelect)
        Me.grpEqStk.Controls.Add(Me.btnDisp)
        Me.grpEqStk.Controls.Add(Me.btnEqStkExecution)
        Me.grpEqStk.Controls.Add(Me.eshEqStkList)
        Me.grpEqStk.Controls.Add(Me.lblEqStkNo2)
        Me.grpEqStk.Controls.Add(Me.lblEqStkNo)
        Me.grpEqStk.Controls.Add(Me.idaUpdtDtTo)
        Me.grpEqStk.Controls.Add(Me.lblUpdtDtFrom)
        Me.grpEqStk.Controls.Add(Me.lblUpdtDt)
        Me.grpEqStk.Controls.Add(Me.idaUpdtDtFrom)
        Me.grpEqStk.Controls.Add(Me.radDownload)
        Me.grpEqStk.Controls.Add(Me.radUpload)
        Me.grpEqStk.Location = New System.Drawing.Point(8, 8)
        Me.grpEqStk.Name = "grpEqStk"
        Me.grpEqStk.Size = New System.Drawing.Size(536, 544)
        Me.grpEqStk.TabIndex = 0
        Me.grpEqStk.TabStop = false
        Me.grpEqStk.Text = "備品管理データアップロード／ダウンロード"
        '
        'iedEqStkNoTo
        '
        Me.iedEqStkNoTo.AutoPad = false
        Me.iedEqStkNoTo.HighlightText = true
        Me.iedEqStkNoTo.LengthAsByte = true
        Me.iedEqStkNoTo.Location = New System.Drawing.Point(296, 64)
        Me.iedEqStkNoTo.MaxLength = 10
        Me.iedEqStkNoTo.Name = "iedEqStkNoTo"
        Me.iedEqStkNoTo.PadString = Global.Microsoft.VisualBasic.ChrW(48)
        Me.iedEqStkNoTo.Size = New System.Drawing.Size(72, 20)
        Me.iedEqStkNoTo.TabIndex = 7
        Me.iedEqStkNoTo.Tag = "EQ_STK_NO"
        Me.iedEqStkNoTo.Text = "9999999999"
        Me.iedEqStkNoTo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedEqStkNoTo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        '
        'iedEqStkNoFrom
        '
        Me.iedEqStkNoFrom.AutoPad = false
        Me.iedEqStkNoFrom.HighlightText = true
        Me.iedEqStkNoFrom.LengthAsByte = true
        Me.iedEqStkNoFrom.Location = New System.Drawing.Point(112, 64)
        Me.iedEqStkNoFrom.MaxLength = 10
        Me.iedEqStkNoFrom.Name = "iedEqStkNoFrom"
        Me.iedEqStkNoFrom.PadString = Global.Microsoft.VisualBasic.ChrW(48)
        Me.iedEqStkNoFrom.Size = New System.Drawing.Size(72, 20)
        Me.iedEqStkNoFrom.TabIndex = 3
        Me.iedEqStkNoFrom.Tag = "EQ_STK_NO"
        Me.iedEqStkNoFrom.Text = "9999999999"
        Me.iedEqStkNoFrom.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedEqStkNoFrom.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        '
        'btnEqStkAllCancel
        '
        Me.btnEqStkAllCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnEqStkAllCancel.Location = New System.Drawing.Point(96, 512)
        Me.btnEqStkAllCancel.Name = "btnEqStkAllCancel"
        Me.btnEqStkAllCancel.Size = New System.Drawing.Size(80, 24)
        Me.btnEqStkAllCancel.TabIndex = 17
        Me.btnEqStkAllCancel.Text = "全解除"
        Me.btnEqStkAllCancel.UseVisualStyleBackColor = true
        '
        'btnEqStkAllSelect
        '
        Me.btnEqStkAllSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left),System.Windows.Forms.AnchorStyles)
        Me.btnEqStkAllSelect.Location = New System.Drawing.Point(8, 512)
        Me.btnEqStkAllSelect.Name = "btnEqStkAllSelect"
        Me.btnEqStkAllSelect.Size = New System.Drawing.Size(80, 24)
        Me.btnEqStkAllSelect.TabIndex = 16
        Me.btnEqStkAllSelect.Text = "全選択"
        Me.btnEqStkAllSelect.UseVisualStyleBackColor = true
        '
        'btnDisp
        '
        Me.btnDisp.Location = New System.Drawing.Point(448, 96)
        Me.btnDisp.Name = "btnDisp"
        Me.btnDisp.Size = New System.Drawing.Size(80, 24)
        Me.btnDisp.TabIndex = 14
        Me.btnDisp.Text = "表　示"
        Me.btnDisp.UseVisualStyleBackColor = true
        '
        'btnEqStkExecution
        '
        Me.btnEqStkExecution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.btnEqStkExecution.Location = New System.Drawing.Point(448, 512)
        Me.btnEqStkExecution.Name = "btnEqStkExecution"
        Me.btnEqStkExecution.Size = New System.Drawing.Size(80, 24)
        Me.btnEqStkExecution.TabIndex = 18
        Me.btnEqStkExecution.Text = "実　行"
        Me.btnEqStkExecution.UseVisualStyleBackColor = true
        '
        'eshEqStkList
        '
        Me.eshEqStkList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.eshEqStkList.AutoSort = true
        Me.eshEqStkList.Data = CType(resources.GetObject("eshEqStkList.Data"),GrapeCity.Win.ElTabelle.SheetData)
        Me.eshEqStkList.Location = New System.Drawing.Point(8, 128)
        Me.eshEqStkList.Name = "eshEqStkList"
        Me.eshEqStkList.Size = New System.Drawing.Size(520, 376)
        Me.eshEqStkList.SortAscString = "▲"
        Me.eshEqStkList.SortDescString = "▼"
        Me.eshEqStkList.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.Ascending_Descending
        Me.eshEqStkList.TabIndex = 15
        '
        'lblEqStkNo2
        '
        Me.lblEqStkNo2.AutoSize = true
        Me.lblEqStkNo2.Location = New System.Drawing.Point(272, 68)
        Me.lblEqStkNo2.Name = "lblEqStkNo2"
        Me.lblEqStkNo2.Size = New System.Drawing.Size(17, 12)
        Me.lblEqStkNo2.TabIndex = 6
        Me.lblEqStkNo2.Text = "～"
        Me.lblEqStkNo2.UseMnemonic = false
        '
        'lblEqStkNo
        '
        Me.lblEqStkNo.AutoSize = true
        Me.lblEqStkNo.Location = New System.Drawing.Point(24, 68)
        Me.lblEqStkNo.Name = "lblEqStkNo"
        Me.lblEqStkNo.Size = New System.Drawing.Size(77, 12)
        Me.lblEqStkNo.TabIndex = 2
        Me.lblEqStkNo.Text = "備品管理番号"
        Me.lblEqStkNo.UseMnemonic = false
        '
        'idaUpdtDtTo
        '
        Me.idaUpdtDtTo.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaUpdtDtTo.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaUpdtDtTo.HighlightText = GrapeCity.Win.Input.HighlightText.All
        Me.idaUpdtDtTo.Location = New System.Drawing.Point(232, 96)
        Me.idaUpdtDtTo.Name = "idaUpdtDtTo"
        Me.idaUpdtDtTo.Size = New System.Drawing.Size(88, 20)
        Me.idaUpdtDtTo.TabIndex = 13
        Me.idaUpdtDtTo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaUpdtDtTo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        Me.idaUpdtDtTo.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'lblUpdtDtFrom
        '
        Me.lblUpdtDtFrom.AutoSize = true
        Me.lblUpdtDtFrom.Location = New System.Drawing.Point(208, 100)
        Me.lblUpdtDtFrom.Name = "lblUpdtDtFrom"
        Me.lblUpdtDtFrom.Size = New System.Drawing.Size(17, 12)
        Me.lblUpdtDtFrom.TabIndex = 12
        Me.lblUpdtDtFrom.Text = "～"
        Me.lblUpdtDtFrom.UseMnemonic = false
        '
        'lblUpdtDt
        '
        Me.lblUpdtDt.AutoSize = true
        Me.lblUpdtDt.Location = New System.Drawing.Point(24, 100)
        Me.lblUpdtDt.Name = "lblUpdtDt"
        Me.lblUpdtDt.Size = New System.Drawing.Size(65, 12)
        Me.lblUpdtDt.TabIndex = 10
        Me.lblUpdtDt.Text = "最新更新日"
        Me.lblUpdtDt.UseMnemonic = false
        '
        'idaUpdtDtFrom
        '
        Me.idaUpdtDtFrom.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaUpdtDtFrom.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaUpdtDtFrom.HighlightText = GrapeCity.Win.Input.HighlightText.All
        Me.idaUpdtDtFrom.Location = New System.Drawing.Point(112, 96)
        Me.idaUpdtDtFrom.Name = "idaUpdtDtFrom"
        Me.idaUpdtDtFrom.Size = New System.Drawing.Size(88, 20)
        Me.idaUpdtDtFrom.TabIndex = 11
        Me.idaUpdtDtFrom.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaUpdtDtFrom.TextVAlign = GrapeCity.Win.Input.AlignVertical.Middle
        Me.idaUpdtDtFrom.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'radDownload
        '
        Me.radDownload.AutoSize = true
        Me.radDownload.Location = New System.Drawing.Point(144, 32)
        Me.radDownload.Name = "radDownload"
        Me.radDownload.Size = New System.Drawing.Size(95, 16)
        Me.radDownload.TabIndex = 1
        Me.radDownload.TabStop = true
        Me.radDownload.Text = "ダウンロード"
        Me.radDownload.UseVisualStyleBackColor = true
        '
        'radUpload
        '
        Me.radUpload.AutoSize = true
        Me.radUpload.Location = New System.Drawing.Point(24, 32)
        Me.radUpload.Name = "radUpload"
        Me.radUpload.Size = New System.Drawing.Size(95, 16)
        Me.radUpload.TabIndex = 0
        Me.radUpload.TabStop = true
        Me.radUpload.Text = "アップロード"
        Me.radUpload.UseVisualStyleBackColor = true
        '
        'grpMasterConfig
        '
        Me.grpMasterConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpMasterConfig.Controls.Add(Me.btnReg)
        Me.grpMasterConfig.Controls.Add(Me.chkMstAuto)
        Me.grpMasterConfig.Location = New System.Drawing.Point(552, 8)
        Me.grpMasterConfig.Name = "grpMasterConfig"
        Me.grpMasterConfig.Size = New System.Drawing.Size(392, 56)
        Me.grpMasterConfig.TabIndex = 1
        Me.grpMasterConfig.TabStop = false
        Me.grpMasterConfig.Text = "マスタデータ設定"
        '
        'btnReg
        '
        Me.btnReg.Location = New System.Drawing.Point(304, 18)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(80, 24)
        Me.btnReg.TabIndex = 1
        Me.btnReg.Text = "登　録"
        Me.btnReg.UseVisualStyleBackColor = true
        '
        'chkMstAuto
        '
        Me.chkMstAuto.AutoSize = true
        Me.chkMstAuto.Location = New System.Drawing.Point(32, 24)
        Me.chkMstAuto.Name = "chkMstAuto"
        Me.chkMstAuto.Size = New System.Drawing.Size(240, 16)
        Me.chkMstAuto.TabIndex = 0
        Me.chkMstAuto.Text = "起動時に最新マスタをダウンロードする"
        Me.chkMstAuto.UseVisualStyleBackColor = true
        '
        'frmSYS902
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 12!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(954, 588)
        Me.Controls.Add(Me.grpMasterConfig)
        Me.Controls.Add(Me.grpEqStk)
        Me.Controls.Add(Me.grpMaster)
        Me.Controls.Add(Me.pnlRunButton)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128,Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.KeyPreview = true
        Me.MaximizeBox = false
        Me.Name = "frmSYS902"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ISJexインターフェース"
        Me.pnlRunButton.ResumeLayout(false)
        Me.grpMaster.ResumeLayout(false)
        Me.grpMaster.PerformLayout
        Me.grpEqStk.ResumeLayout(false)
        Me.grpEqStk.PerformLayout
        CType(Me.iedEqStkNoTo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.iedEqStkNoFrom,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.eshEqStkList,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.idaUpdtDtTo,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.idaUpdtDtFrom,System.ComponentModel.ISupportInitialize).EndInit
        Me.grpMasterConfig.ResumeLayout(false)
        Me.grpMasterConfig.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents pnlRunButton As System.Windows.Forms.Panel
    Friend WithEvents grpMaster As System.Windows.Forms.GroupBox
    Friend WithEvents grpEqStk As System.Windows.Forms.GroupBox
    Friend WithEvents radDownload As System.Windows.Forms.RadioButton
    Friend WithEvents radUpload As System.Windows.Forms.RadioButton
    Friend WithEvents idaUpdtDtTo As TORVAVIK.Win.Controls.DateEx
    Friend WithEvents lblUpdtDtFrom As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblUpdtDt As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents idaUpdtDtFrom As TORVAVIK.Win.Controls.DateEx
    Friend WithEvents lblEqStkNo2 As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblEqStkNo As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents eshEqStkList As TORVAVIK.Win.Controls.SheetEx
    Friend WithEvents btnEqStkExecution As System.Windows.Forms.Button
    Friend WithEvents btnMstExecution As System.Windows.Forms.Button
    Friend WithEvents btnDisp As System.Windows.Forms.Button
    Friend WithEvents chkBmt001 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt002 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt0720 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt015 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt011 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt074 As System.Windows.Forms.CheckBox
    Friend WithEvents chkBmt0721 As System.Windows.Forms.CheckBox
    Friend WithEvents grpMasterConfig As System.Windows.Forms.GroupBox
    Friend WithEvents chkMstAuto As System.Windows.Forms.CheckBox
    Friend WithEvents btnReg As System.Windows.Forms.Button
    Friend WithEvents btnEqStkAllCancel As System.Windows.Forms.Button
    Friend WithEvents btnEqStkAllSelect As System.Windows.Forms.Button
    Friend WithEvents iedEqStkNoTo As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedEqStkNoFrom As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents btnMstAllCancel As System.Windows.Forms.Button
    Friend WithEvents btnMstAllSelect As System.Windows.Forms.Button
End Class
