<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLST070
    Inherits frmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLST070))
        Me.btnBack = New System.Windows.Forms.Button
        Me.btnOk = New System.Windows.Forms.Button
        Me.pnlRunButton = New System.Windows.Forms.Panel
        Me.btnCollapseAll = New System.Windows.Forms.Button
        Me.btnExpandAll = New System.Windows.Forms.Button
        Me.btnMST = New System.Windows.Forms.Button
        Me.treList = New System.Windows.Forms.TreeView
        Me.pnlRunButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.BackColor = System.Drawing.Color.Navy
        Me.btnBack.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnBack.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnBack.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBack.ForeColor = System.Drawing.Color.White
        Me.btnBack.Location = New System.Drawing.Point(440, 0)
        Me.btnBack.Margin = New System.Windows.Forms.Padding(0)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(80, 24)
        Me.btnBack.TabIndex = 4
        Me.btnBack.Tag = "3"
        Me.btnBack.Text = "戻　る"
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.BackColor = System.Drawing.Color.Navy
        Me.btnOk.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnOk.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnOk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOk.ForeColor = System.Drawing.Color.White
        Me.btnOk.Location = New System.Drawing.Point(360, 0)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(0)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(80, 24)
        Me.btnOk.TabIndex = 3
        Me.btnOk.Tag = "3"
        Me.btnOk.Text = "Ｏ　Ｋ"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'pnlRunButton
        '
        Me.pnlRunButton.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRunButton.BackColor = System.Drawing.Color.Navy
        Me.pnlRunButton.Controls.Add(Me.btnCollapseAll)
        Me.pnlRunButton.Controls.Add(Me.btnExpandAll)
        Me.pnlRunButton.Controls.Add(Me.btnMST)
        Me.pnlRunButton.Controls.Add(Me.btnBack)
        Me.pnlRunButton.Controls.Add(Me.btnOk)
        Me.pnlRunButton.Location = New System.Drawing.Point(0, 513)
        Me.pnlRunButton.Name = "pnlRunButton"
        Me.pnlRunButton.Size = New System.Drawing.Size(518, 24)
        Me.pnlRunButton.TabIndex = 1
        Me.pnlRunButton.Tag = "3"
        '
        'btnCollapseAll
        '
        Me.btnCollapseAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCollapseAll.BackColor = System.Drawing.Color.Green
        Me.btnCollapseAll.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnCollapseAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnCollapseAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCollapseAll.ForeColor = System.Drawing.Color.White
        Me.btnCollapseAll.Location = New System.Drawing.Point(160, 0)
        Me.btnCollapseAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnCollapseAll.Name = "btnCollapseAll"
        Me.btnCollapseAll.Size = New System.Drawing.Size(80, 24)
        Me.btnCollapseAll.TabIndex = 2
        Me.btnCollapseAll.Tag = "3"
        Me.btnCollapseAll.Text = "全て閉じる"
        Me.btnCollapseAll.UseVisualStyleBackColor = False
        '
        'btnExpandAll
        '
        Me.btnExpandAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnExpandAll.BackColor = System.Drawing.Color.Green
        Me.btnExpandAll.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnExpandAll.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnExpandAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExpandAll.ForeColor = System.Drawing.Color.White
        Me.btnExpandAll.Location = New System.Drawing.Point(80, 0)
        Me.btnExpandAll.Margin = New System.Windows.Forms.Padding(0)
        Me.btnExpandAll.Name = "btnExpandAll"
        Me.btnExpandAll.Size = New System.Drawing.Size(80, 24)
        Me.btnExpandAll.TabIndex = 1
        Me.btnExpandAll.Tag = "3"
        Me.btnExpandAll.Text = "全て展開"
        Me.btnExpandAll.UseVisualStyleBackColor = False
        '
        'btnMST
        '
        Me.btnMST.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMST.BackColor = System.Drawing.Color.Green
        Me.btnMST.FlatAppearance.BorderColor = System.Drawing.Color.Green
        Me.btnMST.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Lime
        Me.btnMST.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMST.ForeColor = System.Drawing.Color.White
        Me.btnMST.Location = New System.Drawing.Point(0, 0)
        Me.btnMST.Margin = New System.Windows.Forms.Padding(0)
        Me.btnMST.Name = "btnMST"
        Me.btnMST.Size = New System.Drawing.Size(80, 24)
        Me.btnMST.TabIndex = 0
        Me.btnMST.Tag = "3"
        Me.btnMST.Text = "マスタ編集"
        Me.btnMST.UseVisualStyleBackColor = False
        '
        'treList
        '
        Me.treList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.treList.Location = New System.Drawing.Point(8, 8)
        Me.treList.Name = "treList"
        Me.treList.Size = New System.Drawing.Size(496, 496)
        Me.treList.TabIndex = 0
        '
        'frmLST070
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(512, 537)
        Me.Controls.Add(Me.treList)
        Me.Controls.Add(Me.pnlRunButton)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "frmLST070"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "マスタ一覧"
        Me.pnlRunButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents pnlRunButton As System.Windows.Forms.Panel
    Friend WithEvents btnMST As System.Windows.Forms.Button
    Friend WithEvents treList As System.Windows.Forms.TreeView
    Friend WithEvents btnCollapseAll As System.Windows.Forms.Button
    Friend WithEvents btnExpandAll As System.Windows.Forms.Button
End Class
