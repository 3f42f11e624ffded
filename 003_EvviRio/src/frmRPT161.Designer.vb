<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRPT161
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRPT161))
        Me.grpTab = New System.Windows.Forms.GroupBox
        Me.idaStkEndDtTo = New TORVAVIK.Win.Controls.DateEx
        Me.lblEstDtFrom = New TORVAVIK.Win.Controls.LabelEx
        Me.lblStkEndDt = New TORVAVIK.Win.Controls.LabelEx
        Me.idaStkEndDtFrom = New TORVAVIK.Win.Controls.DateEx
        Me.icoEqCategory = New TORVAVIK.Win.Controls.ComboEx
        Me.Label1 = New System.Windows.Forms.Label
        Me.chkDispose = New TORVAVIK.Win.Controls.CheckBoxEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnClear = New System.Windows.Forms.Button
        Me.btnExcelOutput = New System.Windows.Forms.Button
        Me.grpTabOutPut = New System.Windows.Forms.GroupBox
        Me.btnListLast = New System.Windows.Forms.Button
        Me.btnListTop = New System.Windows.Forms.Button
        Me.btnListDown = New System.Windows.Forms.Button
        Me.btnListUp = New System.Windows.Forms.Button
        Me.btnDel = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.eshListBase = New TORVAVIK.Win.Controls.SheetEx
        Me.eshListOutPut = New TORVAVIK.Win.Controls.SheetEx
        Me.grpTab.SuspendLayout()
        CType(Me.idaStkEndDtTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.idaStkEndDtFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.icoEqCategory, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.grpTabOutPut.SuspendLayout()
        CType(Me.eshListBase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.eshListOutPut, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpTab
        '
        Me.grpTab.Controls.Add(Me.idaStkEndDtTo)
        Me.grpTab.Controls.Add(Me.lblEstDtFrom)
        Me.grpTab.Controls.Add(Me.lblStkEndDt)
        Me.grpTab.Controls.Add(Me.idaStkEndDtFrom)
        Me.grpTab.Controls.Add(Me.icoEqCategory)
        Me.grpTab.Controls.Add(Me.Label1)
        Me.grpTab.Controls.Add(Me.chkDispose)
        Me.grpTab.Location = New System.Drawing.Point(8, 8)
        Me.grpTab.Name = "grpTab"
        Me.grpTab.Size = New System.Drawing.Size(512, 140)
        Me.grpTab.TabIndex = 0
        Me.grpTab.TabStop = False
        Me.grpTab.Text = "出力条件"
        '
        'idaStkEndDtTo
        '
        Me.idaStkEndDtTo.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDtTo.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDtTo.HighlightText = GrapeCity.Win.Input.HighlightText.Always
        Me.idaStkEndDtTo.Location = New System.Drawing.Point(212, 64)
        Me.idaStkEndDtTo.Name = "idaStkEndDtTo"
        Me.idaStkEndDtTo.Size = New System.Drawing.Size(88, 20)
        Me.idaStkEndDtTo.TabIndex = 5
        Me.idaStkEndDtTo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaStkEndDtTo.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaStkEndDtTo.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'lblEstDtFrom
        '
        Me.lblEstDtFrom.AutoSize = True
        Me.lblEstDtFrom.Location = New System.Drawing.Point(188, 68)
        Me.lblEstDtFrom.Name = "lblEstDtFrom"
        Me.lblEstDtFrom.Size = New System.Drawing.Size(17, 12)
        Me.lblEstDtFrom.TabIndex = 4
        Me.lblEstDtFrom.Text = "～"
        Me.lblEstDtFrom.UseMnemonic = False
        '
        'lblStkEndDt
        '
        Me.lblStkEndDt.AutoSize = True
        Me.lblStkEndDt.Location = New System.Drawing.Point(16, 68)
        Me.lblStkEndDt.Name = "lblStkEndDt"
        Me.lblStkEndDt.Size = New System.Drawing.Size(65, 12)
        Me.lblStkEndDt.TabIndex = 2
        Me.lblStkEndDt.Text = "保管期限日"
        Me.lblStkEndDt.UseMnemonic = False
        '
        'idaStkEndDtFrom
        '
        Me.idaStkEndDtFrom.DisplayFormat = New GrapeCity.Win.Input.DateDisplayFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDtFrom.Format = New GrapeCity.Win.Input.DateFormat("yyyy/MM/dd", "", "")
        Me.idaStkEndDtFrom.HighlightText = GrapeCity.Win.Input.HighlightText.Always
        Me.idaStkEndDtFrom.Location = New System.Drawing.Point(92, 64)
        Me.idaStkEndDtFrom.Name = "idaStkEndDtFrom"
        Me.idaStkEndDtFrom.Size = New System.Drawing.Size(88, 20)
        Me.idaStkEndDtFrom.TabIndex = 3
        Me.idaStkEndDtFrom.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.idaStkEndDtFrom.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.idaStkEndDtFrom.Value = New GrapeCity.Win.Input.DateTimeEx(New Date(2006, 5, 15, 13, 31, 20, 687))
        '
        'icoEqCategory
        '
        Me.icoEqCategory.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.icoEqCategory.DisabledForeColor = System.Drawing.Color.Black
        Me.icoEqCategory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icoEqCategory.IntegralHeight = False
        Me.icoEqCategory.Items.AddRange(New GrapeCity.Win.Input.ComboItem() {New GrapeCity.Win.Input.ComboItem(0, Nothing, "DTP_RIP", Nothing, "0", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "スキャナ", Nothing, "1", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "ルネッサンス", Nothing, "2", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "HF", Nothing, "3", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "レタッチ", Nothing, "5", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "DPS", Nothing, "6", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True), New GrapeCity.Win.Input.ComboItem(0, Nothing, "ISO", Nothing, "7", System.Drawing.Color.Transparent, True, System.Drawing.Color.Empty, Nothing, True)})
        Me.icoEqCategory.LengthAsByte = False
        Me.icoEqCategory.Location = New System.Drawing.Point(92, 24)
        Me.icoEqCategory.MaxLength = 0
        Me.icoEqCategory.Name = "icoEqCategory"
        Me.icoEqCategory.Size = New System.Drawing.Size(208, 20)
        Me.icoEqCategory.TabIndex = 1
        Me.icoEqCategory.Tag = "EQ_CATEGORY"
        Me.icoEqCategory.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.icoEqCategory.TextVAlign = GrapeCity.Win.Input.AlignVertical.Center
        Me.icoEqCategory.Value = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(53, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "出力単位"
        '
        'chkDispose
        '
        Me.chkDispose.AutoSize = True
        Me.chkDispose.Location = New System.Drawing.Point(20, 108)
        Me.chkDispose.Modified = False
        Me.chkDispose.Name = "chkDispose"
        Me.chkDispose.Size = New System.Drawing.Size(144, 16)
        Me.chkDispose.TabIndex = 6
        Me.chkDispose.Text = "廃棄データも出力する"
        Me.chkDispose.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Navy
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnClear)
        Me.Panel1.Controls.Add(Me.btnExcelOutput)
        Me.Panel1.Location = New System.Drawing.Point(0, 424)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(529, 24)
        Me.Panel1.TabIndex = 2
        Me.Panel1.Tag = "3"
        '
        'btnClose
        '
        Me.btnClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClose.BackColor = System.Drawing.Color.Navy
        Me.btnClose.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClose.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Location = New System.Drawing.Point(449, 0)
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
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.Navy
        Me.btnClear.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnClear.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClear.ForeColor = System.Drawing.Color.White
        Me.btnClear.Location = New System.Drawing.Point(187, 0)
        Me.btnClear.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(80, 24)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Tag = "3"
        Me.btnClear.Text = "クリア"
        Me.btnClear.UseVisualStyleBackColor = False
        '
        'btnExcelOutput
        '
        Me.btnExcelOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExcelOutput.BackColor = System.Drawing.Color.Navy
        Me.btnExcelOutput.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExcelOutput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExcelOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcelOutput.ForeColor = System.Drawing.Color.White
        Me.btnExcelOutput.Location = New System.Drawing.Point(0, 0)
        Me.btnExcelOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExcelOutput.Name = "btnExcelOutput"
        Me.btnExcelOutput.Size = New System.Drawing.Size(80, 24)
        Me.btnExcelOutput.TabIndex = 0
        Me.btnExcelOutput.Tag = "3"
        Me.btnExcelOutput.Text = "Excel出力"
        Me.btnExcelOutput.UseVisualStyleBackColor = False
        '
        'grpTabOutPut
        '
        Me.grpTabOutPut.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpTabOutPut.Controls.Add(Me.btnListLast)
        Me.grpTabOutPut.Controls.Add(Me.btnListTop)
        Me.grpTabOutPut.Controls.Add(Me.btnListDown)
        Me.grpTabOutPut.Controls.Add(Me.btnListUp)
        Me.grpTabOutPut.Controls.Add(Me.btnDel)
        Me.grpTabOutPut.Controls.Add(Me.btnAdd)
        Me.grpTabOutPut.Controls.Add(Me.eshListBase)
        Me.grpTabOutPut.Controls.Add(Me.eshListOutPut)
        Me.grpTabOutPut.Location = New System.Drawing.Point(9, 152)
        Me.grpTabOutPut.Name = "grpTabOutPut"
        Me.grpTabOutPut.Size = New System.Drawing.Size(511, 264)
        Me.grpTabOutPut.TabIndex = 1
        Me.grpTabOutPut.TabStop = False
        Me.grpTabOutPut.Text = "出力項目選択"
        '
        'btnListLast
        '
        Me.btnListLast.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListLast.Location = New System.Drawing.Point(208, 208)
        Me.btnListLast.Name = "btnListLast"
        Me.btnListLast.Size = New System.Drawing.Size(24, 48)
        Me.btnListLast.TabIndex = 4
        Me.btnListLast.Text = "∨∨"
        Me.btnListLast.UseVisualStyleBackColor = True
        '
        'btnListTop
        '
        Me.btnListTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListTop.Location = New System.Drawing.Point(208, 16)
        Me.btnListTop.Name = "btnListTop"
        Me.btnListTop.Size = New System.Drawing.Size(24, 48)
        Me.btnListTop.TabIndex = 1
        Me.btnListTop.Text = "∧∧"
        Me.btnListTop.UseVisualStyleBackColor = True
        '
        'btnListDown
        '
        Me.btnListDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListDown.Location = New System.Drawing.Point(208, 172)
        Me.btnListDown.Name = "btnListDown"
        Me.btnListDown.Size = New System.Drawing.Size(24, 32)
        Me.btnListDown.TabIndex = 3
        Me.btnListDown.Text = "∨"
        Me.btnListDown.UseVisualStyleBackColor = True
        '
        'btnListUp
        '
        Me.btnListUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnListUp.Location = New System.Drawing.Point(208, 64)
        Me.btnListUp.Name = "btnListUp"
        Me.btnListUp.Size = New System.Drawing.Size(24, 32)
        Me.btnListUp.TabIndex = 2
        Me.btnListUp.Text = "∧"
        Me.btnListUp.UseVisualStyleBackColor = True
        '
        'btnDel
        '
        Me.btnDel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDel.Location = New System.Drawing.Point(252, 160)
        Me.btnDel.Name = "btnDel"
        Me.btnDel.Size = New System.Drawing.Size(32, 32)
        Me.btnDel.TabIndex = 6
        Me.btnDel.Text = ">"
        Me.btnDel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Location = New System.Drawing.Point(252, 76)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(32, 32)
        Me.btnAdd.TabIndex = 5
        Me.btnAdd.Text = "<"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'eshListBase
        '
        Me.eshListBase.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshListBase.AutoSort = False
        Me.eshListBase.Data = CType(resources.GetObject("eshListBase.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshListBase.Location = New System.Drawing.Point(308, 16)
        Me.eshListBase.Name = "eshListBase"
        Me.eshListBase.Size = New System.Drawing.Size(172, 240)
        Me.eshListBase.SortAscString = "▲"
        Me.eshListBase.SortDescString = "▼"
        Me.eshListBase.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.Unicode
        Me.eshListBase.TabIndex = 7
        '
        'eshListOutPut
        '
        Me.eshListOutPut.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshListOutPut.AutoSort = False
        Me.eshListOutPut.Data = CType(resources.GetObject("eshListOutPut.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshListOutPut.Location = New System.Drawing.Point(32, 16)
        Me.eshListOutPut.Name = "eshListOutPut"
        Me.eshListOutPut.Size = New System.Drawing.Size(172, 240)
        Me.eshListOutPut.SortAscString = "▲"
        Me.eshListOutPut.SortDescString = "▼"
        Me.eshListOutPut.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.Unicode
        Me.eshListOutPut.TabIndex = 0
        '
        'frmRPT161
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(529, 448)
        Me.Controls.Add(Me.grpTabOutPut)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpTab)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmRPT161"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "備品管理台帳"
        Me.grpTab.ResumeLayout(False)
        Me.grpTab.PerformLayout()
        CType(Me.idaStkEndDtTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.idaStkEndDtFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.icoEqCategory, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.grpTabOutPut.ResumeLayout(False)
        CType(Me.eshListBase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.eshListOutPut, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTab As System.Windows.Forms.GroupBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnExcelOutput As System.Windows.Forms.Button
    Friend WithEvents grpTabOutPut As System.Windows.Forms.GroupBox
    Friend WithEvents btnListDown As System.Windows.Forms.Button
    Friend WithEvents btnListUp As System.Windows.Forms.Button
    Friend WithEvents btnDel As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkDispose As TORVAVIK.Win.Controls.CheckBoxEx
    Friend WithEvents idaStkEndDtTo As TORVAVIK.Win.Controls.DateEx
    Friend WithEvents lblEstDtFrom As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblStkEndDt As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents idaStkEndDtFrom As TORVAVIK.Win.Controls.DateEx
    Friend WithEvents icoEqCategory As TORVAVIK.Win.Controls.ComboEx
    Friend WithEvents btnListLast As System.Windows.Forms.Button
    Friend WithEvents btnListTop As System.Windows.Forms.Button
    Friend WithEvents eshListBase As TORVAVIK.Win.Controls.SheetEx
    Friend WithEvents eshListOutPut As TORVAVIK.Win.Controls.SheetEx
End Class
