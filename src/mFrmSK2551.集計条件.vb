' Turns the range inputs on gFrmプリント範囲 into filter conditions stored on gFrm集計明細, mostly as
' gPara基本 entries holding a where-flag and a From/To pair. For each item the flag in gudt項目Data
' decides whether it is handled at all, and mintToTxtFlag decides whether the To box is used or
' the From value is copied into both ends. An input that spans the item's whole code range leaves
' its entry as it was, so no filter is added. Store ranges picked one by one on the store
' selection screen are copied into the mudtTENPO_SET list instead of a From/To pair.
Imports System.Data.OracleClient
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Export.Pdf
Imports System.Data.SqlClient
Imports SK2551.ModSK2551A_Main

Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form


    '-------------------------------------------------------------------------------
    '　機能：共通項目を設定する
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub sub集計明細_共通項目作成()

        ' Both date bounds are read as eight-digit numbers further down, before the date item's
        ' flag is checked.
        Dim lngTo年月日 As Long
        Dim lngFrom年月日 As Long
        ' Every gPara基本 slot touched below uses a fixed index per item (3 store, 4 major class, 5
        ' class, 6 department, 7 supplier, 8 maker, 9 class code, 10 item, 11 staff, 12 customer,
        ' 19 consignment, 15 report, 20 register, 26 part number, 27 colour, 28 size, 29 season,
        ' 35 date). Other code reading these filters must use the same indexes.
        With gFrm集計明細

            '①店舗範囲
            '②大分類範囲
            '③分類範囲
            '④部門範囲
            '⑤仕入先範囲
            '⑥メーカー範囲
            '⑦クラス範囲
            '⑧商品範囲
            '⑨担当者範囲
            '⑩得意先範囲
            '⑪委託範囲
            '⑫レポート範囲
            '⑬レジ範囲

            '  取出項目
            If gudt項目Data(C_店舗).mintFlag <> 0 Then
                '全店
                If gintIni処理店舗 = 99999 Then
                    '店舗範囲印字設定している場合

                    If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                        '共通FREE店舗
                        sub店舗_範囲_To_集計()
                    Else
                        ' Only reached when the store flag is nonzero and not 10 or 11. From 0
                        ' with To at 99999 or above counts as all stores and clears the
                        ' where-flag. CLng throws on empty or non-numeric text, so both boxes must
                        ' hold numbers.
                        If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                            '全店
                            .gPara基本(3).blnWhereFlag = False
                        Else
                            'チェックを行う
                            .gPara基本(3).blnWhereFlag = True
                            ' For example From 3 and To 7 filters stores 3 through 7. Unlike most
                            ' items below, the To box is always used here, whatever mintToTxtFlag
                            ' holds.
                            .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                            .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                        End If
                    End If
                Else
                    '店舗ユーザー
                    .gPara基本(3).blnWhereFlag = True
                    ' When gintIni処理店舗 is not 99999, the screen inputs are ignored. The filter is
                    ' pinned to that single store by making From and To equal.
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗

                End If
            End If

            '大分類印字あり
            If gudt項目Data(C_大分).mintFlag = 1 Then
                ' The major class item is only handled when its flag is exactly 1. From 0 with To
                ' at 9999 or above is treated as all, and nothing is written, so any earlier
                ' where-flag value on slot 4 stays.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                    '全大分類
                Else
                    .gPara基本(4).blnWhereFlag = True
                    ' A mintToTxtFlag of 1 means a true From/To range. Any other value filters on
                    ' the single From code. With From 10 and To 20 the result is 10..20 in the
                    ' first case and 10..10 in the second.
                    If gudt項目Data(C_大分).mintToTxtFlag = 1 Then
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)


                    Else
                        ' The To text is not read in this branch, so only the From box needs a
                        ' valid number.
                        .gPara基本(4).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                        .gPara基本(4).lngTo = CLng(gFrmプリント範囲.txt大分類From.Text)

                    End If
                End If
            End If
            '分類印字あり
            If gudt項目Data(C_分類).mintFlag = 1 Then
                ' Same pattern as the major class, written to slot 5 with the same 9999 all-range
                ' limit.
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                    '全分類
                Else
                    .gPara基本(5).blnWhereFlag = True
                    If gudt項目Data(C_分類).mintToTxtFlag = 1 Then
                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                    Else

                        .gPara基本(5).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                        .gPara基本(5).lngTo = CLng(gFrmプリント範囲.txt分類From.Text)

                    End If
                End If
            End If

            ' The department, supplier, maker and season items accept any nonzero flag. Flags 10
            ' and 11 hand the work to a separate routine, and every other nonzero value uses the
            ' text boxes.
            If gudt項目Data(C_部門).mintFlag <> 0 Then
                If gudt項目Data(C_部門).mintFlag = 10 Or gudt項目Data(C_部門).mintFlag = 11 Then
                    '部門範囲
                    sub部門_範囲_To_集計()
                Else
                    ' The department all-range test uses 9999 as its upper limit. Only a From of
                    ' exactly 0 qualifies.
                    If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                        '全部門
                    Else
                        .gPara基本(6).blnWhereFlag = True
                        If gudt項目Data(C_部門).mintToTxtFlag = 1 Then
                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                        Else

                            .gPara基本(6).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                            .gPara基本(6).lngTo = CLng(gFrmプリント範囲.txt部門From.Text)

                        End If
                    End If
                End If
            End If

            ' The supplier item follows the department pattern, written to slot 7, with flags 10
            ' and 11 going to sub仕入先_範囲_To_集計.
            If gudt項目Data(C_仕入先).mintFlag <> 0 Then
                If gudt項目Data(C_仕入先).mintFlag = 10 Or gudt項目Data(C_仕入先).mintFlag = 11 Then
                    '仕入先範囲
                    sub仕入先_範囲_To_集計()
                Else
                    ' Supplier codes use 999999 as the all-range limit.
                    If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                        '全仕入先
                    Else
                        .gPara基本(7).blnWhereFlag = True
                        If gudt項目Data(C_仕入先).mintToTxtFlag = 1 Then
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                        Else
                            .gPara基本(7).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                            .gPara基本(7).lngTo = CLng(gFrmプリント範囲.txt仕入先From.Text)
                        End If
                    End If
                End If
            End If

            ' The maker item follows the same pattern, writing to slot 8.
            If gudt項目Data(C_メーカー).mintFlag <> 0 Then
                If gudt項目Data(C_メーカー).mintFlag = 10 Or gudt項目Data(C_メーカー).mintFlag = 11 Then
                    'メーカー範囲
                    subメーカー_範囲_To_集計()
                Else
                    ' Maker codes use 999999999 as the all-range limit.
                    If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                        '全メーカー
                    Else
                        .gPara基本(8).blnWhereFlag = True
                        If gudt項目Data(C_メーカー).mintToTxtFlag = 1 Then
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                        Else
                            .gPara基本(8).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                            .gPara基本(8).lngTo = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                        End If
                    End If
                End If
            End If

            ' The class item is only handled when its flag is exactly 1, with 9999 as the
            ' all-range limit.
            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                    '全クラス
                Else
                    .gPara基本(9).blnWhereFlag = True
                    If gudt項目Data(C_クラス).mintToTxtFlag = 1 Then
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                    Else
                        .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                        .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    End If
                End If
            End If

            ' The item code test accepts any nonzero flag, but unlike the department group there
            ' is no 10/11 branch, so every nonzero flag reads the text boxes.
            If gudt項目Data(C_商品).mintFlag <> 0 Then
                ' The 13-digit all-range limit 9999999999999 still fits in a Long, so CLng does
                ' not overflow for codes of that length.
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                    '全商品
                Else
                    .gPara基本(10).blnWhereFlag = True
                    If gudt項目Data(C_商品).mintToTxtFlag = 1 Then
                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                    Else

                        .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                        .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品From.Text)

                    End If
                End If
            End If

            ' The staff item uses the same 13-digit limit as item codes and writes to slot 11.
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                    '全担当者
                Else
                    .gPara基本(11).blnWhereFlag = True
                    If gudt項目Data(C_担当者).mintToTxtFlag = 1 Then
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                    Else
                        .gPara基本(11).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                        .gPara基本(11).lngTo = CLng(gFrmプリント範囲.txt担当者From.Text)
                    End If
                End If
            End If

            ' The customer item also uses the 13-digit limit, writing to slot 12.
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                    '全得意先
                Else
                    .gPara基本(12).blnWhereFlag = True
                    If gudt項目Data(C_得意先).mintToTxtFlag = 1 Then
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                    Else
                        .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                        .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先From.Text)
                    End If
                End If
            End If

            If gudt項目Data(C_委託).mintFlag = 1 Then
                ' This test needs To to equal 999999999 exactly. A larger To value, or any From
                ' other than 0, adds a consignment filter on slot 19.
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                    '全委託
                Else
                    .gPara基本(19).blnWhereFlag = True
                    If gudt項目Data(C_委託).mintToTxtFlag = 1 Then
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                    Else
                        .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                        .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託From.Text)
                    End If
                End If
            End If
            ' The report item writes to slot 15 with a 9999 limit.
            If gudt項目Data(C_レポート).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                    '全レポート
                Else
                    .gPara基本(15).blnWhereFlag = True
                    If gudt項目Data(C_レポート).mintToTxtFlag = 1 Then
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)
                    Else
                        .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                        .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    End If
                End If
            End If

            ' The register item writes to slot 20 with a 9999 limit.
            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                    '全レジ
                Else
                    .gPara基本(20).blnWhereFlag = True
                    If gudt項目Data(C_レジ).mintToTxtFlag = 1 Then
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                    Else
                        .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                        .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    End If
                End If
            End If
            If gudt項目Data(C_品番).mintFlag = 1 Then
                ' Part numbers are compared as strings, not numbers. The all-range case needs a
                ' blank From (spaces trimmed) and a To that sorts at or after the
                ' fifteen-character "z" string. The To box is not trimmed.
                If gFrmプリント範囲.txt品番From.Text.Trim = "" And gFrmプリント範囲.txt品番To.Text >= "zzzzzzzzzzzzzzz" Then
                    '全品番
                Else
                    ' Slot 26 only gets the where-flag set. The bounds themselves go into
                    ' gstrHINBANFrom and gstrHINBANTo as the raw text.
                    .gPara基本(26).blnWhereFlag = True
                    If gudt項目Data(C_品番).mintToTxtFlag = 1 Then
                        ' The text is stored untrimmed, so leading or trailing spaces in the boxes
                        ' become part of the bounds.
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番To.Text
                    Else
                        .gstrHINBANFrom = gFrmプリント範囲.txt品番From.Text
                        .gstrHINBANTo = gFrmプリント範囲.txt品番From.Text

                    End If
                End If
            End If
            ' The colour item writes to slot 27 with a three-digit limit of 999.
            If gudt項目Data(C_カラー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtカラーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtカラーTo.Text) >= 999 Then
                    '全カラー
                Else
                    .gPara基本(27).blnWhereFlag = True
                    If gudt項目Data(C_カラー).mintToTxtFlag = 1 Then
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーTo.Text)
                    Else
                        .gPara基本(27).lngFrom = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                        .gPara基本(27).lngTo = CLng(gFrmプリント範囲.txtカラーFrom.Text)
                    End If
                End If
            End If
            ' The size item writes to slot 28, also with a 999 limit.
            If gudt項目Data(C_サイズ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtサイズFrom.Text) = 0 And CLng(gFrmプリント範囲.txtサイズTo.Text) >= 999 Then
                    '全サイズ
                Else
                    .gPara基本(28).blnWhereFlag = True
                    If gudt項目Data(C_サイズ).mintToTxtFlag = 1 Then
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズTo.Text)
                    Else
                        .gPara基本(28).lngFrom = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                        .gPara基本(28).lngTo = CLng(gFrmプリント範囲.txtサイズFrom.Text)
                    End If
                End If
            End If

            ' The season item follows the department pattern. Flags 10 and 11 call sub季節_範囲_To_集計,
            ' and the text range goes to slot 29.
            If gudt項目Data(C_季節).mintFlag <> 0 Then
                If gudt項目Data(C_季節).mintFlag = 10 Or gudt項目Data(C_季節).mintFlag = 11 Then
                    '季節範囲
                    sub季節_範囲_To_集計()
                Else
                    If CLng(gFrmプリント範囲.txt季節From.Text) = 0 And CLng(gFrmプリント範囲.txt季節To.Text) >= 999 Then
                        '全季節
                    Else
                        .gPara基本(29).blnWhereFlag = True
                        If gudt項目Data(C_季節).mintToTxtFlag = 1 Then
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節To.Text)
                        Else
                            .gPara基本(29).lngFrom = CLng(gFrmプリント範囲.txt季節From.Text)
                            .gPara基本(29).lngTo = CLng(gFrmプリント範囲.txt季節From.Text)
                        End If
                    End If
                End If
            End If

            ' Removing the slashes turns a yyyy/MM/dd entry into the number yyyyMMdd, so plain
            ' numeric order matches date order. This conversion runs before the date flag is
            ' checked, so both date boxes must always hold convertible text.
            lngFrom年月日 = CLng(Replace(gFrmプリント範囲.txt年月日From.Text, "/", ""))
            lngTo年月日 = CLng(Replace(gFrmプリント範囲.txt年月日To.Text, "/", ""))
            If gudt項目Data(C_年月日).mintFlag = 1 Then
                ' The date item has no single-value mode. Both converted bounds are stored as they
                ' are, and 0 to 99999999 or above counts as all dates.
                If lngFrom年月日 = 0 And lngTo年月日 >= 99999999 Then
                    '全年月日
                Else
                    .gPara基本(35).blnWhereFlag = True
                    .gPara基本(35).lngFrom = lngFrom年月日
                    .gPara基本(35).lngTo = lngTo年月日
                End If
            End If
        End With

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：店舗範囲印字ありの場合の対象店舗を集計ワークに格納する
    '　引数：なし
    '　戻値：なし
    '-------------------------------------------------------------------------------
    Private Sub sub店舗_範囲_To_集計()

        Dim i As Integer
        Dim intCount As Integer
        ' mintTenpo_Max on the selection screen gives the number of candidate stores. Only indexes
        ' 0 to mintTenpo_Max-1 of its list are scanned.
        Dim j As Integer = gFrmプリント範囲.gFrm店舗選択.mintTenpo_Max

        With gFrm集計明細

            ' Starting at -1 lets the first selected store land at index 0 right after the
            ' increment.
            intCount = -1 'カウンタ
            ' The where-flag is set even if no store ends up selected. In that case the filter
            ' list is empty and mintTENPO_Free_MAX stays 0.
            .gPara基本(3).blnWhereFlag = True
            ' A bound of -1 creates an empty array, which clears any stores left over from an
            ' earlier run before the list is rebuilt.
            ReDim .mudtTENPO_SET(-1)
            .mintTENPO_Free_MAX = 0
            ' mblnTenpoFree marks that the store filter now comes from this list rather than from
            ' the From/To pair of slot 3.
            .mblnTenpoFree = True
            For i = 0 To j - 1
                ' Only rows whose blnTSEL is True are copied, in their original order. Their intCd
                ' values are packed into consecutive indexes.
                If gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).blnTSEL = True Then
                    'インデックス調整
                    intCount += 1
                    ' The count is kept one above the last index. For example, if rows 1 and 4 are
                    ' selected, the list holds two codes at indexes 0 and 1, and
                    ' mintTENPO_Free_MAX ends at 2.
                    .mintTENPO_Free_MAX = intCount + 1
                    '再配列
                    ReDim Preserve .mudtTENPO_SET(intCount)
                    ' ReDim Preserve has grown the array by one element just before this, so the
                    ' new code is written into the slot that was just created.
                    .mudtTENPO_SET(intCount) = gFrmプリント範囲.gFrm店舗選択.mudtTENPO_SET(i).intCd
                End If
            Next

        End With

    End Sub

End Class
