''' <summary>
''' 月別仕入出力設定 帳票出力
''' </summary>
''' <remarks></remarks>
Public Class RptSK2514_Out
    Inherits DataDynamics.ActiveReports.ActiveReport


    '印字用変数
    Dim mintI As Integer = 0                            'ループカウンタ
    ''' <summary>
    ''' Parity counter for the alternating row shading in Detail_Format. DataInitialize replaces the
    ''' initial 1 with 0 before any row is formatted, so the first detail row counts as even and
    ''' gets the shaded background.
    ''' </summary>
    Dim mintRowNo As Integer = 1                        '行ナンバー
    ''' <summary>
    ''' Reset to 0 together with mintPage in DataInitialize, so each data run starts from the same
    ''' counter state.
    ''' </summary>
    Dim mintGyo As Integer                              '行
    Dim mintDataMax As Integer                          'ページデータMAX行
    ''' <summary>
    ''' Captured once, from the row count of ModSK2514_Main.gdtbMain, when the report object is
    ''' constructed. That table must therefore be filled before New is called, and rows added
    ''' afterwards are never fetched. FetchData ends the data at this count, and DataInitialize
    ''' gives it to the progress bar as its maximum. With 0 rows, the first fetch reports end of
    ''' data and no detail row prints.
    ''' </summary>
    Dim mintDitailMax As Integer = ModSK2514_Main.gdtbMain.Rows.Count   '明細行MAX行
    Dim mintMaxPage As Integer                          'Page MAX数
    Dim mintPage As Integer                             '
    Dim mbln1LinePrint As Boolean                       'ファイル１行印字済フラグ
    Dim mintSeq As Integer
    Dim mintTenpo As Integer
    Dim mintInitFlag As Integer

#Region " ActiveReports デザイナで生成されたコード "
    Dim Row_M As DataRow

    ''' <summary>
    ''' Field initializers, including the row count captured above, run right after MyBase.New and
    ''' before InitializeReport. InitializeReport loads the layout and binds the section and control
    ''' fields that the Handles clauses further down depend on.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、ActiveReport デザイナで必要です。
        InitializeReport()

    End Sub
    ''' <summary>
    ''' Sections are declared WithEvents so that the Handles clauses on GrpFSUB.Format and
    ''' Detail.Format attach when InitializeReport assigns these fields. Until that assignment no
    ''' format handler is connected.
    ''' </summary>
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHSUB As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFSUB As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    ''' <summary>
    ''' Control fields are bound by position within their section in InitializeReport, not by name.
    ''' Each name here therefore means whatever control sits at its index in the loaded layout.
    ''' </summary>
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
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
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
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    Private lblH2_16 As DataDynamics.ActiveReports.Label
    Private lblH2_15 As DataDynamics.ActiveReports.Label
    Private lblH2_14 As DataDynamics.ActiveReports.Label
    Private lblH2_13 As DataDynamics.ActiveReports.Label
    Private lblH2_12 As DataDynamics.ActiveReports.Label
    Private lblH2_11 As DataDynamics.ActiveReports.Label
    Private lblH2_10 As DataDynamics.ActiveReports.Label
    Private lblH2_9 As DataDynamics.ActiveReports.Label
    Private lblH2_8 As DataDynamics.ActiveReports.Label
    Private lblH2_7 As DataDynamics.ActiveReports.Label
    Private lblH2_6 As DataDynamics.ActiveReports.Label
    Private lblH2_5 As DataDynamics.ActiveReports.Label
    Private lblH2_4 As DataDynamics.ActiveReports.Label
    Private lblH2_3 As DataDynamics.ActiveReports.Label
    Private lblH1_1 As DataDynamics.ActiveReports.Label
    Private lblH1_2 As DataDynamics.ActiveReports.Label
    Private lblH1_3 As DataDynamics.ActiveReports.Label
    Private lblH1_4 As DataDynamics.ActiveReports.Label
    Private lblH1_5 As DataDynamics.ActiveReports.Label
    Private lblH1_6 As DataDynamics.ActiveReports.Label
    Private lblH1_7 As DataDynamics.ActiveReports.Label
    Private lblH2_1 As DataDynamics.ActiveReports.Label
    Private lblUSORI6 As DataDynamics.ActiveReports.Label
    Private lblUKEI6 As DataDynamics.ActiveReports.Label
    Private lblSOTI5 As DataDynamics.ActiveReports.Label
    Private lblUKEI5 As DataDynamics.ActiveReports.Label
    Private lblSORI4 As DataDynamics.ActiveReports.Label
    Private lblUKEI4 As DataDynamics.ActiveReports.Label
    Private lblSORI3bel10 As DataDynamics.ActiveReports.Label
    Private lblUKEI3 As DataDynamics.ActiveReports.Label
    Private lblSORI2 As DataDynamics.ActiveReports.Label
    Private lblUKEI2 As DataDynamics.ActiveReports.Label
    Private lblSORI1 As DataDynamics.ActiveReports.Label
    Private lblUKEI1 As DataDynamics.ActiveReports.Label
    Private lblSORI0 As DataDynamics.ActiveReports.Label
    Private LBLUKEI0 As DataDynamics.ActiveReports.Label
    Private lblName As DataDynamics.ActiveReports.Label
    Private lblCD As DataDynamics.ActiveReports.Label
    Private lblSORIT As DataDynamics.ActiveReports.Label
    Private lblUKEIT As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private txtSORI6T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI6T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI5T As DataDynamics.ActiveReports.TextBox
    Private txtSORI5T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI4T As DataDynamics.ActiveReports.TextBox
    Private txtSORI4T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI3T As DataDynamics.ActiveReports.TextBox
    Private txtSORI3T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI2T As DataDynamics.ActiveReports.TextBox
    Private txtSORI2T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI1T As DataDynamics.ActiveReports.TextBox
    Private txtSORI1T As DataDynamics.ActiveReports.TextBox
    Private txtUKEI0T As DataDynamics.ActiveReports.TextBox
    Private txtSORI0T As DataDynamics.ActiveReports.TextBox
    Private txtSORIT As DataDynamics.ActiveReports.TextBox
    Private Label As DataDynamics.ActiveReports.Label
    Private txtUKEIT As DataDynamics.ActiveReports.TextBox
    Private Label21 As DataDynamics.ActiveReports.Label
    Private txtSORIF_6 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_6 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_5 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_5 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_4 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_4 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_3 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_3 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_2 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_2 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_1 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_1 As DataDynamics.ActiveReports.TextBox
    Private txtUKEIF_0 As DataDynamics.ActiveReports.TextBox
    Private txtSORIF_0 As DataDynamics.ActiveReports.TextBox

    'メモ: 以下のプロシージャは ActiveReport デザイナで必要です。
    'デザイナを使用して変更できます。
    'コード修正にはコード エディタを使用しないでください。

#End Region

    ''' <summary>
    ''' Loads the layout from the named embedded resource, resolved against this type's assembly. It
    ''' then takes each section from the Sections collection by name and each control from its
    ''' section's Controls collection by index. Every cast assumes the layout keeps that exact order
    ''' and type. Moving, adding or removing a control in the designer shifts the later indexes, so
    ''' a field would point at a different control, or the CType would throw InvalidCastException
    ''' when the type differs.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "SK2514.RptSK2514_Out.rpx")

        ' Assigning the WithEvents section fields here is what wires GrpFSUB_Format and
        ' Detail_Format. The section names used here must match those in the layout.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHSUB = CType(Me.Sections("GrpHSUB"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFSUB = CType(Me.Sections("GrpFSUB"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Group header controls 0 to 81. Indexes 16 to 55 are the condition slots lbl1 to lbl10
        ' with their Kara, From and To labels, which Sub検索条件設定 fills. Index 56 is LineHead.
        ' Indexes 57 to 59 are lbl12, lbl11 and lbl13, in that order. Indexes 60 to 81 are the
        ' heading labels, which sub検索条件設定処理 fills.
        Me.txtHead = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblH2_16 = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH2_15 = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH2_14 = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH2_13 = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH2_12 = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH2_11 = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH2_10 = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH2_9 = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH2_8 = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblH2_7 = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblH2_6 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblH2_5 = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblH2_4 = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblH2_3 = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblH1_1 = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblH1_2 = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblH1_3 = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblH1_4 = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblH1_5 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lblH1_6 = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lblH1_7 = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lblH2_1 = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        ' Detail controls 0 to 17 are the per-row labels. Detail_Format reads lblCD and lblName
        ' (indexes 15 and 14) for the bookmark text, so both must hold the current row's values
        ' when the section formats.
        Me.lblUSORI6 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblUKEI6 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblSOTI5 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblUKEI5 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblSORI4 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblUKEI4 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblSORI3bel10 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblUKEI3 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblSORI2 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblUKEI2 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblSORI1 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblUKEI1 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblSORI0 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.LBLUKEI0 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblName = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblCD = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblSORIT = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblUKEIT = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Label)
        ' Group footer controls 0 to 32. They hold the seven part totals and the overall total for
        ' each of the two measures (txtUKEI*T and txtSORI*T). They also hold the fourteen share
        ' boxes txtUKEIF_* and txtSORIF_*, which GrpFSUB_Format computes from the Text of those
        ' totals.
        Me.Line2 = CType(Me.GrpFSUB.Controls(0), DataDynamics.ActiveReports.Line)
        Me.txtSORI6T = CType(Me.GrpFSUB.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI6T = CType(Me.GrpFSUB.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI5T = CType(Me.GrpFSUB.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI5T = CType(Me.GrpFSUB.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI4T = CType(Me.GrpFSUB.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI4T = CType(Me.GrpFSUB.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI3T = CType(Me.GrpFSUB.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI3T = CType(Me.GrpFSUB.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI2T = CType(Me.GrpFSUB.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI2T = CType(Me.GrpFSUB.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI1T = CType(Me.GrpFSUB.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI1T = CType(Me.GrpFSUB.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEI0T = CType(Me.GrpFSUB.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtSORI0T = CType(Me.GrpFSUB.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIT = CType(Me.GrpFSUB.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.Label = CType(Me.GrpFSUB.Controls(16), DataDynamics.ActiveReports.Label)
        Me.txtUKEIT = CType(Me.GrpFSUB.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.Label21 = CType(Me.GrpFSUB.Controls(18), DataDynamics.ActiveReports.Label)
        Me.txtSORIF_6 = CType(Me.GrpFSUB.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_6 = CType(Me.GrpFSUB.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_5 = CType(Me.GrpFSUB.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_5 = CType(Me.GrpFSUB.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_4 = CType(Me.GrpFSUB.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_4 = CType(Me.GrpFSUB.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_3 = CType(Me.GrpFSUB.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_3 = CType(Me.GrpFSUB.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_2 = CType(Me.GrpFSUB.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_2 = CType(Me.GrpFSUB.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_1 = CType(Me.GrpFSUB.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_1 = CType(Me.GrpFSUB.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtUKEIF_0 = CType(Me.GrpFSUB.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtSORIF_0 = CType(Me.GrpFSUB.Controls(32), DataDynamics.ActiveReports.TextBox)
    End Sub

#Region "イベント"
    ''' <summary>
    ''' データ初期化イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RptSK2514_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        '検索条件設定
        Call sub検索条件設定処理()
        ' フィールドの定義
        Me.Fields.Add("PGMID")      'ＰＧＭＩＤ
        Me.Fields.Add("VER")        'ＶＥＲ
        Me.Fields.Add("SEQ")        'ＳＥＱ
        Me.Fields.Add("HDATE")      'ヘッダー日付
        Me.Fields.Add("TITLE")      'タイトル

        ' Per-row fields. FetchData overwrites CD, NAME and the sixteen value fields below for
        ' every record it returns.
        Me.Fields.Add("CD")         'コード
        Me.Fields.Add("NAME")       '名称

        ' Fields UKEI0 to UKEI6 are filled from the source columns URKEI0 to URKEI6 with the same
        ' digit, and UKEIT is filled from their sum. The field names and the column names are
        ' therefore not the same.
        Me.Fields.Add("UKEI0")      '受入個数１
        Me.Fields.Add("UKEI1")      '受入金額１
        Me.Fields.Add("UKEI2")      '受入個数２
        Me.Fields.Add("UKEI3")      '受入金額２
        Me.Fields.Add("UKEI4")      '受入個数３
        Me.Fields.Add("UKEI5")      '受入金額３
        Me.Fields.Add("UKEI6")      '受入個数３
        Me.Fields.Add("UKEIT")      '受入金額３

        ' Fields SORI0 to SORI6 take the source columns of the same names, and SORIT takes their
        ' sum, computed in FetchData.
        Me.Fields.Add("SORI0")      '売上個数１
        Me.Fields.Add("SORI1")      '売上金額１
        Me.Fields.Add("SORI2")      '売上個数２
        Me.Fields.Add("SORI3")      '売上金額２
        Me.Fields.Add("SORI4")      '売上個数３
        Me.Fields.Add("SORI5")      '売上金額３
        Me.Fields.Add("SORI6")      '売上個数３
        Me.Fields.Add("SORIT")      '売上金額３

        ' DataInitialize fires before the first FetchData. Resetting the shading counter here
        ' makes the first detail row of the run shaded, whatever the field held before.
        mintRowNo = 0

        ' Page and line counters start from zero for the run.
        mintPage = 0                          'ページクリアー
        mintGyo = 0
        mbln1LinePrint = True                 'ファイル１行印字済フラグ

        ' These header fields are assigned only here and never in FetchData, so they keep the same
        ' title, program ID, version, sequence and print time for the whole report.
        Me.Fields("TITLE").Value = ModSK2514_Main.gHeaderTitle                      'タイトル
        Me.Fields("PGMID").Value = ModSK2514_Main.gstrPGMID                         'プログラムID
        Me.Fields("VER").Value = ModSK2514_Main.gstrVER                             'Version
        ' The pattern "#######0" prints the sequence without group separators and prints 0 when it
        ' is zero. For example, 12345 becomes "12345".
        Me.Fields("SEQ").Value = Format(ModSK2514_Main.gobjCommDB.mintPrintSEQ_999, "#######0") 'シーケンス
        ' Now is read once, at data initialization, so every page shows the same print time
        ' however long rendering takes.
        Me.Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")          'ヘッダー日付
        'プログレスバー用変数セット
        ModSK2514_Main.gcntFP.mcntFPintPbar(0) = (mintDitailMax)
    End Sub

    ''' <summary>
    ''' 繰り返しイベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="eArgs"></param>
    ''' <remarks></remarks>
    Private Sub RptSK2514_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' ActiveReports calls this handler for each record. Each call either supplies the next row
        ' of gdtbMain through the report Fields or signals end of data. mintI is the read cursor
        ' shared across calls and advances by one per returned row. With three rows, the calls see
        ' mintI as 0, 1 and 2, and the fourth call ends the data.
        Dim drMT010 As DataRow
        ' Row totals are summed as Decimal from the raw column values before any formatting. Every
        ' URKEI and SORI column must hold a value that CDec accepts; a DBNull or non-numeric value
        ' throws and stops the report.
        Dim dcmUKEIT As Decimal
        Dim dcmSORIT As Decimal

        ' ページサイズの制限
        If mintI > mintDitailMax - 1 Then
            ' With an empty table this branch is taken on the first and only call, so no detail
            ' line prints.
            eArgs.EOF = True
        Else
            ' Fieldオブジェクトに値をセット
            drMT010 = ModSK2514_Main.gdtbMain.Rows(mintI)

            'SET
            dcmUKEIT = CDec(drMT010("URKEI0")) + CDec(drMT010("URKEI1")) + CDec(drMT010("URKEI2")) + _
                       CDec(drMT010("URKEI3")) + CDec(drMT010("URKEI4")) + CDec(drMT010("URKEI5")) + _
                       CDec(drMT010("URKEI6"))
            ' Same sum for the second measure. For example, SORI0 to SORI6 of 100, 0, -20, 50, 0,
            ' 0 and 10 give 140, which prints as "140".
            dcmSORIT = CDec(drMT010("SORI0")) + CDec(drMT010("SORI1")) + CDec(drMT010("SORI2")) + _
                       CDec(drMT010("SORI3")) + CDec(drMT010("SORI4")) + CDec(drMT010("SORI5")) + _
                       CDec(drMT010("SORI6"))

            'SET

            Me.Fields("CD").Value = Format(drMT010("BUMON"), "####0")
            ' CD prints the BUMON column with "####0", which means no separators and 0 for zero.
            ' CStr on NAME needs a non-null value, since CStr of DBNull throws.
            Me.Fields("NAME").Value = CStr(drMT010("NAME"))
            ' Values are stored in the fields as strings formatted with "#,##0", which adds group
            ' separators and shows no decimal places. For example, 1234567 becomes "1,234,567".
            ' Anything that reads these fields back gets text, not numbers.
            Me.Fields("UKEI0").Value = Format(drMT010("URKEI0"), "#,##0")
            Me.Fields("UKEI1").Value = Format(drMT010("URKEI1"), "#,##0")
            Me.Fields("UKEI2").Value = Format(drMT010("URKEI2"), "#,##0")
            Me.Fields("UKEI3").Value = Format(drMT010("URKEI3"), "#,##0")
            Me.Fields("UKEI4").Value = Format(drMT010("URKEI4"), "#,##0")
            Me.Fields("UKEI5").Value = Format(drMT010("URKEI5"), "#,##0")
            Me.Fields("UKEI6").Value = Format(drMT010("URKEI6"), "#,##0")
            ' The row total is formatted the same way as its parts. For example, parts of 1,000
            ' and 2,500 with the rest 0 give "3,500".
            Me.Fields("UKEIT").Value = Format(dcmUKEIT, "#,##0")

            ' SORI fields follow the same pattern as the UKEI fields but read columns with the
            ' same names.
            Me.Fields("SORI0").Value = Format(drMT010("SORI0"), "#,##0")
            Me.Fields("SORI1").Value = Format(drMT010("SORI1"), "#,##0")
            Me.Fields("SORI2").Value = Format(drMT010("SORI2"), "#,##0")
            Me.Fields("SORI3").Value = Format(drMT010("SORI3"), "#,##0")
            Me.Fields("SORI4").Value = Format(drMT010("SORI4"), "#,##0")
            Me.Fields("SORI5").Value = Format(drMT010("SORI5"), "#,##0")
            Me.Fields("SORI6").Value = Format(drMT010("SORI6"), "#,##0")
            Me.Fields("SORIT").Value = Format(dcmSORIT, "#,##0")

            ' The cursor moves only after every field is set, so a conversion failure above leaves
            ' mintI on the failing row. After the first successful row mintI is 1, which is also
            ' the count the progress bar shows.
            mintI = mintI + 1

            'プログレスバー用変数セット-現在の行数をセット
            ModSK2514_Main.gcntFP.mcntFPintPbar(1) = (mintI)
            ' The progress display pairs this current count in slot 1 with the maximum that
            ' DataInitialize stored in slot 0. It is refreshed once per fetched row.
            ModSK2514_Main.gcntFP.cntsubFP_Disp(6)
            ' 読み込み成功を伝える
            eArgs.EOF = False
        End If

    End Sub

    ''' <summary>
    ''' フッター時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GrpFSUB_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFSUB.Format

        '確定金額比用
        If CDec(txtUKEIT.Text) = 0 Then
            ' Runs each time the group footer formats. Totals are read back from the footer boxes'
            ' Text, so that text must be something CDec can parse; group separators are accepted.
            ' The zero test comes before any division because Decimal division by zero throws
            ' DivideByZeroException. Both branches assign all seven boxes, so no share keeps a
            ' value from the previous group.
            txtUKEIF_0.Value = 0
            txtUKEIF_1.Value = 0
            txtUKEIF_2.Value = 0
            txtUKEIF_3.Value = 0
            txtUKEIF_4.Value = 0
            txtUKEIF_5.Value = 0
            txtUKEIF_6.Value = 0
        Else
            ' All seven ratios share one divisor. In this branch they add up to 1 whenever the
            ' seven part totals sum exactly to txtUKEIT.
            txtUKEIF_0.Value = CDec(txtUKEI0T.Text) / CDec(txtUKEIT.Text)
            ' Each period's share is that period's footer total divided by the seven-period total,
            ' both read back from the footer text boxes' displayed Text. For example, a period
            ' total of 250 against a total of 1,000 gives 0.25. Both texts must convert with CDec.
            ' A group whose received amounts sum to 0 has no shares, and each shows 0.
            txtUKEIF_1.Value = CDec(txtUKEI1T.Text) / CDec(txtUKEIT.Text)
            ' Worked case: part totals of 100, 200, 300 and 400, the other three 0, and a total of
            ' 1,000 give shares of 0.1, 0.2, 0.3 and 0.4 followed by three zeros.
            txtUKEIF_2.Value = CDec(txtUKEI2T.Text) / CDec(txtUKEIT.Text)
            txtUKEIF_3.Value = CDec(txtUKEI3T.Text) / CDec(txtUKEIT.Text)
            txtUKEIF_4.Value = CDec(txtUKEI4T.Text) / CDec(txtUKEIT.Text)
            txtUKEIF_5.Value = CDec(txtUKEI5T.Text) / CDec(txtUKEIT.Text)
            txtUKEIF_6.Value = CDec(txtUKEI6T.Text) / CDec(txtUKEIT.Text)
        End If

        '粗利比用
        If CDec(txtSORIT.Text) = 0 Then
            ' The gross profit shares are tested on their own. A group can show received shares
            ' while all of its gross profit shares are 0, or the other way round.
            txtSORIF_0.Value = 0
            txtSORIF_1.Value = 0
            txtSORIF_2.Value = 0
            txtSORIF_3.Value = 0
            txtSORIF_4.Value = 0
            txtSORIF_5.Value = 0
            txtSORIF_6.Value = 0
        Else
            txtSORIF_0.Value = CDec(txtSORI0T.Text) / CDec(txtSORIT.Text)
            ' Same rule for gross profit. The total here can be small or negative while single
            ' periods are large, so shares can exceed 1 or be negative. For example, periods of
            ' 400 and -100 give a total of 300, and 400 / 300 is about 1.33. A zero gross profit
            ' total gives shares of 0, as above.
            txtSORIF_1.Value = CDec(txtSORI1T.Text) / CDec(txtSORIT.Text)
            ' Decimal division keeps up to 28 significant digits. For example, 1 divided by 3 is
            ' stored as 0.3333333333333333333333333333, not as a rounded value.
            txtSORIF_2.Value = CDec(txtSORI2T.Text) / CDec(txtSORIT.Text)
            txtSORIF_3.Value = CDec(txtSORI3T.Text) / CDec(txtSORIT.Text)
            txtSORIF_4.Value = CDec(txtSORI4T.Text) / CDec(txtSORIT.Text)
            txtSORIF_5.Value = CDec(txtSORI5T.Text) / CDec(txtSORIT.Text)
            txtSORIF_6.Value = CDec(txtSORI6T.Text) / CDec(txtSORIT.Text)
        End If
    End Sub
    ''' <summary>
    ''' 明細フォーマット時イベント
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Detail_Format(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.Format
        'レコードごと背景色設定
        Detail.AddBookmark("(アイテム" & lblCD.Text & ")" & lblName.Text)
        ' The bookmark text is built from the detail labels as they stand when the section
        ' formats. For example, code 12 and name X give "(アイテム12)X". Shading then alternates on
        ' the parity of mintRowNo. Because DataInitialize sets it to 0, rows 0, 2 and 4 (the
        ' first, third and fifth) are Gainsboro and the others are plain.
        If (mintRowNo Mod 2 = 0) Then
            Detail.BackColor = System.Drawing.Color.Gainsboro
        Else
            ' The Detail section is a single object that is formatted again for each record. The
            ' colour must therefore be reset on odd rows; otherwise every row after the first
            ' shaded one would stay grey.
            Detail.BackColor = Nothing
        End If
        ' Incremented after the colour is chosen, so the parity tested above belongs to the
        ' current row.
        mintRowNo += 1
    End Sub
#End Region

#Region "<検索条件設定>"
    ''' <summary>
    ''' 検索条件設定処理メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub sub検索条件設定処理()

        ' Runs from DataInitialize before the report fields are defined. It collects the search
        ' conditions into a table, orders them by POSY and writes them into the ten header slots.
        ' It then fills the three grouping labels and the two heading rows from module-level data.
        Dim dtbTitle As New DataTable
        Dim dtbSortTitle As DataTable
        Dim strSortKey As String
        Dim i As Integer

        ' DataView sorts in ascending order when no direction is given, so smaller POSY values
        ' take the earlier header slots.
        strSortKey = " POSY "

        '項目メンバー名称及びIniファイル取得

        'DataTableスリーム設定
        Call subdtbTilet_New_Set(dtbTitle)
        ' Starting at -1 makes i end as the index of the last row added rather than as a count.
        ' One condition leaves i at 0, and none leaves it at -1.
        i = -1
        Call Sub検索条件格納(dtbTitle, i)

        'データテーブルのソート
        Dim dv As DataView = dtbTitle.DefaultView
        ' Clone copies only the columns and their defaults. This gives an empty table with the
        ' same schema to receive the rows in sorted order.
        dtbSortTitle = dtbTitle.Clone             ' データテーブルのクローンを作成
        ' Sorting the view does not reorder dtbTitle.Rows. The rows are copied out in view order
        ' because Sub検索条件設定 reads them by position with Rows(i).
        dv.Sort = strSortKey                       ' 並べ替えキーの指定

        ' ImportRow copies each row's values into the new table, so the rows it holds do not
        ' depend on the table that is cleared next.
        For Each drdv As DataRowView In dv      ' 行で繰り返し
            dtbSortTitle.ImportRow(drdv.Row)   ' インポート
        Next
        ' The old table is cleared only after the loop, once the view has given up all of its
        ' rows.
        dtbTitle.Clear() '古いのをクリア
        ' The sorted copy has the same number of rows, so i still indexes its last row.
        dtbTitle = dtbSortTitle

        '検索条件格納メソッド（改頁ヘッダーで使用）
        Call Sub検索条件設定(dtbTitle, i)

        dtbTitle = Nothing
        Dim intmei As Integer
        Dim intsyuu As Integer
        Dim ints As Integer

        '明細書くくり
        intmei = 2
        ' Grouping labels. Item 2 of gudtラジオボックス項目Data feeds lbl11, with gintRbn2_Type choosing
        ' the text; item 1 feeds lbl12 with gintRbn1_Type; item 3 feeds lbl13 with gintRbn3_Type.
        ' A label is shown only when its item's mintFlag is 1. Its text is the group name, two
        ' spaces, and then one of mstrchkNm1 to mstrchkNm8 picked by the type; for example, type 3
        ' uses mstrchkNm3. A type outside 1 to 8 shows the label with its layout text.
        If gudtラジオボックス項目Data(intmei).mintFlag = 1 Then
            lbl11.Visible = True
            Select Case gintRbn2_Type
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm1
                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm2
                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm3
                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm4
                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm5
                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm6
                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm7
                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(intmei).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intmei).mstrchkNm8
            End Select
        End If
        '集計書くくり
        intsyuu = 1
        ' Same rule for lbl12, driven by item 1 and gintRbn1_Type. A mintFlag other than 1 leaves
        ' the label's visibility as the layout sets it.
        If gudtラジオボックス項目Data(intsyuu).mintFlag = 1 Then
            lbl12.Visible = True
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm1
                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm2
                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm3
                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm4
                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm5
                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm6
                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm7
                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(intsyuu).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intsyuu).mstrchkNm8
            End Select
        End If
        '分類書くくり
        ints = 3
        ' Same rule for lbl13, driven by item 3 and gintRbn3_Type.
        If gudtラジオボックス項目Data(ints).mintFlag = 1 Then
            lbl13.Visible = True
            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm1
                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm2
                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm3
                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm4
                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm5
                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm6
                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm7
                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(ints).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(ints).mstrchkNm8
            End Select
        End If
        ''項目印字
        Dim intPrint As Integer
        Dim intSyuji As Integer

        ' First heading row: entry 1 of gudt帳票ヘッダー項目Data gives lblH1_1 to lblH1_7, each from the
        ' mstrHeaderNm with the same number.
        intPrint = 1
        lblH1_1.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm1
        lblH1_2.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm2
        lblH1_3.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm3
        lblH1_4.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm4
        lblH1_5.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm5
        lblH1_6.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm6
        lblH1_7.Text = gudt帳票ヘッダー項目Data(intPrint).mstrHeaderNm7

        ' Second heading row, from entry 2. There is no lblH2_2, so that entry's mstrHeaderNm2 is
        ' never printed. Nm1 and Nm3 to Nm16 go to the labels with the same number.
        intSyuji = 2
        lblH2_1.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm1
        lblH2_3.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm3
        lblH2_4.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm4
        lblH2_5.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm5
        lblH2_6.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm6
        lblH2_7.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm7
        lblH2_8.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm8
        lblH2_9.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm9
        lblH2_10.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm10
        lblH2_11.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm11
        lblH2_12.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm12
        lblH2_13.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm13
        lblH2_14.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm14
        lblH2_15.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm15
        lblH2_16.Text = gudt帳票ヘッダー項目Data(intSyuji).mstrHeaderNm16

    End Sub

    ''' <summary>
    ''' データテーブルスリーム処理メソッド
    ''' </summary>
    ''' <param name="dtbtitle">絞込条件格納データテーブル</param>
    ''' <remarks>各項目の名称、出力位置、レイアウト</remarks>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)

        'データテーブルスリーム設定
        dtbtitle.Clear()
        ' Builds the schema of the condition table. NAME and FROM print as a slot's caption and
        ' From text, POSY is the sort key, and TOFLAG decides whether the To text prints.
        ' Sub検索条件格納 writes that column as "TO"; DataTable resolves it to "To" because column
        ' lookup falls back to a case-insensitive match.
        dtbtitle.Columns.Add("NAME", GetType(String))
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        dtbtitle.Columns.Add("To", GetType(String))
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))

        ' The defaults matter because some rows never set TO or TOFLAG, for example 店舗 when
        ' gintIni処理店舗 is not 99999. Such rows get "" and 0, so CInt on TOFLAG succeeds and the To
        ' part stays hidden.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""        '項目レイアウト保持
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' 検索条件格納メソッド（改頁ヘッダーで使用）
    ''' </summary>
    ''' <param name="dtbTitle">格納用データテーブル</param>
    ''' <remarks></remarks>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        ' Walks item numbers 1 to 23 and compares each with the enumHead members; a number that
        ' matches no member adds nothing. Each added row increments intJ, so starting from -1 it
        ' ends as the last row index; for example, two rows leave 1. Rows are added here in item
        ' order, and the caller reorders them by POSY afterwards.
        Dim i As Integer
        Dim drTitle As DataRow

        For i = 1 To 23

            ' Inside the With block, .gudt項目Data belongs to gFrmプリント範囲, the same form the range
            ' texts are read from.
            With gFrmプリント範囲
                Select Case i
                    Case enumHead.店舗
                        ' 店舗 is added when its flag is 1 or when gintIni処理店舗 is anything other
                        ' than 99999. TO and TOFLAG are copied only when it is 99999; otherwise
                        ' the row keeps the defaults and only the From text prints. For example,
                        ' flag 0 with gintIni処理店舗 12 gives a row with FROM only.
                        If .gudt項目Data(i).mintFlag = 1 Or Not gintIni処理店舗 = 99999 Then 'パラメーター指示あり？
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            ' Replace strips every "*" from the item name before it is printed.
                            ' For example, "*店舗" becomes "店舗".
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt店舗From.Text
                            If gintIni処理店舗 = 99999 Then
                                drTitle("TO") = gFrmプリント範囲.txt店舗To.Text
                                drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(drTitle)
                        End If
                        ' This check is independent of the one above. 店舗 can add two rows with the
                        ' same POSY when its flag equals SetumeiTxt or SetumeiTxt2 and gintIni処理店舗
                        ' is not 99999. The extra row prints the fixed text "自由選択" with no To
                        ' part.
                        If .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt Or .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt2 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = "自由選択"
                            drTitle("TO") = ""
                            drTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.年月
                        ' 年月 is added when the form's lbl年月 is visible, not by its flag. Its TO
                        ' and TOFLAG are always copied.
                        If gFrmプリント範囲.lbl年月.Visible = True Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt年月From.Text
                            drTitle("TO") = gFrmプリント範囲.txt年月To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.日付
                        '帳票で利用する場合
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt日付From.Text
                            ' The To text and TOFLAG are copied only when txt日付To is visible;
                            ' otherwise the defaults keep the To part hidden.
                            If gFrmプリント範囲.txt日付To.Visible = True Then
                                drTitle("TO") = gFrmプリント範囲.txt日付To.Text
                                drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            End If
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    ' Most of the remaining items follow one pattern. They are added only when
                    ' mintFlag is exactly 1, with POSY, the name without "*", the form's From and
                    ' To texts, and mintToTxtFlag as TOFLAG.
                    Case enumHead.大分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt大分類From.Text
                            drTitle("TO") = gFrmプリント範囲.txt大分類To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If

                    Case enumHead.分類
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt分類From.Text
                            drTitle("TO") = gFrmプリント範囲.txt分類To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If

                    ' 部門, like 店舗, 仕入先, メーカー and 季節, also adds the fixed "自由選択" row when its flag
                    ' is SetumeiTxt or SetumeiTxt2.
                    Case enumHead.部門
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt部門From.Text
                            drTitle("TO") = gFrmプリント範囲.txt部門To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                        If .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt Or .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt2 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = "自由選択"
                            drTitle("TO") = ""
                            drTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    ' For 仕入先, both checks can match only if SetumeiTxt or SetumeiTxt2 equals 1.
                    ' In that case two rows share its POSY.
                    Case enumHead.仕入先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt仕入先From.Text
                            drTitle("TO") = gFrmプリント範囲.txt仕入先To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                        If .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt Or .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt2 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = "自由選択"
                            drTitle("TO") = ""
                            drTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.メーカー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtメーカーTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                        If .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt Or .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt2 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = "自由選択"
                            drTitle("TO") = ""
                            drTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    ' 商品 through サイズ have only the flag-1 check, so any other flag value adds no
                    ' row for them.
                    Case enumHead.商品
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt商品From.Text
                            drTitle("TO") = gFrmプリント範囲.txt商品To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.得意先
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt得意先From.Text
                            drTitle("TO") = gFrmプリント範囲.txt得意先To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.担当者
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt担当者From.Text
                            drTitle("TO") = gFrmプリント範囲.txt担当者To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.クラス
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtクラスTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.委託
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt委託From.Text
                            drTitle("TO") = gFrmプリント範囲.txt委託To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.レポート
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtレポートTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.レジ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtレジFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtレジTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.品番
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt品番From.Text
                            drTitle("TO") = gFrmプリント範囲.txt品番to.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.カラー
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtカラーTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.サイズ
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                            drTitle("TO") = gFrmプリント範囲.txtサイズTo.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    ' 季節 again has the second check for the fixed "自由選択" row.
                    Case enumHead.季節
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt季節From.Text
                            drTitle("TO") = gFrmプリント範囲.txt季節To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                        If .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt Or .gudt項目Data(i).mintFlag = enumFlag.SetumeiTxt2 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = "自由選択"
                            drTitle("TO") = ""
                            drTitle("TOFLAG") = 0
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    ' The four date items 年月日 to 年月日４ each read their own From and To boxes. When
                    ' the flag is 1 they copy TOFLAG unconditionally.
                    Case enumHead.年月日
                        '帳票で利用する場合
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt年月日From.Text
                            drTitle("TO") = gFrmプリント範囲.txt年月日To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If

                    Case enumHead.年月日２
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt年月日２From.Text
                            drTitle("TO") = gFrmプリント範囲.txt年月日２To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.年月日３
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt年月日３From.Text
                            drTitle("TO") = gFrmプリント範囲.txt年月日３To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                    Case enumHead.年月日４
                        If .gudt項目Data(i).mintFlag = 1 Then
                            intJ = intJ + 1
                            drTitle = dtbTitle.NewRow()
                            drTitle("POSY") = .gudt項目Data(i).mintPosY
                            drTitle("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                            drTitle("FROM") = gFrmプリント範囲.txt年月日４From.Text
                            drTitle("TO") = gFrmプリント範囲.txt年月日４To.Text
                            drTitle("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                            dtbTitle.Rows.Add(drTitle)
                        End If
                End Select
            End With
        Next i


    End Sub

    ''' <summary>
    ''' 検索条件設定メソッド
    ''' </summary>
    ''' <param name="dtbTitle">格納用データテーブル</param>
    ''' <param name="intmax">絞込件数</param>
    ''' <remarks></remarks>
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        ' Writes row i of the sorted table into header slot i + 1. Row 0 goes to lbl1 and
        ' lbl1From, plus lbl1Kara and lbl1To when TOFLAG is 1, and so on up to lbl10. Labels are
        ' only ever made visible here, never hidden, so slots past the last row keep the layout's
        ' visibility.
        Dim i As Integer
        Dim drTitleSet As DataRow

        ' The loop walks rows 0 through intmax. intmax is the last row index returned by
        ' Sub検索条件格納, not a count. With no conditions, intmax is -1 and the loop body never
        ' runs. Only the first ten rows in POSY order have a header slot; rows from index 10 on
        ' match no Case and are not printed.
        For i = 0 To intmax
            ' Rows(i) stays in range for 0 to intmax because intmax is one less than the row count
            ' of the sorted table.
            drTitleSet = dtbTitle.Rows(i)

            Select Case i
                Case 0
                    ' TOFLAG 1 shows the separator label and the To text. Any other value,
                    ' including the default 0, leaves them as the layout sets them, so only the
                    ' From part prints.
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        ' Assigning the Object cell straight to Text relies on implicit
                        ' conversion, which compiles under Option Strict Off. Rows that never set
                        ' TO carry the default "".
                        lbl1To.Text = drTitleSet("TO")
                    End If
                    ' The caption and the From text are shown for every used slot regardless of
                    ' TOFLAG. For example, NAME 部門, FROM 10, TO 20 and TOFLAG 1 show 部門, 10, the
                    ' separator and 20.
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = drTitleSet("NAME")      '項目名称
                    lbl1From.Text = drTitleSet("FROM")    'FROM
                ' Slots 2 to 10 repeat the same steps, each with its own set of labels.
                Case 1
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = drTitleSet("TO")
                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = drTitleSet("NAME")      '項目名称
                    lbl2From.Text = drTitleSet("FROM")    'FROM
                Case 2
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = drTitleSet("TO")
                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = drTitleSet("NAME")      '項目名称
                    lbl3From.Text = drTitleSet("FROM")    'FROM
                Case 3
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = drTitleSet("TO")
                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = drTitleSet("NAME")      '項目名称
                    lbl4From.Text = drTitleSet("FROM")    'FROM
                ' Row 4 fills slot 5. With exactly five conditions this is the one with the
                ' largest POSY, and slots 6 to 10 stay as the layout sets them.
                Case 4
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = drTitleSet("TO")
                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = drTitleSet("NAME")      '項目名称
                    lbl5From.Text = drTitleSet("FROM")    'FROM
                Case 5
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = drTitleSet("TO")
                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = drTitleSet("NAME")      '項目名称
                    lbl6From.Text = drTitleSet("FROM")    'FROM
                Case 6
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = drTitleSet("TO")
                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = drTitleSet("NAME")      '項目名称
                    lbl7From.Text = drTitleSet("FROM")    'FROM
                Case 7
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = drTitleSet("TO")
                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = drTitleSet("NAME")      '項目名称
                    lbl8From.Text = drTitleSet("FROM")    'FROM
                Case 8
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = drTitleSet("TO")
                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = drTitleSet("NAME")      '項目名称
                    lbl9From.Text = drTitleSet("FROM")    'FROM
                ' Slot 10 is the last slot the layout provides.
                Case 9
                    If CInt(drTitleSet("TOFLAG")) = 1 Then
                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = drTitleSet("TO")
                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = drTitleSet("NAME")      '項目名称
                    lbl10From.Text = drTitleSet("FROM")   'FROM
            End Select
        Next i
    End Sub
#End Region

End Class
