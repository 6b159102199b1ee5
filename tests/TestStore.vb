''' <summary>A small store of the test's own, written in the form the store stand-in reads.</summary>
Friend Class TestStore

    Public ReadOnly Data As New DataSet("MATE_DB")

    Public Sub New(Optional ByVal intSime As Integer = 20)
        Add("SYSTM_MST", "KAISYA", 1, "HAJIME", 3, "SIME", intSime)
        For Each msg In {(15, "該当データなし"), (17, "入力エラー"), (20, "書出し失敗"), (21, "書出し中断"), (22, "同名ファイルあり"),
                         (24, "印刷中"), (25, "印刷済"), (26, "CSV書出し中"), (27, "CSV書出し済"), (28, "PDF書出し中"),
                         (29, "PDF書出し済"), (37, "データ取得中"), (90, "画面定義エラー")}
            Add("MSG_MST", "NO", msg.Item1, "MSG", msg.Item2)
        Next
    End Sub

    ''' <summary>Masters and records worked out by hand in the tests: sales 2026/11/21 to 2026/12/20, stock on 2026/12/10; records outside both.</summary>
    Public Shared Function Sample() As TestStore
        Dim store As New TestStore(20)
        store.Add("BUNRI_MST", "BUNRI", 1, "NM", "衣料")
        store.Add("BUNRI_MST", "BUNRI", 2, "NM", "雑貨")
        store.Add("BUNRI_MST", "BUNRI", 9, "NM", "その他")
        store.Add("BUMON_MST", "BUMON", 101, "BUNRI", 1, "NM", "シャツ")
        store.Add("BUMON_MST", "BUMON", 102, "BUNRI", 1, "NM", "パンツ")
        store.Add("BUMON_MST", "BUMON", 201, "BUNRI", 2, "NM", "バッグ")
        store.Sale(20261125, 1, 1, 1, 101, 65, 10000, 4000, 500, 10500)
        store.Sale(20261201, 2, 1, 1, 101, 60, 6000, 2000, 0, 6000)
        store.Sale(20261210, 1, 1, 1, 102, 50, 3000, 1000, 200, 3200)
        store.Sale(20261215, 1, 1, 2, 201, 65, 8000, 3000, 0, 8000)
        store.Sale(20261205, 1, 1, 9, 99, 98, 1000, 1000, 0, 1000)
        store.Sale(20261212, 1, 2, 3, 301, 12, 5000, 2000, 0, 5000)
        store.Sale(20261213, 1, 2, 3, 301, 60, 5000, 1000, -500, -200)
        store.Sale(20261120, 1, 1, 1, 101, 65, 99999, 0, 0, 99999)
        store.Stock(20261210, 1, 1, 1, 101, 65, 20000)
        store.Stock(20261210, 1, 1, 2, 201, 65, 7000)
        store.Stock(20261130, 1, 1, 1, 101, 65, 55555)
        Return store
    End Function

    ''' <summary>Enters the sample's sales period and stock date in the range dialog.</summary>
    Public Shared Sub EnterSamplePeriods(ByVal dlg As Frmプリント範囲.mFrmプリント範囲)
        dlg.txt年月日２From.Text = "2026/11/21"
        dlg.txt年月日２To.Text = "2026/12/20"
        dlg.txt日付From.Text = "2026/12/10"
    End Sub

    ''' <summary>One row: column name, value, column name, value...</summary>
    Public Sub Add(ByVal strTable As String, ParamArray pairs() As Object)
        If Not Data.Tables.Contains(strTable) Then Data.Tables.Add(strTable)
        Dim dtb As DataTable = Data.Tables(strTable)
        Dim drw As DataRow = dtb.NewRow
        For i As Integer = 0 To pairs.Length - 1 Step 2
            If Not dtb.Columns.Contains(CStr(pairs(i))) Then dtb.Columns.Add(CStr(pairs(i)))
            drw(CStr(pairs(i))) = CStr(pairs(i + 1))
        Next
        dtb.Rows.Add(drw)
    End Sub

    ''' <summary>A sales record; the keys not named are 0.</summary>
    Public Sub Sale(ByVal intDate As Integer, ByVal intTenpo As Integer, ByVal intDbnri As Integer, ByVal intBunri As Integer,
                    ByVal intBumon As Integer, ByVal intHinkubn As Integer, ByVal decUrkei As Decimal, ByVal decSori As Decimal,
                    ByVal decUnebik As Decimal, ByVal decUkei As Decimal, Optional ByVal intKisetu As Integer = 1)
        Add("URIAGE", "DATE", intDate, "TENPO", intTenpo, "DBNRI", intDbnri, "BUNRI", intBunri, "BUMON", intBumon,
            "HINKUBN", intHinkubn, "KISETU", intKisetu, "URKEI", decUrkei, "SORI", decSori, "UNEBIK", decUnebik, "UKEI", decUkei)
    End Sub

    ''' <summary>A stock record; the keys not named are 0.</summary>
    Public Sub Stock(ByVal intDate As Integer, ByVal intTenpo As Integer, ByVal intDbnri As Integer, ByVal intBunri As Integer,
                     ByVal intBumon As Integer, ByVal intHinkubn As Integer, ByVal decUkei As Decimal)
        Add("ZAIKO", "DATE", intDate, "TENPO", intTenpo, "DBNRI", intDbnri, "BUNRI", intBunri, "BUMON", intBumon,
            "HINKUBN", intHinkubn, "KISETU", 1, "UKEI", decUkei)
    End Sub

    ''' <summary>Writes the store to a new temporary file and returns its path.</summary>
    Public Function Save() As String
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "sk2551_store_" & Guid.NewGuid().ToString("N") & ".xml")
        Data.WriteXml(strFile)
        Return strFile
    End Function

End Class
