Imports System.Threading
Imports SK2551

' The program is one per process, as its module state is: tests run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the program as its Sub Main does, on an ini and a store of the test's own, and runs the
''' test's steps on the range dialog once it is up. Module state is laid anew before each start,
''' as a new process would have it.
''' </summary>
Friend Class ProgramHost

    Public Shared ReadOnly Folder As String = Application.StartupPath
    Public Shared ReadOnly IniFile As String = Path.Combine(Folder, "INI", "初期設定.xml")
    Public Shared ReadOnly LayoutFile As String = Path.Combine(Folder, "INI", "SK2551_ﾙｰﾃｨﾝｸﾞ別売上構成表.xml")

    Public Shared ReadOnly LogFolder As String = Path.Combine(Path.GetTempPath(), "sk2551log")

    ''' <summary>Writes the ini the program reads, naming the given store file, in a program folder
    ''' that holds no screen definition and no log yet.</summary>
    Public Shared Sub WriteIni(ByVal strStore As String, Optional ByVal edit As Action(Of clsCommDB.Xml初期設定Data) = Nothing)
        Dim ini As New clsCommDB.Xml初期設定Data With {
            .Xml店舗 = "7", .Xml名称 = "試験店", .Xml端末 = "3", .Xml端末名称 = "試験端末", .Xml担当者 = "00042",
            .Xmlオラクル = strStore, .XmlCSV_WRITE_PATH = Path.GetTempPath(), .XmlPDF_PATH = Path.GetTempPath(),
            .XmlLOG_PATH = LogFolder, .XmlLOG = "1", .XmlSuperPassWord = "1234"}
        If edit IsNot Nothing Then edit(ini)
        File.Delete(LayoutFile)
        If Directory.Exists(LogFolder) Then Directory.Delete(LogFolder, True)
        Directory.CreateDirectory(Path.GetDirectoryName(IniFile))
        Using sw As New StreamWriter(IniFile, False)
            Dim ser As New Xml.Serialization.XmlSerializer(GetType(clsCommDB.Xml初期設定Data))
            ser.Serialize(sw, ini)
        End Using
    End Sub

    ''' <summary>The ini as the program left it.</summary>
    Public Shared Function ReadIni() As clsCommDB.Xml初期設定Data
        Using sr As New StreamReader(IniFile)
            Return CType(New Xml.Serialization.XmlSerializer(GetType(clsCommDB.Xml初期設定Data)).Deserialize(sr), clsCommDB.Xml初期設定Data)
        End Using
    End Function

    Private Shared Sub ResetProgram()
        gobjCommDB = New clsCommDB.mclsCommDB
        gobjTenpo = New clsTENPO.mclsTENPO
        gobjBumon = New clsBUMON.mclsBUMON
        gobjSystm = New clsSYSTM.mclsSYSTM
        gobjTanto = New clsTANTO.mclsTANTO
        gobjPassWord = New cls共通.mFrmPassWord
        gFrmMs_Get = New frmMASTER_GET.mfrmMASTER_GET
        gFrm集計明細 = New Frm集計明細.mFrm集計明細
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gdtbMain = New DataTable
        gdtbTotal = New DataTable
        ReDim gudtCommandData(5)
    End Sub

    ''' <summary>
    ''' Runs the program until it ends; steps run on the range dialog once it has shown (after its
    ''' ShownGo and Disp_New_Go), then F1 終了 ends the program unless the steps did. atStart runs
    ''' on the program's thread before its form loads. The command line the program reads is the
    ''' test runner's own.
    ''' </summary>
    Public Shared Sub Run(ByVal steps As Action(Of Frmプリント範囲.mFrmプリント範囲), Optional ByVal atStart As Action = Nothing)
        ResetProgram()
        Dim dlg As Frmプリント範囲.mFrmプリント範囲 = gFrmプリント範囲
        Dim failure As Exception = Nothing
        AddHandler dlg.Shown, Sub(s, e) dlg.BeginInvoke(New MethodInvoker(
            Sub()
                Try
                    steps(dlg)
                Catch ex As Exception
                    failure = ex
                End Try
                If Not dlg.IsDisposed AndAlso dlg.Visible Then PressKey(dlg, Keys.F1)
            End Sub))
        Dim thr As New Thread(
            Sub()
                Try
                    If atStart IsNot Nothing Then atStart()
                    Application.Run(New mFrmSK2551())
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        thr.SetApartmentState(ApartmentState.STA)
        thr.Start()
        Assert.True(thr.Join(120000), "the program did not end")
        If failure IsNot Nothing Then Throw New Exception("in the program: " & failure.Message, failure)
    End Sub

    ''' <summary>A key pressed on a form or control, through its own key handling.</summary>
    Public Shared Sub PressKey(ByVal frm As Control, ByVal key As Keys)
        GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
            .Invoke(frm, New Object() {New KeyEventArgs(key)})
    End Sub

    ''' <summary>
    ''' A key typed on the keyboard: posted, as Mono's X11 driver posts it, to the window that holds
    ''' the keyboard focus (to none when no window holds it), and routed by the message loop.
    ''' </summary>
    Public Shared Sub TypeKey(ByVal key As Keys)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim xplat As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUI")
        Dim msgType As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.Msg")
        Dim hwnd As Object = xplat.GetMethod("GetFocus", flags).Invoke(Nothing, Nothing)
        xplat.GetMethod("PostMessage", flags, Nothing, {GetType(IntPtr), msgType, GetType(IntPtr), GetType(IntPtr)}, Nothing) _
            .Invoke(Nothing, {hwnd, [Enum].ToObject(msgType, &H100), New IntPtr(key), IntPtr.Zero})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Runs act on the next form that appears and fits match (a message box, a save dialog, a
    ''' preview), from a timer of the UI thread, so it can answer a modal form.
    ''' </summary>
    Public Shared Sub WhenShown(ByVal match As Func(Of Form, Boolean), ByVal act As Action(Of Form))
        Dim tmr As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler tmr.Tick,
            Sub()
                For Each frm As Form In Application.OpenForms
                    If frm.Visible AndAlso match(frm) Then
                        tmr.Stop()
                        tmr.Dispose()
                        act(frm)
                        Exit For
                    End If
                Next
            End Sub
        tmr.Start()
    End Sub

    ''' <summary>Closes the next message box and hands its text to seen. Mono never disposes a message
    ''' box, so it leaves its owner first: its finalizer would lay out an owner already finalized.</summary>
    Public Shared Sub WhenMessage(ByVal seen As Action(Of String))
        WhenShown(Function(f) f.GetType().Name = "MessageBoxForm",
                  Sub(f)
                      seen(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(f)))
                      f.Owner = Nothing
                      f.Close()
                  End Sub)
    End Sub

    ''' <summary>Answers the next save dialog with a file name, or cancels it when strFile is Nothing.</summary>
    Public Shared Sub WhenSaveDialog(ByVal strFile As String)
        WhenShown(Function(f) f.GetType().Name = "DialogForm",
                  Sub(f)
                      Dim buttons As List(Of Button) = AllControls(f).OfType(Of Button).ToList()
                      If strFile Is Nothing Then
                          buttons.First(Function(b) b.Text = "Cancel").PerformClick()
                      Else
                          AllControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = strFile
                          buttons.First(Function(b) b.Text = "Save").PerformClick()
                      End If
                  End Sub)
    End Sub

    ''' <summary>Every text the key panel's message area takes from now on.</summary>
    Public Shared Function PanelMessages(ByVal dlg As Frmプリント範囲.mFrmプリント範囲) As List(Of String)
        Dim seen As New List(Of String)
        Dim lbl As Label = dlg.CntFP.Controls.OfType(Of Label).First()
        AddHandler lbl.TextChanged, Sub() seen.Add(lbl.Text)
        Return seen
    End Function

    ''' <summary>A new file name in the temporary folder with the given extension.</summary>
    Public Shared Function NewFile(ByVal strExt As String) As String
        Return Path.Combine(Path.GetTempPath(), "sk2551_" & Guid.NewGuid().ToString("N") & strExt)
    End Function

    ''' <summary>Every control below a form, depth first.</summary>
    Public Shared Iterator Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        For Each ctl As Control In parent.Controls
            Yield ctl
            For Each child As Control In AllControls(ctl)
                Yield child
            Next
        Next
    End Function

    ''' <summary>The texts the form shows a user, in its labels and buttons.</summary>
    Public Shared Function ShownTexts(ByVal parent As Control) As List(Of String)
        Return AllControls(parent).Where(Function(c) c.Visible AndAlso (TypeOf c Is Label OrElse TypeOf c Is ButtonBase)).Select(Function(c) c.Text.Trim()).ToList()
    End Function

End Class
