' Gives each row of the shared table gdtbMain a horizontal rank from 0 to 3, based on its running
' share of a chosen measure. It then combines that rank with the row's existing T_RANKU to place
' the row in one of sixteen zones, and counts the rows in each zone. The ranking reads
' gintRbn3_Type to pick the measure column and its grand total, and uses gintRank_A and gintRank_B
' as percentage cut-offs. It replaces gdtbMain with a sorted copy and walks that copy from the
' top, adding up values as it goes. The zone routine reads the Y_RANKU values written by the
' ranking, so it must be called after it; it writes ZONE and the shared gintZone_Count array.
Option Strict Off
Option Explicit On

Imports System.Data.OracleClient

Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form

#Region "よこランク処理"
    '      処理概要：データの集計計算

    Private Sub subよこランク処理()

        Dim decTableA As Decimal
        Dim decTableB As Decimal
        Dim decWork As Decimal
        Dim decWorkA_Kei As Decimal
        Dim decRow_Value As Decimal
        Dim intRank_A As Integer
        Dim intRank_B As Integer
        Dim intLoop2 As Integer
        Dim intCount As Integer
        Dim strSort_Data As String = ""
        Dim rw_Main As DataRow
        Dim tb_Temp As DataTable

        intRank_A = gintRank_A
        intRank_B = gintRank_B

        Dim dvA As DataView = gdtbMain.DefaultView

        'ダミーテーブル
        tb_Temp = gdtbMain.Clone()

        ' Each type uses one column as the main sort key and its partner column as the
        ' tie-breaker, and puts the matching grand total in decWork. Any other type leaves the
        ' sort empty and decWork at zero. decRow_Value is then never read from a row, so every row
        ' gets Y_RANKU 0.
        Select Case gintRbn3_Type
            Case 1
                strSort_Data = " U_KOSU DESC , U_URKEI DESC　"
                decWork = gdecTU_Kosu
            Case 2
                strSort_Data = " U_URKEI DESC , U_KOSU DESC "
                decWork = gdecTU_URkei
            Case 3
                strSort_Data = " S_KOSU DESC , S_UKEI DESC "
                decWork = gdecTS_Kosu
            Case 4
                strSort_Data = " S_UKEI DESC , S_KOSU DESC "
                decWork = gdecTS_Ukei
            Case 5
                strSort_Data = " Z_KOSU DESC , Z_UKEI DESC "
                decWork = gdecTZ_Kosu
            Case 6
                strSort_Data = " Z_UKEI DESC , Z_KOSU DESC "
                decWork = gdecTZ_Ukei
            Case 7
                strSort_Data = " A_RITU DESC , A_KIN DESC  "
                decWork = gdecTA_ritu
            Case 8
                strSort_Data = " A_KIN  DESC　, A_RITU DESC "
                decWork = gdecTA_kin
        End Select
        ' Thresholds are percentages of the total: with decWork 1000, intRank_A 70 and intRank_B
        ' 90, decTableA is 700 and decTableB is 900.
        decTableA = (decWork * intRank_A) / 100
        decTableB = (decWork * intRank_B) / 100

        With dvA
            .Sort = strSort_Data            ' ｿｰﾄをセットする 

            Dim drv As DataRowView
            ' Importing the rows of the sorted view into the empty clone gives a table whose
            ' physical row order matches the sort. The loop below depends on this, because it
            ' reads Rows by index and not through the view.
            For Each drv In dvA
                tb_Temp.ImportRow(drv.Row)
            Next drv
        End With
        'テーブルをクリアしてソートしたものを入れ直す
        gdtbMain.Clear()
        ' gdtbMain now refers to the sorted copy. The old table was emptied first, so anything
        ' still holding it sees no rows.
        gdtbMain = tb_Temp

        ' The running total starts again on each call and builds in sort order, so a row's rank
        ' depends on every row above it.
        decRow_Value = 0
        decWorkA_Kei = 0

        intCount = gdtbMain.Rows.Count
        For intLoop2 = 0 To intCount - 1

            rw_Main = gdtbMain.Rows(intLoop2)
            Select Case gintRbn3_Type
                Case 1
                    ' With Option Strict Off, the Object returned by Item is converted to Decimal
                    ' implicitly; a DBNull value raises a cast error here.
                    decRow_Value = rw_Main.Item("U_KOSU")
                Case 2
                    decRow_Value = rw_Main.Item("U_URKEI")
                Case 3
                    decRow_Value = rw_Main.Item("S_KOSU")
                Case 4
                    decRow_Value = rw_Main.Item("S_UKEI")
                Case 5
                    decRow_Value = rw_Main.Item("Z_KOSU")
                Case 6
                    decRow_Value = rw_Main.Item("Z_UKEI")
                Case 7
                    decRow_Value = rw_Main.Item("A_RITU")
                Case 8
                    decRow_Value = rw_Main.Item("A_KIN")
            End Select

            ' Rows with zero value get rank 0 and add nothing to the running total or count.
            If decRow_Value = 0 Then
                rw_Main.Item("Y_RANKU") = 0
            Else
                ' For type 7 the running value is a count of nonzero rows, not a sum. It is
                ' compared against decWork minus each threshold, and ranks run 3, 2, 1 down the
                ' list as for the other types.
                If gintRbn3_Type = 7 Then
                    decWorkA_Kei = decWorkA_Kei + 1
                    If decWorkA_Kei < decWork - decTableB Then
                        rw_Main.Item("Y_RANKU") = 3
                    ElseIf decWorkA_Kei < decWork - decTableA Then
                        rw_Main.Item("Y_RANKU") = 2
                    Else
                        rw_Main.Item("Y_RANKU") = 1
                    End If
                Else
                    ' Continuing the example, values 500, 200, 150, 100 and 50 give running totals
                    ' 500, 700, 850, 950 and 1000, and ranks 3, 2, 2, 1 and 1. A total that
                    ' reaches a threshold exactly falls into the next lower rank.
                    decWorkA_Kei = decWorkA_Kei + decRow_Value
                    ' If decTableA is not below decTableB, rank 2 is never given.
                    If decWorkA_Kei < decTableA Then
                        rw_Main.Item("Y_RANKU") = 3
                    ElseIf decWorkA_Kei < decTableB Then
                        rw_Main.Item("Y_RANKU") = 2
                    Else
                        rw_Main.Item("Y_RANKU") = 1
                    End If
                End If
            End If
        Next
    End Sub
#End Region

#Region "ランク毎のアイテム数を求める処理"
    '      処理概要：データの集計計算
    Private Sub subランクアイテム数()

        Dim intLoop1 As Integer
        Dim intCount As Integer

        Dim wk_Zan As Integer
        Dim wk_Zan_Y As Integer

        Dim rw_Main As DataRow

        'ゾーンのクリア
        For intLoop1 = 1 To 16
            ' Slots 1 to 16 are reset before counting, so the counts reflect only the current
            ' table; index 0 is left as it is.
            gintZone_Count(intLoop1) = 0
        Next

        intCount = gdtbMain.Rows.Count
        For intLoop1 = 0 To intCount - 1

            rw_Main = gdtbMain.Rows(intLoop1)

            ' Both columns are expected to hold 0 to 3, with Y_RANKU already filled by the
            ' horizontal ranking. A DBNull in either column fails the Integer conversion.
            wk_Zan = rw_Main.Item("T_RANKU")
            wk_Zan_Y = rw_Main.Item("Y_RANKU")

            ' The zone is (3 - T_RANKU) * 4 + (3 - Y_RANKU) + 1. So T 3 with Y 3 is zone 1, T 2
            ' with Y 1 is zone 7, and T 0 with Y 0 is zone 16. A rank outside 0 to 3 leaves ZONE
            ' unchanged and adds to no count.
            Select Case wk_Zan
                Case 3
                    Select Case wk_Zan_Y
                        Case 3
                            rw_Main.Item("ZONE") = 1
                            gintZone_Count(1) += 1
                        Case 2
                            rw_Main.Item("ZONE") = 2
                            gintZone_Count(2) += 1
                        Case 1
                            rw_Main.Item("ZONE") = 3
                            gintZone_Count(3) += 1
                        Case 0
                            rw_Main.Item("ZONE") = 4
                            gintZone_Count(4) += 1
                    End Select
                Case 2
                    Select Case wk_Zan_Y
                        Case 3
                            rw_Main.Item("ZONE") = 5
                            gintZone_Count(5) += 1
                        Case 2
                            rw_Main.Item("ZONE") = 6
                            gintZone_Count(6) += 1
                        Case 1
                            rw_Main.Item("ZONE") = 7
                            gintZone_Count(7) += 1
                        Case 0
                            rw_Main.Item("ZONE") = 8
                            gintZone_Count(8) += 1
                    End Select
                Case 1
                    Select Case wk_Zan_Y
                        Case 3
                            rw_Main.Item("ZONE") = 9
                            gintZone_Count(9) += 1
                        Case 2
                            rw_Main.Item("ZONE") = 10
                            gintZone_Count(10) += 1
                        Case 1
                            rw_Main.Item("ZONE") = 11
                            gintZone_Count(11) += 1
                        Case 0
                            rw_Main.Item("ZONE") = 12
                            gintZone_Count(12) += 1
                    End Select
                Case 0
                    Select Case wk_Zan_Y
                        Case 3
                            rw_Main.Item("ZONE") = 13
                            gintZone_Count(13) += 1
                        Case 2
                            rw_Main.Item("ZONE") = 14
                            gintZone_Count(14) += 1
                        Case 1
                            rw_Main.Item("ZONE") = 15
                            gintZone_Count(15) += 1
                        Case 0
                            rw_Main.Item("ZONE") = 16
                            gintZone_Count(16) += 1
                    End Select
            End Select
        Next
    End Sub
#End Region

End Class
