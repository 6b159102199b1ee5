' Hidden, disabled launcher form that prepares shared state and then hands all user interaction to
' the modal gFrmプリント範囲 dialog. Load runs the common start, opens or adopts the database connection
' and passes it to the global helper objects, copies startup settings from gobjCommDB.Xml初期設定 into
' globals, reads the screen-definition XML and system settings, and builds the detail and total
' tables. Shown subscribes this class to the dialog's events, gives the dialog the layout arrays,
' header texts and function-key setup, and shows it modally; when the dialog returns, the form
' closes itself. FormClosed writes a few settings back, runs the common shutdown, closes the
' connection only if Load opened it, and clears the global references.
Option Explicit On

Imports NnsTextBox
Imports System.Xml.Serialization
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mFrmSK2551
    Inherits System.Windows.Forms.Form

    '***************************
    '   共通モジュール大網
    '      起動必要モジュール
    '           ModSK2551A_Main.vb
    '           mCntHeader
    '           mCntFunction
    '　　　(必要なら)
    '           Frmプリント範囲
    '***************************

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer has added no components, so the check keeps
        ' Dispose from failing on this nearly empty form.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'mFrmSK2551
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(104, 19)
        Me.ControlBox = False
        Me.Enabled = False
        Me.ForeColor = System.Drawing.Color.White
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmSK2551"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.TransparencyKey = System.Drawing.Color.White
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' True only when Load opened the connection itself; FormClosed reads it so that a connection
    ''' this form merely borrowed is left open.
    ''' </summary>
    Private mblnDBOpen As Boolean

    'Fkeyは、常に態制御でCntから表示、値取得はコールバック関数、イベントで

    '画面定義XML 関連
    Private mstr画面定義_File As String = "\INI\SK2551_ﾙｰﾃｨﾝｸﾞ別売上構成表.xml"
    ''' <summary>
    ''' Full path built in subXml_画面定義_Read from the startup folder plus the relative path above,
    ''' which already begins with a backslash.
    ''' </summary>
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The layout XML is read with this encoding rather than the reader's default.
    ''' </summary>
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")   '文字コード
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' Built once for the XmlData type and reused by subXml_画面定義_Read.
    ''' </summary>
    Private serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))

    'Counter
    Private mdecRec_Cnt, mdecRec_Cnt_M, mdecRec_Cnt_T As Decimal

    'Txt_Change
    Private mTxtBox As NnsTextBox.NnsTextBox

    Private mintTag As Integer
    ''' <summary>
    ''' Holds the raw argument text returned by Command() in Load.
    ''' </summary>
    Private mstrCommand As String

    'ダブルクリック用
    Private mintBakGot_e As Integer

    '未選択で全支店の場合

    Dim mblntenpoFree_Get5 As Boolean = False
    Private mblnbumonFree_Get102 As Boolean = False
    Private mblnkisetFree_Get105 As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub mFrmSK2551_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        'デストラクタ
        '共通終了

        '最後のini内容を保存
        gobjCommDB.Xml初期設定.Xml担当者 = Format(glngIni担当者, "00000")
        ' Together with the staff number formatted just above as five digits (7 becomes "00007"),
        ' the level and the last CSV write path are copied back into the settings object before
        ' the common shutdown call.
        gobjCommDB.Xml初期設定.Xml担当Level = Format(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast

        '共通RDBのクローズ（全体）
        gobjCommDB.psb共通終了()
        ' Skipped when Load found the unqualified mcnnMate already open and reused it, so only a
        ' connection opened here is closed.
        If mblnDBOpen Then
            gobjCommDB.mcnnMate.Close()
        End If

        ' Releasing the shared objects after shutdown leaves no global pointing at a finished
        ' connection.
        gobjCommDB = Nothing

        '各クラスのCommonRDB変数を破棄する
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjTanto = Nothing
        gobjSystm = Nothing
        gFrmMs_Get = Nothing

        ' The summary-detail form holds the same connection in gcnnMate, so its reference is
        ' cleared as well.
        gFrm集計明細 = Nothing

        ' Dropped last, because the dialog is the object that drove the whole session.
        gFrmプリント範囲 = Nothing

    End Sub
    ''' <summary>
    ''' The order matters: the common start must succeed before the database opens, the connection
    ''' must be shared before the layout and system reads, and subXml_画面定義_Read may already have
    ''' closed the form before the table setup runs.
    ''' </summary>
    Private Sub mFrmSK2551_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Shellによる起動を前提に、引数を取得
        'コマンドライン引数を取得
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath()
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' On failure End stops the process at once, so neither FormClosed nor the settings
        ' write-back runs.
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If


        'Oracle データベースの参照設定
        If mcnnMate.State = ConnectionState.Closed Then
            If gobjCommDB.pfcDBOpen = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If
        ' Every helper object and form gets the same connection instance, so all queries go
        ' through the one session chosen above.
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate


        gobjTenpo.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTanto.mobjcommDB = gobjCommDB

        gFrmプリント範囲.gobjCommDB = gobjCommDB

        'スタート日時を取得
        gobjCommDB.pfcGetSysdate()
        ' These values from the database clock are replaced further down by local-clock values
        ' from Now.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        'Iniファイルから起動条件をセットする
        '会社
        gintIni会社 = CInt(gobjCommDB.Xml初期設定.Xml会社)
        '店舗
        gintIni店舗 = CInt(gobjCommDB.Xml初期設定.Xml店舗)
        '名称
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        '端末
        gintIni端末 = CInt(gobjCommDB.Xml初期設定.Xml端末)
        '端末名称
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        '担当者
        glngIni担当者 = CLng(gobjCommDB.Xml初期設定.Xml担当者)
        '複数起動
        gintInt複数起動 = CInt(gobjCommDB.Xml初期設定.Xml複数起動)
        'オラクル
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
        'CSV_READ_PATH
        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        ' CInt and CLng in this block raise InvalidCastException on an empty or non-numeric
        ' setting, and that exception escapes Load.
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        'CSV_READ_Last
        gintIniCSV_READ_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_READ_Last)
        'CSV_WRITE_PATH
        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        'CSV_WRITE_Last
        gintIniCSV_WRITE_Last = CInt(gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last)
        'EXCEL_PATH
        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        'PDF_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        'LOG_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        'LOG
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
        '端末レベル
        gintIni端末Level = CInt(gobjCommDB.Xml初期設定.Xml端末Level)
        '担当レベル
        gintIni担当Level = CInt(gobjCommDB.Xml初期設定.Xml担当Level)
        'メンテナンスモード
        gintIniメンテMode = CInt(gobjCommDB.Xml初期設定.XmlメンテMode)
        'ChkBox 実行
        gblnIni実行chk = CBool(gobjCommDB.Xml初期設定.Xml実行チェック)
        'SuperPassWord
        gintIniSuperPassWord = CInt(gobjCommDB.Xml初期設定.XmlSuperPassWord)
        'PrintNo
        gintIniPrintNo = CInt(gobjCommDB.Xml初期設定.XmlPrintNo)
        'CSV 検索
        gintIni検索 = CInt(gobjCommDB.Xml初期設定.Xml検索)
        '処理店舗
        gintIni処理店舗 = CInt(gobjCommDB.Xml初期設定.Xml処理店舗)
        'プリンター
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター

        ' Unlike the entries above, these three are assigned without an explicit conversion.
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '下代表示
        gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示

        ' Command() returns only the argument text after the executable name, which may be empty.
        mstrCommand = Command()

        '画面定義XML
        Call subXml_画面定義_Read()
        ' A layout file that cannot be read has closed the form; nothing after this may run.
        If Me.IsDisposed Then Exit Sub


        'システム（取得と設定
        Call gobjSystm.subシステム_Clear_All()
        ' The company from the settings is written into slot 0 as the key before fncシステム_get fills
        ' that slot, and the fiscal start and closing day are then read from the same slot.
        gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
        Call gobjSystm.fncシステム_get()
        gint期首 = gobjSystm.mudtSYSTM(0).mintHAJIME
        gint締日 = gobjSystm.mudtSYSTM(0).mintSIME
        '日付管理
        gobj日付管理.mint週開始 = gintIni週開始曜日
        ' The date helper receives the week start from the settings and the fiscal values just
        ' fetched, so it must be set up after the system read.
        gobj日付管理.mint期首 = gint期首
        gobj日付管理.mint締日 = gint締日

        '時刻取得
        gintSTART_Date = CInt(Format(Now, "yyyyMMdd"))
        ' Local clock values as integers, for example an eight-digit yyyyMMdd value and a
        ' six-digit HHmmss value, overwriting the database-time values set earlier.
        gintSTART_Time = CInt(Format(Now, "HHmmss"))

        '明細用Table定義
        Call subMainDataTable_Set()
        ' Detail and total table layouts are defined before any handler can fill them.
        Call subTotalDataTable_Set()
    End Sub

    Private Sub mFrmSK2551_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim i As Integer
        ' Mono raises Shown even for a form that Load has already closed.
        If Me.IsDisposed Then Exit Sub

        '初期条件入力
        With gFrmプリント範囲
            ' The handlers are attached before ShowDialog so that the dialog's input, focus and
            ' option-change events arrive in this class while the dialog is open.
            AddHandler .Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo
            AddHandler .Frmプリント範囲_Disp_New_Go, AddressOf gFrmプリント範囲_Disp_New_Go
            AddHandler .Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler .Frmプリント範囲_TxtIn, AddressOf gFrmプリント範囲_TxtIn
            AddHandler .Frmプリント範囲_Lost, AddressOf gFrmプリント範囲_Lost
            AddHandler .Frmプリント範囲_Got, AddressOf gFrmプリント範囲_Got
            AddHandler .Frmプリント範囲_Txtchg, AddressOf gFrmプリント範囲_TxtChg
            AddHandler .Frmプリント範囲_Rbn1Chg, AddressOf gFrmプリント範囲_Rbn1Chg
            AddHandler .Frmプリント範囲_Rbn2Chg, AddressOf gFrmプリント範囲_Rbn2Chg
            AddHandler .Frmプリント範囲_Rbn3Chg, AddressOf gFrmプリント範囲_Rbn3Chg
            AddHandler .Frmプリント範囲_Chk1Chg, AddressOf gFrmプリント範囲_Chk1Chg
            AddHandler .Frmプリント範囲_Chk2chg, AddressOf gFrmプリント範囲_Chk2Chg

            ' The dialog receives the same relative layout path that this form reads.
            .mstr画面定義_File = mstr画面定義_File
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            ' Arrays are reference types, so after each assignment the dialog and this form share
            ' one array, and edits made by either side are seen by both.
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data
            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data

            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd    '最初の項目から取得（必ず有り）

            ' Both full-width and half-width spaces are removed, so a title "売上 構成表" appears after
            ' gstrPGMID as "売上構成表".
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, "　", ""), " ", "")

            'ヘッダー情報
            .CntHP.mcntHP_Init()
            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' With "####0", store 12 becomes "12" and not "00012".
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")


            ' A printer name in the layout XML is shown in header slot 11 only when it is
            ' non-blank after Trim.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If

            .CntHP.mcntHP_Disp()

            'ファンクション情報
            .CntFP.mcntFP_Init()  '初期化
            ' The mcntFPintF_FUNC flags hold the panel's default enable state; F3, F9, F12, F13
            ' and F17 start disabled.
            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(1) = True
            .CntFP.mcntFPstrL_NAME(1) = "F1"
            .CntFP.mcntFPstrB_NAME(1) = "終了"
            .CntFP.mcntFPcolBColor(1) = Color.LightCoral
            .CntFP.mcntFPcolFColor(1) = Color.Black
            .CntFP.mcntFPintF_FUNC(3) = False
            .CntFP.mcntFPstrL_NAME(3) = "F3"
            .CntFP.mcntFPstrB_NAME(3) = "中止"
            .CntFP.mcntFPcolBColor(3) = Color.LightPink
            .CntFP.mcntFPcolFColor(3) = Color.Red

            .CntFP.mcntFPintF_FUNC(5) = True
            .CntFP.mcntFPstrL_NAME(5) = "F5"
            .CntFP.mcntFPstrB_NAME(5) = "表示"
            .CntFP.mcntFPcolBColor(5) = gcolB表示
            .CntFP.mcntFPcolFColor(5) = gcolF表示

            .CntFP.mcntFPintF_FUNC(6) = True
            .CntFP.mcntFPstrL_NAME(6) = "F6"
            .CntFP.mcntFPstrB_NAME(6) = "即印字"
            .CntFP.mcntFPcolBColor(6) = gcolB即印字
            .CntFP.mcntFPcolFColor(6) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(7) = True
            .CntFP.mcntFPstrL_NAME(7) = "F7"
            .CntFP.mcntFPstrB_NAME(7) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(7) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(7) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(8) = True
            .CntFP.mcntFPstrL_NAME(8) = "F8"
            .CntFP.mcntFPstrB_NAME(8) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(8) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(8) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(9) = False
            .CntFP.mcntFPstrL_NAME(9) = "F9"
            .CntFP.mcntFPstrB_NAME(9) = "再分析"
            .CntFP.mcntFPcolBColor(9) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(9) = gcolFＣＳＶ

            .CntFP.mcntFPintF_FUNC(12) = False
            .CntFP.mcntFPstrL_NAME(12) = "F12"
            .CntFP.mcntFPstrB_NAME(12) = "実行"
            .CntFP.mcntFPcolBColor(12) = Color.White
            .CntFP.mcntFPcolFColor(12) = Color.Black

            .CntFP.mcntFPintF_FUNC(13) = False
            .CntFP.mcntFPstrL_NAME(13) = "F1 "
            .CntFP.mcntFPstrB_NAME(13) = "担当者"
            .CntFP.mcntFPcolBColor(13) = Color.LightGray
            .CntFP.mcntFPcolFColor(13) = Color.Black

            .CntFP.mcntFPintF_FUNC(17) = False
            .CntFP.mcntFPstrL_NAME(17) = "F5 "
            .CntFP.mcntFPstrB_NAME(17) = "設定"
            .CntFP.mcntFPcolBColor(17) = Color.LightGray
            .CntFP.mcntFPcolFColor(17) = Color.Black


            ' Copies the default flags for keys 1 to 24 into the dialog's Fkey array before the
            ' first panel display.
            For i = 1 To 24
                .Fkey(i) = .CntFP.mcntFPintF_FUNC(i)
            Next i
            .CntFP.cntsubFP_Disp(1)


            .mblnChk_Cancel = False

            '担当者
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            ' Slot 8 is redrawn with zero padding, so staff 42 shows as "00042" instead of the
            ' "42" written earlier.
            .CntHP.mcntHP_Disp()


            'ファンクションキー設定（ラベル,色)←表示
            .Fkey(1) = True
            ' These overrides take effect after the defaults, so F3, F13 and F17 become enabled
            ' while F9 and F12 stay disabled.
            .Fkey(3) = True
            .Fkey(5) = True
            .Fkey(6) = True     '即印字
            .Fkey(7) = True   'ＰＤＦ
            .Fkey(8) = True  'ＣＳＶ
            .Fkey(12) = False

            .Fkey(13) = True
            .Fkey(17) = True

            ' Redraws the function keys from the final Fkey states.
            Call .subFkey_Function()   'ファンクション表示

            'コマンドライン処理
            Call subCommand_処理()


            '印刷Form表示
            .ShowDialog()

            'それぞれのio終了処理
            ' Mono ignores Close on a disabled form, so the host is enabled first.
            Me.Enabled = True
            ' ShowDialog blocks until the dialog closes; closing this form then runs FormClosed,
            ' and because Main passes this form to Application.Run, the message loop ends with it.
            Me.Close()
        End With
    End Sub


    '処理タイプ
    Private Sub subCommand_処理()

        ' An empty first command entry yields type 0; otherwise Val reads the leading number, so
        ' "2A" gives 2 and "A2" gives 0.
        If gudtCommandData(1).mstrConnand = "" Then
            gint処理タイプ = 0
        Else
            gint処理タイプ = Val(gudtCommandData(1).mstrConnand)
        End If

    End Sub


    '******************************************************
    '関数
    '******************************************************

    Private Sub subXml_画面定義_Read()
        'Xml読込
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        ' A missing file is handled by subXML_NoFile, and the item data is still built from what
        ' that call sets up.
        If File.Exists(mstrXml画面定義_File) Then
            Dim objStreamReader As New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Any exception here, including one from subXml_to_項目Data, ends in the Catch
                ' block, which shows message 90/90 when it can be fetched and closes the form so
                ' Load stops.
                mXml画面定義 = CType(serializer.Deserialize(objStreamReader), mFrmSK2551.XmlData)
                objStreamReader.Close()
                Call subXml_to_項目Data()
            Catch ex As Exception
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objStreamReader.Close()
                ' Mono ignores Close on a disabled form, so the host is enabled first.
                Me.Enabled = True
                Me.Close()
            End Try
        Else
            Call subXML_NoFile()
            Call subXml_to_項目Data()
        End If

    End Sub

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        'IDE立ち上げ用
        Application.Run(New mFrmSK2551())
    End Sub

End Class
