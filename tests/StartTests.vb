Imports SK2551

''' <summary>The program starts to the range dialog.</summary>
Public Class StartTests

    <Fact>
    Public Sub StartShowsHeaderAndPeriodAndKeepsTheScreenDefinition()
        ' The closing day of 20 determines the expected period below.
        ProgramHost.WriteIni(New TestStore(20).Save())
        Dim today As Date = Date.Today
        Dim periodEnd As Date = New Date(today.Year, today.Month, 20)
        ' After the 20th the period runs to next month's 20th, otherwise to this month's 20th; in
        ' both cases it starts the day after the 20th of the month before.
        If today.Day > 20 Then periodEnd = periodEnd.AddMonths(1)
        Dim periodStart As Date = periodEnd.AddMonths(-1).AddDays(1)
        Dim texts As List(Of String) = Nothing

        ProgramHost.Run(
            Sub(dlg)
                texts = ProgramHost.ShownTexts(dlg.CntHP)
                Assert.Equal(Format(periodStart, "yyyy/MM/dd"), dlg.txt年月日２From.Text)
                Assert.Equal(Format(periodEnd, "yyyy/MM/dd"), dlg.txt年月日２To.Text)
                Assert.Contains(dlg.Controls.Cast(Of Control), Function(c) c.Visible AndAlso c.Text.Trim() = "売上期間*:")
            End Sub)
        Assert.Contains("ﾙｰﾃｨﾝｸﾞ別売上構成比(Ｃ)", texts)
        Assert.Contains("7", texts)
        Assert.Contains("3", texts)
        Assert.Contains("00042", texts)
        ' The first run leaves the screen definition file in place for the edit below.
        Assert.True(File.Exists(ProgramHost.LayoutFile))

        ' A second start reads the screen definition back, as the user edited it.
        Dim sjis As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
        ' The file is read and written in Shift_JIS, so the Japanese label text survives the edit.
        File.WriteAllText(ProgramHost.LayoutFile, File.ReadAllText(ProgramHost.LayoutFile, sjis).Replace("売上期間*:", "販売期間*:"), sjis)
        ProgramHost.Run(
            Sub(dlg)
                Assert.Contains(dlg.Controls.Cast(Of Control), Function(c) c.Visible AndAlso c.Text.Trim() = "販売期間*:")
            End Sub)
    End Sub

    <Fact>
    Public Sub UnreadableScreenDefinitionEndsTheProgramAfterItsMessage()
        ProgramHost.WriteIni(New TestStore(20).Save())
        File.WriteAllText(ProgramHost.LayoutFile, "<XmlData><broken")
        Dim messages As New List(Of String)
        ' The second delegate captures message boxes; the expected list has no dialog entry, so
        ' the program ends before the range dialog is shown.
        ProgramHost.Run(Sub(dlg) messages.Add("range dialog shown"), Sub() ProgramHost.WhenMessage(AddressOf messages.Add))
        Assert.Equal({"画面定義エラー"}, messages)
    End Sub

End Class
