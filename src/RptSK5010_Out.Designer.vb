Option Strict Off
Option Explicit On
Imports DataDynamics.ActiveReports 
Imports DataDynamics.ActiveReports.Document 

Partial Public Class RptSK5010_Out
	Inherits DataDynamics.ActiveReports.ActiveReport
	
#Region "ActiveReports Designer generated code"
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
	Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
	Private WithEvents Detail As DataDynamics.ActiveReports.Detail
	Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
	Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
	Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Public Picture As DataDynamics.ActiveReports.Picture
    Private txtTOTAL_M_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_M_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_W_KOSU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_D_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line
#End Region
	
	Public Sub InitializeReport()
		Me.LoadLayout(Me.GetType, "SK5010.RptSK5010_Out.rpx")
		Me.ReportHeader = CType(Me.Sections("ReportHeader"),DataDynamics.ActiveReports.ReportHeader)
		Me.PageHeader = CType(Me.Sections("PageHeader"),DataDynamics.ActiveReports.PageHeader)
		Me.GrpHead = CType(Me.Sections("GrpHead"),DataDynamics.ActiveReports.GroupHeader)
		Me.Detail = CType(Me.Sections("Detail"),DataDynamics.ActiveReports.Detail)
		Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"),DataDynamics.ActiveReports.GroupFooter)
		Me.PageFooter = CType(Me.Sections("PageFooter"),DataDynamics.ActiveReports.PageFooter)
		Me.ReportFooter = CType(Me.Sections("ReportFooter"),DataDynamics.ActiveReports.ReportFooter)
		Me.txtHead = CType(Me.GrpHead.Controls(0),DataDynamics.ActiveReports.TextBox)
		Me.lblDATE = CType(Me.GrpHead.Controls(1),DataDynamics.ActiveReports.Label)
		Me.Label1 = CType(Me.GrpHead.Controls(2),DataDynamics.ActiveReports.Label)
		Me.Label3 = CType(Me.GrpHead.Controls(3),DataDynamics.ActiveReports.Label)
		Me.Label4 = CType(Me.GrpHead.Controls(4),DataDynamics.ActiveReports.Label)
		Me.txtPGMID = CType(Me.GrpHead.Controls(5),DataDynamics.ActiveReports.TextBox)
		Me.txtVer = CType(Me.GrpHead.Controls(6),DataDynamics.ActiveReports.TextBox)
		Me.txtSEQ = CType(Me.GrpHead.Controls(7),DataDynamics.ActiveReports.TextBox)
		Me.txtPage = CType(Me.GrpHead.Controls(8),DataDynamics.ActiveReports.TextBox)
		Me.txtTotalPage = CType(Me.GrpHead.Controls(9),DataDynamics.ActiveReports.TextBox)
		Me.Label5 = CType(Me.GrpHead.Controls(10),DataDynamics.ActiveReports.Label)
		Me.Label6 = CType(Me.GrpHead.Controls(11),DataDynamics.ActiveReports.Label)
		Me.lbl1 = CType(Me.GrpHead.Controls(12),DataDynamics.ActiveReports.Label)
		Me.lbl2 = CType(Me.GrpHead.Controls(13),DataDynamics.ActiveReports.Label)
		Me.lbl3 = CType(Me.GrpHead.Controls(14),DataDynamics.ActiveReports.Label)
		Me.lbl4 = CType(Me.GrpHead.Controls(15),DataDynamics.ActiveReports.Label)
		Me.lbl5 = CType(Me.GrpHead.Controls(16),DataDynamics.ActiveReports.Label)
		Me.lbl6 = CType(Me.GrpHead.Controls(17),DataDynamics.ActiveReports.Label)
		Me.lbl1Kara = CType(Me.GrpHead.Controls(18),DataDynamics.ActiveReports.Label)
		Me.lbl2Kara = CType(Me.GrpHead.Controls(19),DataDynamics.ActiveReports.Label)
		Me.lbl4Kara = CType(Me.GrpHead.Controls(20),DataDynamics.ActiveReports.Label)
		Me.lbl3Kara = CType(Me.GrpHead.Controls(21),DataDynamics.ActiveReports.Label)
		Me.lbl1From = CType(Me.GrpHead.Controls(22),DataDynamics.ActiveReports.Label)
		Me.lbl1To = CType(Me.GrpHead.Controls(23),DataDynamics.ActiveReports.Label)
		Me.lbl2From = CType(Me.GrpHead.Controls(24),DataDynamics.ActiveReports.Label)
		Me.lbl2To = CType(Me.GrpHead.Controls(25),DataDynamics.ActiveReports.Label)
		Me.lbl3From = CType(Me.GrpHead.Controls(26),DataDynamics.ActiveReports.Label)
		Me.lbl4From = CType(Me.GrpHead.Controls(27),DataDynamics.ActiveReports.Label)
		Me.lbl3To = CType(Me.GrpHead.Controls(28),DataDynamics.ActiveReports.Label)
		Me.lbl4To = CType(Me.GrpHead.Controls(29),DataDynamics.ActiveReports.Label)
		Me.lbl5Kara = CType(Me.GrpHead.Controls(30),DataDynamics.ActiveReports.Label)
		Me.lbl6Kara = CType(Me.GrpHead.Controls(31),DataDynamics.ActiveReports.Label)
		Me.lbl5From = CType(Me.GrpHead.Controls(32),DataDynamics.ActiveReports.Label)
		Me.lbl6From = CType(Me.GrpHead.Controls(33),DataDynamics.ActiveReports.Label)
		Me.lbl5To = CType(Me.GrpHead.Controls(34),DataDynamics.ActiveReports.Label)
		Me.lbl6To = CType(Me.GrpHead.Controls(35),DataDynamics.ActiveReports.Label)
		Me.lbl7 = CType(Me.GrpHead.Controls(36),DataDynamics.ActiveReports.Label)
		Me.lbl8 = CType(Me.GrpHead.Controls(37),DataDynamics.ActiveReports.Label)
		Me.lbl7Kara = CType(Me.GrpHead.Controls(38),DataDynamics.ActiveReports.Label)
		Me.lbl8Kara = CType(Me.GrpHead.Controls(39),DataDynamics.ActiveReports.Label)
		Me.lbl7From = CType(Me.GrpHead.Controls(40),DataDynamics.ActiveReports.Label)
		Me.lbl8From = CType(Me.GrpHead.Controls(41),DataDynamics.ActiveReports.Label)
		Me.lbl7To = CType(Me.GrpHead.Controls(42),DataDynamics.ActiveReports.Label)
		Me.lbl8To = CType(Me.GrpHead.Controls(43),DataDynamics.ActiveReports.Label)
		Me.lbl9 = CType(Me.GrpHead.Controls(44),DataDynamics.ActiveReports.Label)
		Me.lbl10 = CType(Me.GrpHead.Controls(45),DataDynamics.ActiveReports.Label)
		Me.lbl9Kara = CType(Me.GrpHead.Controls(46),DataDynamics.ActiveReports.Label)
		Me.lbl9From = CType(Me.GrpHead.Controls(47),DataDynamics.ActiveReports.Label)
		Me.lbl10From = CType(Me.GrpHead.Controls(48),DataDynamics.ActiveReports.Label)
		Me.lbl9To = CType(Me.GrpHead.Controls(49),DataDynamics.ActiveReports.Label)
		Me.lbl10To = CType(Me.GrpHead.Controls(50),DataDynamics.ActiveReports.Label)
		Me.lbl10Kara = CType(Me.GrpHead.Controls(51),DataDynamics.ActiveReports.Label)
		Me.lbl12 = CType(Me.GrpHead.Controls(52),DataDynamics.ActiveReports.Label)
		Me.lbl11 = CType(Me.GrpHead.Controls(53),DataDynamics.ActiveReports.Label)
		Me.Picture = CType(Me.Detail.Controls(0),DataDynamics.ActiveReports.Picture)
		Me.txtTOTAL_M_ZENNEN = CType(Me.ReportFooter.Controls(0),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_M_KINGAKU = CType(Me.ReportFooter.Controls(1),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_M_KOSU = CType(Me.ReportFooter.Controls(2),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_W_ZENNEN = CType(Me.ReportFooter.Controls(3),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_W_KINGAKU = CType(Me.ReportFooter.Controls(4),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_W_KOSU = CType(Me.ReportFooter.Controls(5),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_D_ZENNEN = CType(Me.ReportFooter.Controls(6),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_D_KINGAKU = CType(Me.ReportFooter.Controls(7),DataDynamics.ActiveReports.TextBox)
		Me.txtTOTAL_D_KOSU = CType(Me.ReportFooter.Controls(8),DataDynamics.ActiveReports.TextBox)
		Me.Label7 = CType(Me.ReportFooter.Controls(9),DataDynamics.ActiveReports.Label)
		Me.Line4 = CType(Me.ReportFooter.Controls(10),DataDynamics.ActiveReports.Line)
	End Sub
End Class
