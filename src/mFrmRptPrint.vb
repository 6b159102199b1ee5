''' <summary>
''' Shows, prints or exports RptSK2551_Out depending on gintPrintType when the form loads. It first
''' fetches the system date and a print sequence number, which goes into the log line written for
''' each path. Preview builds the report through a background thread that hands the work back to the
''' viewer's thread with Invoke; direct print and PDF close the form when done. When shown, the
''' viewer toolbar gets custom print and exit buttons, and both those buttons and the F9/F1 keys
''' route to subPRINT_Go or Close. subPRINT_Go opens a print dialog preset to the page range,
''' prints, and closes the form.
''' </summary>
Public Class mFrmRptPrint

    '共通 - Start
    Const mstrPGMID As String = "mFrmRptPrint"
    '共通 - End

    Private Sub mFrmRptPrint_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles Me.Invalidated
        Dim intScrHeight As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        Dim intScrWidth As Integer = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        ' Runs on every invalidation, not only once. A 768-pixel-high screen gets a centered form
        ' and 0.88 zoom; any other height puts the form at the top-left corner, 24 pixels shorter
        ' than the screen, with 1.1 zoom. Both add 16 to the screen width for the form.
        Select Case intScrHeight
            Case 768
                '画面の中央に移動
                Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
                Me.Size = New System.Drawing.Size(intScrWidth + 16, intScrHeight)
                '変換
                Me.Viewer1.Height = intScrHeight - 16
                Me.Viewer1.Width = intScrWidth

                '水平ルーラー消え
                Me.Viewer1.ReportViewer.RulerVisible = False
                Me.Viewer1.ReportViewer.Zoom = 0.88!
            Case Else
                Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
                Me.Location = New System.Drawing.Point(0, 0)
                Me.Size = New System.Drawing.Size(intScrWidth + 16, intScrHeight - 24)
                '変換
                Me.Viewer1.Height = intScrHeight - 20
                Me.Viewer1.Width = intScrWidth

                '水平ルーラー消え
                Me.Viewer1.ReportViewer.RulerVisible = False
                Me.Viewer1.ReportViewer.Zoom = 1.1!
        End Select
    End Sub

    Private Sub mFrmRptPrint_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim strPrinterNm As String
        Dim rptDocument As RptSK2551_Out
        Dim blnFoundFlag As Boolean

        ' Both calls come first because every log line below writes mintPrintSEQ_999, formatted to
        ' eight digits, so 123 is logged as 00000123.
        Call gobjCommDB.pfcGetSysdate()
        Call gobjCommDB.pfcGetRrinrSEQ_999()

        Select Case gintPrintType
            Case 1
                ' The thread only calls Invoke, so the report is built on the viewer's UI thread;
                ' IsBackground keeps it from holding the process open. The log line is written as
                ' soon as the thread starts, before the report finishes.
                Dim t As New System.Threading.Thread(AddressOf Thread1)
                t.IsBackground = True
                t.SetApartmentState(System.Threading.ApartmentState.STA)
                t.Start()
                ' Both full-width and half-width spaces are removed from the title before it is
                ' logged.
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "プレビュー " & ",文書管理連番 :" & Format$(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format$(gFrmプリント範囲.glngIni担当者, "####0"))
            Case 2
                rptDocument = New RptSK2551_Out
                blnFoundFlag = False 'プリンタが発見されたかのフラグ
                Me.Viewer1.Document = rptDocument.Document
                ' A non-blank printer name passed in overrides the configured one, and because
                ' gstrIniプリンター is shared, the override persists for later uses.
                If gstrPrinterNm.Trim = "" Then
                Else
                    gstrIniプリンター = gstrPrinterNm
                End If
                ' With no named printer, the report prints with the dialog flags set so the user
                ' chooses a printer.
                If gstrIniプリンター = "" Or gstrIniプリンター = "NON" Then
                    rptDocument.Run(False)
                    rptDocument.Document.Print(True, True, False)
                Else
                    '対プリンタとのバインディングを行う。
                    For Each strPrinterNm In System.Drawing.Printing.PrinterSettings.InstalledPrinters
                        If strPrinterNm = gstrIniプリンター Then
                            rptDocument.Document.Printer.PrinterName = gstrIniプリンター
                            rptDocument.Run(False)
                            rptDocument.Document.Print(False, False, False)
                            blnFoundFlag = True
                            Exit For
                        End If
                    Next
                    '結果が見つからなかった時の処理

                    If blnFoundFlag = False Then
                        rptDocument.Run(False)
                        rptDocument.Document.Print(True, True, False)
                    End If
                End If
                Me.Close()
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "即印字 " & ",文書管理連番 :" & Format$(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format$(gFrmプリント範囲.glngIni担当者, "####0"))
            Case 3
                rptDocument = New RptSK2551_Out()
                Me.Viewer1.Document = rptDocument.Document

                ' Run must complete before Export so the document has pages; the file goes to the
                ' name held in mstrCSV_Write_File_Name.
                Call rptDocument.Run()
                PdfExport1.Export(rptDocument.Document, gobjCommDB.mstrCSV_Write_File_Name)
                Me.Close()
                gobjCommDB.psbログ出力(mstrPGMID & "," & Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ " & ",文書管理連番 :" & Format$(gobjCommDB.mintPrintSEQ_999, "00000000") & ",担当者 : " & Format$(gFrmプリント範囲.glngIni担当者, "####0"))
        End Select
    End Sub

    ''' <summary>
    ''' Used by Thread1 to marshal subCreateRun onto the viewer's thread.
    ''' </summary>
    Public Delegate Sub CreatereportDelegate()
    Private Sub Thread1()
        Me.Viewer1.Invoke(New CreatereportDelegate(AddressOf subCreateRun))
    End Sub

    Private Sub subCreateRun()
        Dim rptDocument As New RptSK2551_Out()
        Me.Viewer1.Document = rptDocument.Document
        Call rptDocument.Run()
    End Sub

    Private Sub mFrmRptPrint_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Dim btnExit, btnPrint As DataDynamics.ActiveReports.Toolbar.Button
        ' 表示位置指定
        With Me
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            .MaximizeBox = False
            .MinimizeBox = False
            .FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
            .BringToFront()

            '印刷アイコン追加 - Start

            '不要なボタンは削除
            .Viewer1.Toolbar.Tools.RemoveAt(4)
            '印刷 
            .Viewer1.Toolbar.Tools.RemoveAt(2)

            ' The removals above take index 4 before index 2, so the second removal still hits the
            ' tool that was originally at 2. The print button is then inserted at 20 and the exit
            ' button at 2, which shifts the print button one place later.
            btnPrint = New DataDynamics.ActiveReports.Toolbar.Button
            With btnPrint
                .Caption = "F9 印刷"
                .ToolTip = "印刷"
                .ImageIndex = 1
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.TextAndIcon
                ' Ids 333 and 444 must match the checks in Viewer1_ToolClick.
                .Id = 333
            End With
            Me.Viewer1.Toolbar.Tools.Insert(20, btnPrint)
            ' Clearing the local only drops this variable's reference; the toolbar still holds the
            ' button.
            btnPrint = Nothing

            '終了
            btnExit = New DataDynamics.ActiveReports.Toolbar.Button
            With btnExit
                .Caption = "F1 終了"
                .ToolTip = "終了"
                .ButtonStyle = DataDynamics.ActiveReports.Toolbar.ButtonStyle.Text
                .Id = 444
            End With
            Me.Viewer1.Toolbar.Tools.Insert(2, btnExit)
            btnExit = Nothing
            '印刷アイコン追加 - End

        End With
    End Sub

    ''' <summary>
    ''' Keyboard counterpart of the toolbar buttons, so F1 and F9 work without clicking.
    ''' </summary>
    Private Sub Viewer1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Viewer1.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.F1 Then
            Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F9 Then
            Call subPRINT_Go()
        End If
    End Sub

    ' ありえんことだがプレビュー上のボタンを押す
    Private Sub Viewer1_ToolClick(ByVal sender As Object, ByVal e As DataDynamics.ActiveReports.Toolbar.ToolClickEventArgs) _
    Handles Viewer1.ToolClick
        If e.Tool.Id = 333 Then
            Call subPRINT_Go()
        ElseIf e.Tool.Id = 444 Then
            Me.Close()
        End If
    End Sub

    Private Sub subPRINT_Go()

        ' メニュー「印刷」、プレビュー上の印刷ボタンを押す共通関数
        Me.Refresh()
        Dim dlgPrevDlg As New System.Windows.Forms.PrintDialog

        With dlgPrevDlg
            .Document = Viewer1.Document.Printer
            .AllowPrintToFile = False 'PRINTFILEチェックボックス消え
            ' Only multi-page documents get a page range, preset to the full document; with 5
            ' pages the dialog opens at 1 to 5.
            If Viewer1.Document.Pages.Count > 1 Then
                .AllowSomePages = True
                .PrinterSettings.PrintRange = Drawing.Printing.PrintRange.SomePages
                .PrinterSettings.FromPage = 1

                .PrinterSettings.ToPage = Viewer1.Document.Pages.Count
            End If
            ' The False flags print without another dialog, since the printer and range were
            ' chosen in this one; on Cancel the form stays open.
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                Me.Refresh()

                Me.Viewer1.Document.Print(False, False, False)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                dlgPrevDlg = Nothing
                Me.Close()
            End If
        End With
        dlgPrevDlg = Nothing
    End Sub

    ''' <summary>
    ''' Has the PrintEventHandler signature, so it can be attached to a document's print events to
    ''' close the form.
    ''' </summary>
    Private Sub onEndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs)

        Me.Close()
    End Sub

End Class
