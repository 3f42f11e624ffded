' Declares the designer-managed part of a form derived from frmBase, holding a tree view, a panel
' of four tab-switch buttons, and a search group with labelled edit and combo inputs, clear and
' display buttons and a result sheet. The constructor builds the controls through
' InitializeComponent, and Dispose releases the components container before passing control to the
' base form.
Imports GrapeCity.Win.BaseGrid
Imports GrapeCity.Win.MultiRow
Imports TORVAVIK.Win.BaseForm
Imports TORVAVIK.Win.Controls
Imports TORVAVIK.Common.Common
Imports TORVAVIK.Win.Enums
Imports TORVAVIK.OleDb
Imports TORVAVIK.Win

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSRC161

    Inherits frmBase

    ''' <summary>
    ''' Container for components the designer creates. It may stay Nothing if none were added, which
    ''' Dispose checks for.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents treList As System.Windows.Forms.TreeView
    Friend WithEvents pnlTabSwitch As System.Windows.Forms.Panel
    Friend WithEvents btnTabClass As System.Windows.Forms.Button
    Friend WithEvents btnTabStock As System.Windows.Forms.Button
    Friend WithEvents btnTabUse As System.Windows.Forms.Button
    Friend WithEvents btnTabSerch As System.Windows.Forms.Button
    Friend WithEvents grpTabSerch As System.Windows.Forms.GroupBox
    Friend WithEvents lblSrcModelNo As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents eshSrcList As TORVAVIK.Win.Controls.SheetEx
    Friend WithEvents btnSrcClear As System.Windows.Forms.Button
    Friend WithEvents btnSrcDisp As System.Windows.Forms.Button
    Friend WithEvents iedSrcModelNo As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents lblSrcEqStkNo As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents lblSrcEquipmentNm As TORVAVIK.Win.Controls.LabelEx
    Friend WithEvents iedSrcEquipmentNm As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents iedSrcEqStkNo As TORVAVIK.Win.Controls.EditEx
    Friend WithEvents icoSrcEquipmentId As TORVAVIK.Win.Controls.ComboEx
    Friend WithEvents lblSrcEquipmentId As TORVAVIK.Win.Controls.LabelEx

#Region "定数定義"

    ''' <summary>クラス数定数</summary>
    Const CLASS_COUNT As Integer = 2

#End Region

#Region "コンストラクタ"

    ''' <summary>コンストラクタ</summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose call; when disposing is False, as on
        ' the finalizer path, they are left alone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base cleanup runs last, so frmBase disposes after this form's own components.
        MyBase.Dispose(disposing)
    End Sub

End Class
