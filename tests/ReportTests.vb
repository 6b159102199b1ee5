Imports SK2551

''' <summary>Preview, immediate print and PDF of RptSK2551_Out through mFrmRptPrint.</summary>
Public Class ReportTests

    ''' <summary>
    ''' There is one log file per day; WriteIni deletes the log folder, so the file holds only this
    ''' test's run.
    ''' </summary>
    Private Shared ReadOnly LogFile As String = Path.Combine(ProgramHost.LogFolder, Format(Now, "yyyyMMdd") & ".log")

    <Fact>
    Public Sub PreviewShowsEveryRowWithItsCellsAndCloses()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim pages As List(Of DataDynamics.ActiveReports.Page) = Nothing
        ProgramHost.Run(
            Sub(dlg)
                TestStore.EnterSamplePeriods(dlg)
                ' The preview form can show before its report has pages, so the match waits for a
                ' document with at least one page.
                ProgramHost.WhenShown(
                    Function(f) TypeOf f Is mFrmRptPrint AndAlso CType(f, mFrmRptPrint).Viewer1.Document IsNot Nothing AndAlso CType(f, mFrmRptPrint).Viewer1.Document.Pages.Count > 0,
                    Sub(f)
                        pages = CType(f, mFrmRptPrint).Viewer1.Document.Pages
                        ' F1 sent to the viewer is how the test leaves the preview.
                        ProgramHost.PressKey(CType(f, mFrmRptPrint).Viewer1, Keys.F1)
                    End Sub)
                ProgramHost.PressKey(dlg, Keys.F5)
            End Sub)

        ' Rows from all pages are flattened, so the order checks hold across page breaks.
        Dim rows As List(Of DataDynamics.ActiveReports.PageBand) = pages.SelectMany(Function(p) p.Rows).ToList()
        ' There are eight rows in gdtbMain order; department 301 has no name and prints blank.
        Assert.Equal({"シャツ", "パンツ", "衣料", "バッグ", "雑貨", "その他", "TTL", ""}, rows.Select(Function(r) r("lblBUMON").Text))
        Dim shirt As DataDynamics.ActiveReports.PageBand = rows(0)
        ' Amounts print in thousands (16000 as 16, 20000 as 20), rates with %, the zero rate
        ' blank, and the last cell 37.5 with a D.
        Assert.Equal({"16", "57.1%", "84.2%", "37.5%", "", "", "100.0%", "20", "37.5D"},
                     Enumerable.Range(1, 9).Select(Function(m) shirt("lblData1_" & m).Text))
        Assert.Equal({"10", "35.7%", "100.0%"}, Enumerable.Range(1, 3).Select(Function(m) shirt("lblData2_" & m).Text))
        ' Store 301 (no master, so no name): LOSS 500 over UKEI 4800 overall; UKEI -200 in 60 OEM prints no rate.
        Assert.Equal({"10.4%", "", ""}, Enumerable.Range(1, 3).Select(Function(g) rows(7)("lblData" & g & "_6").Text))
        ' Department rows alternate between White and WhiteSmoke; the 衣料 subtotal is LightGray
        ' with only its first value bold, yet その他 at row 5 stays White; the TTL name is bold.
        Assert.Equal(Color.White, shirt.BackColor)
        Assert.Equal(Color.WhiteSmoke, rows(1).BackColor)
        Assert.False(shirt("lblData1_1").Font.Bold)
        Assert.Equal(Color.LightGray, rows(2).BackColor)
        Assert.True(rows(2)("lblData1_1").Font.Bold)
        Assert.False(rows(2)("lblData1_2").Font.Bold)
        Assert.Equal(Color.White, rows(5).BackColor)
        Assert.True(rows(6)("lblBUMON").Font.Bold)
        ' Criteria in POSY order: store 110, item 160, store-entry date 210, season 235, sales 310, stock 360.
        Dim header As DataDynamics.ActiveReports.PageBand = pages(0).Header
        Assert.Equal({"店舗コード:", "アイテム:", "店頭投入日:", "シーズン:", "売上期間:", "在庫基準日:"},
                     Enumerable.Range(1, 6).Select(Function(n) header("lbl" & n).Text.Trim()))
        ' 自由選択 shows for the store criterion, and the sales period prints in yyyy/MM/dd.
        Assert.Equal({"自由選択", "2026/11/21", "2026/12/20"}, {header("lbl1From").Text, header("lbl5From").Text, header("lbl5To").Text})
        ' The seventh criterion label stays hidden.
        Assert.False(header("lbl7").Visible)
        ' Operator 00042 from the ini is logged as 42.
        Assert.Contains("プレビュー ,文書管理連番 :00000001,担当者 : 42", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub ImmediatePrintGoesToTheIniPrinterWithoutADialog()
        ' The ini printer PDF is expected to write its output into the user's PDF folder, which is
        ' watched below.
        ProgramHost.WriteIni(TestStore.Sample().Save(), Sub(ini) ini.Xmlプリンター = "PDF")
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        ' The files are counted first, since the folder may already hold PDFs from earlier runs.
        Dim before As Integer = If(Directory.Exists(folder), Directory.GetFiles(folder, "*.pdf").Length, 0)
        Dim blnDialog As Boolean = False
        ProgramHost.Run(
            Sub(dlg)
                TestStore.EnterSamplePeriods(dlg)
                ' Any save dialog would mean immediate print asked for a file, so it is flagged
                ' and closed.
                ProgramHost.WhenShown(Function(f) f.GetType().Name = "DialogForm", Sub(f)
                                                                                                                      blnDialog = True
                                                                                                                      f.Close()
                                                                                                                  End Sub)
                ' F6 is immediate print.
                ProgramHost.PressKey(dlg, Keys.F6)
            End Sub)
        Assert.False(blnDialog)
        Dim waited As Integer = 0
        ' Printing finishes outside the program, so the folder is polled every 500 ms for up to 30
        ' s (60 tries).
        Do While (Not Directory.Exists(folder) OrElse Directory.GetFiles(folder, "*.pdf").Length = before) AndAlso waited < 60
            Threading.Thread.Sleep(500)
            waited += 1
        Loop
        Assert.True(Directory.GetFiles(folder, "*.pdf").Length > before, "no PDF from the printer")
        Assert.Contains("即印字 ,文書管理連番 :00000001,担当者 : 42", File.ReadAllText(LogFile))
    End Sub

    <Fact>
    Public Sub PdfIsWrittenToTheChosenFile()
        ProgramHost.WriteIni(TestStore.Sample().Save())
        Dim strFile As String = ProgramHost.NewFile(".pdf")
        ProgramHost.Run(
            Sub(dlg)
                TestStore.EnterSamplePeriods(dlg)
                ProgramHost.WhenSaveDialog(strFile)
                ProgramHost.PressKey(dlg, Keys.F7)
            End Sub)
        Assert.True(File.Exists(strFile))
        ' A PDF file begins with the ASCII bytes %PDF.
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(File.ReadAllBytes(strFile), 0, 4))
        ' F7 logs as ＰＤＦ with the same serial and operator.
        Assert.Contains("ＰＤＦ ,文書管理連番 :00000001,担当者 : 42", File.ReadAllText(LogFile))
    End Sub

End Class
