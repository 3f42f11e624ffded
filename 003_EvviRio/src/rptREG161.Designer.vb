Option Strict On
Option Explicit On

Partial Public Class rptREG161
    Inherits DataDynamics.ActiveReports.ActiveReport

#Region "ActiveReports Designer で生成されたコード"

    Private WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private objOrdNo As DataDynamics.ActiveReports.Barcode
    Private txtStkPlaceCd As DataDynamics.ActiveReports.TextBox
    Private lblCodeTitle As DataDynamics.ActiveReports.Label
    Private lblNmTitle As DataDynamics.ActiveReports.Label
    Private TextBox As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line As DataDynamics.ActiveReports.Line
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "EvviRio.rptREG161.rpx")
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.objOrdNo = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Barcode)
        Me.txtStkPlaceCd = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.lblCodeTitle = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblNmTitle = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.TextBox = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Line)
        Me.Line = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

End Class
