Imports SK2551

''' <summary>ＣＳＶ through the common save dialog and writer.</summary>
Public Class CsvTests

    ''' <summary>
    ''' Lines are decoded as Shift_JIS, so the Japanese and half-width kana texts below match only
    ''' when the file uses that encoding.
    ''' </summary>
    Private Shared ReadOnly SJIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")

    <Fact>
    Public Sub CsvHoldsTitleHeadingsAndOneLinePerDepartment()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim strFile As String = ProgramHost.NewFile(".csv")
        Dim messages As List(Of String) = Nothing
        ProgramHost.Run(
            Sub(dlg)
                messages = ProgramHost.PanelMessages(dlg)
                TestStore.EnterSamplePeriods(dlg)
                ProgramHost.WhenSaveDialog(strFile)
                ProgramHost.PressKey(dlg, Keys.F8)
            End Sub)

        Dim lines() As String = File.ReadAllLines(strFile, SJIS)
        Assert.Equal("ﾙｰﾃｨﾝｸﾞ別売上構成比(Ｃ)(SK2551)", lines(0))
        ' Row 1 is not checked; row 2 labels the column groups, with the first eight cells TOTAL
        ' and the next group 65 U/Select.
        Assert.StartsWith(",,TOTAL,TOTAL,TOTAL,TOTAL,TOTAL,TOTAL,TOTAL,TOTAL,65 U/Select,", lines(2))
        Assert.StartsWith("アイテム,名称,実売上,全売構,縦構成,粗利率,オフ率,横構成,在庫上,在回転,実売上,", lines(3))
        ' Only department rows are written: the subtotal and TTL rows of gdtbMain get no CSV line.
        Assert.Equal({"101", "102", "201", "301"}, lines.Skip(4).Select(Function(l) l.Split(","c)(0)))
        Dim shirt() As String = lines(4).Split(","c)
        ' Two leading cells, ten groups of eight values, and one final cell.
        Assert.Equal(2 + 80 + 1, shirt.Length)
        ' 57.1 is 16000 / 28000 of all sales, 84.2 is 16000 / 19000 of the 衣料 subtotal, and 37.5
        ' is 6000 gross profit / 16000.
        Assert.Equal({"シャツ", "16000", "57.1", "84.2", "37.5", "0", "100.0", "20000", "37.5"}, shirt.Skip(1).Take(9))
        ' The second group starts at cell 10; 62.5 is its 10000 over the shirt's 16000 total.
        Assert.Equal({"10000", "35.7", "100.0", "40.0", "0", "62.5"}, shirt.Skip(10).Take(6))
        Dim stationery() As String = lines(7).Split(","c)
        ' Cells 6 and 22 are the オフ率 cells of groups 1 and 3; 10.4 is 500 / 4800.
        Assert.Equal({"10.4", "0"}, {stationery(6), stationery(22)})
        Assert.Contains("CSV書出し済", messages)
        Assert.Equal(Path.GetDirectoryName(strFile), ProgramHost.ReadIni().XmlCSV_WRITE_PATHLast)
    End Sub

    <Fact>
    Public Sub ExistingNameCancelAndWrongExtensionWriteNothing()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim strExisting As String = ProgramHost.NewFile(".csv")
        File.WriteAllText(strExisting, "keep")
        Dim strWrong As String = ProgramHost.NewFile(".txt")
        Dim messages As List(Of String) = Nothing
        ProgramHost.Run(
            Sub(dlg)
                messages = ProgramHost.PanelMessages(dlg)
                TestStore.EnterSamplePeriods(dlg)
                For Each strAnswer As String In {strExisting, Nothing, strWrong}
                    ProgramHost.WhenSaveDialog(strAnswer)
                    ProgramHost.PressKey(dlg, Keys.F8)
                Next
            End Sub)
        Assert.Equal("keep", File.ReadAllText(strExisting))
        Assert.False(File.Exists(strWrong))
        Assert.Equal({"同名ファイルあり", "書出し中断", "書出し失敗"}, messages.Where(Function(m) {"同名ファイルあり", "書出し中断", "書出し失敗"}.Contains(m)))
        ' No failed or cancelled attempt records its folder as the last CSV folder.
        Assert.NotEqual(Path.GetDirectoryName(strExisting), ProgramHost.ReadIni().XmlCSV_WRITE_PATHLast)
    End Sub

End Class
