' Aggregates source rows into two in-memory summary tables, gdtbMain and gdtbTotal, at several
' grouping levels, with 99999 in a key column marking a subtotal or grand-total row.
' subRowData_Syori_Main and subRowData_Syori_Total take one source row per call; each puts a key
' into the shared gItemData, looks it up with Rows.Find, and then either inserts a new row or adds
' the source amounts to the row it found. The insert and update helpers read the key from
' gItemData, and for the total table the amount as well, so those fields must be set just before
' each call. Every amount goes into a column 0 total and into one of nine columns chosen by
' GHINKUBN.
Option Strict Off
Option Explicit On
Imports System.Data.SqlTypes
Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form

#Region "集計処理"
    '-------------------------------------------------------------------
    '   集計処理系
    '-------------------------------------------------------------------

    ''' <summary>
    ''' メインテーブルの処理
    ''' </summary>
    ''' <param name="intTYpe">0:紐付き  1:棚卸在庫</param>
    Private Sub subRowData_Syori_Main(ByVal intTYpe As Integer, ByVal dROW As System.Data.DataRow)
        ' rowFind is the existing summary row for the current key, or Nothing when that key has
        ' not been seen yet.
        Dim rowFind As System.Data.DataRow
        ' Rows.Find matches these three values against gdtbMain's primary key in order, so the key
        ' must be DBNRI, BUNRI, BUMON in that order, the same columns subMain_Insert fills.
        Dim pk(2) As Object

        '-----------------------------------------------
        '   分類３を集計する
        '-----------------------------------------------
        gItemData.intDBNRI = dROW("GDBNRI")
        ' The key goes into gItemData as well as pk because subMain_Insert reads the new row's key
        ' and name from gItemData, not from dROW.
        gItemData.intBUNRI = dROW("GBUNRI")
        gItemData.intBUMON = dROW("GBUMON")

        ' Rows of classification 9 get no per-department row; they reach gdtbMain only through the
        ' BUMON 99/100 branch below.
        If gItemData.intBUNRI <> 9 Then
            pk(0) = gItemData.intDBNRI
            pk(1) = gItemData.intBUNRI
            pk(2) = gItemData.intBUMON

            ' Each lookup ends in exactly one of insert or update, so a key never gets a second
            ' row.
            rowFind = gdtbMain.Rows.Find(pk)
            If rowFind Is Nothing = True Then
                subMain_Insert(intTYpe, dROW)
            Else
                Select Case intTYpe
                    Case 0      '---売上が対象
                        subMain_Update(rowFind, dROW)
                    Case 1      '---在庫が対象
                        subMain_Update_Zaiko(rowFind, dROW)
                End Select
            End If

        End If
        '-----------------------------------------------
        '   分類２を集計する
        '-----------------------------------------------
        Select Case gItemData.intBUNRI
            ' Example: GDBNRI=1, GBUNRI=2, GBUMON=305 updates (1,2,305) above, (1,2,99999) here
            ' and (1,99999,99999) below; classifications other than 1, 2 and 9 get no subtotal
            ' here.
            Case 1, 2   '---納品、GOODS
                gItemData.intDBNRI = dROW("GDBNRI")
                gItemData.intBUNRI = dROW("GBUNRI")
                ' 99999 in BUMON marks a classification subtotal, which subMain_Insert names by
                ' classification instead of by department.
                gItemData.intBUMON = 99999

                pk(0) = gItemData.intDBNRI
                pk(1) = gItemData.intBUNRI
                pk(2) = gItemData.intBUMON

                rowFind = gdtbMain.Rows.Find(pk)
                If rowFind Is Nothing = True Then
                    subMain_Insert(intTYpe, dROW)
                Else
                    Select Case intTYpe
                        Case 0
                            subMain_Update(rowFind, dROW)
                        Case 1
                            subMain_Update_Zaiko(rowFind, dROW)
                    End Select
                End If
            ' intBUNRI still holds the row's own value here, since none of the steps above change
            ' it.
            Case 9
                '-----------------------------------------------
                '   分類９を集計する
                '-----------------------------------------------
                Select Case gItemData.intBUMON
                    ' Only departments 99 and 100 feed the classification 9 subtotal; any other
                    ' department of classification 9 is counted nowhere except the DBNRI grand
                    ' total below.
                    Case 99, 100
                        gItemData.intDBNRI = dROW("GDBNRI")
                        gItemData.intBUNRI = dROW("GBUNRI")
                        gItemData.intBUMON = 99999

                        pk(0) = gItemData.intDBNRI
                        pk(1) = gItemData.intBUNRI
                        pk(2) = gItemData.intBUMON

                        rowFind = gdtbMain.Rows.Find(pk)
                        If rowFind Is Nothing = True Then
                            subMain_Insert(intTYpe, dROW)
                        Else
                            Select Case intTYpe
                                Case 0      '---売上が対象
                                    subMain_Update(rowFind, dROW)
                                Case 1      '---在庫が対象
                                    subMain_Update_Zaiko(rowFind, dROW)
                            End Select
                        End If
                End Select
        End Select

        '-----------------------------------------------
        '   分類０を集計する
        '-----------------------------------------------
        Select Case gItemData.intDBNRI
            ' Only DBNRI 1 gets a grand-total row; intDBNRI is still the row's value because every
            ' branch above re-reads GDBNRI.
            Case 1
                gItemData.intDBNRI = dROW("GDBNRI")
                ' With both BUNRI and BUMON at 99999, subMain_Insert names this row "TTL".
                gItemData.intBUNRI = 99999
                gItemData.intBUMON = 99999

                pk(0) = gItemData.intDBNRI
                pk(1) = gItemData.intBUNRI
                pk(2) = gItemData.intBUMON

                rowFind = gdtbMain.Rows.Find(pk)
                If rowFind Is Nothing = True Then
                    subMain_Insert(intTYpe, dROW)
                Else
                    Select Case intTYpe
                        Case 0      '---売上が対象
                            subMain_Update(rowFind, dROW)
                        Case 1      '---在庫が対象
                            subMain_Update_Zaiko(rowFind, dROW)
                    End Select
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Creates the gdtbMain row for the key currently in gItemData and fills its amounts from dRow.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer, ByVal dRow As System.Data.DataRow)
        Dim rowNEW As System.Data.DataRow

        rowNEW = gdtbMain.NewRow

        rowNEW("DBNRI") = gItemData.intDBNRI
        rowNEW("BUNRI") = gItemData.intBUNRI
        rowNEW("BUMON") = gItemData.intBUMON

        ' The name follows the most specific key part that is not 99999: department, then
        ' classification, then "TTL" for the grand total.
        If gItemData.intBUMON <> 99999 Then
            rowNEW("NAME") = gFnc部門名称取得(gItemData.intBUMON)
        Else
            If gItemData.intBUNRI <> 99999 Then
                rowNEW("NAME") = gFnc分類名称取得(gItemData.intBUNRI)
            Else
                rowNEW("NAME") = "TTL"
            End If
        End If

        ' The amounts are added to rowNEW's current column values, so the amount columns of
        ' gdtbMain need a numeric default; a DBNull value would make CDec fail. An intType other
        ' than 0 or 1 adds the row with no amounts.
        Select Case intType
            Case 0       '---紐付き売上
                subMain_Update(rowNEW, dRow)
            Case 1      '---在庫

                subMain_Update_Zaiko(rowNEW, dRow)
        End Select
        ' The row is added only after it is filled, and from then on Find returns it, so later
        ' rows with the same key update it instead of inserting a duplicate key.
        gdtbMain.Rows.Add(rowNEW)
    End Sub

    ''' <summary>
    ''' Adds one source row's sales figures to a gdtbMain row, both to the column 0 total and to the
    ''' bucket chosen by the row's GHINKUBN.
    ''' </summary>
    Private Sub subMain_Update(ByVal rowFind As System.Data.DataRow, ByVal dRow As System.Data.DataRow)
        Dim decURUSOR As Decimal
        Dim decLoss As Decimal
        Dim decURAGT As Decimal
        Dim decURKEI As Decimal
        Dim intHINKUBN As Integer

        '---各変数を設定
        decURAGT = dRow("URIALL_SORI")
        decURKEI = dRow("URIALL_URKEI")
        ' The deduction is stored with its sign flipped, so an URIALL_UNEBIK of 500 adds -500 to
        ' LOSS.
        decLoss = CDec(dRow("URIALL_UNEBIK")) * -1
        decURUSOR = dRow("URIALL_UKEI")
        intHINKUBN = CInt(dRow("GHINKUBN"))

        ' Column 0 receives every row and exactly one of columns 1 to 9 receives it too, so on a
        ' row that starts at zero, column 0 equals the sum of columns 1 to 9.
        rowFind.Item("URKEI0") = CDec(rowFind.Item("URKEI0")) + decURKEI
        rowFind.Item("SORI0") = CDec(rowFind.Item("SORI0")) + decURAGT
        rowFind.Item("LOSS0") = CDec(rowFind.Item("LOSS0")) + decLoss
        rowFind.Item("UKEI0") = CDec(rowFind.Item("UKEI0")) + decURUSOR

        '---品区分により集計
        Select Case intHINKUBN
            ' GHINKUBN values map to columns as 65→1, 60→2, 12→3, 13→4, 45→5, 90→6, 97→7 and 98→8.
            Case 65
                rowFind.Item("URKEI1") = CDec(rowFind.Item("URKEI1")) + decURKEI
                rowFind.Item("SORI1") = CDec(rowFind.Item("SORI1")) + decURAGT
                rowFind.Item("LOSS1") = CDec(rowFind.Item("LOSS1")) + decLoss
                rowFind.Item("UKEI1") = CDec(rowFind.Item("UKEI1")) + decURUSOR
            Case 60
                rowFind.Item("URKEI2") = CDec(rowFind.Item("URKEI2")) + decURKEI
                rowFind.Item("SORI2") = CDec(rowFind.Item("SORI2")) + decURAGT
                rowFind.Item("LOSS2") = CDec(rowFind.Item("LOSS2")) + decLoss
                rowFind.Item("UKEI2") = CDec(rowFind.Item("UKEI2")) + decURUSOR
            Case 12
                rowFind.Item("URKEI3") = CDec(rowFind.Item("URKEI3")) + decURKEI
                rowFind.Item("SORI3") = CDec(rowFind.Item("SORI3")) + decURAGT
                rowFind.Item("LOSS3") = CDec(rowFind.Item("LOSS3")) + decLoss
                rowFind.Item("UKEI3") = CDec(rowFind.Item("UKEI3")) + decURUSOR
            Case 13
                rowFind.Item("URKEI4") = CDec(rowFind.Item("URKEI4")) + decURKEI
                rowFind.Item("SORI4") = CDec(rowFind.Item("SORI4")) + decURAGT
                rowFind.Item("LOSS4") = CDec(rowFind.Item("LOSS4")) + decLoss
                rowFind.Item("UKEI4") = CDec(rowFind.Item("UKEI4")) + decURUSOR
            Case 45
                rowFind.Item("URKEI5") = CDec(rowFind.Item("URKEI5")) + decURKEI
                rowFind.Item("SORI5") = CDec(rowFind.Item("SORI5")) + decURAGT
                rowFind.Item("LOSS5") = CDec(rowFind.Item("LOSS5")) + decLoss
                rowFind.Item("UKEI5") = CDec(rowFind.Item("UKEI5")) + decURUSOR
            Case 90
                rowFind.Item("URKEI6") = CDec(rowFind.Item("URKEI6")) + decURKEI
                rowFind.Item("SORI6") = CDec(rowFind.Item("SORI6")) + decURAGT
                rowFind.Item("LOSS6") = CDec(rowFind.Item("LOSS6")) + decLoss
                rowFind.Item("UKEI6") = CDec(rowFind.Item("UKEI6")) + decURUSOR
            Case 97
                rowFind.Item("URKEI7") = CDec(rowFind.Item("URKEI7")) + decURKEI
                rowFind.Item("SORI7") = CDec(rowFind.Item("SORI7")) + decURAGT
                rowFind.Item("LOSS7") = CDec(rowFind.Item("LOSS7")) + decLoss
                rowFind.Item("UKEI7") = CDec(rowFind.Item("UKEI7")) + decURUSOR
            Case 98
                rowFind.Item("URKEI8") = CDec(rowFind.Item("URKEI8")) + decURKEI
                rowFind.Item("SORI8") = CDec(rowFind.Item("SORI8")) + decURAGT
                rowFind.Item("LOSS8") = CDec(rowFind.Item("LOSS8")) + decLoss
                rowFind.Item("UKEI8") = CDec(rowFind.Item("UKEI8")) + decURUSOR
            ' Any GHINKUBN not listed above, including new codes, is added into column 9.
            Case Else
                rowFind.Item("URKEI9") = CDec(rowFind.Item("URKEI9")) + decURKEI
                rowFind.Item("SORI9") = CDec(rowFind.Item("SORI9")) + decURAGT
                rowFind.Item("LOSS9") = CDec(rowFind.Item("LOSS9")) + decLoss
                rowFind.Item("UKEI9") = CDec(rowFind.Item("UKEI9")) + decURUSOR
        End Select

    End Sub

    ''' <summary>
    ''' 在庫更新
    ''' </summary>
    Private Sub subMain_Update_Zaiko(ByVal rowFind As System.Data.DataRow, ByVal dRow As System.Data.DataRow)
        ' Adds the row's current stock figure to ZAIK0 and to the ZAIK column chosen by GHINKUBN,
        ' using the same code-to-column mapping as subMain_Update.
        Dim decZAI1 As Decimal
        Dim intHINKUBN As Integer

        decZAI1 = dRow("TOT1_UKEI")                         '---現在在庫
        intHINKUBN = CInt(dRow("GHINKUBN"))
        rowFind.Item("ZAIK0") = CDec(rowFind.Item("ZAIK0")) + decZAI1
        Select Case intHINKUBN
            Case 65
                rowFind.Item("ZAIK1") = CDec(rowFind.Item("ZAIK1")) + decZAI1
            Case 60
                rowFind.Item("ZAIK2") = CDec(rowFind.Item("ZAIK2")) + decZAI1
            Case 12
                rowFind.Item("ZAIK3") = CDec(rowFind.Item("ZAIK3")) + decZAI1
            Case 13
                rowFind.Item("ZAIK4") = CDec(rowFind.Item("ZAIK4")) + decZAI1
            Case 45
                rowFind.Item("ZAIK5") = CDec(rowFind.Item("ZAIK5")) + decZAI1
            Case 90
                rowFind.Item("ZAIK6") = CDec(rowFind.Item("ZAIK6")) + decZAI1
            Case 97
                rowFind.Item("ZAIK7") = CDec(rowFind.Item("ZAIK7")) + decZAI1
            Case 98
                rowFind.Item("ZAIK8") = CDec(rowFind.Item("ZAIK8")) + decZAI1
            Case Else
                rowFind.Item("ZAIK9") = CDec(rowFind.Item("ZAIK9")) + decZAI1
        End Select
    End Sub

    ''' <summary>
    ''' トータルテーブルの処理
    ''' </summary>
    Private Sub subRowData_Syori_Total(ByVal dROW As System.Data.DataRow)
        ' Unlike subRowData_Syori_Main, this runs all three levels for every row, with no filter
        ' on classification or department.
        Dim rowFind As System.Data.DataRow
        ' gdtbTotal is looked up by two values, DBNRI then BUNRI, the two columns subTotal_Insert
        ' fills.
        Dim pk(1) As Object

        '-----------------------------------------------
        '   分類３(部門)
        '-----------------------------------------------
        gItemData.intDBNRI = dROW("GDBNRI")
        gItemData.intBUNRI = dROW("GBUNRI")
        ' The amount travels through gItemData because subTotal_Update reads it from there, not
        ' from dRow.
        gItemData.decURKEI = dROW("URIALL_URKEI")

        pk(0) = gItemData.intDBNRI
        pk(1) = gItemData.intBUNRI

        rowFind = gdtbTotal.Rows.Find(pk)
        If rowFind Is Nothing = True Then
            subTotal_Insert(dROW)
        Else
            subTotal_Update(rowFind, dROW)
        End If
        '-----------------------------------------------
        '   分類２
        '-----------------------------------------------
        gItemData.intDBNRI = dROW("GDBNRI")
        ' 99999 in BUNRI marks the subtotal for the whole DBNRI.
        gItemData.intBUNRI = 99999
        gItemData.decURKEI = dROW("URIALL_URKEI")

        pk(0) = gItemData.intDBNRI
        pk(1) = gItemData.intBUNRI

        rowFind = gdtbTotal.Rows.Find(pk)
        If rowFind Is Nothing = True Then
            subTotal_Insert(dROW)
        Else
            subTotal_Update(rowFind, dROW)
        End If
        '-----------------------------------------------
        '   分類０
        '-----------------------------------------------
        gItemData.intDBNRI = 99999
        ' Example: GDBNRI=1, GBUNRI=2 updates (1,2), (1,99999) and (99999,99999), so every row
        ' reaches the single grand-total row.
        gItemData.intBUNRI = 99999
        gItemData.decURKEI = dROW("URIALL_URKEI")

        pk(0) = gItemData.intDBNRI
        pk(1) = gItemData.intBUNRI

        rowFind = gdtbTotal.Rows.Find(pk)
        If rowFind Is Nothing = True Then
            subTotal_Insert(dROW)
        Else
            subTotal_Update(rowFind, dROW)
        End If
    End Sub

    ''' <summary>
    ''' Unlike subMain_Insert, this sets no NAME; the row holds only its key and the sales amounts.
    ''' </summary>
    Private Sub subTotal_Insert(ByVal dRow As System.Data.DataRow)
        Dim rowNEW As System.Data.DataRow

        rowNEW = gdtbTotal.NewRow

        rowNEW("DBNRI") = gItemData.intDBNRI

        rowNEW("BUNRI") = gItemData.intBUNRI
        ' The new row's URKEI columns must already hold numeric defaults, since subTotal_Update
        ' adds to them.
        subTotal_Update(rowNEW, dRow)
        gdtbTotal.Rows.Add(rowNEW)
    End Sub

    ''' <summary>
    ''' Only URKEI is aggregated here, taken from gItemData.decURKEI, which the caller must set
    ''' before each call.
    ''' </summary>
    Private Sub subTotal_Update(ByVal rowFind As System.Data.DataRow, ByVal dRow As System.Data.DataRow)
        Dim intHINKUBN As Integer

        ' GHINKUBN goes into an Integer by implicit conversion, which works under Option Strict
        ' Off.
        intHINKUBN = dRow("GHINKUBN")

        rowFind.Item("URKEI0") = CDec(rowFind.Item("URKEI0")) + gItemData.decURKEI

        '---品区分により集計
        Select Case intHINKUBN
            Case 65
                rowFind.Item("URKEI1") = CDec(rowFind.Item("URKEI1")) + gItemData.decURKEI
            Case 60
                rowFind.Item("URKEI2") = CDec(rowFind.Item("URKEI2")) + gItemData.decURKEI
            Case 12
                rowFind.Item("URKEI3") = CDec(rowFind.Item("URKEI3")) + gItemData.decURKEI
            Case 13
                rowFind.Item("URKEI4") = CDec(rowFind.Item("URKEI4")) + gItemData.decURKEI
            Case 45
                rowFind.Item("URKEI5") = CDec(rowFind.Item("URKEI5")) + gItemData.decURKEI
            Case 90
                rowFind.Item("URKEI6") = CDec(rowFind.Item("URKEI6")) + gItemData.decURKEI
            Case 97
                rowFind.Item("URKEI7") = CDec(rowFind.Item("URKEI7")) + gItemData.decURKEI
            Case 98
                rowFind.Item("URKEI8") = CDec(rowFind.Item("URKEI8")) + gItemData.decURKEI
            ' Codes other than the eight listed are added into URKEI9, matching the main table's
            ' buckets.
            Case Else
                rowFind.Item("URKEI9") = CDec(rowFind.Item("URKEI9")) + gItemData.decURKEI
        End Select

    End Sub

#End Region


End Class
