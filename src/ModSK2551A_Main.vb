''' <summary>
''' Holds the state shared across the SK2551 report program: configuration values, an Oracle
''' connection object and helper objects, single form instances, index constants for F-key and
''' detail items, fixed-size layout arrays, and running totals. Two lookup functions return a name
''' for a code by searching the print-range form's own master tables. FncBUNRI_Ritu turns a sales
''' amount into a percentage of a total held in gdtbTotal. All three rely on DataTable.Rows.Find, so
''' the searched tables must have their primary keys set before these functions are called, or Find
''' throws.
''' </summary>
Module ModSK2551A_Main

    ' 共通 - Start

    Public Structure FromToData
        ''' <summary>コード名称</summary>
        Public strName As String
        ''' <summary>From値</summary>
        Public strFrom As String
        ''' <summary>To値</summary>
        Public strTo As String
        ''' <summary>TO入力可能状態フラグ</summary>
        Public intToFlag As Integer
    End Structure

    ''' <summary>SPREAD表示用の売上のより構成 </summary>
    Public Structure UriData
        Public intDBNRI As Integer
        Public intBUNRI As Integer
        Public intBUMON As Integer
        Public decURKEI As Decimal
    End Structure

    ''グローバル変数宣言

    ''システムの名称
    Public gstrName As String = "WELVOLOR_MATE"
    ''システムのバージョン
    Public gstrVER As String = ""
    Public gstrPGMID As String = "SK2551"
    ' 共通 - End

    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintInt複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer 'SYSTM_MSTの店舗
    ''' <summary>
    ''' The immediate-print case in mFrmRptPrint's Load replaces this with gstrPrinterNm when that
    ''' is non-blank; an empty value or "NON" makes it print through the dialog instead of naming a
    ''' printer.
    ''' </summary>
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer '一枚プリント用
    Public gintIni下代表示 As Integer

    ''' <summary>
    ''' Created with no connection string and not opened here, so code that uses it must configure
    ''' and open it first.
    ''' </summary>
    Public mcnnMate As New System.Data.OracleClient.OracleConnection
    ''' <summary>
    ''' The report form calls this for the system date, the print sequence number written into log
    ''' lines, the logging itself, and the file name the PDF export writes to.
    ''' </summary>
    Public gobjCommDB As New clsCommDB.mclsCommDB
    Public gobjTenpo As New clsTENPO.mclsTENPO
    Public gobjBumon As New clsBUMON.mclsBUMON
    Public gobjSystm As New clsSYSTM.mclsSYSTM
    Public gobjTanto As New clsTANTO.mclsTANTO
    Public gobjPassWord As New cls共通.mFrmPassWord

    'パステスト用
    Public gstrAPL_PATH As String '実行ディレクトリの保管場所

    ''' <summary>
    ''' This and g日付管理 further down are two separate instances, so state set through one is not seen
    ''' through the other.
    ''' </summary>
    Public gobj日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' Each form is created once when the module initializes and is reused; gFrmプリント範囲 also
    ''' supplies the gdtbBumon and gdtbBunri tables the name lookups search and the glngIni担当者 value
    ''' written to print logs.
    ''' </summary>
    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET
    Public gFrm集計明細 As New Frm集計明細.mFrm集計明細
    Public gFrmプリント範囲 As New Frmプリント範囲.mFrmプリント範囲

    ' メニューから受け取る変数
    Public gintSTART_Date As Integer '対象日付
    Public gintSTART_Time As Integer '対象日付
    Public gint期首 As Integer

    Public gint締日 As Integer
    ''' <summary>
    ''' Chooses the output path in mFrmRptPrint's Load: 1 previews in the viewer, 2 prints at once,
    ''' 3 exports a PDF; any other value produces no output.
    ''' </summary>
    Public gintPrintType As Integer '印刷の種類

    '変数
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gItemData As UriData
    Public gstrTENPO As String '店舗コード
    Public gstrKISETU As String '季節コード
    Public GstrSSDate As String
    Public gHeaderTitle As String
    Public gintRbnFlag As Integer
    ' プリント関連の情報
    Public gstrPrinterNm As String
    Public gHandle As IntPtr

    Public gintRbn1_Type As Integer
    Public gintRbn2_Type As Integer
    Public gintRbn3_Type As Integer

    Public gintRbnFlag1 As Integer
    Public gintRbnFlag2 As Integer
    Public gintRbnFlag3 As Integer
    Public gintRbnFlag4 As Integer
    Public gintRbnFlag5 As Integer
    Public gintRbnFlag6 As Integer
    Public gintRbnFlag7 As Integer
    Public gintRbnFlag8 As Integer

    Public mblnFromTo As Boolean

    ' 入力コントロール切り替え用ボタンイベント定数
    Public Const C_F終了 As Integer = 1
    Public Const C_F中止 As Integer = 3
    Public Const C_F印刷 As Integer = 5
    Public Const C_F即印刷 As Integer = 6
    Public Const C_FＰＤＦ As Integer = 7
    Public Const C_FＣＳＶ As Integer = 8
    Public Const C_F実行 As Integer = 12
    Public Const C_F担当 As Integer = 13
    Public Const C_F設定 As Integer = 17

    ' 明細コントロール切り替え用ボタンイベント定数
    Public Const C_店舗 As Integer = 1
    Public Const C_年月 As Integer = 2
    Public Const C_日付 As Integer = 3
    Public Const C_大分 As Integer = 4
    Public Const C_分類 As Integer = 5
    Public Const C_部門 As Integer = 6
    Public Const C_仕入先 As Integer = 7
    Public Const C_メーカー As Integer = 8
    Public Const C_商品 As Integer = 9
    Public Const C_得意先 As Integer = 10
    Public Const C_担当者 As Integer = 11
    ''' <summary>
    ''' Stands outside the 1 to 23 sequence and has no From/To pair below.
    ''' </summary>
    Public Const C_担当者変更 As Integer = 91
    Public Const C_クラス As Integer = 12
    Public Const C_委託 As Integer = 13
    Public Const C_レポート As Integer = 14
    Public Const C_レジ As Integer = 15
    Public Const C_品番 As Integer = 16
    Public Const C_カラー As Integer = 17
    Public Const C_サイズ As Integer = 18
    Public Const C_季節 As Integer = 19
    Public Const C_年月日 As Integer = 20
    Public Const C_年月日２ As Integer = 21
    Public Const C_年月日３ As Integer = 22
    Public Const C_年月日４ As Integer = 23

    ''' <summary>
    ''' For item constant n above, its From index is 2n-1 and its To index is 2n; for example C_部門 =
    ''' 6 gives C_部門F = 11 and C_部門T = 12.
    ''' </summary>
    Public Const C_店舗F As Integer = 1
    Public Const C_年月F As Integer = 3
    Public Const C_日付F As Integer = 5
    Public Const C_大分F As Integer = 7
    Public Const C_分類F As Integer = 9
    Public Const C_部門F As Integer = 11
    Public Const C_仕入先F As Integer = 13
    Public Const C_メーカーF As Integer = 15
    Public Const C_商品F As Integer = 17
    Public Const C_得意先F As Integer = 19
    Public Const C_担当者F As Integer = 21
    Public Const C_クラスF As Integer = 23
    Public Const C_委託F As Integer = 25
    Public Const C_レポートF As Integer = 27
    Public Const C_レジF As Integer = 29
    Public Const C_品番F As Integer = 31
    Public Const C_カラーF As Integer = 33
    Public Const C_サイズF As Integer = 35
    Public Const C_季節F As Integer = 37
    Public Const C_年月日F As Integer = 39
    Public Const C_年月日２F As Integer = 41
    Public Const C_年月日３F As Integer = 43
    Public Const C_年月日４F As Integer = 45

    Public Const C_店舗T As Integer = 2
    Public Const C_年月T As Integer = 4
    Public Const C_日付T As Integer = 6
    Public Const C_大分T As Integer = 8
    Public Const C_分類T As Integer = 10
    Public Const C_部門T As Integer = 12
    Public Const C_仕入先T As Integer = 14
    Public Const C_メーカーT As Integer = 16
    Public Const C_商品T As Integer = 18
    Public Const C_得意先T As Integer = 20
    Public Const C_担当者T As Integer = 22
    Public Const C_クラスT As Integer = 24
    Public Const C_委託T As Integer = 26
    Public Const C_レポートT As Integer = 28
    Public Const C_レジT As Integer = 30
    Public Const C_品番T As Integer = 32
    Public Const C_カラーT As Integer = 34
    Public Const C_サイズT As Integer = 36
    Public Const C_季節T As Integer = 38
    Public Const C_年月日T As Integer = 40
    Public Const C_年月日２T As Integer = 42
    Public Const C_年月日３T As Integer = 44
    Public Const C_年月日４T As Integer = 46

    ' プレビュー、セレクト初期設定用
    Public Const C_チェック1 As Integer = 1
    Public Const C_チェック2 As Integer = 2

    ' プレビュー、セレクト初期設定用
    Public Const C_ラジオ1 As Integer = 1
    Public Const C_ラジオ2 As Integer = 2
    Public Const C_ラジオ3 As Integer = 3

    ' プレビュー、セレクト初期設定用
    Public Const C_ヘッダー1 As Integer = 1
    Public Const C_ヘッダー2 As Integer = 2
    Public Const C_ヘッダー3 As Integer = 3
    Public Const C_ヘッダー4 As Integer = 4

    Public Const C_基本 As Integer = 0
    Public Const C_バラ As Integer = 1

    ' 帳票ヘッダー用配列構造
    Public Structure 帳票ヘッダー項目
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    ''' <summary>
    ''' Foreground colors for the four output modes; each background color below is a lighter tint
    ''' of the same mode's color, for example (40,255,40) pairs with (190,255,190).
    ''' </summary>
    Public gcolF表示 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF即印字 As Color = Color.FromArgb(255, 130, 0)
    Public gcolFＰＤＦ As Color = Color.FromArgb(255, 0, 130)
    Public gcolFＣＳＶ As Color = Color.FromArgb(0, 130, 255)

    Public gcolB表示 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB即印字 As Color = Color.FromArgb(255, 255, 190)
    Public gcolBＰＤＦ As Color = Color.FromArgb(255, 190, 255)
    Public gcolBＣＳＶ As Color = Color.FromArgb(190, 255, 255)

    ''' <summary>
    ''' gdtbTotal is read by FncBUNRI_Ritu, which needs a two-column primary key and numeric columns
    ''' named URKEI0, URKEI1 and so on.
    ''' </summary>
    Public gdtbMain As New DataTable
    Public gdtbTotal As New DataTable

    '次のデ宣言のコントロール部品 ********************************
    '画面下部(共通)に入る[F?ボタン]部品 
    Public gcntFP As New cntFkeyPanel.cntFkeyPanel

    ''' <summary>
    ''' These module-level tables are separate objects from the same-named tables on gFrmプリント範囲; the
    ''' name lookups below search the form's tables, not these.
    ''' </summary>
    Public gdtbTenpo As New DataTable
    Public gdtbDbnri As New DataTable
    Public gdtbBunri As New DataTable
    Public gdtbBumon As New DataTable
    Public gdtbSiire As New DataTable
    Public gdtbMaker As New DataTable
    Public gdtbTanto As New DataTable
    Public gdtbSyohn As New DataTable
    Public gdtbKmf As New DataTable
    Public gdtbClass As New DataTable

    ''' <summary>
    ''' A VB array declared with (n) has n+1 elements, so this holds indices 0 to 20; the arrays
    ''' below follow the same rule.
    ''' </summary>
    Public gPara基本明細(20) As Frm集計明細.mFrm集計明細.基本項目

    Public gpara明細明細(12) As Frm集計明細.mFrm集計明細.明細項目

    Public gpara取得明細(50) As Frm集計明細.mFrm集計明細.取得項目

    Public gparaソート明細(5) As Frm集計明細.mFrm集計明細.ソート項目

    Public gudtCommandData(5) As Frmプリント範囲.mFrmプリント範囲.Command項目

    Public gudt帳票ヘッダー項目Data(4) As 帳票ヘッダー項目
    '共通チェックボックス部品項目
    Public gudtチェックボックス項目Data(2) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    Public gudtラジオボックス項目Data(3) As Frmプリント範囲.mFrmプリント範囲.チェックボックス項目
    ''' <summary>
    ''' Indices 0 to 23 cover every item constant from C_店舗 = 1 to C_年月日４ = 23, plus index 0.
    ''' </summary>
    Public gudt項目Data(23) As Frmプリント範囲.mFrmプリント範囲.項目

    Public gint処理タイプ As Integer
    '日付に関する情報を管理するクラス
    Public g日付管理 As New cls共通.mCls日付管理

    ''' <summary>
    ''' Same bounds as gblnZone_Flag below, indices 0 to 16.
    ''' </summary>
    Public gintZone_Count(16) As Integer          '縦計 
    Public gblnZone_Flag(16) As Boolean           '縦計 

    '各変数

    Public gdecTS_Kosu As Decimal
    Public gdecTS_Dkei As Decimal
    Public gdecTS_Ukei As Decimal

    Public gdecTU_Kosu As Decimal
    Public gdecTU_Dkei As Decimal
    Public gdecTU_URkei As Decimal


    Public gdecTZ_Kosu As Decimal
    Public gdecTZ_Dkei As Decimal
    Public gdecTZ_Ukei As Decimal

    Public gdecTA_kin As Decimal
    Public gdecTA_ritu As Decimal


    Public gstrNameT As String
    Public gstrNameY As String

    Public gintRank_A As Integer
    Public gintRank_B As Integer

    Public gdecUkeiT As Decimal
    Public gdecSoriT As Decimal

    Public gintDateSA As Integer

    ''' <summary>
    ''' Seven entries each, indices 0 to 6; gdecUrkeiT has eight, 0 to 7.
    ''' </summary>
    Public gdecUkeiS(6) As Decimal
    Public gdecSoriS(6) As Decimal
    Public gdecUrkeiT(7) As Decimal

    ''' <summary>
    ''' Returns the NM column of the gFrmプリント範囲.gdtbBumon row whose primary key equals intCd, or an
    ''' empty string when no row matches.
    ''' </summary>
    Public Function gFnc部門名称取得(ByVal intCd As Integer) As String

        Dim rowTarget1 As DataRow
        Dim strKyes1() As Object
        Dim strReturn As String = ""
        ReDim strKyes1(0)

        strKyes1(0) = intCd


        ' Find takes the key values as an Object array in primary-key column order; one element
        ' here means the table's key must be exactly one column.
        rowTarget1 = gFrmプリント範囲.gdtbBumon.Rows.Find(strKyes1)

        ' The empty Then branch leaves strReturn as "" for a missing code, so callers get a blank
        ' name rather than an error.
        If rowTarget1 Is Nothing Then
        Else
            strReturn = CType(rowTarget1("NM"), String)
        End If

        Return strReturn
    End Function


    ''' <summary>
    ''' Same lookup as gFnc部門名称取得, but against gFrmプリント範囲.gdtbBunri, so a code here must be unique
    ''' on its own in that table.
    ''' </summary>
    Public Function gFnc分類名称取得(ByVal intCd As Integer) As String

        Dim rowTarget1 As DataRow
        Dim strKyes1() As Object
        Dim strReturn As String = ""

        ReDim strKyes1(0)
        strKyes1(0) = intCd


        rowTarget1 = gFrmプリント範囲.gdtbBunri.Rows.Find(strKyes1)

        If rowTarget1 Is Nothing Then
        Else
            strReturn = CType(rowTarget1("NM"), String)
        End If

        Return strReturn
    End Function


    ''' <summary>
    ''' Formats decUrkei as a share of the total stored for the (intDbnri, intBunri) row of
    ''' gdtbTotal, in the column chosen by intJ. Example: intJ = 3 reads URKEI2; with decUrkei = 250
    ''' and that column holding 1000, the result is "25.0%". Returns "" when decUrkei is zero or
    ''' negative, when no row matches, or when the total is zero or negative.
    ''' </summary>
    Public Function FncBUNRI_Ritu(ByVal intJ As Integer, _
                                  ByVal intDbnri As Integer, _
                                  ByVal intBunri As Integer, _
                                  ByVal decUrkei As Decimal _
                                  ) As String
        Dim strReturn As String = ""
        Dim decGOKEI As Decimal
        Dim strKyes() As Object
        Dim strFindItem As String
        Dim drTarget As DataRow

        ReDim strKyes(1)

        ' Checked before the lookup, so non-positive amounts skip the table search entirely.
        If decUrkei <= 0 Then
            Return strReturn
        End If

        strKyes(0) = intDbnri
        strKyes(1) = intBunri

        ' Two key values, so gdtbTotal's primary key must be two columns in this order.
        drTarget = gdtbTotal.Rows.Find(strKyes)

        If drTarget Is Nothing Then
            Return strReturn
        End If

        ' intJ is counted from 1 while the column suffix starts at 0, so intJ = 1 reads URKEI0.
        strFindItem = "URKEI" & Format(intJ - 1, "0")

        decGOKEI = CType(drTarget(strFindItem), Decimal)
        ' Also keeps the next step from dividing by zero.
        If decGOKEI <= 0 Then
            Return strReturn
        End If

        ' The % format multiplies by 100 and keeps one decimal, so 0.12345 becomes "12.3%".
        strReturn = Format(decUrkei / decGOKEI, "0.0%")
        Return strReturn
    End Function

End Module
