Partial Class frmSRC161
    Inherits frmBase

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSRC161))
        Me.btnDisplay = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnExpandAll = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnReg = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnExcelOutput = New System.Windows.Forms.Button
        Me.btnCsvOutput = New System.Windows.Forms.Button
        Me.btnExecution = New System.Windows.Forms.Button
        Me.btnCollapseAll = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnMenu = New System.Windows.Forms.Button
        Me.pnlRunButton = New System.Windows.Forms.Panel
        Me.spcMain = New System.Windows.Forms.SplitContainer
        Me.pnlTabSwitch = New System.Windows.Forms.Panel
        Me.btnTabSerch = New System.Windows.Forms.Button
        Me.btnTabUse = New System.Windows.Forms.Button
        Me.btnTabClass = New System.Windows.Forms.Button
        Me.btnTabStock = New System.Windows.Forms.Button
        Me.grpTabSerch = New System.Windows.Forms.GroupBox
        Me.icoSrcEquipmentId = New TORVAVIK.Win.Controls.ComboEx
        Me.lblSrcEquipmentId = New TORVAVIK.Win.Controls.LabelEx
        Me.lblSrcModelNo = New TORVAVIK.Win.Controls.LabelEx
        Me.eshSrcList = New TORVAVIK.Win.Controls.SheetEx
        Me.btnSrcClear = New System.Windows.Forms.Button
        Me.btnSrcDisp = New System.Windows.Forms.Button
        Me.iedSrcModelNo = New TORVAVIK.Win.Controls.EditEx
        Me.lblSrcEqStkNo = New TORVAVIK.Win.Controls.LabelEx
        Me.lblSrcEquipmentNm = New TORVAVIK.Win.Controls.LabelEx
        Me.iedSrcEquipmentNm = New TORVAVIK.Win.Controls.EditEx
        Me.iedSrcEqStkNo = New TORVAVIK.Win.Controls.EditEx
        Me.grpTabCategory = New System.Windows.Forms.GroupBox
        Me.treList = New System.Windows.Forms.TreeView
        Me.spcContents = New System.Windows.Forms.SplitContainer
        Me.eshList = New TORVAVIK.Win.Controls.SheetEx
        Me.pnlTabButton = New System.Windows.Forms.Panel
        Me.btnTabBasic = New System.Windows.Forms.Button
        Me.btnTabHistory = New System.Windows.Forms.Button
        Me.btnTabInOut = New System.Windows.Forms.Button
        Me.grpTabDetail = New System.Windows.Forms.GroupBox
        Me.btnOutPurp = New System.Windows.Forms.Button
        Me.icoOutPurp = New TORVAVIK.Win.Controls.ComboEx
        Me.lblPlaceNm = New TORVAVIK.Win.Controls.LabelEx
        Me.idaIoStaffCd = New TORVAVIK.Win.Controls.EditEx
        Me.lblIoStaffNm = New TORVAVIK.Win.Controls.LabelEx
        Me.lblOutPurp = New TORVAVIK.Win.Controls.LabelEx
        Me.idaEqIoMemo = New TORVAVIK.Win.Controls.EditEx
        Me.LabelEx12 = New TORVAVIK.Win.Controls.LabelEx
        Me.idaReturnPlnDt = New TORVAVIK.Win.Controls.DateEx
        Me.lblReturnPlnDt = New TORVAVIK.Win.Controls.LabelEx
        Me.idaPlateIoDt = New TORVAVIK.Win.Controls.DateEx
        Me.lblPlateIoDt = New TORVAVIK.Win.Controls.LabelEx
        Me.btnIoStaffCd = New System.Windows.Forms.Button
        Me.lblIoStaffCd = New TORVAVIK.Win.Controls.LabelEx
        Me.btnPlaceCd = New System.Windows.Forms.Button
        Me.lblPlaceCd = New TORVAVIK.Win.Controls.LabelEx
        Me.grpTabBasic = New System.Windows.Forms.GroupBox
        Me.picImage = New System.Windows.Forms.PictureBox
        Me.LabelEx5 = New TORVAVIK.Win.Controls.LabelEx
        Me.iedMemo = New TORVAVIK.Win.Controls.EditEx
        Me.iedModelNo = New TORVAVIK.Win.Controls.EditEx
        Me.lblSectionNmS = New TORVAVIK.Win.Controls.LabelEx
        Me.lblEquipmentIdNm = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx3 = New TORVAVIK.Win.Controls.LabelEx
        Me.lblStatusNm = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx2 = New TORVAVIK.Win.Controls.LabelEx
        Me.idaStkEndDt = New TORVAVIK.Win.Controls.DateEx
        Me.LabelEx21 = New TORVAVIK.Win.Controls.LabelEx
        Me.idaStkStartDt = New TORVAVIK.Win.Controls.DateEx
        Me.LabelEx20 = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx18 = New TORVAVIK.Win.Controls.LabelEx
        Me.iedEquipmentNm = New TORVAVIK.Win.Controls.EditEx
        Me.LabelEx17 = New TORVAVIK.Win.Controls.LabelEx
        Me.lblLastPlaceNm = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx15 = New TORVAVIK.Win.Controls.LabelEx
        Me.iedStaffCd = New TORVAVIK.Win.Controls.EditEx
        Me.lblStaffNm = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx4 = New TORVAVIK.Win.Controls.LabelEx
        Me.LabelEx6 = New TORVAVIK.Win.Controls.LabelEx
        Me.lblUpdtDt = New TORVAVIK.Win.Controls.LabelEx
        Me.lblUpdtUserNm = New TORVAVIK.Win.Controls.LabelEx
        Me.lblStaffCd = New TORVAVIK.Win.Controls.LabelEx
        Me.btnStaffCd = New System.Windows.Forms.Button
        Me.lblEqClassNm = New TORVAVIK.Win.Controls.LabelEx
        Me.grpHistory = New System.Windows.Forms.GroupBox
        Me.eshHistory = New TORVAVIK.Win.Controls.SheetEx
        Me.pnlRunButton.SuspendLayout()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.pnlTabSwitch.SuspendLayout()
        Me.grpTabSerch.SuspendLayout()
        CType(Me.icoSrcEquipmentId, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.eshSrcList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedSrcModelNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedSrcEquipmentNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedSrcEqStkNo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTabCategory.SuspendLayout()
        Me.spcContents.Panel1.SuspendLayout()
        Me.spcContents.Panel2.SuspendLayout()
        Me.spcContents.SuspendLayout()
        CType(Me.eshList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTabButton.SuspendLayout()
        Me.grpTabDetail.SuspendLayout()
        CType(Me.icoOutPurp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaIoStaffCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaEqIoMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaReturnPlnDt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaPlateIoDt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTabBasic.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedMemo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedModelNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaStkEndDt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaStkStartDt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedEquipmentNm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedStaffCd, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHistory.SuspendLayout()
        CType(Me.eshHistory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnDisplay
        '
        Me.btnDisplay.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDisplay.BackColor = System.Drawing.Color.Navy
        Me.btnDisplay.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnDisplay.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnDisplay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDisplay.ForeColor = System.Drawing.Color.White
        Me.btnDisplay.Location = New System.Drawing.Point(400, 0)
        Me.btnDisplay.Margin = New System.Windows.Forms.Padding(0)
        Me.btnDisplay.Name = "btnDisplay"
        Me.btnDisplay.Size = New System.Drawing.Size(80, 24)
        Me.btnDisplay.TabIndex = 25
        Me.btnDisplay.Tag = "3"
        Me.btnDisplay.Text = "再表示"
        Me.btnDisplay.UseVisualStyleBackColor = False
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.Navy
        Me.btnClear.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnClear.Location = New System.Drawing.Point(320, 0)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(80, 24)
        Me.btnClear.TabIndex = 32
        Me.btnClear.Tag = "3"
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        Me.btnClear.Visible = False
        '
        'btnExpandAll
        '
        Me.btnExpandAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExpandAll.BackColor = System.Drawing.Color.Navy
        Me.btnExpandAll.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExpandAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExpandAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExpandAll.ForeColor = System.Drawing.Color.White
        Me.btnExpandAll.Location = New System.Drawing.Point(0, 0)
        Me.btnExpandAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExpandAll.Name = "btnExpandAll"
        Me.btnExpandAll.Size = New System.Drawing.Size(80, 24)
        Me.btnExpandAll.TabIndex = 22
        Me.btnExpandAll.Tag = "3"
        Me.btnExpandAll.Text = "全て展開"
        Me.btnExpandAll.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackColor = System.Drawing.Color.Navy
        Me.btnBack.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.Location = New System.Drawing.Point(880, 0)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(80, 24)
        Me.btnBack.TabIndex = 27
        Me.btnBack.Tag = "3"
        Me.btnBack.Text = "閉じる"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnReg
        '
        Me.btnReg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReg.BackColor = System.Drawing.Color.Navy
        Me.btnReg.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnReg.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnReg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReg.ForeColor = System.Drawing.Color.White
        Me.btnReg.Location = New System.Drawing.Point(720, 0)
        Me.btnReg.Margin = New System.Windows.Forms.Padding(0)
        Me.btnReg.Name = "btnReg"
        Me.btnReg.Size = New System.Drawing.Size(80, 24)
        Me.btnReg.TabIndex = 26
        Me.btnReg.Tag = "3"
        Me.btnReg.Text = "登　録"
        Me.btnReg.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.Color.Navy
        Me.btnOk.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOk.Location = New System.Drawing.Point(640, 0)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 36
        Me.btnOk.Tag = "3"
        Me.btnOk.Text = "Ｏ　Ｋ"
        Me.btnOk.UseVisualStyleBackColor = False
        Me.btnOk.Visible = False
        '
        'btnExcelOutput
        '
        Me.btnExcelOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExcelOutput.BackColor = System.Drawing.Color.Navy
        Me.btnExcelOutput.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExcelOutput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExcelOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcelOutput.ForeColor = System.Drawing.Color.White
        Me.btnExcelOutput.Location = New System.Drawing.Point(192, 0)
        Me.btnExcelOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExcelOutput.Name = "btnExcelOutput"
        Me.btnExcelOutput.Size = New System.Drawing.Size(96, 24)
        Me.btnExcelOutput.TabIndex = 24
        Me.btnExcelOutput.Tag = "3"
        Me.btnExcelOutput.Text = "備品情報出力"
        Me.btnExcelOutput.UseVisualStyleBackColor = False
        '
        'btnCsvOutput
        '
        Me.btnCsvOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCsvOutput.BackColor = System.Drawing.Color.Navy
        Me.btnCsvOutput.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnCsvOutput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnCsvOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCsvOutput.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCsvOutput.Location = New System.Drawing.Point(240, 0)
        Me.btnCsvOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCsvOutput.Name = "btnCsvOutput"
        Me.btnCsvOutput.Size = New System.Drawing.Size(80, 24)
        Me.btnCsvOutput.TabIndex = 31
        Me.btnCsvOutput.Tag = "3"
        Me.btnCsvOutput.Text = "Csv出力"
        Me.btnCsvOutput.UseVisualStyleBackColor = False
        Me.btnCsvOutput.Visible = False
        '
        'btnExecution
        '
        Me.btnExecution.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnExecution.BackColor = System.Drawing.Color.Navy
        Me.btnExecution.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExecution.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExecution.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExecution.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnExecution.Location = New System.Drawing.Point(560, 0)
        Me.btnExecution.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExecution.Name = "btnExecution"
        Me.btnExecution.Size = New System.Drawing.Size(80, 24)
        Me.btnExecution.TabIndex = 35
        Me.btnExecution.Tag = "3"
        Me.btnExecution.Text = "実　行"
        Me.btnExecution.UseVisualStyleBackColor = False
        Me.btnExecution.Visible = False
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCollapseAll.BackColor = System.Drawing.Color.Navy
        Me.btnCollapseAll.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnCollapseAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnCollapseAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCollapseAll.ForeColor = System.Drawing.Color.White
        Me.btnCollapseAll.Location = New System.Drawing.Point(76, 0)
        Me.btnCollapseAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCollapseAll.Name = "btnCollapseAll"
        Me.btnCollapseAll.Size = New System.Drawing.Size(80, 24)
        Me.btnCollapseAll.TabIndex = 23
        Me.btnCollapseAll.Tag = "3"
        Me.btnCollapseAll.Text = "全て閉じる"
        Me.btnCollapseAll.UseVisualStyleBackColor = False
        '
        'btnImport
        '
        Me.btnImport.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnImport.BackColor = System.Drawing.Color.Navy
        Me.btnImport.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnImport.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnImport.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnImport.Location = New System.Drawing.Point(480, 0)
        Me.btnImport.Margin = New System.Windows.Forms.Padding(0)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(80, 24)
        Me.btnImport.TabIndex = 34
        Me.btnImport.Tag = "3"
        Me.btnImport.Text = "取　込"
        Me.btnImport.UseVisualStyleBackColor = False
        Me.btnImport.Visible = False
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.Navy
        Me.btnMenu.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnMenu.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnMenu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMenu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnMenu.Location = New System.Drawing.Point(800, 0)
        Me.btnMenu.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Size = New System.Drawing.Size(80, 24)
        Me.btnMenu.TabIndex = 39
        Me.btnMenu.Tag = "3"
        Me.btnMenu.Text = "メニュー"
        Me.btnMenu.UseVisualStyleBackColor = False
        Me.btnMenu.Visible = False
        '
        'pnlRunButton
        '
        Me.pnlRunButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRunButton.BackColor = System.Drawing.Color.Navy
        Me.pnlRunButton.Controls.Add(Me.btnExcelOutput)
        Me.pnlRunButton.Controls.Add(Me.btnCollapseAll)
        Me.pnlRunButton.Controls.Add(Me.btnExpandAll)
        Me.pnlRunButton.Controls.Add(Me.btnMenu)
        Me.pnlRunButton.Controls.Add(Me.btnClear)
        Me.pnlRunButton.Controls.Add(Me.btnImport)
        Me.pnlRunButton.Controls.Add(Me.btnDisplay)
        Me.pnlRunButton.Controls.Add(Me.btnExecution)
        Me.pnlRunButton.Controls.Add(Me.btnReg)
        Me.pnlRunButton.Controls.Add(Me.btnCsvOutput)
        Me.pnlRunButton.Controls.Add(Me.btnOk)
        Me.pnlRunButton.Controls.Add(Me.btnBack)
        Me.pnlRunButton.Location = New System.Drawing.Point(0, 564)
        Me.pnlRunButton.Name = "pnlRunButton"
        Me.pnlRunButton.Size = New System.Drawing.Size(960, 24)
        Me.pnlRunButton.TabIndex = 52
        Me.pnlRunButton.Tag = "3"
        '
        'spcMain
        '
        Me.spcMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcMain.Location = New System.Drawing.Point(4, 4)
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.pnlTabSwitch)
        Me.spcMain.Panel1.Controls.Add(Me.grpTabSerch)
        Me.spcMain.Panel1.Controls.Add(Me.grpTabCategory)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.spcContents)
        Me.spcMain.Size = New System.Drawing.Size(944, 556)
        Me.spcMain.SplitterDistance = 310
        Me.spcMain.TabIndex = 0
        '
        'pnlTabSwitch
        '
        Me.pnlTabSwitch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTabSwitch.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlTabSwitch.Controls.Add(Me.btnTabSerch)
        Me.pnlTabSwitch.Controls.Add(Me.btnTabUse)
        Me.pnlTabSwitch.Controls.Add(Me.btnTabClass)
        Me.pnlTabSwitch.Controls.Add(Me.btnTabStock)
        Me.pnlTabSwitch.Location = New System.Drawing.Point(4, 4)
        Me.pnlTabSwitch.Name = "pnlTabSwitch"
        Me.pnlTabSwitch.Size = New System.Drawing.Size(300, 24)
        Me.pnlTabSwitch.TabIndex = 0
        Me.pnlTabSwitch.Tag = "0"
        '
        'btnTabSerch
        '
        Me.btnTabSerch.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTabSerch.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabSerch.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabSerch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabSerch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabSerch.ForeColor = System.Drawing.Color.Black
        Me.btnTabSerch.Location = New System.Drawing.Point(236, 0)
        Me.btnTabSerch.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabSerch.Name = "btnTabSerch"
        Me.btnTabSerch.Size = New System.Drawing.Size(64, 24)
        Me.btnTabSerch.TabIndex = 3
        Me.btnTabSerch.Tag = "0"
        Me.btnTabSerch.Text = "検  索"
        Me.btnTabSerch.UseVisualStyleBackColor = False
        '
        'btnTabUse
        '
        Me.btnTabUse.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabUse.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabUse.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabUse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabUse.ForeColor = System.Drawing.Color.Black
        Me.btnTabUse.Location = New System.Drawing.Point(128, 0)
        Me.btnTabUse.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabUse.Name = "btnTabUse"
        Me.btnTabUse.Size = New System.Drawing.Size(64, 24)
        Me.btnTabUse.TabIndex = 2
        Me.btnTabUse.Tag = "0"
        Me.btnTabUse.Text = "使用場所"
        Me.btnTabUse.UseVisualStyleBackColor = False
        '
        'btnTabClass
        '
        Me.btnTabClass.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabClass.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabClass.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabClass.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabClass.ForeColor = System.Drawing.Color.Black
        Me.btnTabClass.Location = New System.Drawing.Point(0, 0)
        Me.btnTabClass.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabClass.Name = "btnTabClass"
        Me.btnTabClass.Size = New System.Drawing.Size(64, 24)
        Me.btnTabClass.TabIndex = 0
        Me.btnTabClass.Tag = "0"
        Me.btnTabClass.Text = "備品分類"
        Me.btnTabClass.UseVisualStyleBackColor = False
        '
        'btnTabStock
        '
        Me.btnTabStock.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabStock.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabStock.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabStock.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabStock.ForeColor = System.Drawing.Color.Black
        Me.btnTabStock.Location = New System.Drawing.Point(64, 0)
        Me.btnTabStock.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabStock.Name = "btnTabStock"
        Me.btnTabStock.Size = New System.Drawing.Size(64, 24)
        Me.btnTabStock.TabIndex = 1
        Me.btnTabStock.Tag = "0"
        Me.btnTabStock.Text = "保管場所"
        Me.btnTabStock.UseVisualStyleBackColor = False
        '
        'grpTabSerch
        '
        Me.grpTabSerch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabSerch.Controls.Add(Me.icoSrcEquipmentId)
        Me.grpTabSerch.Controls.Add(Me.lblSrcEquipmentId)
        Me.grpTabSerch.Controls.Add(Me.lblSrcModelNo)
        Me.grpTabSerch.Controls.Add(Me.eshSrcList)
        Me.grpTabSerch.Controls.Add(Me.btnSrcClear)
        Me.grpTabSerch.Controls.Add(Me.btnSrcDisp)
        Me.grpTabSerch.Controls.Add(Me.iedSrcModelNo)
        Me.grpTabSerch.Controls.Add(Me.lblSrcEqStkNo)
        Me.grpTabSerch.Controls.Add(Me.lblSrcEquipmentNm)
        Me.grpTabSerch.Controls.Add(Me.iedSrcEquipmentNm)
        Me.grpTabSerch.Controls.Add(Me.iedSrcEqStkNo)
        Me.grpTabSerch.Location = New System.Drawing.Point(4, 28)
        Me.grpTabSerch.Name = "grpTabSerch"
        Me.grpTabSerch.Size = New System.Drawing.Size(300, 522)
        Me.grpTabSerch.TabIndex = 27
        Me.grpTabSerch.TabStop = False
        '
        'icoSrcEquipmentId
        '
        Me.icoSrcEquipmentId.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icoSrcEquipmentId.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.icoSrcEquipmentId.IntegralHeight = False
        Me.icoSrcEquipmentId.LengthAsByte = False
        Me.icoSrcEquipmentId.Location = New System.Drawing.Point(88, 92)
        Me.icoSrcEquipmentId.MaxLength = 0
        Me.icoSrcEquipmentId.Name = "icoSrcEquipmentId"
        Me.icoSrcEquipmentId.Size = New System.Drawing.Size(124, 20)
        Me.icoSrcEquipmentId.TabIndex = 18
        Me.icoSrcEquipmentId.Tag = "BDT162.EQUIPMENT_ID"
        Me.icoSrcEquipmentId.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.icoSrcEquipmentId.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.icoSrcEquipmentId.Value = ""
        '
        'lblSrcEquipmentId
        '
        Me.lblSrcEquipmentId.AutoSize = True
        Me.lblSrcEquipmentId.Location = New System.Drawing.Point(8, 96)
        Me.lblSrcEquipmentId.Name = "lblSrcEquipmentId"
        Me.lblSrcEquipmentId.Size = New System.Drawing.Size(53, 12)
        Me.lblSrcEquipmentId.TabIndex = 143
        Me.lblSrcEquipmentId.Tag = ""
        Me.lblSrcEquipmentId.Text = "備品区分"
        Me.lblSrcEquipmentId.UseMnemonic = False
        '
        'lblSrcModelNo
        '
        Me.lblSrcModelNo.AutoSize = True
        Me.lblSrcModelNo.Location = New System.Drawing.Point(8, 72)
        Me.lblSrcModelNo.Name = "lblSrcModelNo"
        Me.lblSrcModelNo.Size = New System.Drawing.Size(29, 12)
        Me.lblSrcModelNo.TabIndex = 142
        Me.lblSrcModelNo.Text = "型番"
        Me.lblSrcModelNo.UseMnemonic = False
        '
        'eshSrcList
        '
        Me.eshSrcList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshSrcList.AutoSort = False
        Me.eshSrcList.Data = CType(resources.GetObject("eshSrcList.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshSrcList.Location = New System.Drawing.Point(12, 148)
        Me.eshSrcList.Name = "eshSrcList"
        Me.eshSrcList.Size = New System.Drawing.Size(280, 368)
        Me.eshSrcList.SortAscString = "▲"
        Me.eshSrcList.SortDescString = "▼"
        Me.eshSrcList.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.EinzeilenString
        Me.eshSrcList.TabIndex = 21
        '
        'btnSrcClear
        '
        Me.btnSrcClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSrcClear.ForeColor = System.Drawing.Color.Blue
        Me.btnSrcClear.Location = New System.Drawing.Point(128, 120)
        Me.btnSrcClear.Name = "btnSrcClear"
        Me.btnSrcClear.Size = New System.Drawing.Size(80, 24)
        Me.btnSrcClear.TabIndex = 19
        Me.btnSrcClear.Text = "クリア"
        Me.btnSrcClear.UseVisualStyleBackColor = True
        Me.btnSrcClear.Visible = False
        '
        'btnSrcDisp
        '
        Me.btnSrcDisp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSrcDisp.Location = New System.Drawing.Point(212, 120)
        Me.btnSrcDisp.Name = "btnSrcDisp"
        Me.btnSrcDisp.Size = New System.Drawing.Size(80, 24)
        Me.btnSrcDisp.TabIndex = 20
        Me.btnSrcDisp.Text = "表　示"
        Me.btnSrcDisp.UseVisualStyleBackColor = True
        '
        'iedSrcModelNo
        '
        Me.iedSrcModelNo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.iedSrcModelNo.AutoPad = False
        Me.iedSrcModelNo.DisabledForeColor = System.Drawing.Color.Black
        Me.iedSrcModelNo.HighlightText = True
        Me.iedSrcModelNo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedSrcModelNo.LengthAsByte = True
        Me.iedSrcModelNo.Location = New System.Drawing.Point(88, 68)
        Me.iedSrcModelNo.MaxLength = 60
        Me.iedSrcModelNo.Name = "iedSrcModelNo"
        Me.iedSrcModelNo.PadString = "0"c
        Me.iedSrcModelNo.Size = New System.Drawing.Size(204, 20)
        Me.iedSrcModelNo.TabIndex = 17
        Me.iedSrcModelNo.Text = "あああああああああああああああああああああああああああああん"
        Me.iedSrcModelNo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedSrcModelNo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblSrcEqStkNo
        '
        Me.lblSrcEqStkNo.AutoSize = True
        Me.lblSrcEqStkNo.Location = New System.Drawing.Point(8, 24)
        Me.lblSrcEqStkNo.Name = "lblSrcEqStkNo"
        Me.lblSrcEqStkNo.Size = New System.Drawing.Size(77, 12)
        Me.lblSrcEqStkNo.TabIndex = 134
        Me.lblSrcEqStkNo.Text = "備品管理番号"
        Me.lblSrcEqStkNo.UseMnemonic = False
        '
        'lblSrcEquipmentNm
        '
        Me.lblSrcEquipmentNm.AutoSize = True
        Me.lblSrcEquipmentNm.Location = New System.Drawing.Point(8, 48)
        Me.lblSrcEquipmentNm.Name = "lblSrcEquipmentNm"
        Me.lblSrcEquipmentNm.Size = New System.Drawing.Size(53, 12)
        Me.lblSrcEquipmentNm.TabIndex = 129
        Me.lblSrcEquipmentNm.Text = "備品名称"
        Me.lblSrcEquipmentNm.UseMnemonic = False
        '
        'iedSrcEquipmentNm
        '
        Me.iedSrcEquipmentNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.iedSrcEquipmentNm.AutoPad = False
        Me.iedSrcEquipmentNm.DisabledForeColor = System.Drawing.Color.Black
        Me.iedSrcEquipmentNm.HighlightText = True
        Me.iedSrcEquipmentNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedSrcEquipmentNm.LengthAsByte = True
        Me.iedSrcEquipmentNm.Location = New System.Drawing.Point(88, 44)
        Me.iedSrcEquipmentNm.MaxLength = 60
        Me.iedSrcEquipmentNm.Name = "iedSrcEquipmentNm"
        Me.iedSrcEquipmentNm.PadString = "0"c
        Me.iedSrcEquipmentNm.Size = New System.Drawing.Size(204, 20)
        Me.iedSrcEquipmentNm.TabIndex = 16
        Me.iedSrcEquipmentNm.Text = "あああああああああああああああああああああああああああああん"
        Me.iedSrcEquipmentNm.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedSrcEquipmentNm.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'iedSrcEqStkNo
        '
        Me.iedSrcEqStkNo.AutoPad = False
        Me.iedSrcEqStkNo.HighlightText = True
        Me.iedSrcEqStkNo.LengthAsByte = True
        Me.iedSrcEqStkNo.Location = New System.Drawing.Point(88, 20)
        Me.iedSrcEqStkNo.MaxLength = COL_COUNT
        Me.iedSrcEqStkNo.Name = "iedSrcEqStkNo"
        Me.iedSrcEqStkNo.PadString = "0"c
        Me.iedSrcEqStkNo.Size = New System.Drawing.Size(72, 20)
        Me.iedSrcEqStkNo.TabIndex = 15
        Me.iedSrcEqStkNo.Tag = "EQ_STK_NO"
        Me.iedSrcEqStkNo.Text = "9999999999"
        Me.iedSrcEqStkNo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedSrcEqStkNo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'grpTabCategory
        '
        Me.grpTabCategory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabCategory.Controls.Add(Me.treList)
        Me.grpTabCategory.Location = New System.Drawing.Point(4, 28)
        Me.grpTabCategory.Name = "grpTabCategory"
        Me.grpTabCategory.Size = New System.Drawing.Size(300, 522)
        Me.grpTabCategory.TabIndex = 2
        Me.grpTabCategory.TabStop = False
        '
        'treList
        '
        Me.treList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treList.HideSelection = False
        Me.treList.Location = New System.Drawing.Point(8, 16)
        Me.treList.Name = "treList"
        Me.treList.Size = New System.Drawing.Size(286, 496)
        Me.treList.TabIndex = 3
        Me.treList.TabStop = False
        '
        'spcContents
        '
        Me.spcContents.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.spcContents.Location = New System.Drawing.Point(0, 0)
        Me.spcContents.Name = "spcContents"
        Me.spcContents.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'spcContents.Panel1
        '
        Me.spcContents.Panel1.Controls.Add(Me.eshList)
        '
        'spcContents.Panel2
        '
        Me.spcContents.Panel2.Controls.Add(Me.pnlTabButton)
        Me.spcContents.Panel2.Controls.Add(Me.grpTabBasic)
        Me.spcContents.Panel2.Controls.Add(Me.grpHistory)
        Me.spcContents.Panel2.Controls.Add(Me.grpTabDetail)
        Me.spcContents.Size = New System.Drawing.Size(630, 556)
        Me.spcContents.SplitterDistance = 230
        Me.spcContents.TabIndex = 0
        '
        'eshList
        '
        Me.eshList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshList.AutoSort = True
        Me.eshList.Data = CType(resources.GetObject("eshList.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshList.Location = New System.Drawing.Point(4, 4)
        Me.eshList.Name = "eshList"
        Me.eshList.Size = New System.Drawing.Size(620, 220)
        Me.eshList.SortAscString = "▲"
        Me.eshList.SortDescString = "▼"
        Me.eshList.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.EinzeilenString
        Me.eshList.TabIndex = 0
        '
        'pnlTabButton
        '
        Me.pnlTabButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlTabButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlTabButton.Controls.Add(Me.btnTabBasic)
        Me.pnlTabButton.Controls.Add(Me.btnTabHistory)
        Me.pnlTabButton.Controls.Add(Me.btnTabInOut)
        Me.pnlTabButton.Location = New System.Drawing.Point(4, 4)
        Me.pnlTabButton.Name = "pnlTabButton"
        Me.pnlTabButton.Size = New System.Drawing.Size(624, 24)
        Me.pnlTabButton.TabIndex = 22
        Me.pnlTabButton.Tag = "2"
        '
        'btnTabBasic
        '
        Me.btnTabBasic.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabBasic.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabBasic.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabBasic.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabBasic.ForeColor = System.Drawing.Color.Black
        Me.btnTabBasic.Location = New System.Drawing.Point(0, 0)
        Me.btnTabBasic.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabBasic.Name = "btnTabBasic"
        Me.btnTabBasic.Size = New System.Drawing.Size(80, 24)
        Me.btnTabBasic.TabIndex = 4
        Me.btnTabBasic.Tag = "2"
        Me.btnTabBasic.Text = "基本情報"
        Me.btnTabBasic.UseVisualStyleBackColor = False
        '
        'btnTabHistory
        '
        Me.btnTabHistory.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabHistory.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabHistory.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabHistory.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabHistory.ForeColor = System.Drawing.Color.Black
        Me.btnTabHistory.Location = New System.Drawing.Point(152, 0)
        Me.btnTabHistory.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabHistory.Name = "btnTabHistory"
        Me.btnTabHistory.Size = New System.Drawing.Size(80, 24)
        Me.btnTabHistory.TabIndex = 6
        Me.btnTabHistory.Tag = "2"
        Me.btnTabHistory.Text = "履  歴"
        Me.btnTabHistory.UseVisualStyleBackColor = False
        '
        'btnTabInOut
        '
        Me.btnTabInOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabInOut.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnTabInOut.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnTabInOut.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTabInOut.ForeColor = System.Drawing.Color.Black
        Me.btnTabInOut.Location = New System.Drawing.Point(76, 0)
        Me.btnTabInOut.Margin = New System.Windows.Forms.Padding(0)
        Me.btnTabInOut.Name = "btnTabInOut"
        Me.btnTabInOut.Size = New System.Drawing.Size(80, 24)
        Me.btnTabInOut.TabIndex = 5
        Me.btnTabInOut.Tag = "2"
        Me.btnTabInOut.Text = "入 出 庫"
        Me.btnTabInOut.UseVisualStyleBackColor = False
        '
        'grpTabDetail
        '
        Me.grpTabDetail.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabDetail.BackColor = System.Drawing.SystemColors.Control
        Me.grpTabDetail.Controls.Add(Me.btnOutPurp)
        Me.grpTabDetail.Controls.Add(Me.icoOutPurp)
        Me.grpTabDetail.Controls.Add(Me.lblPlaceNm)
        Me.grpTabDetail.Controls.Add(Me.idaIoStaffCd)
        Me.grpTabDetail.Controls.Add(Me.lblIoStaffNm)
        Me.grpTabDetail.Controls.Add(Me.lblOutPurp)
        Me.grpTabDetail.Controls.Add(Me.idaEqIoMemo)
        Me.grpTabDetail.Controls.Add(Me.LabelEx12)
        Me.grpTabDetail.Controls.Add(Me.idaReturnPlnDt)
        Me.grpTabDetail.Controls.Add(Me.lblReturnPlnDt)
        Me.grpTabDetail.Controls.Add(Me.idaPlateIoDt)
        Me.grpTabDetail.Controls.Add(Me.lblPlateIoDt)
        Me.grpTabDetail.Controls.Add(Me.btnIoStaffCd)
        Me.grpTabDetail.Controls.Add(Me.lblIoStaffCd)
        Me.grpTabDetail.Controls.Add(Me.btnPlaceCd)
        Me.grpTabDetail.Controls.Add(Me.lblPlaceCd)
        Me.grpTabDetail.Location = New System.Drawing.Point(4, 32)
        Me.grpTabDetail.Name = "grpTabDetail"
        Me.grpTabDetail.Size = New System.Drawing.Size(621, 280)
        Me.grpTabDetail.TabIndex = 0
        Me.grpTabDetail.TabStop = False
        '
        'btnOutPurp
        '
        Me.btnOutPurp.FlatAppearance.BorderSize = 0
        Me.btnOutPurp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOutPurp.Image = CType(resources.GetObject("btnOutPurp.Image"), System.Drawing.Image)
        Me.btnOutPurp.Location = New System.Drawing.Point(300, 136)
        Me.btnOutPurp.Name = "btnOutPurp"
        Me.btnOutPurp.Size = New System.Drawing.Size(28, 28)
        Me.btnOutPurp.TabIndex = 13
        Me.btnOutPurp.TabStop = False
        Me.btnOutPurp.Tag = "1"
        Me.btnOutPurp.UseVisualStyleBackColor = True
        '
        'icoOutPurp
        '
        Me.icoOutPurp.HighlightText = GrapeCity.Win.Input.HighlightText.InitiallySelect
        Me.icoOutPurp.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.icoOutPurp.IntegralHeight = False
        Me.icoOutPurp.LengthAsByte = True
        Me.icoOutPurp.Location = New System.Drawing.Point(92, 140)
        Me.icoOutPurp.MaxLength = 30
        Me.icoOutPurp.Name = "icoOutPurp"
        Me.icoOutPurp.Size = New System.Drawing.Size(208, 20)
        Me.icoOutPurp.TabIndex = 12
        Me.icoOutPurp.Tag = "OUT_PURP"
        Me.icoOutPurp.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.icoOutPurp.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.icoOutPurp.Value = "あああああああああああああああ"
        '
        'lblPlaceNm
        '
        Me.lblPlaceNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPlaceNm.Location = New System.Drawing.Point(92, 68)
        Me.lblPlaceNm.Name = "lblPlaceNm"
        Me.lblPlaceNm.Size = New System.Drawing.Size(464, 20)
        Me.lblPlaceNm.TabIndex = 7
        Me.lblPlaceNm.Tag = "PLACE_NM"
        Me.lblPlaceNm.Text = "ああああああああああ"
        Me.lblPlaceNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPlaceNm.UseMnemonic = False
        '
        'idaIoStaffCd
        '
        Me.idaIoStaffCd.AutoPad = True
        Me.idaIoStaffCd.HighlightText = True
        Me.idaIoStaffCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.idaIoStaffCd.LengthAsByte = True
        Me.idaIoStaffCd.Location = New System.Drawing.Point(92, 32)
        Me.idaIoStaffCd.MaxLength = COL_COUNT
        Me.idaIoStaffCd.Name = "idaIoStaffCd"
        Me.idaIoStaffCd.PadString = "0"c
        Me.idaIoStaffCd.Size = New System.Drawing.Size(72, 20)
        Me.idaIoStaffCd.TabIndex = 8
        Me.idaIoStaffCd.Tag = "USER_CD"
        Me.idaIoStaffCd.Text = "XXXXXXXXXX"
        Me.idaIoStaffCd.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaIoStaffCd.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblIoStaffNm
        '
        Me.lblIoStaffNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIoStaffNm.Location = New System.Drawing.Point(172, 32)
        Me.lblIoStaffNm.Name = "lblIoStaffNm"
        Me.lblIoStaffNm.Size = New System.Drawing.Size(128, 20)
        Me.lblIoStaffNm.TabIndex = 5
        Me.lblIoStaffNm.Tag = "USER_CD"
        Me.lblIoStaffNm.Text = "ああああああああああ"
        Me.lblIoStaffNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblIoStaffNm.UseMnemonic = False
        '
        'lblOutPurp
        '
        Me.lblOutPurp.AutoSize = True
        Me.lblOutPurp.Location = New System.Drawing.Point(20, 144)
        Me.lblOutPurp.Name = "lblOutPurp"
        Me.lblOutPurp.Size = New System.Drawing.Size(53, 12)
        Me.lblOutPurp.TabIndex = 62
        Me.lblOutPurp.Text = "出庫目的"
        Me.lblOutPurp.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'idaEqIoMemo
        '
        Me.idaEqIoMemo.AcceptsReturn = True
        Me.idaEqIoMemo.AutoPad = False
        Me.idaEqIoMemo.DisabledForeColor = System.Drawing.Color.Black
        Me.idaEqIoMemo.HighlightText = True
        Me.idaEqIoMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.idaEqIoMemo.LengthAsByte = True
        Me.idaEqIoMemo.Location = New System.Drawing.Point(92, 176)
        Me.idaEqIoMemo.MaxLength = 100
        Me.idaEqIoMemo.Multiline = True
        Me.idaEqIoMemo.Name = "idaEqIoMemo"
        Me.idaEqIoMemo.PadString = "0"c
        Me.idaEqIoMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.idaEqIoMemo.Size = New System.Drawing.Size(464, 68)
        Me.idaEqIoMemo.TabIndex = 14
        Me.idaEqIoMemo.Text = "あいうえおあいうえおあいうえおあいうえおあいうえおあいうえおあいうえおあいうえおあいうえおあいうえん"
        Me.idaEqIoMemo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaEqIoMemo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Top
        '
        'LabelEx12
        '
        Me.LabelEx12.AutoSize = True
        Me.LabelEx12.Location = New System.Drawing.Point(20, 180)
        Me.LabelEx12.Name = "LabelEx12"
        Me.LabelEx12.Size = New System.Drawing.Size(29, 12)
        Me.LabelEx12.TabIndex = 60
        Me.LabelEx12.Text = "備考"
        Me.LabelEx12.UseMnemonic = False
        '
        'idaReturnPlnDt
        '
        Me.idaReturnPlnDt.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaReturnPlnDt.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaReturnPlnDt.HighlightText = GrapeCity.Win.Input.HighlightText.InitiallySelect
        Me.idaReturnPlnDt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.idaReturnPlnDt.Location = New System.Drawing.Point(280, 104)
        Me.idaReturnPlnDt.Name = "idaReturnPlnDt"
        Me.idaReturnPlnDt.Size = New System.Drawing.Size(88, 20)
        Me.idaReturnPlnDt.TabIndex = 11
        Me.idaReturnPlnDt.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaReturnPlnDt.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaReturnPlnDt.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 24, 0, 0, 0, 0))
        '
        'lblReturnPlnDt
        '
        Me.lblReturnPlnDt.AutoSize = True
        Me.lblReturnPlnDt.Location = New System.Drawing.Point(208, 108)
        Me.lblReturnPlnDt.Name = "lblReturnPlnDt"
        Me.lblReturnPlnDt.Size = New System.Drawing.Size(65, 12)
        Me.lblReturnPlnDt.TabIndex = 58
        Me.lblReturnPlnDt.Text = "返却予定日"
        '
        'idaPlateIoDt
        '
        Me.idaPlateIoDt.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaPlateIoDt.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaPlateIoDt.HighlightText = GrapeCity.Win.Input.HighlightText.InitiallySelect
        Me.idaPlateIoDt.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.idaPlateIoDt.Location = New System.Drawing.Point(92, 104)
        Me.idaPlateIoDt.Name = "idaPlateIoDt"
        Me.idaPlateIoDt.Size = New System.Drawing.Size(88, 20)
        Me.idaPlateIoDt.TabIndex = COL_COUNT
        Me.idaPlateIoDt.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaPlateIoDt.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaPlateIoDt.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 24, 0, 0, 0, 0))
        '
        'lblPlateIoDt
        '
        Me.lblPlateIoDt.AutoSize = True
        Me.lblPlateIoDt.Location = New System.Drawing.Point(20, 108)
        Me.lblPlateIoDt.Name = "lblPlateIoDt"
        Me.lblPlateIoDt.Size = New System.Drawing.Size(41, 12)
        Me.lblPlateIoDt.TabIndex = 56
        Me.lblPlateIoDt.Text = "処理日"
        '
        'btnIoStaffCd
        '
        Me.btnIoStaffCd.BackColor = System.Drawing.Color.Green
        Me.btnIoStaffCd.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnIoStaffCd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnIoStaffCd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIoStaffCd.ForeColor = System.Drawing.Color.White
        Me.btnIoStaffCd.Location = New System.Drawing.Point(15, 30)
        Me.btnIoStaffCd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnIoStaffCd.Name = "btnIoStaffCd"
        Me.btnIoStaffCd.Size = New System.Drawing.Size(66, 24)
        Me.btnIoStaffCd.TabIndex = 7
        Me.btnIoStaffCd.Tag = "1"
        Me.btnIoStaffCd.Text = "担当者"
        Me.btnIoStaffCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnIoStaffCd.UseVisualStyleBackColor = False
        '
        'lblIoStaffCd
        '
        Me.lblIoStaffCd.AutoSize = True
        Me.lblIoStaffCd.Location = New System.Drawing.Point(20, 36)
        Me.lblIoStaffCd.Name = "lblIoStaffCd"
        Me.lblIoStaffCd.Size = New System.Drawing.Size(41, 12)
        Me.lblIoStaffCd.TabIndex = 103
        Me.lblIoStaffCd.Text = "担当者"
        '
        'btnPlaceCd
        '
        Me.btnPlaceCd.AutoSize = True
        Me.btnPlaceCd.BackColor = System.Drawing.Color.Green
        Me.btnPlaceCd.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnPlaceCd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnPlaceCd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPlaceCd.ForeColor = System.Drawing.Color.White
        Me.btnPlaceCd.Location = New System.Drawing.Point(15, 66)
        Me.btnPlaceCd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnPlaceCd.Name = "btnPlaceCd"
        Me.btnPlaceCd.Size = New System.Drawing.Size(66, 24)
        Me.btnPlaceCd.TabIndex = 9
        Me.btnPlaceCd.Tag = "1"
        Me.btnPlaceCd.Text = "場所"
        Me.btnPlaceCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnPlaceCd.UseVisualStyleBackColor = False
        '
        'lblPlaceCd
        '
        Me.lblPlaceCd.AutoSize = True
        Me.lblPlaceCd.Location = New System.Drawing.Point(20, 72)
        Me.lblPlaceCd.Name = "lblPlaceCd"
        Me.lblPlaceCd.Size = New System.Drawing.Size(29, 12)
        Me.lblPlaceCd.TabIndex = 102
        Me.lblPlaceCd.Text = "場所"
        '
        'grpTabBasic
        '
        Me.grpTabBasic.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabBasic.BackColor = System.Drawing.SystemColors.Control
        Me.grpTabBasic.Controls.Add(Me.picImage)
        Me.grpTabBasic.Controls.Add(Me.LabelEx5)
        Me.grpTabBasic.Controls.Add(Me.iedMemo)
        Me.grpTabBasic.Controls.Add(Me.iedModelNo)
        Me.grpTabBasic.Controls.Add(Me.lblSectionNmS)
        Me.grpTabBasic.Controls.Add(Me.lblEquipmentIdNm)
        Me.grpTabBasic.Controls.Add(Me.LabelEx3)
        Me.grpTabBasic.Controls.Add(Me.lblStatusNm)
        Me.grpTabBasic.Controls.Add(Me.LabelEx2)
        Me.grpTabBasic.Controls.Add(Me.idaStkEndDt)
        Me.grpTabBasic.Controls.Add(Me.LabelEx21)
        Me.grpTabBasic.Controls.Add(Me.idaStkStartDt)
        Me.grpTabBasic.Controls.Add(Me.LabelEx20)
        Me.grpTabBasic.Controls.Add(Me.LabelEx18)
        Me.grpTabBasic.Controls.Add(Me.iedEquipmentNm)
        Me.grpTabBasic.Controls.Add(Me.LabelEx17)
        Me.grpTabBasic.Controls.Add(Me.lblLastPlaceNm)
        Me.grpTabBasic.Controls.Add(Me.LabelEx15)
        Me.grpTabBasic.Controls.Add(Me.iedStaffCd)
        Me.grpTabBasic.Controls.Add(Me.lblStaffNm)
        Me.grpTabBasic.Controls.Add(Me.LabelEx4)
        Me.grpTabBasic.Controls.Add(Me.LabelEx6)
        Me.grpTabBasic.Controls.Add(Me.lblUpdtDt)
        Me.grpTabBasic.Controls.Add(Me.lblUpdtUserNm)
        Me.grpTabBasic.Controls.Add(Me.lblStaffCd)
        Me.grpTabBasic.Controls.Add(Me.btnStaffCd)
        Me.grpTabBasic.Controls.Add(Me.lblEqClassNm)
        Me.grpTabBasic.Location = New System.Drawing.Point(4, 32)
        Me.grpTabBasic.Name = "grpTabBasic"
        Me.grpTabBasic.Size = New System.Drawing.Size(621, 280)
        Me.grpTabBasic.TabIndex = 119
        Me.grpTabBasic.TabStop = False
        '
        'picImage
        '
        Me.picImage.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picImage.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picImage.Location = New System.Drawing.Point(436, 112)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(176, 164)
        Me.picImage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picImage.TabIndex = 151
        Me.picImage.TabStop = False
        '
        'LabelEx5
        '
        Me.LabelEx5.AutoSize = True
        Me.LabelEx5.Location = New System.Drawing.Point(12, 244)
        Me.LabelEx5.Name = "LabelEx5"
        Me.LabelEx5.Size = New System.Drawing.Size(29, 12)
        Me.LabelEx5.TabIndex = 149
        Me.LabelEx5.Text = "備考"
        Me.LabelEx5.UseMnemonic = False
        '
        'iedMemo
        '
        Me.iedMemo.AcceptsReturn = True
        Me.iedMemo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.iedMemo.AutoPad = False
        Me.iedMemo.DisabledForeColor = System.Drawing.Color.Black
        Me.iedMemo.HighlightText = True
        Me.iedMemo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedMemo.LengthAsByte = True
        Me.iedMemo.Location = New System.Drawing.Point(96, 240)
        Me.iedMemo.MaxLength = 100
        Me.iedMemo.Multiline = True
        Me.iedMemo.Name = "iedMemo"
        Me.iedMemo.PadString = "0"c
        Me.iedMemo.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.iedMemo.Size = New System.Drawing.Size(332, 36)
        Me.iedMemo.TabIndex = 150
        Me.iedMemo.Text = "あいうえおあいうえお" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ああああああ" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "いいいいいい" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "うううううう"
        Me.iedMemo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedMemo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Top
        '
        'iedModelNo
        '
        Me.iedModelNo.AutoPad = False
        Me.iedModelNo.DisabledForeColor = System.Drawing.Color.Black
        Me.iedModelNo.HighlightText = True
        Me.iedModelNo.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedModelNo.LengthAsByte = True
        Me.iedModelNo.Location = New System.Drawing.Point(96, 80)
        Me.iedModelNo.MaxLength = 60
        Me.iedModelNo.Name = "iedModelNo"
        Me.iedModelNo.PadString = "0"c
        Me.iedModelNo.Size = New System.Drawing.Size(366, 20)
        Me.iedModelNo.TabIndex = 148
        Me.iedModelNo.Text = "あいうえおあいうえおあいうえお"
        Me.iedModelNo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedModelNo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblSectionNmS
        '
        Me.lblSectionNmS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSectionNmS.Location = New System.Drawing.Point(304, 112)
        Me.lblSectionNmS.Name = "lblSectionNmS"
        Me.lblSectionNmS.Size = New System.Drawing.Size(128, 20)
        Me.lblSectionNmS.TabIndex = 147
        Me.lblSectionNmS.Tag = "SECTION_CD"
        Me.lblSectionNmS.Text = "ああああああああああ"
        Me.lblSectionNmS.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblSectionNmS.UseMnemonic = False
        '
        'lblEquipmentIdNm
        '
        Me.lblEquipmentIdNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEquipmentIdNm.Location = New System.Drawing.Point(536, 80)
        Me.lblEquipmentIdNm.Name = "lblEquipmentIdNm"
        Me.lblEquipmentIdNm.Size = New System.Drawing.Size(68, 20)
        Me.lblEquipmentIdNm.TabIndex = 146
        Me.lblEquipmentIdNm.Tag = "CD_"
        Me.lblEquipmentIdNm.Text = "消耗品んん"
        Me.lblEquipmentIdNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEquipmentIdNm.UseMnemonic = False
        '
        'LabelEx3
        '
        Me.LabelEx3.AutoSize = True
        Me.LabelEx3.Location = New System.Drawing.Point(472, 84)
        Me.LabelEx3.Name = "LabelEx3"
        Me.LabelEx3.Size = New System.Drawing.Size(53, 12)
        Me.LabelEx3.TabIndex = 145
        Me.LabelEx3.Tag = ""
        Me.LabelEx3.Text = "備品区分"
        Me.LabelEx3.UseMnemonic = False
        '
        'lblStatusNm
        '
        Me.lblStatusNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStatusNm.Location = New System.Drawing.Point(12, 16)
        Me.lblStatusNm.Name = "lblStatusNm"
        Me.lblStatusNm.Size = New System.Drawing.Size(56, 20)
        Me.lblStatusNm.TabIndex = 144
        Me.lblStatusNm.Tag = "CD_"
        Me.lblStatusNm.Text = "入庫依頼中"
        Me.lblStatusNm.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblStatusNm.UseMnemonic = False
        '
        'LabelEx2
        '
        Me.LabelEx2.AutoSize = True
        Me.LabelEx2.Location = New System.Drawing.Point(12, 84)
        Me.LabelEx2.Name = "LabelEx2"
        Me.LabelEx2.Size = New System.Drawing.Size(29, 12)
        Me.LabelEx2.TabIndex = 142
        Me.LabelEx2.Text = "型番"
        Me.LabelEx2.UseMnemonic = False
        '
        'idaStkEndDt
        '
        Me.idaStkEndDt.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDt.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDt.HighlightText = GrapeCity.Win.Input.HighlightText.InitiallySelect
        Me.idaStkEndDt.Location = New System.Drawing.Point(288, 208)
        Me.idaStkEndDt.Name = "idaStkEndDt"
        Me.idaStkEndDt.Size = New System.Drawing.Size(88, 20)
        Me.idaStkEndDt.TabIndex = 135
        Me.idaStkEndDt.Tag = ""
        Me.idaStkEndDt.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaStkEndDt.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaStkEndDt.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'LabelEx21
        '
        Me.LabelEx21.AutoSize = True
        Me.LabelEx21.Location = New System.Drawing.Point(216, 212)
        Me.LabelEx21.Name = "LabelEx21"
        Me.LabelEx21.Size = New System.Drawing.Size(65, 12)
        Me.LabelEx21.TabIndex = 134
        Me.LabelEx21.Tag = ""
        Me.LabelEx21.Text = "保管期限日"
        Me.LabelEx21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx21.UseMnemonic = False
        '
        'idaStkStartDt
        '
        Me.idaStkStartDt.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaStkStartDt.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaStkStartDt.HighlightText = GrapeCity.Win.Input.HighlightText.InitiallySelect
        Me.idaStkStartDt.Location = New System.Drawing.Point(96, 208)
        Me.idaStkStartDt.Name = "idaStkStartDt"
        Me.idaStkStartDt.Size = New System.Drawing.Size(88, 20)
        Me.idaStkStartDt.TabIndex = 133
        Me.idaStkStartDt.Tag = ""
        Me.idaStkStartDt.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaStkStartDt.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaStkStartDt.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'LabelEx20
        '
        Me.LabelEx20.AutoSize = True
        Me.LabelEx20.Location = New System.Drawing.Point(12, 212)
        Me.LabelEx20.Name = "LabelEx20"
        Me.LabelEx20.Size = New System.Drawing.Size(65, 12)
        Me.LabelEx20.TabIndex = 132
        Me.LabelEx20.Tag = ""
        Me.LabelEx20.Text = "保管開始日"
        Me.LabelEx20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelEx20.UseMnemonic = False
        '
        'LabelEx18
        '
        Me.LabelEx18.AutoSize = True
        Me.LabelEx18.Location = New System.Drawing.Point(12, 52)
        Me.LabelEx18.Name = "LabelEx18"
        Me.LabelEx18.Size = New System.Drawing.Size(53, 12)
        Me.LabelEx18.TabIndex = 127
        Me.LabelEx18.Text = "備品名称"
        Me.LabelEx18.UseMnemonic = False
        '
        'iedEquipmentNm
        '
        Me.iedEquipmentNm.AutoPad = False
        Me.iedEquipmentNm.DisabledForeColor = System.Drawing.Color.Black
        Me.iedEquipmentNm.HighlightText = True
        Me.iedEquipmentNm.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.iedEquipmentNm.LengthAsByte = True
        Me.iedEquipmentNm.Location = New System.Drawing.Point(96, 48)
        Me.iedEquipmentNm.MaxLength = 60
        Me.iedEquipmentNm.Name = "iedEquipmentNm"
        Me.iedEquipmentNm.PadString = "0"c
        Me.iedEquipmentNm.Size = New System.Drawing.Size(366, 20)
        Me.iedEquipmentNm.TabIndex = 128
        Me.iedEquipmentNm.Text = "あああああああああああああああああああああああああああああん"
        Me.iedEquipmentNm.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedEquipmentNm.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'LabelEx17
        '
        Me.LabelEx17.AutoSize = True
        Me.LabelEx17.Location = New System.Drawing.Point(12, 148)
        Me.LabelEx17.Name = "LabelEx17"
        Me.LabelEx17.Size = New System.Drawing.Size(53, 12)
        Me.LabelEx17.TabIndex = 125
        Me.LabelEx17.Tag = ""
        Me.LabelEx17.Text = "備品分類"
        Me.LabelEx17.UseMnemonic = False
        '
        'lblLastPlaceNm
        '
        Me.lblLastPlaceNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLastPlaceNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLastPlaceNm.Location = New System.Drawing.Point(96, 176)
        Me.lblLastPlaceNm.Name = "lblLastPlaceNm"
        Me.lblLastPlaceNm.Size = New System.Drawing.Size(330, 20)
        Me.lblLastPlaceNm.TabIndex = 124
        Me.lblLastPlaceNm.Tag = "CD_"
        Me.lblLastPlaceNm.Text = "あいうえおあいうえおあいうえお"
        Me.lblLastPlaceNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblLastPlaceNm.UseMnemonic = False
        '
        'LabelEx15
        '
        Me.LabelEx15.AutoSize = True
        Me.LabelEx15.Location = New System.Drawing.Point(12, 180)
        Me.LabelEx15.Name = "LabelEx15"
        Me.LabelEx15.Size = New System.Drawing.Size(77, 12)
        Me.LabelEx15.TabIndex = 123
        Me.LabelEx15.Tag = ""
        Me.LabelEx15.Text = "現在所在場所"
        Me.LabelEx15.UseMnemonic = False
        '
        'iedStaffCd
        '
        Me.iedStaffCd.AutoPad = True
        Me.iedStaffCd.HighlightText = True
        Me.iedStaffCd.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.iedStaffCd.LengthAsByte = True
        Me.iedStaffCd.Location = New System.Drawing.Point(96, 112)
        Me.iedStaffCd.MaxLength = COL_COUNT
        Me.iedStaffCd.Name = "iedStaffCd"
        Me.iedStaffCd.PadString = "0"c
        Me.iedStaffCd.Size = New System.Drawing.Size(72, 20)
        Me.iedStaffCd.TabIndex = 119
        Me.iedStaffCd.Tag = "USER_CD"
        Me.iedStaffCd.Text = "XXXXXXXXXX"
        Me.iedStaffCd.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedStaffCd.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        '
        'lblStaffNm
        '
        Me.lblStaffNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStaffNm.Location = New System.Drawing.Point(172, 112)
        Me.lblStaffNm.Name = "lblStaffNm"
        Me.lblStaffNm.Size = New System.Drawing.Size(128, 20)
        Me.lblStaffNm.TabIndex = 120
        Me.lblStaffNm.Tag = "USER_CD"
        Me.lblStaffNm.Text = "ああああああああああ"
        Me.lblStaffNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStaffNm.UseMnemonic = False
        '
        'LabelEx4
        '
        Me.LabelEx4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelEx4.AutoSize = True
        Me.LabelEx4.Location = New System.Drawing.Point(420, 20)
        Me.LabelEx4.Name = "LabelEx4"
        Me.LabelEx4.Size = New System.Drawing.Size(77, 12)
        Me.LabelEx4.TabIndex = 53
        Me.LabelEx4.Tag = ""
        Me.LabelEx4.Text = "最終更新日時"
        Me.LabelEx4.UseMnemonic = False
        '
        'LabelEx6
        '
        Me.LabelEx6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelEx6.AutoSize = True
        Me.LabelEx6.Location = New System.Drawing.Point(216, 20)
        Me.LabelEx6.Name = "LabelEx6"
        Me.LabelEx6.Size = New System.Drawing.Size(65, 12)
        Me.LabelEx6.TabIndex = 54
        Me.LabelEx6.Tag = ""
        Me.LabelEx6.Text = "最終更新者"
        Me.LabelEx6.UseMnemonic = False
        '
        'lblUpdtDt
        '
        Me.lblUpdtDt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUpdtDt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUpdtDt.Location = New System.Drawing.Point(500, 16)
        Me.lblUpdtDt.Name = "lblUpdtDt"
        Me.lblUpdtDt.Size = New System.Drawing.Size(112, 20)
        Me.lblUpdtDt.TabIndex = 51
        Me.lblUpdtDt.Tag = "UPD"
        Me.lblUpdtDt.Text = "9999/99/99 99:99"
        Me.lblUpdtDt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUpdtDt.UseMnemonic = False
        '
        'lblUpdtUserNm
        '
        Me.lblUpdtUserNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUpdtUserNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUpdtUserNm.Location = New System.Drawing.Point(288, 16)
        Me.lblUpdtUserNm.Name = "lblUpdtUserNm"
        Me.lblUpdtUserNm.Size = New System.Drawing.Size(128, 20)
        Me.lblUpdtUserNm.TabIndex = 52
        Me.lblUpdtUserNm.Tag = "UPD"
        Me.lblUpdtUserNm.Text = "ああああああああああ"
        Me.lblUpdtUserNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblUpdtUserNm.UseMnemonic = False
        '
        'lblStaffCd
        '
        Me.lblStaffCd.AutoSize = True
        Me.lblStaffCd.Location = New System.Drawing.Point(12, 116)
        Me.lblStaffCd.Name = "lblStaffCd"
        Me.lblStaffCd.Size = New System.Drawing.Size(65, 12)
        Me.lblStaffCd.TabIndex = 121
        Me.lblStaffCd.Tag = ""
        Me.lblStaffCd.Text = "備品管理者"
        Me.lblStaffCd.UseMnemonic = False
        '
        'btnStaffCd
        '
        Me.btnStaffCd.BackColor = System.Drawing.Color.Green
        Me.btnStaffCd.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnStaffCd.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnStaffCd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStaffCd.ForeColor = System.Drawing.Color.White
        Me.btnStaffCd.Location = New System.Drawing.Point(8, 110)
        Me.btnStaffCd.Margin = New System.Windows.Forms.Padding(0)
        Me.btnStaffCd.Name = "btnStaffCd"
        Me.btnStaffCd.Size = New System.Drawing.Size(80, 24)
        Me.btnStaffCd.TabIndex = 118
        Me.btnStaffCd.Tag = "1"
        Me.btnStaffCd.Text = "備品管理者"
        Me.btnStaffCd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnStaffCd.UseVisualStyleBackColor = False
        '
        'lblEqClassNm
        '
        Me.lblEqClassNm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEqClassNm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblEqClassNm.Location = New System.Drawing.Point(96, 144)
        Me.lblEqClassNm.Name = "lblEqClassNm"
        Me.lblEqClassNm.Size = New System.Drawing.Size(330, 20)
        Me.lblEqClassNm.TabIndex = 126
        Me.lblEqClassNm.Tag = "CD_"
        Me.lblEqClassNm.Text = "あいうえおあいうえおあいうえお"
        Me.lblEqClassNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblEqClassNm.UseMnemonic = False
        '
        'grpHistory
        '
        Me.grpHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpHistory.BackColor = System.Drawing.SystemColors.Control
        Me.grpHistory.Controls.Add(Me.eshHistory)
        Me.grpHistory.Location = New System.Drawing.Point(4, 32)
        Me.grpHistory.Name = "grpHistory"
        Me.grpHistory.Size = New System.Drawing.Size(621, 280)
        Me.grpHistory.TabIndex = 62
        Me.grpHistory.TabStop = False
        '
        'eshHistory
        '
        Me.eshHistory.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshHistory.AutoSort = False
        Me.eshHistory.Data = CType(resources.GetObject("eshHistory.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshHistory.Location = New System.Drawing.Point(8, 18)
        Me.eshHistory.Name = "eshHistory"
        Me.eshHistory.Size = New System.Drawing.Size(604, 254)
        Me.eshHistory.SortAscString = "▲"
        Me.eshHistory.SortDescString = "▼"
        Me.eshHistory.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.EinzeilenString
        Me.eshHistory.TabIndex = 6
        '
        'frmSRC161
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(954, 588)
        Me.Controls.Add(Me.spcMain)
        Me.Controls.Add(Me.pnlRunButton)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmSRC161"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "備品管理"
        Me.pnlRunButton.ResumeLayout(False)
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel2.ResumeLayout(False)
        Me.spcMain.ResumeLayout(False)
        Me.pnlTabSwitch.ResumeLayout(False)
        Me.grpTabSerch.ResumeLayout(False)
        Me.grpTabSerch.PerformLayout()
        CType(Me.icoSrcEquipmentId, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.eshSrcList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedSrcModelNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedSrcEquipmentNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedSrcEqStkNo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTabCategory.ResumeLayout(False)
        Me.spcContents.Panel1.ResumeLayout(False)
        Me.spcContents.Panel2.ResumeLayout(False)
        Me.spcContents.ResumeLayout(False)
        CType(Me.eshList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTabButton.ResumeLayout(False)
        Me.grpTabDetail.ResumeLayout(False)
        Me.grpTabDetail.PerformLayout()
        CType(Me.icoOutPurp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaIoStaffCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaEqIoMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaReturnPlnDt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaPlateIoDt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTabBasic.ResumeLayout(False)
        Me.grpTabBasic.PerformLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedMemo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedModelNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaStkEndDt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaStkStartDt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedEquipmentNm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedStaffCd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHistory.ResumeLayout(False)
        CType(Me.eshHistory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
