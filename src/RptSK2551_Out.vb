Imports DataDynamics.ActiveReports
Imports cntFkeyPanel86
Imports cls共通処理

''' <summary>
''' Report that runs on the ActiveReports event cycle. New loads the layout and binds every control
''' field. DataInitialize sets the header fields, the criteria labels and the labelData grid.
''' FetchData is called once per gdtbMain row to fill the fields and cells, and Detail_Format then
''' colours and bolds that row. The handlers share mintI, mintStripe and labelData, so they depend
''' on this order. The class reads gdtbMain and gFrmプリント範囲 but never writes to either.
''' </summary>
Public Class RptSK2551_Out
    Inherits ActiveReport
    ''' <summary>
    ''' Row cursor into gdtbMain, used only by FetchData and advanced once per fetched row. It is
    ''' set to 0 only here, and DataInitialize does not reset it, so reading starts at the first row
    ''' only on a new instance.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' Stripe counter for Detail_Format, reset to 1 in DataInitialize. It advances only on rows
    ''' whose BUMONCD is not 99999, so those rows do not shift the alternation of the others.
    ''' </summary>
    Dim mintStripe As Integer = 1
    Dim mintGyo As Integer  '行数カウント用
    Dim mintDataMax As Integer
    ''' <summary>
    ''' Read from gdtbMain when the instance is constructed, before New runs. gdtbMain must already
    ''' hold every row to print at that point. Rows added later are never fetched, because FetchData
    ''' stops at this count, and the progress maximum in DataInitialize is set from it as well.
    ''' </summary>
    Dim mintDetailMax As Integer = gdtbMain.Rows.Count '選択データMAX
    Dim mintMaxPage As Integer
    Dim mintPage As Integer
    Dim mbln1LinePrint As Boolean  '１行印字用
    Dim mintSeq As Integer  'SEQ18
    Dim mintTenpo As Integer  '集計店舗CD
    Dim mintInitFlag As Integer
    Dim Row_M As DataRow

    ''' <summary>
    ''' Grid of detail labels indexed as (column group 1-10, measure 1-9). Index 0 in both
    ''' dimensions is never filled. sub検索条件設定処理 fills the grid during DataInitialize, so it must run
    ''' before FetchData or Detail_Format touch any cell; otherwise they hit Nothing.
    ''' </summary>
    Dim labelData(10, 9) As DataDynamics.ActiveReports.Label


    ''' <summary>
    ''' InitializeReport loads the layout here, so every control field is bound before any report
    ''' event such as DataInitialize or FetchData runs.
    ''' </summary>
    Public Sub New()
        ' Instance field initializers run right after this base constructor call, including the
        ' read of gdtbMain for mintDetailMax. The row count is therefore fixed before the layout
        ' is even loaded.
        MyBase.New()

        ' Must run in the constructor, because DataInitialize and sub検索条件設定処理 use the control
        ' fields as soon as the report starts. Before this call every one of those fields is
        ' Nothing.
        Me.InitializeReport()

    End Sub
    ' ActiveReport は IDisposable を実装します。

    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    ''' <summary>
    ''' Detail_Format's Handles Detail.Format clause attaches to whatever section object is stored
    ''' in this WithEvents field. Reassigning the field moves the handler to the new object and
    ''' detaches it from the old one.
    ''' </summary>
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Label5 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' One of four header controls that DataInitialize changes directly, with Label6, txtPage and
    ''' Label5, and only when gintIniTotalPage is 1.
    ''' </summary>
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblTENPOCD As DataDynamics.ActiveReports.Label
    Private lblTENPONM As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' First of ten criteria slots. lblN shows an item name, lblNFrom its start value, and lblNKara
    ''' and lblNTo the end of a range. Sub検索条件設定 fills slot N from sorted criteria row N - 1 and
    ''' only ever makes these labels visible, never hidden.
    ''' </summary>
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
    ''' <summary>
    ''' Option captions: lbl12 carries group C_ラジオ1, lbl11 group C_ラジオ2 and lbl13 group C_ラジオ3, so
    ''' the digits in the names do not follow the group order.
    ''' </summary>
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private lbl13 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Second caption row, where lblH2_g_m is the caption of measure m in column group g. Within
    ''' each group the fields are declared in layout order (4, 6, 5, 1, 3, 2, 7, 8, 9, then
    ''' lblH1_g), which is also the order InitializeReport binds them by index.
    ''' </summary>
    Private lblH2_1_4 As DataDynamics.ActiveReports.Label
    Private lblH2_1_6 As DataDynamics.ActiveReports.Label
    Private lblH2_1_5 As DataDynamics.ActiveReports.Label
    Private lblH2_1_1 As DataDynamics.ActiveReports.Label
    Private lblH2_1_3 As DataDynamics.ActiveReports.Label
    Private lblH2_1_2 As DataDynamics.ActiveReports.Label
    Private lblH2_1_7 As DataDynamics.ActiveReports.Label
    Private lblH2_1_8 As DataDynamics.ActiveReports.Label
    Private lblH2_1_9 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' First caption row, one label per column group. In the layout order, each lblH1_g comes right
    ''' after the nine lblH2_g_m labels of its own group.
    ''' </summary>
    Private lblH1_1 As DataDynamics.ActiveReports.Label
    Private lblH2_2_4 As DataDynamics.ActiveReports.Label
    Private lblH2_2_6 As DataDynamics.ActiveReports.Label
    Private lblH2_2_5 As DataDynamics.ActiveReports.Label
    Private lblH2_2_1 As DataDynamics.ActiveReports.Label
    Private lblH2_2_3 As DataDynamics.ActiveReports.Label
    Private lblH2_2_2 As DataDynamics.ActiveReports.Label
    Private lblH2_2_7 As DataDynamics.ActiveReports.Label
    Private lblH2_2_8 As DataDynamics.ActiveReports.Label
    Private lblH2_2_9 As DataDynamics.ActiveReports.Label
    Private lblH1_2 As DataDynamics.ActiveReports.Label
    Private lblH2_3_4 As DataDynamics.ActiveReports.Label
    Private lblH2_3_6 As DataDynamics.ActiveReports.Label
    Private lblH2_3_5 As DataDynamics.ActiveReports.Label
    Private lblH2_3_1 As DataDynamics.ActiveReports.Label
    Private lblH2_3_3 As DataDynamics.ActiveReports.Label
    Private lblH2_3_2 As DataDynamics.ActiveReports.Label
    Private lblH2_3_7 As DataDynamics.ActiveReports.Label
    Private lblH2_3_8 As DataDynamics.ActiveReports.Label
    Private lblH2_3_9 As DataDynamics.ActiveReports.Label
    Private lblH1_3 As DataDynamics.ActiveReports.Label
    Private lblH2_4_4 As DataDynamics.ActiveReports.Label
    Private lblH2_4_6 As DataDynamics.ActiveReports.Label
    Private lblH2_4_5 As DataDynamics.ActiveReports.Label
    Private lblH2_4_1 As DataDynamics.ActiveReports.Label
    Private lblH2_4_3 As DataDynamics.ActiveReports.Label
    Private lblH2_4_2 As DataDynamics.ActiveReports.Label
    Private lblH2_4_7 As DataDynamics.ActiveReports.Label
    Private lblH2_4_8 As DataDynamics.ActiveReports.Label
    Private lblH2_4_9 As DataDynamics.ActiveReports.Label
    Private lblH1_4 As DataDynamics.ActiveReports.Label
    Private lblH2_5_4 As DataDynamics.ActiveReports.Label
    Private lblH2_5_6 As DataDynamics.ActiveReports.Label
    Private lblH2_5_5 As DataDynamics.ActiveReports.Label
    Private lblH2_5_1 As DataDynamics.ActiveReports.Label
    Private lblH2_5_3 As DataDynamics.ActiveReports.Label
    Private lblH2_5_2 As DataDynamics.ActiveReports.Label
    Private lblH2_5_7 As DataDynamics.ActiveReports.Label
    Private lblH2_5_8 As DataDynamics.ActiveReports.Label
    Private lblH2_5_9 As DataDynamics.ActiveReports.Label
    Private lblH1_5 As DataDynamics.ActiveReports.Label
    Private lblH2_6_4 As DataDynamics.ActiveReports.Label
    Private lblH2_6_6 As DataDynamics.ActiveReports.Label
    Private lblH2_6_5 As DataDynamics.ActiveReports.Label
    Private lblH2_6_1 As DataDynamics.ActiveReports.Label
    Private lblH2_6_3 As DataDynamics.ActiveReports.Label
    Private lblH2_6_2 As DataDynamics.ActiveReports.Label
    Private lblH2_6_7 As DataDynamics.ActiveReports.Label
    Private lblH2_6_8 As DataDynamics.ActiveReports.Label
    Private lblH2_6_9 As DataDynamics.ActiveReports.Label
    Private lblH1_6 As DataDynamics.ActiveReports.Label
    Private lblH2_7_4 As DataDynamics.ActiveReports.Label
    Private lblH2_7_6 As DataDynamics.ActiveReports.Label
    Private lblH2_7_5 As DataDynamics.ActiveReports.Label
    Private lblH2_7_1 As DataDynamics.ActiveReports.Label
    Private lblH2_7_3 As DataDynamics.ActiveReports.Label
    Private lblH2_7_2 As DataDynamics.ActiveReports.Label
    Private lblH2_7_7 As DataDynamics.ActiveReports.Label
    Private lblH2_7_8 As DataDynamics.ActiveReports.Label
    Private lblH2_7_9 As DataDynamics.ActiveReports.Label
    Private lblH1_7 As DataDynamics.ActiveReports.Label
    Private lblH2_8_4 As DataDynamics.ActiveReports.Label
    Private lblH2_8_6 As DataDynamics.ActiveReports.Label
    Private lblH2_8_5 As DataDynamics.ActiveReports.Label
    Private lblH2_8_1 As DataDynamics.ActiveReports.Label
    Private lblH2_8_3 As DataDynamics.ActiveReports.Label
    Private lblH2_8_2 As DataDynamics.ActiveReports.Label
    Private lblH2_8_7 As DataDynamics.ActiveReports.Label
    Private lblH2_8_8 As DataDynamics.ActiveReports.Label
    Private lblH2_8_9 As DataDynamics.ActiveReports.Label
    Private lblH1_8 As DataDynamics.ActiveReports.Label
    Private lblH2_9_4 As DataDynamics.ActiveReports.Label
    Private lblH2_9_6 As DataDynamics.ActiveReports.Label
    Private lblH2_9_5 As DataDynamics.ActiveReports.Label
    Private lblH2_9_1 As DataDynamics.ActiveReports.Label
    Private lblH2_9_3 As DataDynamics.ActiveReports.Label
    Private lblH2_9_2 As DataDynamics.ActiveReports.Label
    Private lblH2_9_7 As DataDynamics.ActiveReports.Label
    Private lblH2_9_8 As DataDynamics.ActiveReports.Label
    Private lblH2_9_9 As DataDynamics.ActiveReports.Label
    Private lblH1_9 As DataDynamics.ActiveReports.Label
    Private lblH2_10_4 As DataDynamics.ActiveReports.Label
    Private lblH2_10_6 As DataDynamics.ActiveReports.Label
    Private lblH2_10_5 As DataDynamics.ActiveReports.Label
    Private lblH2_10_1 As DataDynamics.ActiveReports.Label
    Private lblH2_10_3 As DataDynamics.ActiveReports.Label
    Private lblH2_10_2 As DataDynamics.ActiveReports.Label
    Private lblH2_10_7 As DataDynamics.ActiveReports.Label
    Private lblH2_10_8 As DataDynamics.ActiveReports.Label
    Private lblH2_10_9 As DataDynamics.ActiveReports.Label
    Private lblH1_10 As DataDynamics.ActiveReports.Label
    Private Line2 As DataDynamics.ActiveReports.Line
    Private Line3 As DataDynamics.ActiveReports.Line
    Private Line4 As DataDynamics.ActiveReports.Line
    Private Line5 As DataDynamics.ActiveReports.Line
    Private Line6 As DataDynamics.ActiveReports.Line
    Private Line7 As DataDynamics.ActiveReports.Line
    Private Line8 As DataDynamics.ActiveReports.Line
    Private Line9 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    ''' <summary>
    ''' Shows the row's name. Detail_Format uses its Text as the bookmark label and switches its
    ''' font between Regular and Bold together with the data cells.
    ''' </summary>
    Private lblBUMON As DataDynamics.ActiveReports.Label
    Private lblDBNRICD As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Detail_Format converts this label's Text, and lblBUMONCD's, with CInt on every row to pick
    ''' the background and bold. Both must hold whole numbers on every row, or formatting throws.
    ''' </summary>
    Private lblBUNRICD As DataDynamics.ActiveReports.Label
    Private lblBUMONCD As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Detail cells, where lblDatag_m holds measure m of group g. Like the captions they are laid
    ''' out 4, 6, 5, 1, 3, 2, 7, 8, 9 within each group, and sub検索条件設定処理 puts them into labelData by
    ''' measure number.
    ''' </summary>
    Private lblData1_4 As DataDynamics.ActiveReports.Label
    Private lblData1_6 As DataDynamics.ActiveReports.Label
    Private lblData1_5 As DataDynamics.ActiveReports.Label
    Private lblData1_1 As DataDynamics.ActiveReports.Label
    Private lblData1_3 As DataDynamics.ActiveReports.Label
    Private lblData1_2 As DataDynamics.ActiveReports.Label
    Private lblData1_7 As DataDynamics.ActiveReports.Label
    Private lblData1_8 As DataDynamics.ActiveReports.Label
    Private lblData1_9 As DataDynamics.ActiveReports.Label
    Private lblData2_4 As DataDynamics.ActiveReports.Label
    Private lblData2_6 As DataDynamics.ActiveReports.Label
    Private lblData2_5 As DataDynamics.ActiveReports.Label
    Private lblData2_1 As DataDynamics.ActiveReports.Label
    Private lblData2_3 As DataDynamics.ActiveReports.Label
    Private lblData2_2 As DataDynamics.ActiveReports.Label
    Private lblData2_7 As DataDynamics.ActiveReports.Label
    Private lblData2_8 As DataDynamics.ActiveReports.Label
    Private lblData2_9 As DataDynamics.ActiveReports.Label
    Private lblData3_4 As DataDynamics.ActiveReports.Label
    Private lblData3_6 As DataDynamics.ActiveReports.Label
    Private lblData3_5 As DataDynamics.ActiveReports.Label
    Private lblData3_1 As DataDynamics.ActiveReports.Label
    Private lblData3_3 As DataDynamics.ActiveReports.Label
    Private lblData3_2 As DataDynamics.ActiveReports.Label
    Private lblData3_7 As DataDynamics.ActiveReports.Label
    Private lblData3_8 As DataDynamics.ActiveReports.Label
    Private lblData3_9 As DataDynamics.ActiveReports.Label
    Private lblData4_4 As DataDynamics.ActiveReports.Label
    Private lblData4_6 As DataDynamics.ActiveReports.Label
    Private lblData4_5 As DataDynamics.ActiveReports.Label
    Private lblData4_1 As DataDynamics.ActiveReports.Label
    Private lblData4_3 As DataDynamics.ActiveReports.Label
    Private lblData4_2 As DataDynamics.ActiveReports.Label
    Private lblData4_7 As DataDynamics.ActiveReports.Label
    Private lblData4_8 As DataDynamics.ActiveReports.Label
    Private lblData4_9 As DataDynamics.ActiveReports.Label
    Private lblData5_4 As DataDynamics.ActiveReports.Label
    Private lblData5_6 As DataDynamics.ActiveReports.Label
    Private lblData5_5 As DataDynamics.ActiveReports.Label
    Private lblData5_1 As DataDynamics.ActiveReports.Label
    Private lblData5_3 As DataDynamics.ActiveReports.Label
    Private lblData5_2 As DataDynamics.ActiveReports.Label
    Private lblData5_7 As DataDynamics.ActiveReports.Label
    Private lblData5_8 As DataDynamics.ActiveReports.Label
    Private lblData5_9 As DataDynamics.ActiveReports.Label
    Private lblData6_4 As DataDynamics.ActiveReports.Label
    Private lblData6_6 As DataDynamics.ActiveReports.Label
    Private lblData6_5 As DataDynamics.ActiveReports.Label
    Private lblData6_1 As DataDynamics.ActiveReports.Label
    Private lblData6_3 As DataDynamics.ActiveReports.Label
    Private lblData6_2 As DataDynamics.ActiveReports.Label
    Private lblData6_7 As DataDynamics.ActiveReports.Label
    Private lblData6_8 As DataDynamics.ActiveReports.Label
    Private lblData6_9 As DataDynamics.ActiveReports.Label
    Private lblData7_4 As DataDynamics.ActiveReports.Label
    Private lblData7_6 As DataDynamics.ActiveReports.Label
    Private lblData7_5 As DataDynamics.ActiveReports.Label
    Private lblData7_1 As DataDynamics.ActiveReports.Label
    Private lblData7_3 As DataDynamics.ActiveReports.Label
    Private lblData7_2 As DataDynamics.ActiveReports.Label
    Private lblData7_7 As DataDynamics.ActiveReports.Label
    Private lblData7_8 As DataDynamics.ActiveReports.Label
    Private lblData7_9 As DataDynamics.ActiveReports.Label
    Private lblData8_4 As DataDynamics.ActiveReports.Label
    Private lblData8_6 As DataDynamics.ActiveReports.Label
    Private lblData8_5 As DataDynamics.ActiveReports.Label
    Private lblData8_1 As DataDynamics.ActiveReports.Label
    Private lblData8_3 As DataDynamics.ActiveReports.Label
    Private lblData8_2 As DataDynamics.ActiveReports.Label
    Private lblData8_7 As DataDynamics.ActiveReports.Label
    Private lblData8_8 As DataDynamics.ActiveReports.Label
    Private lblData8_9 As DataDynamics.ActiveReports.Label
    Private lblData9_4 As DataDynamics.ActiveReports.Label
    Private lblData9_6 As DataDynamics.ActiveReports.Label
    Private lblData9_5 As DataDynamics.ActiveReports.Label
    Private lblData9_1 As DataDynamics.ActiveReports.Label
    Private lblData9_3 As DataDynamics.ActiveReports.Label
    Private lblData9_2 As DataDynamics.ActiveReports.Label
    Private lblData9_7 As DataDynamics.ActiveReports.Label
    Private lblData9_8 As DataDynamics.ActiveReports.Label
    Private lblData9_9 As DataDynamics.ActiveReports.Label
    Private lblData10_4 As DataDynamics.ActiveReports.Label
    Private lblData10_6 As DataDynamics.ActiveReports.Label
    Private lblData10_5 As DataDynamics.ActiveReports.Label
    Private lblData10_1 As DataDynamics.ActiveReports.Label
    Private lblData10_3 As DataDynamics.ActiveReports.Label
    Private lblData10_2 As DataDynamics.ActiveReports.Label
    Private lblData10_7 As DataDynamics.ActiveReports.Label
    Private lblData10_8 As DataDynamics.ActiveReports.Label
    Private lblData10_9 As DataDynamics.ActiveReports.Label
    Private Line As DataDynamics.ActiveReports.Line
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line12 As DataDynamics.ActiveReports.Line
    Private Line13 As DataDynamics.ActiveReports.Line
    Private Line14 As DataDynamics.ActiveReports.Line
    Private Line15 As DataDynamics.ActiveReports.Line
    Private Line16 As DataDynamics.ActiveReports.Line
    Private Line17 As DataDynamics.ActiveReports.Line
    Private Line18 As DataDynamics.ActiveReports.Line
    Private Line19 As DataDynamics.ActiveReports.Line
    Private Line20 As DataDynamics.ActiveReports.Line
    Private Line21 As DataDynamics.ActiveReports.Line
    Private Line22 As DataDynamics.ActiveReports.Line

    ''' <summary>
    ''' Binds each named field to a control of the loaded layout. Every later handler relies on
    ''' these fields being set, and New runs this before the report can start.
    ''' </summary>
    Public Sub InitializeReport()
        ' The resource name must match the embedded layout file, namespace included, or loading
        ' fails before any control can be taken.
        Me.LoadLayout(Me.GetType(), "SK2551.RptSK2551_Out.rpx")
        ' Sections are fetched by name, so the layout's sections must carry exactly these three
        ' names for the casts to find them.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        ' Assigning the WithEvents field here is what hooks Detail_Format to this section. Without
        ' this assignment, no row would get its colour, fonts or bookmark.
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Controls are taken by position in the order they sit in the layout file, not by name.
        ' Adding, removing or reordering a header control in the layout shifts every later index.
        ' That either fails the CType cast at load or quietly binds a field to the wrong control.
        Me.Label1 = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.txtSEQ = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtPGMID = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtHead = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.Label6 = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.Label5 = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.Label)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' A Line, not a Label. If the layout order shifts, a cast to the wrong control type such
        ' as this one exposes the mismatch at load, while two neighbouring labels could swap
        ' without any error.
        Me.Line1 = CType(Me.PageHeader.Controls(12), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.PageHeader.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblTENPOCD = CType(Me.PageHeader.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblTENPONM = CType(Me.PageHeader.Controls(15), DataDynamics.ActiveReports.Label)
        ' Indexes 16 to 55 hold the ten criteria slots. Their binding order (name labels first,
        ' then Kara, From and To in mixed order) follows the layout file, not the slot numbers.
        Me.lbl1 = CType(Me.PageHeader.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.PageHeader.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.PageHeader.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.PageHeader.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.PageHeader.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.PageHeader.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.PageHeader.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.PageHeader.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.PageHeader.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.PageHeader.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.PageHeader.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.PageHeader.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.PageHeader.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.PageHeader.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.PageHeader.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.PageHeader.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.PageHeader.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.PageHeader.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.PageHeader.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.PageHeader.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.PageHeader.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.PageHeader.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.PageHeader.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.PageHeader.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.PageHeader.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.PageHeader.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.PageHeader.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.PageHeader.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.PageHeader.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.PageHeader.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.PageHeader.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.PageHeader.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.PageHeader.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.PageHeader.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.PageHeader.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.PageHeader.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.PageHeader.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.PageHeader.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.PageHeader.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.PageHeader.Controls(55), DataDynamics.ActiveReports.Label)
        ' LineHead sits between the criteria slots and the three option labels, which come in the
        ' order lbl12, lbl11, lbl13.
        Me.LineHead = CType(Me.PageHeader.Controls(56), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.PageHeader.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.PageHeader.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.PageHeader.Controls(59), DataDynamics.ActiveReports.Label)
        ' From here each column group takes ten indexes, nine measure captions followed by
        ' lblH1_g, so group g starts at index 50 + 10 × g. For example, group 3 starts at 80 with
        ' lblH2_3_4, and group 10 starts at 150.
        Me.lblH2_1_4 = CType(Me.PageHeader.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_6 = CType(Me.PageHeader.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_5 = CType(Me.PageHeader.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_1 = CType(Me.PageHeader.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_3 = CType(Me.PageHeader.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_2 = CType(Me.PageHeader.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_7 = CType(Me.PageHeader.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_8 = CType(Me.PageHeader.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblH2_1_9 = CType(Me.PageHeader.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblH1_1 = CType(Me.PageHeader.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_4 = CType(Me.PageHeader.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_6 = CType(Me.PageHeader.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_5 = CType(Me.PageHeader.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_1 = CType(Me.PageHeader.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_3 = CType(Me.PageHeader.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_2 = CType(Me.PageHeader.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_7 = CType(Me.PageHeader.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_8 = CType(Me.PageHeader.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblH2_2_9 = CType(Me.PageHeader.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lblH1_2 = CType(Me.PageHeader.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_4 = CType(Me.PageHeader.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_6 = CType(Me.PageHeader.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_5 = CType(Me.PageHeader.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_1 = CType(Me.PageHeader.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_3 = CType(Me.PageHeader.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_2 = CType(Me.PageHeader.Controls(85), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_7 = CType(Me.PageHeader.Controls(86), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_8 = CType(Me.PageHeader.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lblH2_3_9 = CType(Me.PageHeader.Controls(88), DataDynamics.ActiveReports.Label)
        Me.lblH1_3 = CType(Me.PageHeader.Controls(89), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_4 = CType(Me.PageHeader.Controls(90), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_6 = CType(Me.PageHeader.Controls(91), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_5 = CType(Me.PageHeader.Controls(92), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_1 = CType(Me.PageHeader.Controls(93), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_3 = CType(Me.PageHeader.Controls(94), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_2 = CType(Me.PageHeader.Controls(95), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_7 = CType(Me.PageHeader.Controls(96), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_8 = CType(Me.PageHeader.Controls(97), DataDynamics.ActiveReports.Label)
        Me.lblH2_4_9 = CType(Me.PageHeader.Controls(98), DataDynamics.ActiveReports.Label)
        Me.lblH1_4 = CType(Me.PageHeader.Controls(99), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_4 = CType(Me.PageHeader.Controls(100), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_6 = CType(Me.PageHeader.Controls(101), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_5 = CType(Me.PageHeader.Controls(102), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_1 = CType(Me.PageHeader.Controls(103), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_3 = CType(Me.PageHeader.Controls(104), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_2 = CType(Me.PageHeader.Controls(105), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_7 = CType(Me.PageHeader.Controls(106), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_8 = CType(Me.PageHeader.Controls(107), DataDynamics.ActiveReports.Label)
        Me.lblH2_5_9 = CType(Me.PageHeader.Controls(108), DataDynamics.ActiveReports.Label)
        Me.lblH1_5 = CType(Me.PageHeader.Controls(109), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_4 = CType(Me.PageHeader.Controls(110), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_6 = CType(Me.PageHeader.Controls(111), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_5 = CType(Me.PageHeader.Controls(112), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_1 = CType(Me.PageHeader.Controls(113), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_3 = CType(Me.PageHeader.Controls(114), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_2 = CType(Me.PageHeader.Controls(115), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_7 = CType(Me.PageHeader.Controls(116), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_8 = CType(Me.PageHeader.Controls(117), DataDynamics.ActiveReports.Label)
        Me.lblH2_6_9 = CType(Me.PageHeader.Controls(118), DataDynamics.ActiveReports.Label)
        Me.lblH1_6 = CType(Me.PageHeader.Controls(119), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_4 = CType(Me.PageHeader.Controls(120), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_6 = CType(Me.PageHeader.Controls(121), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_5 = CType(Me.PageHeader.Controls(122), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_1 = CType(Me.PageHeader.Controls(123), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_3 = CType(Me.PageHeader.Controls(124), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_2 = CType(Me.PageHeader.Controls(125), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_7 = CType(Me.PageHeader.Controls(126), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_8 = CType(Me.PageHeader.Controls(127), DataDynamics.ActiveReports.Label)
        Me.lblH2_7_9 = CType(Me.PageHeader.Controls(128), DataDynamics.ActiveReports.Label)
        Me.lblH1_7 = CType(Me.PageHeader.Controls(129), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_4 = CType(Me.PageHeader.Controls(130), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_6 = CType(Me.PageHeader.Controls(131), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_5 = CType(Me.PageHeader.Controls(132), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_1 = CType(Me.PageHeader.Controls(133), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_3 = CType(Me.PageHeader.Controls(134), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_2 = CType(Me.PageHeader.Controls(135), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_7 = CType(Me.PageHeader.Controls(136), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_8 = CType(Me.PageHeader.Controls(137), DataDynamics.ActiveReports.Label)
        Me.lblH2_8_9 = CType(Me.PageHeader.Controls(138), DataDynamics.ActiveReports.Label)
        Me.lblH1_8 = CType(Me.PageHeader.Controls(139), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_4 = CType(Me.PageHeader.Controls(140), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_6 = CType(Me.PageHeader.Controls(141), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_5 = CType(Me.PageHeader.Controls(142), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_1 = CType(Me.PageHeader.Controls(143), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_3 = CType(Me.PageHeader.Controls(144), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_2 = CType(Me.PageHeader.Controls(145), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_7 = CType(Me.PageHeader.Controls(146), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_8 = CType(Me.PageHeader.Controls(147), DataDynamics.ActiveReports.Label)
        Me.lblH2_9_9 = CType(Me.PageHeader.Controls(148), DataDynamics.ActiveReports.Label)
        Me.lblH1_9 = CType(Me.PageHeader.Controls(149), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_4 = CType(Me.PageHeader.Controls(150), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_6 = CType(Me.PageHeader.Controls(151), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_5 = CType(Me.PageHeader.Controls(152), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_1 = CType(Me.PageHeader.Controls(153), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_3 = CType(Me.PageHeader.Controls(154), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_2 = CType(Me.PageHeader.Controls(155), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_7 = CType(Me.PageHeader.Controls(156), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_8 = CType(Me.PageHeader.Controls(157), DataDynamics.ActiveReports.Label)
        Me.lblH2_10_9 = CType(Me.PageHeader.Controls(158), DataDynamics.ActiveReports.Label)
        Me.lblH1_10 = CType(Me.PageHeader.Controls(159), DataDynamics.ActiveReports.Label)
        ' Line2 to Line10 end the header list at index 168. The layout's header must start with
        ' these 169 controls, in this order and of these types, for every cast above to line up.
        Me.Line2 = CType(Me.PageHeader.Controls(160), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.PageHeader.Controls(161), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.PageHeader.Controls(162), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.PageHeader.Controls(163), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.PageHeader.Controls(164), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.PageHeader.Controls(165), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.PageHeader.Controls(166), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.PageHeader.Controls(167), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.PageHeader.Controls(168), DataDynamics.ActiveReports.Line)
        ' Detail indexes start again at 0 within the Detail section, and the same ordering rule
        ' applies. FetchData and Detail_Format reach these labels through labelData and the four
        ' code/name labels.
        Me.lblBUMON = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblDBNRICD = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblBUNRICD = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblBUMONCD = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.Label)
        ' Each group takes nine indexes starting at 4, so the cells of group g occupy indexes 9 ×
        ' g - 5 to 9 × g + 3. For example, group 2 spans 13 to 21, and group 10 spans 85 to 93.
        Me.lblData1_4 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblData1_6 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblData1_5 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblData1_1 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblData1_3 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblData1_2 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblData1_7 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblData1_8 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblData1_9 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblData2_4 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblData2_6 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblData2_5 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblData2_1 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblData2_3 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblData2_2 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblData2_7 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblData2_8 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblData2_9 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblData3_4 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblData3_6 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblData3_5 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lblData3_1 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lblData3_3 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lblData3_2 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lblData3_7 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lblData3_8 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lblData3_9 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lblData4_4 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lblData4_6 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lblData4_5 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lblData4_1 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lblData4_3 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lblData4_2 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lblData4_7 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lblData4_8 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblData4_9 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblData5_4 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblData5_6 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblData5_5 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblData5_1 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblData5_3 = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lblData5_2 = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lblData5_7 = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lblData5_8 = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lblData5_9 = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lblData6_4 = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lblData6_6 = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lblData6_5 = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lblData6_1 = CType(Me.Detail.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lblData6_3 = CType(Me.Detail.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lblData6_2 = CType(Me.Detail.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lblData6_7 = CType(Me.Detail.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lblData6_8 = CType(Me.Detail.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lblData6_9 = CType(Me.Detail.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lblData7_4 = CType(Me.Detail.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lblData7_6 = CType(Me.Detail.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lblData7_5 = CType(Me.Detail.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lblData7_1 = CType(Me.Detail.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lblData7_3 = CType(Me.Detail.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lblData7_2 = CType(Me.Detail.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lblData7_7 = CType(Me.Detail.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lblData7_8 = CType(Me.Detail.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lblData7_9 = CType(Me.Detail.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lblData8_4 = CType(Me.Detail.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lblData8_6 = CType(Me.Detail.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lblData8_5 = CType(Me.Detail.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lblData8_1 = CType(Me.Detail.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lblData8_3 = CType(Me.Detail.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lblData8_2 = CType(Me.Detail.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lblData8_7 = CType(Me.Detail.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lblData8_8 = CType(Me.Detail.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lblData8_9 = CType(Me.Detail.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lblData9_4 = CType(Me.Detail.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lblData9_6 = CType(Me.Detail.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lblData9_5 = CType(Me.Detail.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lblData9_1 = CType(Me.Detail.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lblData9_3 = CType(Me.Detail.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lblData9_2 = CType(Me.Detail.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lblData9_7 = CType(Me.Detail.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lblData9_8 = CType(Me.Detail.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lblData9_9 = CType(Me.Detail.Controls(84), DataDynamics.ActiveReports.Label)
        Me.lblData10_4 = CType(Me.Detail.Controls(85), DataDynamics.ActiveReports.Label)
        Me.lblData10_6 = CType(Me.Detail.Controls(86), DataDynamics.ActiveReports.Label)
        Me.lblData10_5 = CType(Me.Detail.Controls(87), DataDynamics.ActiveReports.Label)
        Me.lblData10_1 = CType(Me.Detail.Controls(88), DataDynamics.ActiveReports.Label)
        Me.lblData10_3 = CType(Me.Detail.Controls(89), DataDynamics.ActiveReports.Label)
        Me.lblData10_2 = CType(Me.Detail.Controls(90), DataDynamics.ActiveReports.Label)
        Me.lblData10_7 = CType(Me.Detail.Controls(91), DataDynamics.ActiveReports.Label)
        Me.lblData10_8 = CType(Me.Detail.Controls(92), DataDynamics.ActiveReports.Label)
        Me.lblData10_9 = CType(Me.Detail.Controls(93), DataDynamics.ActiveReports.Label)
        ' The thirteen detail lines follow the 94 labels at indexes 94 to 106. No handler in this
        ' class changes them.
        Me.Line = CType(Me.Detail.Controls(94), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.Detail.Controls(95), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.Detail.Controls(96), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.Detail.Controls(97), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.Detail.Controls(98), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.Detail.Controls(99), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.Detail.Controls(100), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.Detail.Controls(101), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.Detail.Controls(102), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.Detail.Controls(103), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.Detail.Controls(104), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.Detail.Controls(105), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.Detail.Controls(106), DataDynamics.ActiveReports.Line)
    End Sub

    ''' <summary>
    ''' Runs once before the first FetchData. It also calls sub検索条件設定処理, which fills labelData and
    ''' the header captions. That call must stay ahead of any fetch, because FetchData writes every
    ''' cell through labelData.
    ''' </summary>
    Private Sub RptSK2551_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        ' When gintIniTotalPage is 1, Label6 moves, txtTotalPage becomes a running summary over
        ' the whole report, and txtPage and Label5 are hidden. For any other value, the layout
        ' settings stay as loaded.
        If gintIniTotalPage = 1 Then
            ' The new Left value replaces the designed position only in this mode. With any other
            ' gintIniTotalPage value, Label6 keeps its layout position.
            Label6.Left = 9.66
            txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If

        'プレビュー画面の場合
        Call sub検索条件設定処理()

        '2009.11.18 修正 FieldsがE-016となるのを防ぐためFieldsを追加
        Fields.Add("PGMID")
        ' Every field assigned below and in FetchData (DBNRICD, BUNRICD, BUMONCD, BUMON) must be
        ' in this list before its first assignment.
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("HDATE")
        Fields.Add("TITLE")
        Fields.Add("SUB_KEY")
        ' DBNRICD, BUNRICD, BUMONCD and BUMON are the per-row fields that FetchData rewrites on
        ' every call. TITLE, PGMID, VER, SEQ and HDATE are set once below.
        Fields.Add("DBNRICD")
        Fields.Add("BUNRICD")
        Fields.Add("BUMONCD")
        Fields.Add("BUMON")

        ' Restart the stripe so the first qualifying detail row prints White and the second
        ' WhiteSmoke.
        mintStripe = 1

        '初期設定
        mintPage = 0
        mintGyo = 0
        mbln1LinePrint = True

        ' Header fields are set once here and keep these values for the whole run.
        Fields("TITLE").Value = gHeaderTitle
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' "#######0" prints the number without separators and shows 0 for zero rather than an
        ' empty string.
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Characters that are not format codes, such as the leading caption, print as typed. yyyy
        ' is the four-digit year, MM and dd are zero-padded, and HH uses the 24-hour clock. Now is
        ' read only once here, at the start of the run.
        Fields("HDATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")


        ' Progress maximum is the row count captured at construction. FetchData sets the position
        ' to mintI after each row, so the two meet on the last row.
        gcntFP.mcntFPintPbar(0) = mintDetailMax

    End Sub
    ''' <summary>
    ''' Called repeatedly by the report engine, one gdtbMain row per call, in the table's own order.
    ''' Each call sets the four code/name fields and the 90 cells of labelData across the ten column
    ''' groups.
    ''' </summary>
    Private Sub RptSK2551_Out_FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs) Handles Me.FetchData
        Dim intRow As Integer = 0
        Dim intCol As Integer = 0
        ' Holds the current gdtbMain row for this call only. Every value below is read from it by
        ' column name.
        Dim myData As DataRow
        ' The five column names for the current group. They are rebuilt on each pass of the group
        ' loop, so they always refer to the group being filled.
        Dim strURKEI As String = ""
        Dim strLOSS As String = ""
        Dim strSORI As String = ""
        Dim strZAIK As String = ""
        Dim strUKEI As String = ""


        ' mintI is 0-based, so the last row read is mintDetailMax - 1. With an empty gdtbMain, the
        ' first call ends the report with no detail rows.
        If mintI > (mintDetailMax - 1) Then
            ' EOF True tells the engine this call supplied no row, so no detail is rendered for it
            ' and the report finishes.
            eArgs.EOF = True
            Exit Sub
        End If

        ' The test above keeps the index below mintDetailMax, the count taken at construction.
        ' Rows must not be removed from gdtbMain after that point, or this index falls outside the
        ' table.
        myData = gdtbMain.Rows(mintI)
        ' CInt throws if a code column is DBNull or not numeric. The "0" format drops leading
        ' zeros, and Detail_Format reads these codes back with CInt to choose colours and bold.
        Fields("DBNRICD").Value = Format(CInt(myData("DBNRI")), "0")
        Fields("BUNRICD").Value = Format(CInt(myData("BUNRI")), "0")
        Fields("BUMONCD").Value = Format(CInt(myData("BUMON")), "0")
        ' CStr throws on DBNull, so NAME must be filled on every row. The same text also becomes
        ' the row's bookmark in Detail_Format.
        Fields("BUMON").Value = CStr(myData("NAME"))


        ' Group n reads the columns with suffix n - 1. For example, intCol = 3 uses URKEI2, LOSS2,
        ' SORI2, ZAIK2 and UKEI2. All five column families must exist with suffixes 0 to 9, or the
        ' lookup fails.
        For intCol = 1 To 10

            ' Format with "0" turns the zero-based index into a single digit. For example, intCol
            ' = 10 yields "9" and the names URKEI9 to UKEI9.
            strURKEI = "URKEI" & Format((intCol - 1), "0")
            strLOSS = "LOSS" & Format((intCol - 1), "0")
            strSORI = "SORI" & Format((intCol - 1), "0")
            strZAIK = "ZAIK" & Format((intCol - 1), "0")
            strUKEI = "UKEI" & Format((intCol - 1), "0")
            ' Printed in thousands, rounded by Format: 1234567 prints as "1,235" and 400 prints as
            ' "0". CDec throws on DBNull.
            labelData(intCol, 1).Text = Format(CDec(myData(strURKEI)) / 1000, "#,##0")

            ' Measure 2 always passes 1 and 99999 as the first and third arguments, whatever the
            ' group. Measure 3 passes the group number and the row's own BUNRI code. Both pass
            ' this group's URKEI value.
            labelData(intCol, 2).Text = FncBUNRI_Ritu(1, CInt(myData("DBNRI")), 99999, CDec(myData(strURKEI)))
            labelData(intCol, 3).Text = FncBUNRI_Ritu(intCol, CInt(myData("DBNRI")), CInt(myData("BUNRI")), CDec(myData(strURKEI)))

            'LOSS率
            If CDec(myData(strURKEI)) <= 0 Or CDec(myData(strSORI)) <= 0 Then
                labelData(intCol, 4).Text = ""
            Else
                ' SORI over URKEI as a percentage with one decimal. SORI 150,000 over URKEI
                ' 1,000,000 gives 0.15, and the % pattern multiplies by 100, printing "15.0%".
                labelData(intCol, 4).Text = Format(CDec(myData(strSORI)) / CDec(myData(strURKEI)), "0.0%")
            End If

            ' Measure 5 is always printed blank, on every row and group.
            labelData(intCol, 5).Text = ""

            '売上率
            If CDec(myData(strURKEI)) <= 0 Or CDec(myData(strLOSS)) <= 0 Or CDec(myData(strUKEI)) <= 0 Then

                labelData(intCol, 6).Text = ""

            Else

                ' LOSS over UKEI: 30,000 over 200,000 gives 0.15, printed as "15.0%".
                labelData(intCol, 6).Text = Format(CDec(myData(strLOSS)) / CDec(myData(strUKEI)), "0.0%")

            End If

            '累計率
            If CDec(myData("URKEI0")) <= 0 Or CDec(myData(strURKEI)) <= 0 Then
                labelData(intCol, 7).Text = ""
            Else
                ' For example, URKEI3 of 250,000 against URKEI0 of 1,000,000 prints "25.0%" in
                ' group 4.
                labelData(intCol, 7).Text = Format(CDec(myData(strURKEI)) / CDec(myData("URKEI0")), "0.0%")
            End If

            ' Stock in thousands with the same rounding as measure 1. Unlike the ratio cells, it
            ' is printed even when zero or negative.
            labelData(intCol, 8).Text = Format(CDec(myData(strZAIK)) / 1000, "#,##0")

            'Sell Through
            If CDec(myData(strURKEI)) <= 0 Or CDec(myData(strZAIK)) <= 0 Then
                labelData(intCol, 9).Text = ""
            Else
                ' Stock over sales, scaled by gintDateSA and printed with one decimal and a
                ' trailing D. ZAIK 500,000, URKEI 1,000,000 and a gintDateSA of 10 give 0.5 × 10 =
                ' 5, shown as "5.0D".
                labelData(intCol, 9).Text = Format((CDec(myData(strZAIK)) / CDec(myData(strURKEI))) * gintDateSA, "0.0") & "D"
            End If

        Next

        ' Advanced before the progress update so the panel shows the count of rows already done,
        ' starting at 1 and ending at mintDetailMax.
        mintI = mintI + 1   '１行進める

        ' Index 1 holds the position and index 0 the maximum set in DataInitialize. With 250 rows
        ' the position runs from 1 to 250 and ends equal to the maximum.
        gcntFP.mcntFPintPbar(1) = mintI
        ' Called after every row, so the panel follows the position that was just stored.
        gcntFP.cntsubFP_Disp(6)

        '次データがあればGo!
        eArgs.EOF = False

    End Sub

    ''' <summary>
    ''' Runs once per detail row after FetchData has filled it. Back colour and fonts are set on
    ''' every pass because the controls are shared by all rows and keep whatever the previous row
    ''' left.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim intI As Integer
        Dim intJ As Integer

        ' One bookmark per detail row, keyed by the name text. Rows sharing a name give identical
        ' bookmark entries.
        Detail.AddBookmark("アイテム" & lblBUMON.Text)

        ' Rows with BUMONCD 99999 are kept out of the stripe. Only the other rows alternate
        ' colours, and only they advance mintStripe.
        If CInt(lblBUMONCD.Text) <> 99999 Then

            ' Odd counts print White and even counts print WhiteSmoke. Since mintStripe restarts at
            ' 1, the first qualifying row after DataInitialize is White.
            If mintStripe Mod 2 = 0 Then
                Detail.BackColor = System.Drawing.Color.WhiteSmoke
            Else
                Detail.BackColor = System.Drawing.Color.White
            End If
            ' Incremented only in this branch, so BUMONCD 99999 rows do not move the stripe. For
            ' example, rows with BUMONCD 10, then 99999 with BUNRICD 1, then 20 print White,
            ' LightGray and WhiteSmoke.
            mintStripe = mintStripe + 1
        Else

            ' Among BUMONCD 99999 rows, BUNRICD 9 prints on White and every other BUNRICD prints
            ' on LightGray.
            If CInt(lblBUNRICD.Text) = 9 Then

                Detail.BackColor = System.Drawing.Color.White

            Else

                Detail.BackColor = System.Drawing.Color.LightGray

            End If

        End If

        ' Reset to Regular on every row before any bold is applied. The same label objects print
        ' each row, so bold set for one row would otherwise carry into the next. Measures 2 and 7
        ' are skipped here and in SubFontBoldSet, so they keep the layout's font on every row.
        lblBUMON.Font = New Font(lblBUMON.Font, FontStyle.Regular)

        ' The loops start at 1 and skip the never-filled index 0 of labelData. Measures 2 and 7
        ' fall through the empty Then branch and are left untouched.
        For intI = 1 To 10
            For intJ = 1 To 9
                If intJ = 2 Or intJ = 7 Then
                Else
                    ' Builds a new Font from the cell's current font with only the style changed,
                    ' so the family and size from the layout are kept.
                    labelData(intI, intJ).Font = New Font(labelData(intI, intJ).Font, FontStyle.Regular)

                End If
            Next
        Next

        ' Bold applies to exactly three cases: BUNRICD 1 or 2 with BUMONCD 99999, BUNRICD 3 with
        ' BUMONCD 98, and both codes 99999. Every other combination stays Regular. CInt throws if
        ' either label text is not numeric.
        Select Case CInt(lblBUNRICD.Text)

            ' For BUNRICD 1 or 2, the row is bold only when BUMONCD is 99999; BUNRICD 2 with
            ' BUMONCD 15 stays Regular. Such 99999 rows also print on LightGray, since their
            ' BUNRICD is not 9.
            Case 1, 2

                If CInt(lblBUMONCD.Text) = 99999 Then

                    Call SubFontBoldSet()

                End If

            ' BUNRICD 3 is bold only with BUMONCD 98, and that row is striped like any other. With
            ' BUMONCD 99999 it takes neither bold branch and stays Regular on LightGray.
            Case 3

                If CInt(lblBUMONCD.Text) = 98 Then

                    Call SubFontBoldSet()

                End If

        End Select

        ' Kept outside the Select because a BUNRICD of 99999 matches none of its Case values.
        If CInt(lblBUNRICD.Text) = 99999 And CInt(lblBUMONCD.Text) = 99999 Then

            ' When both codes are 99999 the row is bold on LightGray, since a BUNRICD of 99999 is
            ' not 9. Among the 99999 rows, only BUNRICD 9 gets White, and it stays Regular.
            Call SubFontBoldSet()

        End If

    End Sub

    ''' <summary>
    ''' Makes the name and every measure except 2 and 7 bold on the current row. It never sets
    ''' Regular, so the caller must reset fonts beforehand, as Detail_Format does.
    ''' </summary>
    Private Sub SubFontBoldSet()

        Dim i As Integer
        Dim j As Integer

        ' The style value replaces the whole style, so Bold here also clears any italic or
        ' underline the layout gave the name label.
        lblBUMON.Font = New Font(lblBUMON.Font, FontStyle.Bold)

        ' Walks the same 10 × 9 grid as the reset loop in Detail_Format and skips the same two
        ' measures. Every cell this loop can make bold is therefore one the reset clears on the
        ' next row.
        For i = 1 To 10
            For j = 1 To 9

                If j = 2 Or j = 7 Then
                Else
                    labelData(i, j).Font = New Font(labelData(i, j).Font, FontStyle.Bold)
                End If

            Next
        Next

    End Sub

    ''' <summary>
    ''' Fills the page-header criteria lines, the three option labels and both caption rows, then
    ''' maps the detail labels into labelData. Runs once per DataInitialize.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        ' Each item of the sorted view is a DataRowView. Its Row property gives the underlying row
        ' that is imported into dtbSORT.
        Dim obj As DataRowView
        Dim dtbNew As DataTable
        ' Receives the copy of the criteria rows in POSY order, which then replaces dtbNew.
        Dim dtbSORT As DataTable
        Dim intMax As Integer
        Dim strSort As String

        ' A fresh table with no columns, as subdtbTitle_New_Set requires.
        dtbNew = New DataTable

        ' Criteria print in ascending POSY order, not in item-number order.
        strSort = " POSY "

        ' Adds the five criteria columns and their defaults before any row is created, so rows
        ' made by NewRow start from those defaults.
        Call subdtbTitle_New_Set(dtbNew)

        ' Starts at -1 so that, after Sub検索条件格納, intMax equals the row count minus one. With no
        ' active criteria it stays -1, and Sub検索条件設定 shows nothing.
        intMax = -1

        ' intMax is passed ByRef and comes back raised once per added row; for example, three
        ' active items return 2.
        Call Sub検索条件格納(dtbNew, intMax)

        With dtbNew.DefaultView

            ' Clone copies only the schema. Rows are imported through the sorted view, so dtbSORT
            ' holds them in POSY order, and Sub検索条件設定 places them strictly by row index.
            dtbSORT = dtbNew.Clone
            ' Sorting orders only the view. dtbNew's own Rows collection keeps insertion order, so
            ' the rows are copied into dtbSORT to get a table that is itself in POSY order.
            .Sort = strSort

            For Each obj In dtbNew.DefaultView
                dtbSORT.ImportRow(obj.Row)
            Next

        End With

        ' ImportRow copied each row into dtbSORT, so clearing dtbNew leaves the sorted copy
        ' intact.
        dtbNew.Clear()

        ' From here on dtbNew refers to the sorted table, and the original unsorted table is no
        ' longer used.
        dtbNew = dtbSORT

        ' intMax still fits dtbSORT, because it holds exactly as many rows as dtbNew had before it
        ' was cleared.
        Call Sub検索条件設定(dtbNew, intMax)

        dtbNew = Nothing

        ' Option group 2 goes to lbl11, group 1 to lbl12 and group 3 to lbl13. Each label is made
        ' visible only when its group's mintFlag is 1.
        If gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
            lbl11.Visible = True

            ' The text is the group name, two spaces, then the caption of the chosen option. A
            ' type outside 1 to 8 leaves the label visible with its layout text.
            Select Case gintRbn2_Type
                ' gintRbn2_Type picks one of eight captions. For example, type 3 with group name
                ' "X" and caption "Y" gives "X  Y".
                Case 1
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm1

                Case 2
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm2

                Case 3
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm3

                Case 4
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm4

                Case 5
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm5

                Case 6
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm6

                Case 7
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm7

                Case 8
                    lbl11.Text = gudtラジオボックス項目Data(C_ラジオ2).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ2).mstrchkNm8

            End Select
        End If

        'ラジオボタン表示

        If gudtラジオボックス項目Data(C_ラジオ1).mintFlag = 1 Then
            ' lbl12 is shown only when group C_ラジオ1 has a flag of 1. It is never hidden here, so
            ' with the flag off it keeps its layout visibility and text.
            lbl12.Visible = True

            ' The same eight-way choice as for lbl11, keyed by gintRbn1_Type; a type outside 1 to
            ' 8 leaves the layout text in place.
            Select Case gintRbn1_Type
                Case 1
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm1

                Case 2
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm2

                Case 3
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm3

                Case 4
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm4

                Case 5
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm5

                Case 6
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm6

                Case 7
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm7

                Case 8
                    lbl12.Text = gudtラジオボックス項目Data(C_ラジオ1).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ1).mstrchkNm8

            End Select
        End If

        ' Group C_ラジオ3 feeds lbl13 in the same way, choosing the caption by gintRbn3_Type.
        If gudtラジオボックス項目Data(C_ラジオ3).mintFlag = 1 Then
            lbl13.Visible = True

            Select Case gintRbn3_Type
                Case 1
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm1

                Case 2
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm2

                Case 3
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm3

                Case 4
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm4

                Case 5
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm5

                Case 6
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm6

                Case 7
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm7

                Case 8
                    lbl13.Text = gudtラジオボックス項目Data(C_ラジオ3).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(C_ラジオ3).mstrchkNm8

            End Select
        End If

        '▼帳票ヘッダーデータ設定処理

        ' First caption row: one caption per column group, all from header entry 1.
        lblH1_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm1
        lblH1_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm2
        lblH1_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm3
        lblH1_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm4
        lblH1_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm5
        lblH1_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm6
        lblH1_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm7
        lblH1_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm8
        lblH1_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm9
        lblH1_10.Text = gudt帳票ヘッダー項目Data(C_ヘッダー1).mstrHeaderNm10

        ' Second caption row: the same nine measure captions from header entry 2 repeat in every
        ' group, with measure m of group g in lblH2_g_m.
        lblH2_1_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_1_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_1_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_1_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_1_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_1_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_1_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_1_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_1_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        ' Group 2 repeats the same nine captions; from group to group only the target labels
        ' change.
        lblH2_2_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_2_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_2_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_2_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_2_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_2_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_2_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_2_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_2_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_3_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_3_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_3_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_3_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_3_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_3_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_3_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_3_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_3_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_4_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_4_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_4_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_4_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_4_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_4_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_4_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_4_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_4_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_5_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_5_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_5_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_5_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_5_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_5_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_5_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_5_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_5_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_6_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_6_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_6_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_6_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_6_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_6_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_6_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_6_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_6_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_7_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_7_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_7_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_7_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_7_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_7_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_7_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_7_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_7_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_8_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_8_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_8_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_8_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_8_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_8_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_8_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_8_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_8_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        lblH2_9_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_9_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_9_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_9_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_9_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_9_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_9_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_9_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_9_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        ' Group 10 closes the second caption row. Every group reads header entry 2, so changing
        ' one measure's caption there changes it in all ten groups at once.
        lblH2_10_1.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm1
        lblH2_10_2.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm2
        lblH2_10_3.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm3
        lblH2_10_4.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm4
        lblH2_10_5.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm5
        lblH2_10_6.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm6
        lblH2_10_7.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm7
        lblH2_10_8.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm8
        lblH2_10_9.Text = gudt帳票ヘッダー項目Data(C_ヘッダー2).mstrHeaderNm9

        '2010.06.02
        labelData(1, 1) = lblData1_1
        ' labelData(g, m) holds lblDatag_m. FetchData and both font loops reach the detail cells
        ' only through this array, so a label left out here is never filled.
        labelData(1, 2) = lblData1_2
        labelData(1, 3) = lblData1_3
        labelData(1, 4) = lblData1_4
        labelData(1, 5) = lblData1_5
        labelData(1, 6) = lblData1_6
        labelData(1, 7) = lblData1_7
        labelData(1, 8) = lblData1_8
        labelData(1, 9) = lblData1_9

        labelData(2, 1) = lblData2_1
        labelData(2, 2) = lblData2_2
        labelData(2, 3) = lblData2_3
        labelData(2, 4) = lblData2_4
        labelData(2, 5) = lblData2_5
        labelData(2, 6) = lblData2_6
        labelData(2, 7) = lblData2_7
        labelData(2, 8) = lblData2_8
        labelData(2, 9) = lblData2_9


        labelData(3, 1) = lblData3_1
        labelData(3, 2) = lblData3_2
        labelData(3, 3) = lblData3_3
        labelData(3, 4) = lblData3_4
        labelData(3, 5) = lblData3_5
        labelData(3, 6) = lblData3_6
        labelData(3, 7) = lblData3_7
        labelData(3, 8) = lblData3_8
        labelData(3, 9) = lblData3_9


        labelData(4, 1) = lblData4_1
        labelData(4, 2) = lblData4_2
        labelData(4, 3) = lblData4_3
        labelData(4, 4) = lblData4_4
        labelData(4, 5) = lblData4_5
        labelData(4, 6) = lblData4_6
        labelData(4, 7) = lblData4_7
        labelData(4, 8) = lblData4_8
        labelData(4, 9) = lblData4_9


        labelData(5, 1) = lblData5_1
        labelData(5, 2) = lblData5_2
        labelData(5, 3) = lblData5_3
        labelData(5, 4) = lblData5_4
        labelData(5, 5) = lblData5_5
        labelData(5, 6) = lblData5_6
        labelData(5, 7) = lblData5_7
        labelData(5, 8) = lblData5_8
        labelData(5, 9) = lblData5_9


        labelData(6, 1) = lblData6_1
        labelData(6, 2) = lblData6_2
        labelData(6, 3) = lblData6_3
        labelData(6, 4) = lblData6_4
        labelData(6, 5) = lblData6_5
        labelData(6, 6) = lblData6_6
        labelData(6, 7) = lblData6_7
        labelData(6, 8) = lblData6_8
        labelData(6, 9) = lblData6_9

        labelData(7, 1) = lblData7_1
        labelData(7, 2) = lblData7_2
        labelData(7, 3) = lblData7_3
        labelData(7, 4) = lblData7_4
        labelData(7, 5) = lblData7_5
        labelData(7, 6) = lblData7_6
        labelData(7, 7) = lblData7_7
        labelData(7, 8) = lblData7_8
        labelData(7, 9) = lblData7_9


        labelData(8, 1) = lblData8_1
        labelData(8, 2) = lblData8_2
        labelData(8, 3) = lblData8_3
        labelData(8, 4) = lblData8_4
        labelData(8, 5) = lblData8_5
        labelData(8, 6) = lblData8_6
        labelData(8, 7) = lblData8_7
        labelData(8, 8) = lblData8_8
        labelData(8, 9) = lblData8_9


        labelData(9, 1) = lblData9_1
        labelData(9, 2) = lblData9_2
        labelData(9, 3) = lblData9_3
        labelData(9, 4) = lblData9_4
        labelData(9, 5) = lblData9_5
        labelData(9, 6) = lblData9_6
        labelData(9, 7) = lblData9_7
        labelData(9, 8) = lblData9_8
        labelData(9, 9) = lblData9_9


        ' Group 10 completes the grid. Row 0 and column 0 of labelData stay Nothing, and every
        ' loop over the array starts at 1.
        labelData(10, 1) = lblData10_1
        labelData(10, 2) = lblData10_2
        labelData(10, 3) = lblData10_3
        labelData(10, 4) = lblData10_4
        labelData(10, 5) = lblData10_5
        labelData(10, 6) = lblData10_6
        labelData(10, 7) = lblData10_7
        labelData(10, 8) = lblData10_8
        labelData(10, 9) = lblData10_9

        '2010.06.02

    End Sub

    ''' <summary>
    ''' Builds the empty criteria table. It must be given a table that lacks these columns, since
    ''' adding a column name twice throws.
    ''' </summary>
    Private Sub subdtbTitle_New_Set(ByRef dtbtitle As DataTable)

        ' Removes rows only, not columns. On the new table passed in by sub検索条件設定処理 there is
        ' nothing to remove.
        dtbtitle.Clear()

        ' NAME holds the item name with its asterisks removed, which is printed in lblN.
        dtbtitle.Columns.Add("NAME", GetType(String))
        ' POSY is the sort key applied in sub検索条件設定処理. Because the column is Integer, 10 sorts
        ' after 9 rather than between 1 and 2.
        dtbtitle.Columns.Add("POSY", GetType(Integer))
        dtbtitle.Columns.Add("FROM", GetType(String))
        ' Declared as "To" but written and read as "TO". DataTable column lookup falls back to a
        ' case-insensitive match, so both names reach this column as long as no second column
        ' differs from it only in case.
        dtbtitle.Columns.Add("To", GetType(String))
        ' A TOFLAG of 1 makes Sub検索条件設定 show the end of the range. Any other value, including the
        ' default 0, shows From only.
        dtbtitle.Columns.Add("TOFLAG", GetType(Integer))
        ' These defaults matter. Rows that never set TO or TOFLAG still hold "" and 0, such as the
        ' store row when a fixed store is configured, or the date row while its To box is hidden.
        ' The CInt and CStr calls in Sub検索条件設定 then never meet DBNull, which would throw.
        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0

    End Sub


    ''' <summary>
    ''' Adds one row per active criteria item of gFrmプリント範囲, items 1 to 23. intJ rises once per
    ''' added row, so it must enter as the last row index (-1 for an empty table). Asterisks are
    ''' stripped from item names. A mintFlag of 1 adds a From/To row taken from the matching text
    ''' boxes.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)

        Dim drwNEW As DataRow
        Dim i As Integer
        ' Typed as the form's nested mFrmプリント範囲 and loaded from gFrmプリント範囲. It supplies the flag,
        ' name, position and To-flag of each item through gudt項目Data.
        Dim c As Frmプリント範囲.mFrmプリント範囲

        ' Items are visited in number order, but that order does not decide where they print,
        ' because the caller sorts the rows by POSY afterwards.
        For i = 1 To 23

            c = gFrmプリント範囲

            ' Each Case compares i with an item constant. An i that matches no constant adds
            ' nothing, and a branch that tests mintFlag only for 1 adds nothing for any other
            ' flag.
            Select Case i
                Case C_店舗

                    ' The store row also prints when gintIni処理店舗 is not 99999, even with the item
                    ' flag off. In that case only From is filled and TOFLAG stays 0, so no range
                    ' end appears in the header.
                    If c.gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then

                        ' Incremented just before the row is created and added, so intJ always
                        ' equals the index of the newest row in dtbTitle.
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        ' Replace removes every asterisk wherever it appears; for example,
                        ' "*CODE*" becomes "CODE".
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        ' From is always filled for the store row, even when the row was added
                        ' only because a fixed store is configured.
                        drwNEW.Item("FROM") = gFrmプリント範囲.txt店舗From.Text
                        If gintIni処理店舗 = 99999 Then
                            drwNEW.Item("TO") = gFrmプリント範囲.txt店舗To.Text
                            drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        End If
                        ' Rows.Add is reached only inside the same If as the increment, so the
                        ' count in intJ and the rows in the table stay in step.
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                    ' Tested separately from the row above. With a fixed store and a flag of 10,
                    ' both the From-only row and a 自由選択 row are added, and intJ rises by two.
                    If (c.gudt項目Data(i).mintFlag = 10 Or c.gudt項目Data(i).mintFlag = 10) Then
                        intJ = intJ + 1

                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = "自由選択"
                        drwNEW.Item("TO") = ""
                        drwNEW.Item("TOFLAG") = 0
                        dtbTitle.Rows.Add(drwNEW)
                    End If

                Case C_年月
                    ' Item 2 follows the visibility of lbl年月 on the form, not its mintFlag.
                    If (gFrmプリント範囲.lbl年月.Visible = True) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt年月From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt年月To.Text)
                        ' TOFLAG comes from the item data, so even a visible month row shows its
                        ' To value only when mintToTxtFlag is 1.
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_日付

                    ' Unlike the month item, the date item is gated by its mintFlag, and its To
                    ' part by the visibility of txt日付To.
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt日付From.Text)
                        ' To and TOFLAG are set only while txt日付To is visible; otherwise the row
                        ' prints From alone.
                        If (gFrmプリント範囲.txt日付To.Visible = True) Then
                            drwNEW.Item("TO") = (gFrmプリント範囲.txt日付To.Text)
                            drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        End If
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' Plain range item. A mintFlag of 1 adds one row with From, To and mintToTxtFlag;
                ' any other flag adds nothing, since this branch has no 自由選択 form.
                Case C_大分
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt大分類From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt大分類To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' Same rule as the 大分 item, reading the 分類 From and To boxes.
                Case C_分類
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt分類From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt分類To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' The 部門 item adds a range row on flag 1, or a 自由選択 row on flag 10 or 11.
                Case C_部門
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt部門From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt部門To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                    ' A flag of 10 or 11 adds a "自由選択" row with no To and TOFLAG 0 instead of a
                    ' range. Since the flag is a single value, the two checks never both add a
                    ' row. Items 6, 7, 8 and 19 use this; item 1 does so on flag 10.
                    If (c.gudt項目Data(i).mintFlag = 10 Or c.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = "自由選択"
                        drwNEW.Item("TO") = ""
                        drwNEW.Item("TOFLAG") = 0
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' 仕入先 follows the same two-part rule as 部門: a range row on flag 1, a 自由選択 row on
                ' 10 or 11.
                Case C_仕入先
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt仕入先From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt仕入先To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If

                    If (c.gudt項目Data(i).mintFlag = 10 Or c.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = "自由選択"
                        drwNEW.Item("TO") = ""
                        drwNEW.Item("TOFLAG") = 0
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' メーカー also accepts both the range form and the 自由選択 form, depending on its flag.
                Case C_メーカー
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtメーカーFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtメーカーTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                    If (c.gudt項目Data(i).mintFlag = 10 Or c.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = "自由選択"
                        drwNEW.Item("TO") = ""
                        drwNEW.Item("TOFLAG") = 0
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' 商品 offers only the range form, so a flag of 10 or 11 adds no row for it.
                Case C_商品
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt商品From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt商品To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' 得意先, like 担当者 and クラス below, adds a row only when its flag is 1.
                Case C_得意先
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt得意先From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt得意先To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_担当者
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt担当者From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt担当者To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_クラス
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtクラスFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtクラスTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If

                ' 委託, レポート and レジ are plain range items, each gated by a flag of 1.
                Case C_委託
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt委託From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt委託To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_レポート
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtレポートFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtレポートTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_レジ
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtレジFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtレジTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_品番
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt品番From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt品番to.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' カラー and サイズ likewise add only range rows, each from its own pair of text boxes.
                Case C_カラー
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtカラーFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtカラーTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_サイズ
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txtサイズFrom.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txtサイズTo.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' 季節 is the last item in this Select with a 自由選択 form. Both of its checks read the
                ' same flag, so at most one of them adds a row.
                Case C_季節
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt季節From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt季節To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                    If (c.gudt項目Data(i).mintFlag = 10 Or c.gudt項目Data(i).mintFlag = 11) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = "自由選択"
                        drwNEW.Item("TO") = ""
                        drwNEW.Item("TOFLAG") = 0
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' The four date items 年月日 to 年月日４ each add a range row on flag 1 from their own
                ' From and To boxes.
                Case C_年月日
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt年月日From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt年月日To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_年月日２
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt年月日２From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt年月日２To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                Case C_年月日３
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt年月日３From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt年月日３To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
                ' Last item handled here. Any item number up to 23 that matches none of these
                ' Cases adds no row.
                Case C_年月日４
                    If (c.gudt項目Data(i).mintFlag = 1) Then
                        intJ = intJ + 1
                        drwNEW = dtbTitle.NewRow
                        drwNEW.Item("POSY") = c.gudt項目Data(i).mintPosY
                        drwNEW.Item("NAME") = Replace(c.gudt項目Data(i).mstrName, "*", "")
                        drwNEW.Item("FROM") = (gFrmプリント範囲.txt年月日４From.Text)
                        drwNEW.Item("TO") = (gFrmプリント範囲.txt年月日４To.Text)
                        drwNEW.Item("TOFLAG") = c.gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drwNEW)
                    End If
            End Select

        Next i


    End Sub


    '---------------------------------------------------------------------------------
    ' 関数名   : Sub検索条件設定
    ' 機能説明 : 検索条件印刷設定
    ' 戻り値   :                         
    ' 引数     : [dtbTitle]              ：検索条件
    ' 　　    　 [intmax]                ：最大数
    ' 備考     :                        
    '---------------------------------------------------------------------------------
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)

        Dim i As Integer
        ' The criteria row for the current slot. NAME, FROM and TO are read as text, and TOFLAG as
        ' a number.
        Dim drwPrint As DataRow


        ' Row i goes to header slot i + 1 (lbl1 to lbl10). Rows from index 10 on are read but not
        ' shown. intmax must not exceed Rows.Count - 1, or Rows(i) throws.
        For i = 0 To intmax


            ' Rows are taken by position, so the caller's POSY sort decides which item lands in
            ' which slot: the smallest POSY fills lbl1, the next lbl2, and so on.
            drwPrint = dtbTitle.Rows(i)

            Select Case i


                Case 0

                    ' TOFLAG 1 shows the separator label and the To value. Otherwise only the name
                    ' and From are made visible, and lblnKara and lblnTo keep their layout
                    ' visibility.
                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then
                        ' Kara and To are always made visible together, so a range end never
                        ' prints without its separator.
                        lbl1Kara.Visible = True
                        lbl1To.Visible = True
                        lbl1To.Text = CStr(drwPrint.Item("TO"))
                    End If
                    lbl1.Visible = True
                    lbl1From.Visible = True
                    lbl1.Text = CStr(drwPrint.Item("NAME"))
                    lbl1From.Text = CStr(drwPrint.Item("FROM"))
                ' Slot 2 (lbl2 and its From, Kara and To labels) takes the second row in POSY
                ' order.
                Case 1

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl2Kara.Visible = True
                        lbl2To.Visible = True
                        lbl2To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl2.Visible = True
                    lbl2From.Visible = True
                    lbl2.Text = CStr(drwPrint.Item("NAME"))
                    lbl2From.Text = CStr(drwPrint.Item("FROM"))
                Case 2

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl3Kara.Visible = True
                        lbl3To.Visible = True
                        lbl3To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl3.Visible = True
                    lbl3From.Visible = True
                    lbl3.Text = CStr(drwPrint.Item("NAME"))
                    lbl3From.Text = CStr(drwPrint.Item("FROM"))
                Case 3

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl4Kara.Visible = True
                        lbl4To.Visible = True
                        lbl4To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl4.Visible = True
                    lbl4From.Visible = True
                    lbl4.Text = CStr(drwPrint.Item("NAME"))
                    lbl4From.Text = CStr(drwPrint.Item("FROM"))
                ' Slot 5. For example, with six criteria rows, slots 1 to 6 are filled and lbl7
                ' onward keep their layout state.
                Case 4

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl5Kara.Visible = True
                        lbl5To.Visible = True
                        lbl5To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl5.Visible = True
                    lbl5From.Visible = True
                    lbl5.Text = CStr(drwPrint.Item("NAME"))
                    lbl5From.Text = CStr(drwPrint.Item("FROM"))
                Case 5

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl6Kara.Visible = True
                        lbl6To.Visible = True
                        lbl6To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl6.Visible = True
                    lbl6From.Visible = True
                    lbl6.Text = CStr(drwPrint.Item("NAME"))
                    lbl6From.Text = CStr(drwPrint.Item("FROM"))
                Case 6

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl7Kara.Visible = True
                        lbl7To.Visible = True
                        lbl7To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl7.Visible = True
                    lbl7From.Visible = True
                    lbl7.Text = CStr(drwPrint.Item("NAME"))
                    lbl7From.Text = CStr(drwPrint.Item("FROM"))
                Case 7

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl8Kara.Visible = True
                        lbl8To.Visible = True
                        lbl8To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl8.Visible = True
                    lbl8From.Visible = True
                    lbl8.Text = CStr(drwPrint.Item("NAME"))
                    lbl8From.Text = CStr(drwPrint.Item("FROM"))
                Case 8

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl9Kara.Visible = True
                        lbl9To.Visible = True
                        lbl9To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl9.Visible = True
                    lbl9From.Visible = True
                    lbl9.Text = CStr(drwPrint.Item("NAME"))
                    lbl9From.Text = CStr(drwPrint.Item("FROM"))
                ' Last slot. With exactly ten criteria rows intmax is 9, so this is the final pass
                ' that prints anything.
                Case 9

                    If CInt(drwPrint.Item("TOFLAG")) = 1 Then

                        lbl10Kara.Visible = True
                        lbl10To.Visible = True
                        lbl10To.Text = CStr(drwPrint.Item("TO"))

                    End If
                    lbl10.Visible = True
                    lbl10From.Visible = True
                    lbl10.Text = CStr(drwPrint.Item("NAME"))
                    lbl10From.Text = CStr(drwPrint.Item("FROM"))


            End Select


        Next

    End Sub


End Class
