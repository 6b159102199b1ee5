' Stand-in for the suite's shared library clsCommDB: the ini, the database connection, the
' message table, the print serial, the log and the common save dialog and writer. Only the
' members SK2551 uses. The ini is an XML file INI\初期設定.xml beside the program; the database
' is the file store of OracleStore.vb.
Imports System.IO
Imports System.Data.OracleClient
Imports System.Xml.Serialization

Namespace clsCommDB

    ''' <summary>The ini's values, as text.</summary>
    Public Class Xml初期設定Data
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "0"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = "0"
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "99999"
        Public Xmlプリンター As String = ""
        Public Xml週開始曜日 As String = "0"
        Public XmlTotalPage As String = "0"
        Public Xml下代表示 As String = "0"
    End Class

    Public Class mclsCommDB

        Private Const C_INI As String = "\INI\初期設定.xml"

        ''' <summary>The program folder; the ini lies in INI\ below it.</summary>
        Public mstrPATH As String = ""
        Public Xml初期設定 As New Xml初期設定Data
        ''' <summary>The handle every part is given; its Data Source names the store file.</summary>
        Public mcnnMate As New OracleConnection

        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintPrintSEQ_999 As Integer
        Public mstrMsg_1 As String = ""

        ' The common save dialog and writer (CSV and PDF alike).
        Public mstrCSV_Write_Title As String = ""
        Public mstrCSV_Write_Path As String = ""
        Public mstrCSV_Write_Name As String = ""
        Public mstrCSV_Write_Filter As String = ""
        Public mstrCSV_Write_Filter_Chk As String = ""
        Public mstrCSV_Write_File_Name As String = ""
        ''' <summary>0 the file may be written, 1 cancelled, 2 a file of that name exists, 3 the name can't be used.</summary>
        Public mintCSV_Write_Status As Integer

        Private mserIni As New XmlSerializer(GetType(Xml初期設定Data))

        ''' <summary>Reads the ini; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal objCaller As Object) As Boolean
            Try
                Using sr As New StreamReader(mstrPATH & C_INI)
                    Xml初期設定 = CType(mserIni.Deserialize(sr), Xml初期設定Data)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the ini back.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(mstrPATH & C_INI, False)
                mserIni.Serialize(sw, Xml初期設定)
            End Using
        End Sub

        ''' <summary>Opens the store that the ini's オラクル setting names (relative to the program folder).</summary>
        Public Function pfcDBOpen() As Boolean
            Dim strFile As String = fncFullPath(Xml初期設定.Xmlオラクル)
            If Not File.Exists(strFile) Then Return False
            mcnnMate = New OracleConnection("Data Source=" & Path.GetFullPath(strFile))
            Return OracleStore.Open(mcnnMate) IsNot Nothing
        End Function

        Public Sub pfcGetSysdate()
            Dim datNow As Date = Now
            mintSYSDATE = CInt(Format(datNow, "yyyyMMdd"))
            mintSYSDATE_Time = CInt(Format(datNow, "HHmmss"))
        End Sub

        ''' <summary>True with mstrMsg_1 set when message intNo is in the store's message table.</summary>
        Public Function FncGET_MSG(ByVal intNo As Integer, ByVal intNo2 As Integer) As Boolean
            Dim dtbMsg As DataTable = OracleStore.Table(mcnnMate, "MSG_MST")
            If dtbMsg Is Nothing Then Return False
            For Each drw As DataRow In dtbMsg.Rows
                If CInt(drw("NO")) = intNo Then
                    mstrMsg_1 = CStr(drw("MSG"))
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>Takes the next print serial from the store (table SEQ) and saves it.</summary>
        Public Sub pfcGetRrinrSEQ_999()
            Dim dst As DataSet = OracleStore.Tables(mcnnMate)
            If Not dst.Tables.Contains("SEQ_MST") Then dst.Tables.Add("SEQ_MST").Columns.Add("SEQ")
            Dim dtbSeq As DataTable = dst.Tables("SEQ_MST")
            If dtbSeq.Rows.Count = 0 Then dtbSeq.Rows.Add("0")
            mintPrintSEQ_999 = CInt(dtbSeq.Rows(0)("SEQ")) + 1
            dtbSeq.Rows(0)("SEQ") = CStr(mintPrintSEQ_999)
            OracleStore.Save(mcnnMate)
        End Sub

        ''' <summary>Appends a dated line to LOG_PATH\yyyyMMdd.log when the ini's LOG is 1.</summary>
        Public Sub psbログ出力(ByVal strText As String)
            If Xml初期設定.XmlLOG <> "1" Then Exit Sub
            Dim strDir As String = fncFullPath(Xml初期設定.XmlLOG_PATH)
            Directory.CreateDirectory(strDir)
            File.AppendAllText(Path.Combine(strDir, Format(Now, "yyyyMMdd") & ".log"),
                               Format(Now, "yyyy/MM/dd HH:mm:ss") & "," & strText & vbCrLf)
        End Sub

        ''' <summary>The save dialog: sets mstrCSV_Write_File_Name, its folder in mstrCSV_Write_Path,
        ''' and mintCSV_Write_Status.</summary>
        Public Sub pfcCSV_Write_Main()
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = fncFullPath(mstrCSV_Write_Path)
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                dlg.OverwritePrompt = False
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Exit Sub
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            If Not String.Equals(Path.GetExtension(mstrCSV_Write_File_Name), mstrCSV_Write_Filter_Chk, StringComparison.OrdinalIgnoreCase) _
               OrElse Not Directory.Exists(mstrCSV_Write_Path) Then
                mintCSV_Write_Status = 3
            ElseIf File.Exists(mstrCSV_Write_File_Name) Then
                mintCSV_Write_Status = 2
            Else
                mintCSV_Write_Status = 0
            End If
        End Sub

        ''' <summary>Writes strText and a line end to mstrCSV_Write_File_Name in Shift_JIS, a new file
        ''' unless blnAppend; False when the write fails.</summary>
        Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
            Try
                Using sw As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Text.Encoding.GetEncoding("Shift_JIS"))
                    sw.WriteLine(strText)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>A setting's path, relative ones taken from the program folder.</summary>
        Private Function fncFullPath(ByVal strPath As String) As String
            If Path.IsPathRooted(strPath) Then Return strPath
            Return Path.Combine(mstrPATH, strPath)
        End Function

    End Class

End Namespace
