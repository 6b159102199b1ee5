Imports SK2551

''' <summary>The range dialog's keys 設定, 中止, 終了 and 担当者.</summary>
Public Class KeyTests

    ''' <summary>Answers the password dialog with a number.</summary>
    Private Shared Sub WhenPassword(ByVal strNo As String, ByVal after As Action)
        ProgramHost.WhenShown(Function(f) TypeOf f Is cls共通.mFrmPassWord,
                              Sub(f)
                                  ProgramHost.AllControls(f).OfType(Of TextBox).First().Text = strNo
                                  ' OK closes the dialog through its DialogResult, and closing
                                  ' stores the text as mintPassWord when it is numeric, otherwise
                                  ' 0.
                                  f.AcceptButton.PerformClick()
                                  ' The next watcher is armed only after the password is answered,
                                  ' so it cannot catch an earlier form.
                                  after()
                              End Sub)
    End Sub

    <Fact>
    Public Sub SettingsCloseOnAWrongPasswordAndStayOnTheRightOne()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim strMsg As String = ""
        Dim blnStayed As Boolean = False
        ProgramHost.Run(
            Sub(dlg)
                ' 999 differs from the ini's XmlSuperPassWord 1234, so Shift+F5 (設定) ends with the
                ' wrong-password message.
                WhenPassword("999", Sub() ProgramHost.WhenMessage(Sub(s) strMsg = s))
                ProgramHost.PressKey(dlg, Keys.F5 Or Keys.Shift)
                Assert.Equal("パスワードが違います。処理を終了します。", strMsg)

                ' With 1234 the settings form appears and blnStayed records it; F1 is then pressed
                ' on that form.
                WhenPassword("1234", Sub() ProgramHost.WhenShown(Function(f) TypeOf f Is FrmSK2551A_設定,
                                                                 Sub(f)
                                                                     blnStayed = True
                                                                     ProgramHost.PressKey(f, Keys.F1)
                                                                 End Sub))
                ProgramHost.PressKey(dlg, Keys.F5 Or Keys.Shift)
            End Sub)
        Assert.True(blnStayed)
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheDepartmentName()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        ProgramHost.Run(
            Sub(dlg)
                dlg.lbl部門NmFrom.Text = "シャツ"
                ' F3 (中止) is expected to clear the department name label.
                ProgramHost.PressKey(dlg, Keys.F3)
                Assert.Equal("", dlg.lbl部門NmFrom.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub OperatorChangeReachesHeaderLogAndIni()
        ' Level 3 is set in the ini up front; the test expects it kept unchanged after the
        ' operator change.
        ProgramHost.WriteIni(TestStore.Sample().Save(), Sub(setup) setup.Xml担当Level = "3")
        ProgramHost.Run(
            Sub(dlg)
                ProgramHost.WhenShown(Function(f) f.Text = "担当者",
                                      Sub(f)
                                          ProgramHost.AllControls(f).OfType(Of TextBox).First().Text = "77"
                                          ProgramHost.AllControls(f).OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                      End Sub)
                ProgramHost.PressKey(dlg, Keys.F1 Or Keys.Shift)
                ' The header shows the new operator padded to five digits.
                Assert.Contains("00077", ProgramHost.ShownTexts(dlg.CntHP))
                TestStore.EnterSamplePeriods(dlg)
                ' A PDF output is run so that the log gets a line naming the operator.
                ProgramHost.WhenSaveDialog(ProgramHost.NewFile(".pdf"))
                ProgramHost.PressKey(dlg, Keys.F7)
            End Sub)
        Dim ini As clsCommDB.Xml初期設定Data = ProgramHost.ReadIni()
        Assert.Equal({"00077", "3"}, {ini.Xml担当者, ini.Xml担当Level})
        ' The log names the operator without the leading zeros.
        Assert.Contains("担当者 : 77", File.ReadAllText(Path.Combine(ProgramHost.LogFolder, Format(Now, "yyyyMMdd") & ".log")))
    End Sub

End Class
