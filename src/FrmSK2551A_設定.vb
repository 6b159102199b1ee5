' Sets up the header and function-key panel when the settings form first appears, then asks for a
' password before anything else can happen. Only three keys are enabled: F1 to end, F3 to abort
' and F12 to execute. A key press goes to CntFP, which raises cntFkey_Down back to this form. Only
' the F1 case acts, by closing the form.
Imports System.Data.OleDb
Public Class FrmSK2551A_設定
    ''' <summary>
    ''' Holds 25 slots, indexes 0 to 24; after Shown, slots 1 to 24 copy CntFP's enabled flags, and
    ''' slot 0 is left at False.
    ''' </summary>
    Private Fkey() As Boolean = New Boolean(24) {}
#Region "定数定義"
    Const F終了 As Integer = 1              'F1 =1,
    Const F中止 As Integer = 3              'F3 =3,
    Const F実行 As Integer = 12             'F12=12,
#End Region

    Private Sub FrmSK2551_設定_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Call CntHP.mcntHP_Init()
        Call CntFP.mcntFP_Init()

        CntHP.mcntHP_NAME(0) = "ﾙｰﾃｨﾝｸﾞ別売上構成比　設定"
        Call CntHP.mcntHP_Disp()

        CntFP.mcntFPintF_FUNC(0) = True
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        Dim intCnt As Integer
        ' Takes a snapshot of the enabled flags after the three keys are set, so slots 1, 3 and 12
        ' are True and every other slot copies whatever CntFP holds after mcntFP_Init.
        For intCnt = 1 To 24
            Fkey(intCnt) = CntFP.mcntFPintF_FUNC(intCnt)
        Next intCnt

        Call CntFP.cntsubFP_Disp(1)

        ' The password check runs only after the header and key panel are drawn, so the form is
        ' already visible behind the dialog.
        sub処理開始()

    End Sub

#Region "データ取得処理"

#End Region

#Region "F-KEY設定"
    Private Sub FrmSK2551_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F1 to F12 become panel numbers 1 to 12, so F12 matches F実行.
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            Call CntFP.cntFkey_Down_Chk(e.KeyCode - Keys.F1 + 1)
        End If
    End Sub

    ''' <summary>
    ''' e is the panel number raised by CntFP, matched against the constants above; F3 and F12 reach
    ''' their cases but run no code.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            Case F終了
                Me.Close()
            Case F中止
            Case F実行
        End Select
    End Sub
#End Region

    Private Sub sub処理開始()
        Call gobjPassWord.ShowDialog()
        ' Only an exact match with gintIniSuperPassWord leaves the form open; any other value
        ' shows the message and closes it.
        If gobjPassWord.mintPassWord <> gintIniSuperPassWord Then
            MsgBox("パスワードが違います。処理を終了します。")
            Me.Close()
            Exit Sub
        End If
    End Sub

End Class
