Imports SK2551

''' <summary>Free selection, entry checks and the command line.</summary>
Public Class SelectionTests

    ''' <summary>The free-selection list that follows an item's label on the dialog.</summary>
    Private Shared Function ListOf(ByVal dlg As Frmプリント範囲.mFrmプリント範囲, ByVal strLabel As String) As CheckedListBox
        ' The label must match after trimming; First throws when no label or list matches, which
        ' fails the test.
        Dim lbl As Control = dlg.Controls.Cast(Of Control).First(Function(c) TypeOf c Is Label AndAlso c.Text.Trim() = strLabel)
        ' The list is found by layout alone: its top sits exactly three pixels above its label's
        ' top, so moving either control breaks this lookup.
        Return dlg.Controls.OfType(Of CheckedListBox).First(Function(l) l.Top = lbl.Top - 3)
    End Function

    <Fact>
    Public Sub TickedStoresAndDepartmentAloneReachTheReport()
        Dim store As TestStore = TestStore.Sample()
        store.Add("TENPO_MST", "TENPO", 1, "NM", "本店")
        store.Add("TENPO_MST", "TENPO", 2, "NM", "駅前店")
        store.Add("TENPO_MST", "TENPO", 3, "NM", "郊外店")
        ' Store 3's sale falls inside the sample period, so keeping its 70000 out of the totals
        ' shows the store selection at work.
        store.Sale(20261202, 3, 1, 1, 101, 65, 70000, 0, 0, 70000)
        ProgramHost.WriteIni(store.Save())
        Dim got As New List(Of Integer)
        ProgramHost.Run(
            Sub(dlg)
                AddHandler dlg.Frmプリント範囲_Got, Sub(e) got.Add(e)
                TestStore.EnterSamplePeriods(dlg)
                Dim lstStore As CheckedListBox = ListOf(dlg, "店舗コード*:")
                lstStore.Focus()
                lstStore.SetItemChecked(0, True)
                lstStore.SetItemChecked(1, True)
                Dim lstItem As CheckedListBox = ListOf(dlg, "アイテム*:")
                lstItem.Focus()
                ' A first output: its forms close and leave the list active, as after a click on it.
                ProgramHost.WhenSaveDialog(Nothing)
                ProgramHost.TypeKey(Keys.F8)
                ' The department is picked by its displayed text, so the second output is filtered
                ' to department 101 alone.
                lstItem.SetItemChecked(lstItem.Items.IndexOf("101 シャツ"), True)
                ProgramHost.WhenSaveDialog(Nothing)
                ProgramHost.TypeKey(Keys.F8)
            End Sub)
        Assert.Contains(5, got)
        Assert.Contains(102, got)
        ' Exactly these three rows, in this order: 101 is the only department key, so 102 and 201
        ' were left out.
        Assert.Equal({"1-1-101", "1-1-99999", "1-99999-99999"}, gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) $"{r("DBNRI")}-{r("BUNRI")}-{r("BUMON")}"))
        ' 16000 is the 10000 and 6000 department-101 sales of stores 1 and 2; store 3's 70000 and
        ' the 99999 sale before the period are not counted.
        Assert.Equal(16000D, gdtbMain.Rows(0)("URKEI0"))
    End Sub

    <Fact>
    Public Sub BadDateIsRefusedWithItsGuideAndMessage17()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim messages As List(Of String) = Nothing
        Dim blnOutput As Boolean = False
        ProgramHost.Run(
            Sub(dlg)
                messages = ProgramHost.PanelMessages(dlg)
                TestStore.EnterSamplePeriods(dlg)
                AddHandler gFrm集計明細.Shown, Sub() blnOutput = True
                dlg.txt日付From.Focus()
                dlg.txt日付From.Text = "2026/13/45"
                ' The key typed at once, the bad date still in the focused box.
                ProgramHost.WhenSaveDialog(Nothing)
                ProgramHost.TypeKey(Keys.F8)
                ' Blank messages are dropped, and what remains must be exactly the guide and the
                ' message, in that order.
                Assert.Equal({"基準日付を設定してください。", "入力エラー"}, messages.Where(Function(m) m <> ""))
                dlg.txt日付From.Text = "2026/12/10"
                dlg.txt年月日２From.Focus()
                Assert.False(dlg.mblnERR_On)
                dlg.txt日付From.Focus()
                dlg.txt日付From.Text = "2026/13/45"
                dlg.txt年月日２From.Focus()
                ' Lets the queued focus handling run, so the checks come after validation has sent
                ' focus back to the date box.
                Application.DoEvents()
                Assert.True(dlg.mblnERR_On)
                Assert.True(dlg.txt日付From.Focused)
                ' F5 is pressed while the error shows, and a corrected date is still expected to
                ' clear the flag.
                ProgramHost.PressKey(dlg, Keys.F5)
                dlg.txt日付From.Text = "2026/12/10"
                dlg.txt年月日２From.Focus()
                Assert.False(dlg.mblnERR_On)
            End Sub)
        Assert.Contains("基準日付を設定してください。", messages)
        Assert.Contains("入力エラー", messages)
        ' The output form was never shown, so the refused date stopped the output.
        Assert.False(blnOutput)
    End Sub

    <Fact>
    Public Sub FirstCommandFieldSetsTheProcessingType()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        ProgramHost.Run(Sub(dlg)
                        End Sub)
        ' The command line is the test runner's own: its first comma field decides.
        Dim strFirst As String = Split(Command(), ",")(0)
        Assert.Equal(strFirst, gudtCommandData(1).mstrConnand)
        Assert.Equal(CInt(Val(strFirst)), gint処理タイプ)
    End Sub

End Class
