' Stand-in for the suite's aggregation dialog Frm集計明細: it reads the sales and stock records
' of the file store (OracleStore.vb), applies the filters the program set, groups and sums into
' gudtOutTable_1. Only the members SK2551 uses.
Imports System.Data.OracleClient

Namespace Frm集計明細

    Public Class mFrm集計明細
        Inherits Form

        ''' <summary>A filter (blnWhereFlag, lngFrom..lngTo) and grouping order (intGroup) per column.</summary>
        Public Structure 基本項目
            Public intGroup As Integer
            Public blnWhereFlag As Boolean
            Public lngFrom As Long
            Public lngTo As Long
        End Structure

        Public Structure 明細項目
            Public blnGetFlag As Boolean
        End Structure

        Public Structure 取得項目
            Public blnGetFlag As Boolean
            Public intTotal41 As Integer
        End Structure

        Public Structure ソート項目
            Public intSort As Integer
        End Structure

        Public gcnnMate As OracleConnection
        Public gPara基本(40) As 基本項目
        Public gPara明細(20) As 明細項目
        Public gPara取得(60) As 取得項目
        Public gintDataTableNo As Integer
        Public gintBaraType As Integer
        Public gblnFrmDisp As Boolean
        Public gintTanaDate As Integer
        Public gblnTanaJanFlag As Boolean
        Public gstrHINBANFrom As String = ""
        Public gstrHINBANTo As String = ""

        Public mudtTENPO_SET() As Integer = {}
        Public mintTENPO_Free_MAX As Integer
        Public mblnTenpoFree As Boolean
        Public mudtBUMON_SET() As Integer = {}
        Public mintBUMON_Free_MAX As Integer
        Public mblnBumonFree As Boolean
        Public mudtSIIRE_SET() As Integer = {}
        Public mintSIIRE_Free_MAX As Integer
        Public mblnSiireFree As Boolean
        Public mudtMAKER_SET() As Integer = {}
        Public mintMAKER_Free_MAX As Integer
        Public mblnMakerFree As Boolean
        Public mudtKISETU_SET() As Integer = {}
        Public mintKISETU_Free_MAX As Integer
        Public mblnKisetuFree As Boolean

        ''' <summary>True when the last run was stopped with 中止.</summary>
        Public gblnCancel As Boolean
        Public gudtOutTable_1 As New DataTable

        ''' <summary>The store column each filter of gPara基本 compares (26, 品番, is compared as text).</summary>
        Private Shared ReadOnly mdicWhere As New Dictionary(Of Integer, String) From {
            {1, "DATE"}, {3, "TENPO"}, {4, "DBNRI"}, {5, "BUNRI"}, {6, "BUMON"}, {7, "SIIRE"}, {8, "MAKER"}, {9, "CLASS"},
            {10, "SYOHN"}, {11, "TANTO"}, {12, "TOKUI"}, {15, "REPORT"}, {19, "ITAKU"}, {20, "REGI"}, {27, "COLOR"},
            {28, "SIZE"}, {29, "KISETU"}, {35, "TOUNYU"}}
        ''' <summary>The store column and output column of each grouping parameter.</summary>
        Private Shared ReadOnly mdicGroup As New Dictionary(Of Integer, String) From {
            {4, "DBNRI"}, {5, "BUNRI"}, {6, "BUMON"}, {30, "HINKUBN"}}

        ''' <summary>The free lists in force, by the filter they replace.</summary>
        Private mdicFree As Dictionary(Of Integer, Integer())
        Private mlblMsg As New Label
        Private WithEvents mbtnCancel As New Button

        Public Sub New()
            Me.Text = "集計明細"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ControlBox = False
            Me.ClientSize = New Size(300, 90)
            mlblMsg.SetBounds(10, 10, 280, 30)
            mbtnCancel.SetBounds(110, 50, 80, 28)
            mbtnCancel.Text = "中止"
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mbtnCancel)
            subPara_new()
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            gblnCancel = False
            mlblMsg.Text = If(gblnFrmDisp, "データを集計しています。", "")
            MyBase.OnShown(e)
            ' Aggregates once the form has shown, so 中止 can still come first.
            Me.BeginInvoke(New MethodInvoker(AddressOf subAggregate))
        End Sub

        Private Sub mbtnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mbtnCancel.Click
            gblnCancel = True
            gudtOutTable_1 = New DataTable
            Me.Close()
        End Sub

        ''' <summary>Groups and sums the sales and stock records that pass every filter.</summary>
        Private Sub subAggregate()
            If gblnCancel OrElse Not Me.Visible Then Exit Sub
            Dim intGroups As List(Of Integer) = mdicGroup.Keys.Where(Function(k) gPara基本(k).intGroup >= 0).OrderBy(Function(k) gPara基本(k).intGroup).ToList()
            Dim dtbOut As New DataTable
            For Each strCol As String In mdicGroup.Values
                dtbOut.Columns.Add("G" & strCol, GetType(Integer)).DefaultValue = 0
            Next
            For Each strCol As String In {"URIALL_URKEI", "URIALL_SORI", "URIALL_UNEBIK", "URIALL_UKEI", "TOT1_UKEI"}
                dtbOut.Columns.Add(strCol, GetType(Decimal)).DefaultValue = 0D
            Next
            mdicFree = New Dictionary(Of Integer, Integer())
            If mblnTenpoFree Then mdicFree(3) = mudtTENPO_SET
            If mblnBumonFree Then mdicFree(6) = mudtBUMON_SET
            If mblnSiireFree Then mdicFree(7) = mudtSIIRE_SET
            If mblnMakerFree Then mdicFree(8) = mudtMAKER_SET
            If mblnKisetuFree Then mdicFree(29) = mudtKISETU_SET
            Dim dicRow As New SortedDictionary(Of String, DataRow)(StringComparer.Ordinal)
            subSum(clsCommDB.OracleStore.Table(gcnnMate, "URIAGE"), intGroups, dtbOut, dicRow,
                   {"URKEI", "SORI", "UNEBIK", "UKEI"}, {"URIALL_URKEI", "URIALL_SORI", "URIALL_UNEBIK", "URIALL_UKEI"})
            subSum(clsCommDB.OracleStore.Table(gcnnMate, "ZAIKO"), intGroups, dtbOut, dicRow, {"UKEI"}, {"TOT1_UKEI"})
            For Each drw As DataRow In dicRow.Values
                dtbOut.Rows.Add(drw)
            Next
            gudtOutTable_1 = dtbOut
            Me.Close()
        End Sub

        Private Sub subSum(ByVal dtbRecord As DataTable, ByVal intGroups As List(Of Integer), ByVal dtbOut As DataTable,
                           ByVal dicRow As SortedDictionary(Of String, DataRow), ByVal strFrom() As String, ByVal strTo() As String)
            If dtbRecord Is Nothing Then Exit Sub
            For Each drw As DataRow In dtbRecord.Rows
                If Not fncKeep(drw) Then Continue For
                Dim strKey As String = String.Join(",", intGroups.Select(Function(k) CLng(fncNum(drw, mdicGroup(k))).ToString("D13")))
                Dim drwOut As DataRow = Nothing
                If Not dicRow.TryGetValue(strKey, drwOut) Then
                    drwOut = dtbOut.NewRow
                    For Each k As Integer In intGroups
                        drwOut("G" & mdicGroup(k)) = CInt(fncNum(drw, mdicGroup(k)))
                    Next
                    dicRow(strKey) = drwOut
                End If
                For i As Integer = 0 To strFrom.Length - 1
                    drwOut(strTo(i)) = CDec(drwOut(strTo(i))) + fncNum(drw, strFrom(i))
                Next
            Next
        End Sub

        ''' <summary>True when a record passes every filter the program set. A free list replaces
        ''' the range of its column; an empty free list restricts nothing.</summary>
        Private Function fncKeep(ByVal drw As DataRow) As Boolean
            For Each kv As KeyValuePair(Of Integer, String) In mdicWhere
                Dim decValue As Decimal = fncNum(drw, kv.Value)
                If mdicFree.ContainsKey(kv.Key) Then
                    If mdicFree(kv.Key).Length > 0 AndAlso Not mdicFree(kv.Key).Contains(CInt(decValue)) Then Return False
                ElseIf gPara基本(kv.Key).blnWhereFlag Then
                    If decValue < gPara基本(kv.Key).lngFrom OrElse decValue > gPara基本(kv.Key).lngTo Then Return False
                End If
            Next
            If gPara基本(26).blnWhereFlag Then
                Dim strHinban As String = If(drw.Table.Columns.Contains("HINBAN"), CStr(drw("HINBAN")), "")
                If String.CompareOrdinal(strHinban, gstrHINBANFrom) < 0 OrElse String.CompareOrdinal(strHinban, gstrHINBANTo) > 0 Then Return False
            End If
            Return True
        End Function

        ''' <summary>A column of a record as a number; 0 when the record has no such column.</summary>
        Private Shared Function fncNum(ByVal drw As DataRow, ByVal strCol As String) As Decimal
            If Not drw.Table.Columns.Contains(strCol) OrElse IsDBNull(drw(strCol)) Then Return 0D
            Return CDec(drw(strCol))
        End Function

        ''' <summary>Resets every parameter: no filter, no grouping, no free list, no flags.</summary>
        Public Sub subPara_new()
            ReDim gPara基本(40)
            For i As Integer = 0 To gPara基本.Length - 1
                gPara基本(i).intGroup = -1
            Next
            ReDim gPara明細(20)
            ReDim gPara取得(60)
            gintDataTableNo = 0
            gintBaraType = 0
            gblnFrmDisp = False
            gintTanaDate = 0
            gblnTanaJanFlag = False
            gstrHINBANFrom = ""
            gstrHINBANTo = ""
            mudtTENPO_SET = New Integer() {}
            mintTENPO_Free_MAX = 0
            mblnTenpoFree = False
            mudtBUMON_SET = New Integer() {}
            mintBUMON_Free_MAX = 0
            mblnBumonFree = False
            mudtSIIRE_SET = New Integer() {}
            mintSIIRE_Free_MAX = 0
            mblnSiireFree = False
            mudtMAKER_SET = New Integer() {}
            mintMAKER_Free_MAX = 0
            mblnMakerFree = False
            mudtKISETU_SET = New Integer() {}
            mintKISETU_Free_MAX = 0
            mblnKisetuFree = False
        End Sub

    End Class

End Namespace
