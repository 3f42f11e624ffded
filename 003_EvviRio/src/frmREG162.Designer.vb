<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmREG162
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmREG162))
        Me.grpTabBasic = New System.Windows.Forms.GroupBox
        Me.iedPlaceCd = New TORVAVIK.Win.Controls.EditEx
        Me.iedEqStkNo = New TORVAVIK.Win.Controls.EditEx
        Me.lblEqStkNo = New System.Windows.Forms.Label
        Me.lblPlaceCd = New System.Windows.Forms.Label
        Me.eshList = New TORVAVIK.Win.Controls.SheetEx
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnExcelOutput = New System.Windows.Forms.Button
        Me.grpTabBasic.SuspendLayout()
        CType(Me.iedPlaceCd, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.iedEqStkNo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.eshList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTabBasic
        '
        Me.grpTabBasic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTabBasic.Controls.Add(Me.iedPlaceCd)
        Me.grpTabBasic.Controls.Add(Me.iedEqStkNo)
        Me.grpTabBasic.Controls.Add(Me.lblEqStkNo)
        Me.grpTabBasic.Controls.Add(Me.lblPlaceCd)
        Me.grpTabBasic.Location = New System.Drawing.Point(8, 8)
        Me.grpTabBasic.Name = "grpTabBasic"
        Me.grpTabBasic.Size = New System.Drawing.Size(348, 84)
        Me.grpTabBasic.TabIndex = 0
        Me.grpTabBasic.TabStop = False
        '
        'iedPlaceCd
        '
        Me.iedPlaceCd.AutoPad = False
        Me.iedPlaceCd.HighlightText = True
        Me.iedPlaceCd.LengthAsByte = True
        Me.iedPlaceCd.Location = New System.Drawing.Point(104, 52)
        Me.iedPlaceCd.MaxLength = 30
        Me.iedPlaceCd.Name = "iedPlaceCd"
        Me.iedPlaceCd.PadString = Global.Microsoft.VisualBasic.ChrW(48)
        Me.iedPlaceCd.Size = New System.Drawing.Size(188, 20)
        Me.iedPlaceCd.TabIndex = 3
        Me.iedPlaceCd.Tag = "PLACE_CD"
        Me.iedPlaceCd.Text = "999999999999999999999999999990"
        Me.iedPlaceCd.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedPlaceCd.TextVAlign = CType(2, GrapeCity.Win.Input.AlignVertical)
        '
        'iedEqStkNo
        '
        Me.iedEqStkNo.AutoPad = False
        Me.iedEqStkNo.HighlightText = True
        Me.iedEqStkNo.LengthAsByte = True
        Me.iedEqStkNo.Location = New System.Drawing.Point(104, 20)
        Me.iedEqStkNo.MaxLength = 10
        Me.iedEqStkNo.Name = "iedEqStkNo"
        Me.iedEqStkNo.PadString = Global.Microsoft.VisualBasic.ChrW(48)
        Me.iedEqStkNo.Size = New System.Drawing.Size(72, 20)
        Me.iedEqStkNo.TabIndex = 1
        Me.iedEqStkNo.Tag = "EQ_STK_NO"
        Me.iedEqStkNo.Text = "9999999999"
        Me.iedEqStkNo.TextHAlign = GrapeCity.Win.Input.AlignHorizontal.Left
        Me.iedEqStkNo.TextVAlign = CType(2, GrapeCity.Win.Input.AlignVertical)
        '
        'lblEqStkNo
        '
        Me.lblEqStkNo.AutoSize = True
        Me.lblEqStkNo.Location = New System.Drawing.Point(12, 24)
        Me.lblEqStkNo.Name = "lblEqStkNo"
        Me.lblEqStkNo.Size = New System.Drawing.Size(77, 12)
        Me.lblEqStkNo.TabIndex = 0
        Me.lblEqStkNo.Text = "備品管理番号"
        '
        'lblPlaceCd
        '
        Me.lblPlaceCd.AutoSize = True
        Me.lblPlaceCd.Location = New System.Drawing.Point(12, 56)
        Me.lblPlaceCd.Name = "lblPlaceCd"
        Me.lblPlaceCd.Size = New System.Drawing.Size(65, 12)
        Me.lblPlaceCd.TabIndex = 2
        Me.lblPlaceCd.Text = "場所コード"
        '
        'eshList
        '
        Me.eshList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.eshList.AutoSort = False
        Me.eshList.Data = CType(resources.GetObject("eshList.Data"), GrapeCity.Win.ElTabelle.SheetData)
        Me.eshList.Location = New System.Drawing.Point(8, 100)
        Me.eshList.Name = "eshList"
        Me.eshList.Size = New System.Drawing.Size(348, 164)
        Me.eshList.SortAscString = "▲"
        Me.eshList.SortDescString = "▼"
        Me.eshList.SrotString = TORVAVIK.Win.Controls.SheetEx.SrotStrings.Ascending
        Me.eshList.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Navy
        Me.Panel1.Controls.Add(Me.btnClose)
        Me.Panel1.Controls.Add(Me.btnExcelOutput)
        Me.Panel1.Location = New System.Drawing.Point(0, 268)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(365, 24)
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
        Me.btnClose.Location = New System.Drawing.Point(281, 0)
        Me.btnClose.Margin = New System.Windows.Forms.Padding(0)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.TabIndex = 1
        Me.btnClose.Tag = "3"
        Me.btnClose.Text = "閉じる"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'btnExcelOutput
        '
        Me.btnExcelOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExcelOutput.BackColor = System.Drawing.Color.Navy
        Me.btnExcelOutput.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExcelOutput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExcelOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExcelOutput.ForeColor = System.Drawing.Color.White
        Me.btnExcelOutput.Location = New System.Drawing.Point(40, 0)
        Me.btnExcelOutput.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExcelOutput.Name = "btnExcelOutput"
        Me.btnExcelOutput.Size = New System.Drawing.Size(80, 24)
        Me.btnExcelOutput.TabIndex = 0
        Me.btnExcelOutput.Tag = "3"
        Me.btnExcelOutput.Text = "ログ出力"
        Me.btnExcelOutput.UseVisualStyleBackColor = False
        '
        'frmREG162
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(362, 291)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.eshList)
        Me.Controls.Add(Me.grpTabBasic)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmREG162"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "備品管理（バーコード版）"
        Me.grpTabBasic.ResumeLayout(False)
        Me.grpTabBasic.PerformLayout()
        CType(Me.iedPlaceCd, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.iedEqStkNo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.eshList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpTabBasic As System.Windows.Forms.GroupBox
    Friend WithEvents lblPlaceCd As System.Windows.Forms.Label
    Friend WithEvents lblEqStkNo As System.Windows.Forms.Label
    Friend WithEvents iedEqStkNo As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedPlaceCd As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents eshList As TORVAVIK.Win.Controls.SheetEx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnExcelOutput As System.Windows.Forms.Button
End Class
