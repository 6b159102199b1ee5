' Defines the column layout of two shared data tables, handles the output function keys of the
' print-range form, and ranks the rows of gdtbMain by cumulative share. gdtbMain is keyed on
' DBNRI, BUNRI and BUMON and carries ten numbered groups of amount columns, while gdtbTotal is
' keyed on DBNRI and BUNRI and holds only the ten URKEI columns. gFrmプリント範囲_Out branches on a key
' number, and its print, preview, PDF and CSV branches go on only when fnc実行条件チェック and then
' Fncデータ取得実行 both return True. sub条件把握 copies the radio-button choices and the two rank
' percentages into shared globals, so it must run before subたてランク処理, which reads them to re-sort
' gdtbMain and write a rank of 0 to 3 into each row.
Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form


#Region "メインデータテーブル設定処理"
    ''' <summary>
    ''' Clear removes rows only, not columns, so this must run on a gdtbMain that does not yet have
    ''' these columns; adding a column name that already exists throws, so a second call on the same
    ''' table fails.
    ''' </summary>
    Private Sub subMainDataTable_Set()
        '================================================================
        'メインデータテーブルの項目設定
        '  Input:  Nothing
        '  Output: Nothing
        '================================================================
        'データテーブルの初期化
        gdtbMain.Clear()

        '項目の設定
        Dim KeyBuf(2) As DataColumn

        ' The three Integer key columns form a composite primary key, so two rows with the same
        ' DBNRI, BUNRI and BUMON cannot coexist in the table.
        KeyBuf(0) = gdtbMain.Columns.Add("DBNRI", GetType(Integer))
        gdtbMain.Columns("DBNRI").DefaultValue = 0

        KeyBuf(1) = gdtbMain.Columns.Add("BUNRI", GetType(Integer))
        gdtbMain.Columns("BUNRI").DefaultValue = 0

        KeyBuf(2) = gdtbMain.Columns.Add("BUMON", GetType(Integer))
        gdtbMain.Columns("BUMON").DefaultValue = 0

        ' The key is set after its three columns exist and before any rows are added; KeyBuf has
        ' exactly three slots, matching the three Add calls above.
        gdtbMain.PrimaryKey = KeyBuf

        ' NAME defaults to an empty string rather than DBNull, so rows added without a name still
        ' read back as a String.
        gdtbMain.Columns.Add("NAME", GetType(String))
        gdtbMain.Columns("NAME").DefaultValue = ""

        ' Each numbered group 0 to 9 repeats the same five Decimal columns URKEI, SORI, LOSS, ZAIK
        ' and UKEI; code that builds these names from a number must stay within 0 to 9 to find a
        ' column.
        gdtbMain.Columns.Add("URKEI0", GetType(Decimal))
        gdtbMain.Columns("URKEI0").DefaultValue = 0
        gdtbMain.Columns.Add("SORI0", GetType(Decimal))
        gdtbMain.Columns("SORI0").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS0", GetType(Decimal))
        gdtbMain.Columns("LOSS0").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK0", GetType(Decimal))
        gdtbMain.Columns("ZAIK0").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI0", GetType(Decimal))
        gdtbMain.Columns("UKEI0").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI1", GetType(Decimal))
        gdtbMain.Columns("URKEI1").DefaultValue = 0
        gdtbMain.Columns.Add("SORI1", GetType(Decimal))
        gdtbMain.Columns("SORI1").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS1", GetType(Decimal))
        gdtbMain.Columns("LOSS1").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK1", GetType(Decimal))
        gdtbMain.Columns("ZAIK1").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI1", GetType(Decimal))
        gdtbMain.Columns("UKEI1").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI2", GetType(Decimal))
        gdtbMain.Columns("URKEI2").DefaultValue = 0
        gdtbMain.Columns.Add("SORI2", GetType(Decimal))
        gdtbMain.Columns("SORI2").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS2", GetType(Decimal))
        gdtbMain.Columns("LOSS2").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK2", GetType(Decimal))
        gdtbMain.Columns("ZAIK2").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI2", GetType(Decimal))
        gdtbMain.Columns("UKEI2").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI3", GetType(Decimal))
        gdtbMain.Columns("URKEI3").DefaultValue = 0
        gdtbMain.Columns.Add("SORI3", GetType(Decimal))
        gdtbMain.Columns("SORI3").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS3", GetType(Decimal))
        gdtbMain.Columns("LOSS3").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK3", GetType(Decimal))
        gdtbMain.Columns("ZAIK3").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI3", GetType(Decimal))
        gdtbMain.Columns("UKEI3").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI4", GetType(Decimal))
        gdtbMain.Columns("URKEI4").DefaultValue = 0
        gdtbMain.Columns.Add("SORI4", GetType(Decimal))
        gdtbMain.Columns("SORI4").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS4", GetType(Decimal))
        gdtbMain.Columns("LOSS4").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK4", GetType(Decimal))
        gdtbMain.Columns("ZAIK4").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI4", GetType(Decimal))
        gdtbMain.Columns("UKEI4").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI5", GetType(Decimal))
        gdtbMain.Columns("URKEI5").DefaultValue = 0
        gdtbMain.Columns.Add("SORI5", GetType(Decimal))
        gdtbMain.Columns("SORI5").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS5", GetType(Decimal))
        gdtbMain.Columns("LOSS5").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK5", GetType(Decimal))
        gdtbMain.Columns("ZAIK5").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI5", GetType(Decimal))
        gdtbMain.Columns("UKEI5").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI6", GetType(Decimal))
        gdtbMain.Columns("URKEI6").DefaultValue = 0
        gdtbMain.Columns.Add("SORI6", GetType(Decimal))
        gdtbMain.Columns("SORI6").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS6", GetType(Decimal))
        gdtbMain.Columns("LOSS6").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK6", GetType(Decimal))
        gdtbMain.Columns("ZAIK6").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI6", GetType(Decimal))
        gdtbMain.Columns("UKEI6").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI7", GetType(Decimal))
        gdtbMain.Columns("URKEI7").DefaultValue = 0
        gdtbMain.Columns.Add("SORI7", GetType(Decimal))
        gdtbMain.Columns("SORI7").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS7", GetType(Decimal))
        gdtbMain.Columns("LOSS7").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK7", GetType(Decimal))
        gdtbMain.Columns("ZAIK7").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI7", GetType(Decimal))
        gdtbMain.Columns("UKEI7").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI8", GetType(Decimal))
        gdtbMain.Columns("URKEI8").DefaultValue = 0
        gdtbMain.Columns.Add("SORI8", GetType(Decimal))
        gdtbMain.Columns("SORI8").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS8", GetType(Decimal))
        gdtbMain.Columns("LOSS8").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK8", GetType(Decimal))
        gdtbMain.Columns("ZAIK8").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI8", GetType(Decimal))
        gdtbMain.Columns("UKEI8").DefaultValue = 0

        gdtbMain.Columns.Add("URKEI9", GetType(Decimal))
        gdtbMain.Columns("URKEI9").DefaultValue = 0
        gdtbMain.Columns.Add("SORI9", GetType(Decimal))
        gdtbMain.Columns("SORI9").DefaultValue = 0
        gdtbMain.Columns.Add("LOSS9", GetType(Decimal))
        gdtbMain.Columns("LOSS9").DefaultValue = 0
        gdtbMain.Columns.Add("ZAIK9", GetType(Decimal))
        gdtbMain.Columns("ZAIK9").DefaultValue = 0
        gdtbMain.Columns.Add("UKEI9", GetType(Decimal))
        gdtbMain.Columns("UKEI9").DefaultValue = 0

    End Sub
#End Region

#Region "合計テーブル設定処理"
    ''' <summary>
    ''' Builds the same two-column key as gdtbMain without BUMON, so the table holds one row per
    ''' DBNRI and BUNRI pair; as with the main table, a second call throws on the duplicate column
    ''' names.
    ''' </summary>
    Private Sub subTotalDataTable_Set()
        '================================================================
        'サマリー情報画面データテーブル項目設定
        '  Input:  Nothing
        '  Output: Nothing
        '================================================================
        'データテーブルの初期化
        gdtbTotal.Clear()

        '項目の設定
        Dim KeyBuf(1) As DataColumn

        KeyBuf(0) = gdtbTotal.Columns.Add("DBNRI", GetType(Integer))
        gdtbTotal.Columns("DBNRI").DefaultValue = 0
        KeyBuf(1) = gdtbTotal.Columns.Add("BUNRI", GetType(Integer))
        gdtbTotal.Columns("BUNRI").DefaultValue = 0
        gdtbTotal.PrimaryKey = KeyBuf

        ' Only the URKEI group is kept here, one column for each of the numbers 0 to 9, each
        ' defaulting to 0.
        gdtbTotal.Columns.Add("URKEI0", GetType(Decimal))
        gdtbTotal.Columns("URKEI0").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI1", GetType(Decimal))
        gdtbTotal.Columns("URKEI1").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI2", GetType(Decimal))
        gdtbTotal.Columns("URKEI2").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI3", GetType(Decimal))
        gdtbTotal.Columns("URKEI3").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI4", GetType(Decimal))
        gdtbTotal.Columns("URKEI4").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI5", GetType(Decimal))
        gdtbTotal.Columns("URKEI5").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI6", GetType(Decimal))
        gdtbTotal.Columns("URKEI6").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI7", GetType(Decimal))
        gdtbTotal.Columns("URKEI7").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI8", GetType(Decimal))
        gdtbTotal.Columns("URKEI8").DefaultValue = 0
        gdtbTotal.Columns.Add("URKEI9", GetType(Decimal))
        gdtbTotal.Columns("URKEI9").DefaultValue = 0

    End Sub

#End Region


#Region "右メニューボタンクリック時"
    ''' <summary>
    ''' Runs one action for the function key passed in e, working through the shared form gFrmプリント範囲
    ''' and its CntFP panel. Every call first resets the panel's bar values and message; the output
    ''' keys then set gintPrintType and show the modal mFrmRptPrint created at the top.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)
        '================================================================
        '機能：右側のキートップより処理分岐
        '引数：e - ファンクションキー番号
        '戻値：なし
        '================================================================
        Dim objFRM設定 As New mFrmRptPrint
        ' Holds the return code of subPDFFile_Out; only 0 lets the PDF branch open the report
        ' dialog.
        Dim intret As Integer

        '----表示位置指定
        With gFrmプリント範囲
            ' Sets the two bar values to 20 and 0, redraws with mode 6, then blanks the message
            ' and redraws with mode 5, so no message from a previous key stays on screen.
            .CntFP.mcntFPintPbar(0) = 20
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)
            Select Case e
                ' Blanks the department name label and moves input focus back to the first store
                ' field.
                Case eFunctionKey.F4
                    '消去
                    .lbl部門NmFrom.Text = ""
                    .txt店舗From.Focus()
                ' The settings dialog is modal, so the panel is redrawn with mode 1 only after it
                ' closes and has been disposed.
                Case eFunctionKey.F7
                    'プリンタ設定
                    Dim FrmSK2551A_設定 As New FrmSK2551A_設定
                    FrmSK2551A_設定.ShowDialog()
                    FrmSK2551A_設定.Dispose()
                    .CntFP.cntsubFP_Disp(1)
                ' Copies glngIni担当者 back from the range form into the shared value before both
                ' forms are closed.
                Case eFunctionKey.F12
                    '終了
                    glngIni担当者 = .glngIni担当者
                    .Close()
                    Me.Close()
                ' Print branch: gintPrintType is set to 1 only after the check and the data fetch
                ' have both succeeded, then the report dialog is shown and disposed.
                Case eFunctionKey.F8
                    '画面印刷
                    If Me.fnc実行条件チェック() Then
                        'データ取得実行
                        If Me.Fncデータ取得実行() Then
                            gintPrintType = 1
                            objFRM設定.ShowDialog()
                            objFRM設定.Dispose()
                        End If
                    End If
                ' Preview branch: sets type 2 and shows message 24 before the modal dialog and
                ' message 25 after it closes; each message is shown only when FncGET_MSG returns
                ' True.
                Case eFunctionKey.F9
                    'プレビュー
                    If Me.fnc実行条件チェック() Then
                        'データ取得実行
                        If Me.Fncデータ取得実行() Then
                            gintPrintType = 2
                            With gobjCommDB
                                If .FncGET_MSG(24, 24) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            ' Refresh forces the panel to repaint so message 24 is visible while
                            ' the modal dialog is open.
                            gFrmプリント範囲.CntFP.Refresh()
                            objFRM設定.ShowDialog()
                            objFRM設定.Dispose()
                            With gobjCommDB
                                If .FncGET_MSG(25, 25) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                ' PDF branch: shows message 28, then calls subPDFFile_Out, and sets type 3 and
                ' opens the report dialog only when it returns 0.
                Case eFunctionKey.Prg1
                    'PDF出力
                    If Me.fnc実行条件チェック() Then
                        'データ取得実行
                        If Me.Fncデータ取得実行() Then
                            With gobjCommDB
                                If .FncGET_MSG(28, 28) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End With
                            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                            intret = Me.subPDFFile_Out()
                            If intret = 0 Then
                                gintPrintType = 3
                                objFRM設定.ShowDialog()
                                objFRM設定.Dispose()
                            End If
                        Else
                            ' Reached when the data fetch fails; the message is cleared and
                            ' redrawn so that the panel is left empty.
                            With gobjCommDB
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = ""
                            End With
                            .CntFP.cntsubFP_Disp(5)
                        End If
                    End If
                ' CSV branch: AndAlso short-circuits, so the data fetch runs only after the
                ' condition check passes, and the file writer runs only after both succeed.
                Case eFunctionKey.Prg2
                    'CSV出力
                    If Me.fnc実行条件チェック() AndAlso Me.Fncデータ取得実行() Then
                        Call Me.subＣＳＶ書出処理()
                        .CntFP.mcntFPstrMsg = ""
                        .CntFP.cntsubFP_Disp(5)
                    End If
            End Select
        End With
    End Sub
#End Region

#Region "実行条件チェック"
    ''' <summary>
    ''' Returns True unless the range form's mblnERR_On flag is set; in that case it shows message
    ''' 17 in the panel and returns False, which makes every output branch stop before fetching
    ''' data.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        '================================================================
        '機能：処理選択中のエラーチェック
        '引数：なし
        '戻値：正常終了 = True      異常終了 = False
        '================================================================
        fnc実行条件チェック = True
        With gFrmプリント範囲
            If .mblnERR_On Then
                With gobjCommDB
                    If .FncGET_MSG(17, 17) Then gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End With
                .CntFP.cntsubFP_Disp(5)
                Return False
            End If
        End With
    End Function
#End Region
#Region "条件把握"
    ''' <summary>
    ''' Copies the screen choices into shared globals: three type numbers from 1 to 8, the label
    ''' texts of the first and third groups, and the two rank percentages.
    ''' </summary>
    Private Sub sub条件把握()
        '================================================================
        '機能：画面の選択条件を取得する
        '引数：なし
        '戻値：なし
        '================================================================
        gintRbn1_Type = 0
        gintRbn2_Type = 0
        gintRbn3_Type = 0
        With gFrmプリント範囲
            ' Each button is tested in turn with no Else, so if several were checked the last one
            ' tested wins; if none is checked the type stays 0 and gstrNameT keeps whatever value
            ' it held before.
            If .rbn1_1.Checked Then
                gintRbn1_Type = 1
                gstrNameT = .rbn1_1.Text
            End If
            If .rbn1_2.Checked Then
                gintRbn1_Type = 2
                gstrNameT = .rbn1_2.Text
            End If
            If .rbn1_3.Checked Then
                gintRbn1_Type = 3
                gstrNameT = .rbn1_3.Text
            End If
            If .rbn1_4.Checked Then
                gintRbn1_Type = 4
                gstrNameT = .rbn1_4.Text
            End If
            If .rbn1_5.Checked Then
                gintRbn1_Type = 5
                gstrNameT = .rbn1_5.Text
            End If
            If .rbn1_6.Checked Then
                gintRbn1_Type = 6
                gstrNameT = .rbn1_6.Text
            End If
            If .rbn1_7.Checked Then
                gintRbn1_Type = 7
                gstrNameT = .rbn1_7.Text
            End If
            If .rbn1_8.Checked Then
                gintRbn1_Type = 8
                gstrNameT = .rbn1_8.Text
            End If
            ' The second group sets only gintRbn2_Type; it records no display name.
            If .rbn2_1.Checked Then
                gintRbn2_Type = 1
            End If
            If .rbn2_2.Checked Then
                gintRbn2_Type = 2
            End If
            If .rbn2_3.Checked Then
                gintRbn2_Type = 3
            End If
            If .rbn2_4.Checked Then
                gintRbn2_Type = 4
            End If
            If .rbn2_5.Checked Then
                gintRbn2_Type = 5
            End If
            If .rbn2_6.Checked Then
                gintRbn2_Type = 6
            End If
            If .rbn2_7.Checked Then
                gintRbn2_Type = 7
            End If
            If .rbn2_8.Checked Then
                gintRbn2_Type = 8
            End If
            ' The third group fills gstrNameY in the same way that the first group fills
            ' gstrNameT.
            If .rbn3_1.Checked Then
                gintRbn3_Type = 1
                gstrNameY = .rbn3_1.Text
            End If
            If .rbn3_2.Checked Then
                gintRbn3_Type = 2
                gstrNameY = .rbn3_2.Text
            End If
            If .rbn3_3.Checked Then
                gintRbn3_Type = 3
                gstrNameY = .rbn3_3.Text
            End If
            If .rbn3_4.Checked Then
                gintRbn3_Type = 4
                gstrNameY = .rbn3_4.Text
            End If
            If .rbn3_5.Checked Then
                gintRbn3_Type = 5
                gstrNameY = .rbn3_5.Text
            End If
            If .rbn3_6.Checked Then
                gintRbn3_Type = 6
                gstrNameY = .rbn3_6.Text
            End If
            If .rbn3_7.Checked Then
                gintRbn3_Type = 7
                gstrNameY = .rbn3_7.Text
            End If
            If .rbn3_8.Checked Then
                gintRbn3_Type = 8
                gstrNameY = .rbn3_8.Text
            End If
            ' CInt raises an exception when the text is empty or not numeric, so both rank fields
            ' must hold numbers by the time this runs.
            gintRank_A = CInt(.txt委託From.Text)
            gintRank_B = CInt(.txt委託To.Text)

        End With
    End Sub
#End Region
#Region "たてランク処理"
    ''' <summary>
    ''' Sorts gdtbMain in descending order on the measure chosen by gintRbn1_Type, then walks the
    ''' rows and writes a rank into T_RANKU. The table must already contain the U_, S_, Z_ and A_
    ''' measure columns and T_RANKU, because both the sort expressions and the row reads use them.
    ''' </summary>
    Private Sub subたてランク処理()
        Dim dec_count, dec_sum, dec_jyohjokei, dec_a, dec_b As Decimal
        Dim int_loop, int_count As Integer
        Dim drw_TEMP As DataRow
        Dim dtb_TEMP As DataTable
        Dim drv_TEMP As DataRowView
        Dim stw_sort As String = ""

        Dim int_jyohjyoRank_a As Integer
        Dim int_jyohjyoRank_b As Integer

        ' The percentages come from sub条件把握; if it has not run, the values left over in gintRank_A
        ' and gintRank_B are used.
        int_jyohjyoRank_a = gintRank_A
        int_jyohjyoRank_b = gintRank_B

        ' Each type sorts on its own measure first and on a second measure to break ties, and
        ' picks the matching shared total. For type 0 the sort string stays empty and the total
        ' stays 0.
        Select Case gintRbn1_Type
            Case 1
                stw_sort = " U_KOSU DESC , U_URKEI DESC　"
                dec_jyohjokei = gdecTU_Kosu
            Case 2
                stw_sort = " U_URKEI DESC , U_KOSU DESC "
                dec_jyohjokei = gdecTU_URkei
            Case 3
                stw_sort = " S_KOSU DESC , S_UKEI DESC "
                dec_jyohjokei = gdecTS_Kosu
            Case 4
                stw_sort = " S_UKEI DESC , S_KOSU DESC "
                dec_jyohjokei = gdecTS_Ukei
            Case 5
                stw_sort = " Z_KOSU DESC , Z_UKEI DESC "
                dec_jyohjokei = gdecTZ_Kosu
            Case 6
                stw_sort = " Z_UKEI DESC , Z_KOSU DESC "
                dec_jyohjokei = gdecTZ_Ukei
            Case 7
                stw_sort = " A_RITU DESC , A_KIN  DESC "
                dec_jyohjokei = gdecTA_ritu
            Case 8
                stw_sort = " A_KIN  DESC　, A_RITU DESC "
                dec_jyohjokei = gdecTA_kin
        End Select

        ''ﾗﾝｸ区分設定
        dec_a = (dec_jyohjokei * int_jyohjyoRank_a) / 100   'AからAの売上
        ' Converts the two percentages into amounts of the total. For example, a total of 1000
        ' with A = 70 and B = 90 gives dec_a = 700 and dec_b = 900.
        dec_b = (dec_jyohjokei * int_jyohjyoRank_b) / 100   'BからBの売上
        ''

        Dim dvw As DataView = gdtbMain.DefaultView
        'tempテーブルをクリニングしておく

        dtb_TEMP = gdtbMain.Clone

        'ソート後のデータを取り込む
        dvw.Sort = stw_sort

        ' The sort applies only to the view, and Rows(index) follows the order in which rows were
        ' added. Importing into an empty clone in view order makes the index loop below visit the
        ' rows sorted.
        For Each drv_TEMP In dvw
            dtb_TEMP.ImportRow(drv_TEMP.Row)
        Next drv_TEMP

        ' The old table's rows are cleared before the field is pointed at the sorted clone, so any
        ' other holder of the old table reference sees it empty.
        gdtbMain.Clear()

        gdtbMain = dtb_TEMP


        '初期化
        dec_count = 0  'ランク用ワーク
        dec_sum = 0
        ' The count is taken from the new, sorted table, so the loop below covers exactly the
        ' imported rows.
        int_count = gdtbMain.Rows.Count
        '通常ランク処理
        For int_loop = 0 To int_count - 1
            ' For type 0 no case matches, so dec_count stays 0 for every row and every row gets
            ' rank 0.
            drw_TEMP = gdtbMain.Rows(int_loop)
            Select Case gintRbn1_Type
                Case 1
                    dec_count = CDec(drw_TEMP("U_KOSU"))   '売上
                Case 2
                    dec_count = CDec(drw_TEMP("U_URKEI"))  '売上
                Case 3
                    dec_count = CDec(drw_TEMP("S_KOSU"))   '粗利
                Case 4
                    dec_count = CDec(drw_TEMP("S_UKEI"))   '粗利
                Case 5
                    dec_count = CDec(drw_TEMP("Z_KOSU"))   '在庫
                Case 6
                    dec_count = CDec(drw_TEMP("Z_UKEI"))   '在庫
                Case 7
                    dec_count = CDec(drw_TEMP("A_RITU"))   '販売率
                Case 8
                    dec_count = CDec(drw_TEMP("A_KIN"))    '販売金額
            End Select

            ' Rows whose measure is zero get rank 0 and add nothing to the running sum, so they do
            ' not move the boundaries for the rows after them.
            If dec_count = 0 Then
                'ゼロの場合0
                drw_TEMP("T_RANKU") = 0
            Else
                ' Type 7 counts rows instead of summing amounts, and compares the count with the
                ' total minus each boundary amount.
                If gintRbn1_Type = 7 Then
                    dec_sum = dec_sum + 1
                    ' For example, a total of 10 with A = 50 and B = 80 gives thresholds of 2 and
                    ' 5: the first nonzero row gets 3, the second to fourth rows get 2, and the
                    ' fifth row onward gets 1.
                    If dec_sum < (dec_jyohjokei - dec_b) Then
                        drw_TEMP("T_RANKU") = 3
                    ElseIf dec_sum < (dec_jyohjokei - dec_a) Then
                        drw_TEMP("T_RANKU") = 2
                    Else
                        drw_TEMP("T_RANKU") = 1
                    End If

                Else
                    ' Ranks by running total in descending order. With the 700 and 900 bounds
                    ' above and values 500, 150, 100, 150, 100, the running sums 500 and 650 give
                    ' 3, 750 gives 2, and 900 and 1000 give 1, because each test is strictly less
                    ' than.
                    dec_sum = dec_sum + dec_count
                    If dec_sum < dec_a Then
                        drw_TEMP("T_RANKU") = 3
                    ElseIf dec_sum < dec_b Then
                        drw_TEMP("T_RANKU") = 2
                    Else
                        drw_TEMP("T_RANKU") = 1
                    End If
                End If

            End If

        Next int_loop

    End Sub
#End Region

End Class
