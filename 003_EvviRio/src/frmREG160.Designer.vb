<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmREG160
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mnuWork = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSRC161 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuREG161 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuREG162 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRPT161 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMaster = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMST011 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMST072In = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMST072Out = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMST074 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSystem = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSYS902 = New System.Windows.Forms.ToolStripMenuItem
        Me.pnlSearch = New System.Windows.Forms.Panel
        Me.lblSearch = New System.Windows.Forms.Label
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.stsMain = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuMain.SuspendLayout()
        Me.pnlSearch.SuspendLayout()
        Me.stsMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWork, Me.mnuMaster, Me.mnuSystem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(1008, 24)
        Me.mnuMain.TabIndex = 0
        '
        'mnuWork
        '
        Me.mnuWork.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSRC161, Me.mnuREG161, Me.mnuREG162, Me.mnuRPT161})
        Me.mnuWork.Name = "mnuWork"
        Me.mnuWork.Text = "業務(&G)"
        '
        'mnuSRC161
        '
        Me.mnuSRC161.Name = "mnuSRC161"
        Me.mnuSRC161.Text = "備品管理"
        '
        'mnuREG161
        '
        Me.mnuREG161.Name = "mnuREG161"
        Me.mnuREG161.Text = "備品登録"
        '
        'mnuREG162
        '
        Me.mnuREG162.Name = "mnuREG162"
        Me.mnuREG162.Text = "備品管理（バーコード版）"
        '
        'mnuRPT161
        '
        Me.mnuRPT161.Name = "mnuRPT161"
        Me.mnuRPT161.Text = "備品管理台帳"
        '
        'mnuMaster
        '
        Me.mnuMaster.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMST011, Me.mnuMST072In, Me.mnuMST072Out, Me.mnuMST074})
        Me.mnuMaster.Name = "mnuMaster"
        Me.mnuMaster.Text = "マスタ(&M)"
        '
        'mnuMST011
        '
        Me.mnuMST011.Name = "mnuMST011"
        Me.mnuMST011.Text = "基本情報"
        '
        'mnuMST072In
        '
        Me.mnuMST072In.Name = "mnuMST072In"
        Me.mnuMST072In.Text = "保管場所マスタ"
        '
        'mnuMST072Out
        '
        Me.mnuMST072Out.Name = "mnuMST072Out"
        Me.mnuMST072Out.Text = "使用場所マスタ"
        '
        'mnuMST074
        '
        Me.mnuMST074.Name = "mnuMST074"
        Me.mnuMST074.Text = "備品分類マスタ"
        '
        'mnuSystem
        '
        Me.mnuSystem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSYS902})
        Me.mnuSystem.Name = "mnuSystem"
        Me.mnuSystem.Text = "システム(&S)"
        '
        'mnuSYS902
        '
        Me.mnuSYS902.Name = "mnuSYS902"
        Me.mnuSYS902.Text = "ISJexインターフェース"
        '
        'pnlSearch
        '
        Me.pnlSearch.Controls.Add(Me.lblSearch)
        Me.pnlSearch.Controls.Add(Me.txtSearch)
        Me.pnlSearch.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSearch.Location = New System.Drawing.Point(0, 24)
        Me.pnlSearch.Name = "pnlSearch"
        Me.pnlSearch.Size = New System.Drawing.Size(1008, 28)
        Me.pnlSearch.TabIndex = 1
        '
        'lblSearch
        '
        Me.lblSearch.Location = New System.Drawing.Point(8, 4)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(84, 20)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "備品管理番号"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSearch
        '
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtSearch.Location = New System.Drawing.Point(92, 4)
        Me.txtSearch.MaxLength = 10
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(120, 19)
        Me.txtSearch.TabIndex = 1
        '
        'stsMain
        '
        Me.stsMain.AutoSize = False
        Me.stsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.stsMain.Location = New System.Drawing.Point(0, 707)
        Me.stsMain.Name = "stsMain"
        Me.stsMain.Size = New System.Drawing.Size(1008, 22)
        Me.stsMain.TabIndex = 2
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Spring = True
        Me.ToolStripStatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmREG160
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1008, 729)
        Me.Controls.Add(Me.stsMain)
        Me.Controls.Add(Me.pnlSearch)
        Me.Controls.Add(Me.mnuMain)
        Me.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.IsMdiContainer = True
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmREG160"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "EvviRio"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.pnlSearch.ResumeLayout(False)
        Me.pnlSearch.PerformLayout()
        Me.stsMain.ResumeLayout(False)
        Me.stsMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuWork As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSRC161 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuREG161 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuREG162 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRPT161 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMaster As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMST011 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMST072In As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMST072Out As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMST074 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSystem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSYS902 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlSearch As System.Windows.Forms.Panel
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents stsMain As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
