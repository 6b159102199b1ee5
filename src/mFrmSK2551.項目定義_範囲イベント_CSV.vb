' Converts split definition records into the shared item, command and report-header tables,
' handles the print-range form's startup, focus and event hooks, and exports gdtbMain as a CSV
' file. The export runs in a fixed order: subＣＳＶ書出処理 configures gobjCommDB and lets
' pfcCSV_Write_Main choose the file, then fncCSV_Write_Head writes the title line,
' fncCSV_Write_Title adds two heading rows, and fncCSV_Write_Item writes one line per data row
' through FncCSV_Write. gobjCommDB carries the write settings, the status and the message texts
' between these steps, while the footer panel CntFP on gFrmプリント範囲 shows messages and progress. The
' heading rows read gudt帳票ヘッダー項目Data, so the header definitions must be loaded before an export.
Option Strict Off
Option Explicit On

Imports clsCommDB
Imports cls共通処理
Imports clsTENPO
Imports clsBUMON
Imports clsSYSTM
Imports clsTANTO
Imports cls共通
Imports Frm集計明細
Imports Frmプリント範囲

Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies one split definition record into the gudt項目Data entry at intI, reading fields 1
    ''' through 18 and ignoring field 0. The array therefore needs at least 19 elements, and each
    ''' numeric field goes through CInt or CLng, so a blank or non-numeric value raises a conversion
    ''' error rather than defaulting.
    ''' </summary>
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt項目Data(intI)
            .mstrName = strData(1)
            .mintFlag = CInt(strData(2))
            .mintKey = CInt(strData(3))
            .mintPosX = CInt(strData(4))
            .mintPosY = CInt(strData(5))
            .mintIndex = CInt(strData(6))
            .mintTabStop = CInt(strData(7))
            .mintHome = CInt(strData(8))
            .mintOrder = CInt(strData(9))
            .mintNoteFlag = CInt(strData(10))
            .mstrNoteContents = strData(11)
            ' Field 12 is read only when the item flag is 1. For any other flag the stored value
            ' is forced to 0 and field 12 is never converted, so it may be blank on those records.
            If .mintFlag = 1 Then
                .mintToTxtFlag = CInt(strData(12))
            Else
                .mintToTxtFlag = 0
            End If
            ' The 品番 entry keeps its initial range as text, with the upper bound trimmed. Every
            ' other entry parses fields 13 and 14 as Long into the numeric range members instead.
            If intI = C_品番 Then
                .mstrInitFrom = strData(13)
                .mstrInitTo = strData(14).Trim
            Else
                .mlngInitFrom = CLng(strData(13))
                .mlngInitTo = CLng(strData(14))
            End If
            .mintNnsMaxByte = CInt(strData(15))
            .mintCopyFlag = CInt(strData(16))
            .mstrMemo1 = strData(17)
            .mstrMemo2 = strData(18)
        End With

    End Sub

    ''' <summary>
    ''' Maps the command record by position: element 0 goes to entry 1 and element 4 goes to entry
    ''' 5. Elements past index 4 fall outside the Select and are skipped, and a shorter array leaves
    ''' the remaining entries holding whatever they held before.
    ''' </summary>
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim intI As Integer

        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Copies fields 1 through 30 into the thirty header-name members of one report-header entry.
    ''' Field 0 is not used, and an array with fewer than 31 elements fails at the first missing
    ''' index.
    ''' </summary>
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)

        With gudt帳票ヘッダー項目Data(intI)
            .mstrHeaderNm1 = strData(1)
            .mstrHeaderNm2 = strData(2)
            .mstrHeaderNm3 = strData(3)
            .mstrHeaderNm4 = strData(4)
            .mstrHeaderNm5 = strData(5)
            .mstrHeaderNm6 = strData(6)
            .mstrHeaderNm7 = strData(7)
            .mstrHeaderNm8 = strData(8)
            .mstrHeaderNm9 = strData(9)
            .mstrHeaderNm10 = strData(10)
            .mstrHeaderNm11 = strData(11)
            .mstrHeaderNm12 = strData(12)
            .mstrHeaderNm13 = strData(13)
            .mstrHeaderNm14 = strData(14)
            .mstrHeaderNm15 = strData(15)
            .mstrHeaderNm16 = strData(16)
            .mstrHeaderNm17 = strData(17)
            .mstrHeaderNm18 = strData(18)
            .mstrHeaderNm19 = strData(19)
            .mstrHeaderNm20 = strData(20)
            .mstrHeaderNm21 = strData(21)
            .mstrHeaderNm22 = strData(22)
            .mstrHeaderNm23 = strData(23)
            .mstrHeaderNm24 = strData(24)
            .mstrHeaderNm25 = strData(25)
            .mstrHeaderNm26 = strData(26)
            .mstrHeaderNm27 = strData(27)
            .mstrHeaderNm28 = strData(28)
            .mstrHeaderNm29 = strData(29)
            .mstrHeaderNm30 = strData(30)
        End With

    End Sub

    '****************************************************************
    'SUB    :Frmプリント範囲_TxtIn
    '機能     :テキストボックスのEnterイベント
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_TxtIn(ByVal e As Integer)
    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_ShownGo
    '機能     :フォーム表示時の初期処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_ShownGo()
        ' Puts the shared header title into the first header slot and redraws the header before
        ' focus moves to the first store box.
        With gFrmプリント範囲
            .CntHP.mcntHP_NAME(0) = gHeaderTitle                    'ヘッダー表示
            .CntHP.mcntHP_Disp()                                    'ヘッダー表示

            .txt店舗From.Focus()
        End With

    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_Disp_New_Go
    '機能     :テキストにデータを設定
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Disp_New_Go()
        '2008/04/25 UPD Start --------------------

        Dim objCls日付管理 As cls共通.mCls日付管理



        'システム日付から処理対象期間を求める
        objCls日付管理 = gobj日付管理
        ' Start and end are both set to the same start date, so the two range calls work from a
        ' single day. The second pair of date boxes then shows the month start and end they
        ' compute, formatted with the 0000/00/00 mask.
        With objCls日付管理
            .mintStartDate = gintSTART_Date
            .mintEndDate = gintSTART_Date
            .Fnc日付範囲取得()
            .Fnc年月範囲取得()

            ' The first date pair is opened to the widest bounds, all zeros to all nines, so by
            ' default only the second pair narrows the period.
            gFrmプリント範囲.txt年月日From.Text = "0000/00/00"
            gFrmプリント範囲.txt年月日２From.Text = Format(.mintStart月日付, "0000/00/00")
            gFrmプリント範囲.txt年月日To.Text = "9999/99/99"
            gFrmプリント範囲.txt年月日２To.Text = Format(.mintEnd月日付, "0000/00/00")
        End With
        ' When the configured store is 99999, focus goes to the store box only if the store item
        ' is enabled (flag 1) and to the first date box otherwise. Any other configured store
        ' sends focus to txt日付From.
        With gFrmプリント範囲
            ''部門なしの場合開始フォーカスは店舗自由にする
            If gintIni処理店舗 = 99999 Then
                If .gudt項目Data(C_店舗).mintFlag = 1 Then
                    .txt店舗From.Focus()
                Else
                    .txt年月日From.Focus()
                End If
            Else
                .txt日付From.Focus()
            End If
        End With
        '2008/04/25 UPD End ----------------------
    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_TxtChg
    '機能     :エラー時　テキストにフォーカスをセット
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_TxtChg(ByVal e As Integer)

    End Sub


    '****************************************************************
    'SUB    :gFrmプリント範囲_Lost
    '機能     : フォーカスが離れる前の処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Lost(ByVal e As Integer)
        ' A missing form simply ends the call. Otherwise the cancel flag is cleared whichever
        ' branch applies, so a set cancel flag never carries past one leave event.
        If gFrmプリント範囲 Is Nothing Then Exit Sub
        With gFrmプリント範囲
            If .mblnChk_Cancel = True Then
            Else
            End If
            .mblnChk_Cancel = False
        End With

    End Sub


    '****************************************************************
    'SUB    :gFrmプリント範囲_Rbn1Chg
    '機能     :オプション釦GROUP1の外部処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Rbn1Chg(ByVal e As Integer)

    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_Rbn2Chg
    '機能     :オプション釦GROUP2の外部処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Rbn2Chg(ByVal e As Integer)

    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_Rbn3Chg
    '機能     :オプション釦GROUP3の外部処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Rbn3Chg(ByVal e As Integer)

    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_Chk1Chg
    '機能     :集計年次の外部処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Chk1Chg(ByVal e As Integer)

    End Sub

    '****************************************************************
    'SUB    :gFrmプリント範囲_Chk2Chg
    '機能     :集計機能の外部処理
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************
    Public Sub gFrmプリント範囲_Chk2Chg(ByVal e As Integer)
        Select Case e
            Case 1
            Case 2
            Case 3
            Case 4
            Case 5
        End Select
    End Sub
    '****************************************************************
    'SUB    :gFrmプリント範囲_Got
    '機能     :ガットフォーカス
    '返り値   :なし
    '機能説明 :
    '備考     :
    '****************************************************************

    Public Sub gFrmプリント範囲_Got(ByVal e As Integer)

        ' Repeated got-focus calls for the same box number return at once. Only a change of box
        ' number goes on, and the new number is remembered before the branches run.
        If mintBakGot_e <> e Then
        Else
            Exit Sub
        End If
        mintBakGot_e = e


        With gFrmプリント範囲
            Select Case e
                Case 5          '    店舗自由選択
                    ' Each free-selection list is prepared the first time its box gains focus (5
                    ' store, 102 department, 105 season). The matching flag then stays True, so
                    ' later visits skip the setup unless other code clears it.
                    If mblntenpoFree_Get5 = True Then
                    Else
                        .Sub店舗自由選択()
                        mblntenpoFree_Get5 = True
                    End If
                Case 102        '   部門自由選択
                    If mblnbumonFree_Get102 = True Then
                    Else
                        .Sub部門自由選択()
                        mblnbumonFree_Get102 = True
                    End If
                Case 105        '   季節自由選択
                    If mblnkisetFree_Get105 = True Then
                    Else
                        .Sub季節自由選択()
                        mblnkisetFree_Get105 = True
                    End If
            End Select

        End With

    End Sub
    ' *********************************************************************************
    '　関数名     : subＣＳＶ書出処理
    '　機能       : CSVファイル書出し処理
    '　備考     　  :
    ' *********************************************************************************
    Private Sub subＣＳＶ書出処理()
        Dim strCSVファイル名 As String
        Dim intStatus As Integer

        If gobjCommDB.FncGET_MSG(26, 26) = True Then
            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
        End If
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)


        ' Full-width spaces (ChrW(12288)) and ordinary spaces are both stripped from the header
        ' title. A title written with either kind of spacing therefore gives the same compact
        ' dialog title and file name.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, ChrW(12288), ""), " ", "") & "ＣＳＶ書出し"
        ' With the ini flag set to 1 the dialog opens in the folder used by the last successful
        ' export; otherwise it opens in the fixed configured folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, ChrW(12288), ""), " ", "") & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        'ＣＳＶファイル書出し
        gobjCommDB.pfcCSV_Write_Main()
        strCSVファイル名 = gobjCommDB.mstrCSV_Write_File_Name
        intStatus = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0
                ' Status 0 means a file was chosen. The head and body are written in that order,
                ' and only when both succeed is message 27 shown and the folder remembered for
                ' next time. A failure inside them has already shown its own message box, so
                ' nothing more is shown here.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then
                        ''正常終了ﾒｯｾｰｼﾞｾｯﾄ
                        If gobjCommDB.FncGET_MSG(27, 27) = True Then
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                        End If
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

                    End If
                End If
            ' Statuses 1 and 2 each end with only a footer message and no rows written by this
            ' form. Any other status is reported as a write failure.
            Case 1
                '中断メッセージ
                If gobjCommDB.FncGET_MSG(21, 21) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2
                '同一ファイル名が存在します。メッセージ
                If gobjCommDB.FncGET_MSG(22, 22) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                '書出しに失敗しました。　メッセージ
                If gobjCommDB.FncGET_MSG(20, 20) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = gobjCommDB.mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select
    End Sub
    ''' <summary>
    ''' Writes the first line, which is the cleaned title followed by the program id in parentheses
    ''' and a line break, then the two heading rows. This first write passes False as the second
    ''' argument, while every later write in this file passes True.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strTitle As String

        'タイトル部
        strTitle = Replace(Replace(gHeaderTitle, ChrW(12288), ""), " ", "") & "(" & gstrPGMID & ")" & vbNewLine
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strTitle) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            Else
                fncCSV_Write_Head = False
            End If
        Else
            '書出しに失敗しました。　メッセージ
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            fncCSV_Write_Head = False
        End If

    End Function
    ''' <summary>
    ''' Builds two heading rows. Each starts with two cells for the department code and name columns
    ''' and then has ten groups of eight cells, matching the eight values fncCSV_Write_Item writes
    ''' per group.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim strItem(10) As String
        Dim intI As Integer
        Dim intJ As Integer
        Dim strTitle As String

        '項目名
        intI = C_ヘッダー1
        strItem(1) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1
        strItem(2) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2
        strItem(3) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3
        strItem(4) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4
        strItem(5) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5
        strItem(6) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6
        strItem(7) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7
        strItem(8) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8
        strItem(9) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9
        strItem(10) = gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10

        strTitle = ""
        '１行目
        intI = C_ヘッダー3
        ' Row one begins with two empty cells, since these two appends leave ",". Each of the ten
        ' names from the first header entry is then repeated eight times so it spans its whole
        ' group.
        strTitle = strTitle & "," & ""
        strTitle = strTitle & "," & ""
        For intJ = 1 To 10
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
            strTitle = strTitle & strItem(intJ) & ","
        Next
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then
            strTitle = ""
            '2行目
            intI = C_ヘッダー3
            ' Row two labels the code and name columns from the third header entry. It then
            ' repeats names 1 to 4 and 6 to 9 of the second entry for each group; name 5 is left
            ' out, so each group still gets eight labels.
            strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
            strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
            intI = C_ヘッダー2
            For intJ = 1 To 10
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 & ","

                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 & ","
                strTitle = strTitle & gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 & ","
            Next
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strTitle) = True Then
                fncCSV_Write_Title = True
            Else
                '書出しに失敗しました。　メッセージ
                If gobjCommDB.FncGET_MSG(20, 20) = True Then
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If
                fncCSV_Write_Title = False
            End If
        Else
            '書出しに失敗しました。　メッセージ
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            fncCSV_Write_Title = False
        End If

    End Function
    ''' <summary>
    ''' Walks every row of gdtbMain, driving the footer progress bar, and writes one CSV line for
    ''' each row whose BUMON is not 99999. It returns True unless a line fails to write, in which
    ''' case it stops at once. An empty table writes nothing and returns True.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean

        Dim intREC_Cnt As Integer
        Dim intLOOP_Cnt As Integer
        Dim intHEAD_Cnt As Integer
        Dim dtrw As System.Data.DataRow
        Dim strData As String

        Dim strHEADREC0 As String
        Dim strHEADREC1 As String
        Dim strHEADREC2 As String
        Dim strHEADREC4 As String
        Dim strHEADREC5 As String

        strHEADREC0 = ""
        strHEADREC1 = ""
        strHEADREC2 = ""
        strHEADREC4 = ""
        strHEADREC5 = ""

        With gFrmプリント範囲
            '全件数を求める
            intREC_Cnt = gdtbMain.Rows.Count
            ' The bar's maximum is the last row index, so with 50 rows it runs from 0 to 49 as
            ' intLOOP_Cnt advances.
            gFrmプリント範囲.CntFP.mcntFPintPbar(0) = intREC_Cnt - 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = 0
            intHEAD_Cnt = 0

            fncCSV_Write_Item = True
        End With

        For intLOOP_Cnt = 0 To intREC_Cnt - 1
            With gFrmプリント範囲
                gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLOOP_Cnt
                gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            End With
            dtrw = gdtbMain.Rows(intLOOP_Cnt)

            If CInt(dtrw("BUMON")) <> 99999 Then
                strData = ""
                strData = strData & Format(CInt(dtrw("BUMON")), "#0") & ","
                strData = strData & CStr(dtrw("NAME")) & ","

                ' Group n reads the columns with suffix n-1. Group 1 uses URKEI0, LOSS0, SORI0,
                ' ZAIK0 and UKEI0, and group 10 uses suffix 9.
                For intHEAD_Cnt = 1 To 10
                    strHEADREC0 = "URKEI" & Format(intHEAD_Cnt - 1, "0")
                    strHEADREC1 = "LOSS" & Format(intHEAD_Cnt - 1, "0")
                    strHEADREC2 = "SORI" & Format(intHEAD_Cnt - 1, "0")
                    strHEADREC4 = "ZAIK" & Format(intHEAD_Cnt - 1, "0")
                    strHEADREC5 = "UKEI" & Format(intHEAD_Cnt - 1, "0")

                    ' URKEI is written with no decimals, followed by two FncBUNRI_Ritu results
                    ' with their percent signs removed so the cells stay numeric. The first of
                    ' these always passes 1 and 99999 where the second passes the group number and
                    ' the row's BUNRI.
                    strData = strData & Format(CDec(dtrw(strHEADREC0)), "0") & ","
                    strData = strData & Replace(FncBUNRI_Ritu(1, dtrw("DBNRI"), 99999, CDec(dtrw(strHEADREC0))), "%", "") & ","
                    strData = strData & Replace(FncBUNRI_Ritu(intHEAD_Cnt, dtrw("DBNRI"), dtrw("BUNRI"), CDec(dtrw(strHEADREC0))), "%", "") & ","
                    ' VB's Or evaluates every operand, so both columns are converted each time.
                    ' The ratio is written only when both are positive: SORI 150 over URKEI 1000
                    ' gives 15.0. Otherwise a plain 0 is written.
                    If CDec(dtrw(strHEADREC0)) <= 0 Or CDec(dtrw(strHEADREC2)) <= 0 Then
                        strData = strData & "0,"
                    Else
                        strData = strData & Format(CDec(dtrw(strHEADREC2)) / CDec(dtrw(strHEADREC0)) * 100, "0.0") & ","
                    End If
                    ' Loss rate divides LOSS by UKEI, not by URKEI: LOSS 30 over UKEI 1200 gives
                    ' 2.5. URKEI and UKEI both have to be positive, so a negative rate never
                    ' appears.
                    If CDec(dtrw(strHEADREC0)) <= 0 Or CDec(dtrw(strHEADREC1)) <= 0 Or CDec(dtrw(strHEADREC5)) <= 0 Then
                        strData = strData & "0,"
                    Else
                        strData = strData & Format(CDec(dtrw(strHEADREC1)) / CDec(dtrw(strHEADREC5)) * 100, "0.0") & ","
                    End If
                    ' Share against group 0: URKEI3 of 250 over URKEI0 of 1000 gives 25.0. Group 1
                    ' compares URKEI0 with itself, giving 100.0 whenever it is positive.
                    If CDec(dtrw("URKEI0")) <= 0 Or CDec(dtrw(strHEADREC0)) <= 0 Then
                        strData = strData & "0,"
                    Else
                        strData = strData & Format(CDec(dtrw(strHEADREC0)) / CDec(dtrw("URKEI0")) * 100, "0.0") & ","
                    End If

                    ' ZAIK is written rounded to a whole number and then scaled by gintDateSA:
                    ' ZAIK 500 over URKEI 1000 times 30 gives 15.0. Either value at 0 or below
                    ' writes 0.
                    strData = strData & Format(CDec(dtrw(strHEADREC4)), "0") & ","
                    If CDec(dtrw(strHEADREC0)) <= 0 Or CDec(dtrw(strHEADREC4)) <= 0 Then
                        strData = strData & "0,"
                    Else
                        strData = strData & Format(CDec(dtrw(strHEADREC4)) / CDec(dtrw(strHEADREC0)) * gintDateSA, "0.0") & ","
                    End If
                Next
                ' A failed write ends the loop early with False, so the caller skips the success
                ' message and does not remember the folder.
                If FncCSV_Write(strData) = True Then
                Else
                    fncCSV_Write_Item = False
                    Exit Function
                End If
            End If

        Next

    End Function
    ''' <summary>
    ''' Appends one finished line through gobjCommDB. When the write reports False it shows failure
    ''' message 20 in a message box and returns False.
    ''' </summary>
    Private Function FncCSV_Write(ByVal strData As String) As Boolean
        FncCSV_Write = True

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strData) = True Then
        Else
            '書出しに失敗しました。　メッセージ
            If gobjCommDB.FncGET_MSG(20, 20) = True Then
                MsgBox(gobjCommDB.mstrMsg_1)
            End If
            FncCSV_Write = False
        End If
    End Function
    '*********************************************************************************
    '関数名  : Sub dtbData_To_dtbMain_Syori
    '　　　  : dtbData_Head01内のデータをdtbMain内にセットする処理
    '戻り値  :   なし
    '機能説明: dtbMain内にセットされた内容を取得する。
    '備　考  :
    '*********************************************************************************
    Private Sub subdtbData_To_dtbMain_Syori(ByVal intType As Integer)
        Dim intData_Cnt As Integer

        With gFrm集計明細

            ' Types 0 and 1 pass each row of gFrm集計明細's gudtOutTable_1 to subRowData_Syori_Main
            ' with the type. Only type 0 also runs subRowData_Syori_Total on the same row, and any
            ' other type does nothing.
            Select Case intType
                Case 0, 1
                    'データ件数分ループする
                    For intData_Cnt = 0 To .gudtOutTable_1.Rows.Count - 1
                        'dtbMain内の合計を求めた行へ値をセットする。（数値データ）
                        Call subRowData_Syori_Main(intType, .gudtOutTable_1.Rows(intData_Cnt))
                        If intType = 0 Then
                            'サブタイトル（構成比等）の編集
                            Call subRowData_Syori_Total(.gudtOutTable_1.Rows(intData_Cnt))
                        End If
                    Next

            End Select
        End With

    End Sub
End Class
