Imports SK2551

''' <summary>Data retrieval (Fncデータ取得実行) through the aggregation stand-in, reached from ＣＳＶ.</summary>
Public Class AggregationTests

    ''' <summary>Enters the sales period and stock date and presses ＣＳＶ, cancelling its save dialog.</summary>
    Private Shared Sub RetrieveThroughCsv(ByVal dlg As Frmプリント範囲.mFrmプリント範囲, ByVal strFrom As String, ByVal strTo As String, ByVal strStock As String)
        dlg.txt年月日２From.Text = strFrom
        dlg.txt年月日２To.Text = strTo
        dlg.txt日付From.Text = strStock
        ' The save dialog is modal and PressKey waits for it, so the watcher is armed first; its
        ' UI-thread timer closes the dialog and lets F8 return.
        ProgramHost.WhenShown(Function(f) f.Text.EndsWith("ＣＳＶ書出し"), Sub(f) f.Close())
        ProgramHost.PressKey(dlg, Keys.F8)
    End Sub

    Private Shared Function MainRow(ByVal intDbnri As Integer, ByVal intBunri As Integer, ByVal intBumon As Integer) As DataRow
        ' Find needs gdtbMain keyed on DBNRI, BUNRI and BUMON in that order; NotNull turns a
        ' missing row into a clear failure here rather than a null reference later.
        Dim drw As DataRow = gdtbMain.Rows.Find(New Object() {intDbnri, intBunri, intBumon})
        Assert.NotNull(drw)
        Return drw
    End Function

    <Fact>
    Public Sub RetrievalBuildsDepartmentsSubtotalsAndTotal()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        ProgramHost.Run(Sub(dlg) RetrieveThroughCsv(dlg, "2026/11/21", "2026/12/20", "2026/12/10"))

        ' Each department comes before its BUMON 99999 subtotal, the subtotals come before the
        ' BUNRI 99999 TTL row, and the DBNRI 2 row follows with no subtotal or TTL of its own.
        Dim keys As List(Of String) = gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) $"{r("DBNRI")}-{r("BUNRI")}-{r("BUMON")}").ToList()
        Assert.Equal({"1-1-101", "1-1-102", "1-1-99999", "1-2-201", "1-2-99999", "1-9-99999", "1-99999-99999", "2-3-301"}, keys)
        Dim shirt As DataRow = MainRow(1, 1, 101)
        Assert.Equal("シャツ", shirt("NAME"))
        ' These agree with URKEI0 being the sum of the columns: 10000 + 6000 + 0 = 16000.
        Assert.Equal({16000D, 10000D, 6000D, 0D}, {shirt("URKEI0"), shirt("URKEI1"), shirt("URKEI2"), shirt("URKEI9")})
        Assert.Equal({6000D, -500D, 16500D, 20000D, 20000D}, {shirt("SORI0"), shirt("LOSS0"), shirt("UKEI0"), shirt("ZAIK0"), shirt("ZAIK1")})
        Assert.Equal(3000D, MainRow(1, 1, 102)("URKEI9"))
        ' The subtotal's 19000 leaves 3000 beside the shirt's 16000, matching department 102's
        ' URKEI9.
        Assert.Equal({"衣料", 19000D, 20000D}, {MainRow(1, 1, 99999)("NAME"), MainRow(1, 1, 99999)("URKEI0"), MainRow(1, 1, 99999)("ZAIK0")})
        Assert.Equal({1000D, 1000D}, {MainRow(1, 9, 99999)("URKEI0"), MainRow(1, 9, 99999)("URKEI8")})
        Dim ttl As DataRow = MainRow(1, 99999, 99999)
        Assert.Equal({"TTL", 28000D, 27000D, 18000D}, {ttl("NAME"), ttl("URKEI0"), ttl("ZAIK0"), ttl("URKEI1")})
        Assert.Equal(5000D, MainRow(2, 3, 301)("URKEI3"))
    End Sub

    <Fact>
    Public Sub PeriodWithoutSalesGivesMessage15()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim strMsg As String = ""
        ProgramHost.Run(
            Sub(dlg)
                ' Armed before F8, so the message box raised during retrieval is read and closed.
                ProgramHost.WhenMessage(Sub(s) strMsg = s)
                RetrieveThroughCsv(dlg, "2020/01/01", "2020/01/31", "2020/01/31")
            End Sub)
        ' The sample store holds no 2020 sales, so the run reports no data and gdtbMain stays
        ' empty.
        Assert.Equal("該当データなし", strMsg)
        Assert.Equal(0, gdtbMain.Rows.Count)
    End Sub

    <Fact>
    Public Sub CancelInAggregationStopsTheOutput()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim blnDialog As Boolean = False
        ProgramHost.Run(
            Sub(dlg)
                ' ResetProgram created gFrm集計明細 before the steps run, so the handler can be
                ' attached here; clicking 中止 as soon as the form shows cancels the aggregation at
                ' its start.
                AddHandler gFrm集計明細.Shown, Sub(s, e) ProgramHost.AllControls(gFrm集計明細).OfType(Of Button).First(Function(b) b.Text = "中止").PerformClick()
                ProgramHost.WhenShown(Function(f) f.Text.EndsWith("ＣＳＶ書出し"), Sub(f)
                                                                                      blnDialog = True
                                                                                      f.Close()
                                                                                  End Sub)
                dlg.txt日付From.Text = "2026/12/10"
                ProgramHost.PressKey(dlg, Keys.F8)
            End Sub)
        ' Nothing is allowed in case the form is gone by the time the program ends.
        Assert.True(gFrm集計明細 Is Nothing OrElse gFrm集計明細.gblnCancel)
        ' No save dialog means the cancel stopped ＣＳＶ before it asked for a file.
        Assert.False(blnDialog)
        Assert.Equal(0, gdtbMain.Rows.Count)
    End Sub

End Class
