' Prepares and runs the data side of a report that can be written out as PDF. The range methods
' copy the codes ticked on gFrmプリント範囲's selection forms into gFrm集計明細 as filter lists.
' subPDFFile_Out hands the file save to gobjCommDB and reports its status in the footer.
' Fncデータ取得実行 runs two aggregation passes through the gFrm集計明細 dialog, each passed to
' subdtbData_To_dtbMain_Syori. It then sorts gdtbMain, totals its eight URKEI columns into
' gdecUrkeiT and sets mdecRec_Cnt. Progress is shown by writing a step number to
' CntFP.mcntFPintPbar(1) before each cntsubFP_Disp(6) call.
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Security.Cryptography

Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every field is a String, so dates, flags and codes are held as text and must be converted by
    ''' whoever reads them.
    ''' </summary>
    Structure XmlData
        Dim Xml名称 As String
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String          'add 2004/04/20
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String     'add 2004/04/14
        Dim Xmlメーカー As String        'add 2004/04/14
        Dim Xml商品 As String               'add 2004/04/14
        Dim Xml得意先 As String            'add 2004/04/20
        Dim Xml担当者 As String          'add 2004/04/20
        Dim Xmlクラス As String             'add 2004/04/20
        Dim Xml委託 As String                'add 2004/04/22
        Dim Xmlレポート As String          'add 2004/04/27
        Dim Xmlレジ As String                 'add 2004/04/27
        '----------add 2005/04/12 ---------------
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String         'add 2005/05/28
        '=============以下　追加========== 2004/09/09 ====
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String
    End Structure


    ''' <summary>
    ''' Rebuilds the department filter from scratch: the target array is emptied, then each selected
    ''' row among the first mintBumon_Max rows is appended in order, growing the array by one with
    ''' ReDim Preserve. For example, if rows 0 and 2 of three are ticked, mudtBUMON_SET holds their
    ''' two codes and mintBUMON_Free_MAX ends at 2. If nothing is ticked, the array is empty and the
    ''' count is 0, but the where flag and free flag are still set True.
    ''' </summary>
    Private Sub sub部門_範囲_To_集計()
        Dim intIndex1 As Integer
        Dim intCnt As Integer
        Dim intLoopCnt1 As Integer

        intLoopCnt1 = gFrmプリント範囲.gFrm部門選択.mintBumon_Max

        With gFrm集計明細
            intCnt = -1
            ' The flag is set before any row is examined, so a filter is requested even when the
            ' selection turns out empty.
            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(-1)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            For intIndex1 = 0 To intLoopCnt1 - 1
                If gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intIndex1).blnBSEL Then
                    intCnt = intCnt + 1
                    ' The count is always the last filled index plus one, so it matches the array
                    ' length after each append.
                    .mintBUMON_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtBUMON_SET(intCnt)
                    .mudtBUMON_SET(intCnt) = gFrmプリント範囲.gFrm部門選択.mudtBUMON_SET(intIndex1).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Follows the same rebuild as the department method, for supplier selections, with the where
    ''' flag on gPara基本(7).
    ''' </summary>
    Private Sub sub仕入先_範囲_To_集計()
        Dim intIndex1 As Integer
        Dim intCnt As Integer
        Dim intLoopCnt1 As Integer

        intLoopCnt1 = gFrmプリント範囲.gFrm仕入選択.mintSiire_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(-1)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True
            For intIndex1 = 0 To intLoopCnt1 - 1
                If gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intIndex1).blnSEL Then
                    intCnt = intCnt + 1
                    .mintSIIRE_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtSIIRE_SET(intCnt)
                    .mudtSIIRE_SET(intCnt) = gFrmプリント範囲.gFrm仕入選択.mudtSiire_SET(intIndex1).intCd
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' Follows the same rebuild for maker selections, with the where flag on gPara基本(8).
    ''' </summary>
    Private Sub subメーカー_範囲_To_集計()
        Dim intIndex1 As Integer
        Dim intCnt As Integer
        Dim intLoopCnt1 As Integer

        intLoopCnt1 = gFrmプリント範囲.gFrmメーカー選択.mintmaker_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(8).blnWhereFlag = True
            ReDim .mudtMAKER_SET(-1)
            .mintMAKER_Free_MAX = 0
            .mblnMakerFree = True
            For intIndex1 = 0 To intLoopCnt1 - 1
                If gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intIndex1).blnSEL Then
                    intCnt = intCnt + 1
                    .mintMAKER_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtMAKER_SET(intCnt)
                    .mudtMAKER_SET(intCnt) = gFrmプリント範囲.gFrmメーカー選択.mudtmaker_SET(intIndex1).intCd
                End If
            Next
        End With
    End Sub
    'add 2005/05/30
    Private Sub sub季節_範囲_To_集計()
        ' Follows the same rebuild for season selections, with the where flag on gPara基本(29).
        Dim intIndex1 As Integer
        Dim intCnt As Integer
        Dim intLoopCnt1 As Integer

        intLoopCnt1 = gFrmプリント範囲.gFrm季節選択.mintKisetu_Max

        With gFrm集計明細
            intCnt = -1
            .gPara基本(29).blnWhereFlag = True
            ReDim .mudtKISETU_SET(-1)
            .mintKISETU_Free_MAX = 0
            .mblnKisetuFree = True

            For intIndex1 = 0 To intLoopCnt1 - 1
                If gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intIndex1).blnSEL Then
                    intCnt = intCnt + 1
                    .mintKISETU_Free_MAX = intCnt + 1
                    ReDim Preserve .mudtKISETU_SET(intCnt)
                    .mudtKISETU_SET(intCnt) = gFrmプリント範囲.gFrm季節選択.mudtKISETU_SET(intIndex1).intCd
                End If
            Next
        End With
    End Sub
#Region "PDFファイル書き込み"
    '-----------------------------------------------------------------------------
    '   機能:  PDFファイル書き出し
    '          
    '   返値:  0:正常終了
    '          1:Openエラー
    '          2:Writeエラー
    '         -1:キャンセル
    '   備考:  
    '-----------------------------------------------------------------------------
    Private Function subPDFFile_Out() As Integer

        Dim strFileName As String               'ファイル名

        Dim intRtn As Integer

        ' Full-width and half-width spaces are removed from gHeaderTitle, so a title such as "売上
        ' 構成比" yields the file name "売上構成比_" & gstrPGMID & ".PDF".
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        ' The actual save, including any file dialog, happens inside gobjCommDB; this method only
        ' reads back the chosen file name and the status.
        Call gobjCommDB.pfcCSV_Write_Main()
        strFileName = gobjCommDB.mstrCSV_Write_File_Name
        intRtn = gobjCommDB.mintCSV_Write_Status

        ' Each status maps to a message number: 0 to 29, 1 to 22, 2 to 23 and anything else to 20.
        ' The footer is redrawn even when the lookup fails, and in that case it shows whatever
        ' message it already held.
        Select Case intRtn
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                    Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                End With
        End Select
        ' The status is returned unchanged, so callers see the same codes the footer message was
        ' chosen from.
        Return intRtn

    End Function
#End Region
    Private Function Fncデータ取得実行() As Boolean
        Dim intCnt As Integer
        Dim blnRtn As Boolean
        Dim lngDateFrom As Long             '伝票入力日付Fromバッファ
        Dim lngDateTo As Long               '伝票入力日付Toバッファ

        Dim dtbSORT1 As DataTable
        Dim viwSORT1 As DataView
        Dim drwSORT1 As DataRowView
        Dim drwMAIN As DataRow
        Dim strSORT As String
        ' Rows end up ordered by DBNRI, then BUNRI, then BUMON.
        strSORT = " DBNRI , BUNRI , BUMON "

        blnRtn = True

        With gobjCommDB
            '2004/06/09
            If .FncGET_MSG(37, 37) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End With
        '2004/04/28 end
        gintDateSA = DateDiff(DateInterval.Day, CDate(gFrmプリント範囲.txt年月日２From.Text), CDate(gFrmプリント範囲.txt年月日２To.Text)) + 1
        ' Index 0 holds the step total of 6, and index 1 advances from 1 to 6 as the stages below
        ' complete.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = 6
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 1
        Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
        mdecRec_Cnt = 0
        ' Both tables are emptied first so that a rerun does not add to the previous run's rows.
        gdtbMain.Clear()            '画面表示用データテーブル
        gdtbTotal.Clear()           '個計算出用データテーブル
        '----------データ取得      -------------
        If blnRtn = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 2
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            With gFrm集計明細
                .subPara_new()              ' Frm集計明細のパラメータを基本状態に戻す
                .gintDataTableNo = 1        '詳細用
                .gintBaraType = 0           '商品番号と行施策番号でくくる場合は１（共通：１以外〜）　それ以外は７：ばら
                .gblnFrmDisp = True     '_false　メッセージを表示しない
                .gintTanaDate = 0
                .gblnTanaJanFlag = False
                .gPara基本(4).intGroup = 0          '部単位
                .gPara基本(5).intGroup = 1          '部門単位
                .gPara基本(6).intGroup = 2          '集計対象部門
                .gPara基本(30).intGroup = 3       '部門別データＧ

                .gPara取得(51).blnGetFlag = True        '前年売上金額 50
                .gPara明細(4).blnGetFlag = True         '種別
                .gPara明細(3).blnGetFlag = True         '行施策データ
                .gPara明細(7).blnGetFlag = True         '前年実績種類３
                .gPara明細(11).blnGetFlag = True         '部門別データG

                Call sub集計明細_共通項目作成()

                'ADD 2006/12/01 老朽改修
                lngDateFrom = CLng(Replace(gFrmプリント範囲.txt年月日２From.Text, "/", ""))
                lngDateTo = CLng(Replace(gFrmプリント範囲.txt年月日２To.Text, "/", ""))

                ' The date condition is applied only when the item's flag is 1 and the range is
                ' narrower than From 0 to To 99999999 or above. The full span sets no date
                ' condition at all.
                If gudt項目Data(C_年月日２).mintFlag = 1 Then
                    If lngDateFrom = 0 And lngDateTo >= 99999999 Then
                    Else
                        .gPara基本(1).blnWhereFlag = True   ' 処理区分
                        .gPara基本(1).lngFrom = lngDateFrom ' サブフィールド(0,2)
                        .gPara基本(1).lngTo = lngDateTo    ' サブフィールド(0,2)
                    End If
                End If
                'END ADD 2006/12/01 老朽改修
                .ShowDialog()
                If .gblnCancel = False Then                '中止
                    '取得するデータ内容を設定する項目を作成する
                    Call subdtbData_To_dtbMain_Syori(0)
                Else
                    blnRtn = False
                End If
            End With
        End If
        If blnRtn = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 3
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            With gFrm集計明細
                ' Parameters are reset again so that the first pass's where and get flags do not
                ' carry into this pass.
                .subPara_new()              ' Frm集計明細のパラメータを基本状態に戻す
                .gintDataTableNo = 1        '詳細用
                .gintBaraType = 0           '商品番号と行施策番号でくくる場合は１（共通：１以外〜）　それ以外は７：ばら
                .gblnFrmDisp = True     '_false　メッセージを表示しない
                .gintTanaDate = 0
                .gblnTanaJanFlag = False
                'ADD START 2007/06/23 実行中O/Pに処理区分のメッセージを表示
                Call sub集計明細_共通項目作成()
                'ADD E.N.D 2007/06/23 実行中O/Pに処理区分のメッセージを表示

                .gPara基本(4).intGroup = 0          '部単位
                .gPara基本(5).intGroup = 1          '部門単位
                .gPara基本(6).intGroup = 2          '集計対象部門
                .gPara基本(30).intGroup = 3       '部門別データＧ
                ' Both ends of the date condition come from txt日付From, so this pass covers that
                ' one day.
                .gPara基本(1).blnWhereFlag = True
                .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                '----------MOD 2006/08/02 (日付の設定変更 Start)---------------------
                .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                '----------MOD 2006/08/02 (日付の設定変更 END)---------------------


                '項目の取得()
                .gPara取得(41).blnGetFlag = True        '実績区分(1:実績、0:ウエイト)
                .gPara取得(1).blnGetFlag = True         '売上数
                .gPara取得(1).intTotal41 = 1
                .gPara取得(7).blnGetFlag = True         '売上額
                .gPara取得(7).intTotal41 = 1
                .gPara取得(8).blnGetFlag = True         '粗利額
                .gPara取得(8).intTotal41 = 1
                .gPara取得(9).blnGetFlag = True         '値入率
                .gPara取得(9).intTotal41 = 1
                .gPara取得(10).blnGetFlag = True         '粗利-廃
                .gPara取得(10).intTotal41 = 1

                ' These two amounts get intTotal41 = -1, while the five amounts above get 1.
                .gPara取得(11).blnGetFlag = True         '値下額
                .gPara取得(11).intTotal41 = -1
                .gPara取得(12).blnGetFlag = True         '売変額
                .gPara取得(12).intTotal41 = -1

                .gPara明細(3).blnGetFlag = True
                .ShowDialog()
                If .gblnCancel = False Then                '中止
                    '取得するデータ内容を設定する項目を作成する
                    Call subdtbData_To_dtbMain_Syori(1)
                Else
                    blnRtn = False
                End If
            End With
        End If
        'ソートす関数を作成する
        If blnRtn = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 4
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            ' Sorts by setting Sort on the default view and importing each row in view order into
            ' a schema-only clone. The clone then replaces gdtbMain, and the old table object is
            ' left empty.
            viwSORT1 = gdtbMain.DefaultView
            '２．テーブル(dtbSORT1)の作成
            dtbSORT1 = gdtbMain.Clone()
            viwSORT1.Sort = strSORT
            For Each drwSORT1 In viwSORT1
                dtbSORT1.ImportRow(drwSORT1.Row)
            Next drwSORT1
            gdtbMain.Clear()
            gdtbMain = dtbSORT1
        End If

        If blnRtn = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 5
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            ' Assigning Nothing to a Decimal gives 0, so all eight totals start from zero on every
            ' run.
            For intCnt = 0 To 7
                gdecUrkeiT(intCnt) = Nothing
            Next

            For intCnt = 0 To gdtbMain.Rows.Count - 1
                'Ctrlブレーク処理
                '--------------------Ctrlﾌﾞﾚｰｸ１（）----------------------
                drwMAIN = gdtbMain.Rows(intCnt)
                ' Each URKEI column is summed over all rows; CDec throws if any of these cells is
                ' DBNull.
                gdecUrkeiT(0) += CDec(drwMAIN("URKEI0"))
                gdecUrkeiT(1) += CDec(drwMAIN("URKEI1"))
                gdecUrkeiT(2) += CDec(drwMAIN("URKEI2"))
                gdecUrkeiT(3) += CDec(drwMAIN("URKEI3"))
                gdecUrkeiT(4) += CDec(drwMAIN("URKEI4"))
                gdecUrkeiT(5) += CDec(drwMAIN("URKEI5"))
                gdecUrkeiT(6) += CDec(drwMAIN("URKEI6"))
                gdecUrkeiT(7) += CDec(drwMAIN("URKEI7"))
            Next


        End If

        If blnRtn = True Then
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6
            Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            mdecRec_Cnt = gdtbMain.Rows.Count
            ' With no rows, message 15 is shown and focus moves to the shop From box if it is
            ' enabled, otherwise to the date From box. The progress is then reset to 0. This
            ' happens only if the message lookup succeeds, and the function still returns True.
            If mdecRec_Cnt = 0 Then
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                        If gFrmプリント範囲.txt店舗From.Enabled = True Then
                            gFrmプリント範囲.txt店舗From.Focus()
                        Else
                            gFrmプリント範囲.txt日付From.Focus()
                        End If

                        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
                        Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
                    End If
                End With
            Else
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 6
                Call gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End If


        End If
        ' The footer message is cleared and redrawn on every exit path, including after a cancel.
        gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
        Call gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        gFrmプリント範囲.CntFP.Refresh()
        ' False is returned only when one of the two aggregation dialogs was cancelled.
        Fncデータ取得実行 = blnRtn

    End Function

End Class
