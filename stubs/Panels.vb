' Stand-in for the suite's shared screen parts, which are not part of this program:
' the function-key panel (cntFkeyPanel86 and the older cntFkeyPanel), the header panel
' (cntHaedPanel86) and the numeric text box (NnsTextBox). Only the members SK2551 uses.

''' <summary>The meaning of a key that the range dialog hands to its Frmプリント範囲_Out event.</summary>
Public Enum eFunctionKey
    F1 = 1
    F2
    F3
    F4
    F5
    F6
    F7
    F8
    F9
    F10
    F11
    F12
    Prg1
    Prg2
End Enum

Namespace cntFkeyPanel86

    ''' <summary>Key buttons 1 to 24 (13 to 24 are Shift+F1 to Shift+F12), a message area and a progress bar.</summary>
    Public Class cntFkeyPanel86
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        ''' <summary>(0) the progress bar's maximum, (1) its value.</summary>
        Public mcntFPintPbar(1) As Integer
        Public mcntFPstrMsg As String = ""

        Public Event cntFkey_Down(ByVal e As Integer)

        Private mbtnKey(24) As Button
        Private mlblMsg As New Label
        Private mpgbBar As New ProgressBar

        Public Sub New()
            Me.Size = New Size(796, 99)
            mlblMsg.SetBounds(4, 4, 560, 22)
            mlblMsg.ForeColor = Color.Blue
            mpgbBar.SetBounds(570, 4, 220, 18)
            Me.Controls.Add(mlblMsg)
            Me.Controls.Add(mpgbBar)
            For i As Integer = 1 To 24
                Dim btn As New Button
                btn.Tag = i
                btn.TabStop = False
                ' Keys 1 to 12 on the lower row, Shift keys 13 to 24 on the upper row.
                btn.SetBounds(4 + ((i - 1) Mod 12) * 66, If(i <= 12, 62, 30), 64, 30)
                AddHandler btn.Click, Sub(s As Object, ev As EventArgs) cntFkey_Down_Chk(CInt(CType(s, Button).Tag))
                mbtnKey(i) = btn
                Me.Controls.Add(btn)
            Next
            mcntFP_Init()
        End Sub

        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1 draws the keys, 5 the message, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intType As Integer)
            Select Case intType
                Case 1
                    For i As Integer = 1 To 24
                        With mbtnKey(i)
                            .Text = mcntFPstrL_NAME(i) & " " & mcntFPstrB_NAME(i)
                            .BackColor = mcntFPcolBColor(i)
                            .ForeColor = mcntFPcolFColor(i)
                            .Enabled = mcntFPintF_FUNC(i)
                            .Visible = mcntFPstrB_NAME(i) <> ""
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mpgbBar.Maximum = Math.Max(mcntFPintPbar(0), 0)
                    mpgbBar.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpgbBar.Maximum)
            End Select
        End Sub

        ''' <summary>Raises cntFkey_Down for key n when that key is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            If intKey >= 1 AndAlso intKey <= 24 AndAlso mcntFPintF_FUNC(intKey) Then
                RaiseEvent cntFkey_Down(intKey)
            End If
        End Sub

    End Class

End Namespace

Namespace cntFkeyPanel

    ''' <summary>The older key panel; the same parts as cntFkeyPanel86.</summary>
    Public Class cntFkeyPanel
        Inherits cntFkeyPanel86.cntFkeyPanel86
    End Class

End Namespace

Namespace cntHaedPanel86

    ''' <summary>Header band: slot 0 the title, 1 the system name, 2 the version, 3 to 11 store,
    ''' terminal, operator and printer captions and values.</summary>
    Public Class cntHeadPanel86
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private mlblName(11) As Label

        Public Sub New()
            Me.Size = New Size(800, 80)
            Me.BackColor = Color.Navy
            For i As Integer = 0 To 11
                mlblName(i) = New Label
                mlblName(i).ForeColor = Color.White
                mlblName(i).AutoSize = True
                Me.Controls.Add(mlblName(i))
            Next
            mlblName(0).Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)
            mlblName(0).Location = New Point(8, 8)
            mlblName(1).Location = New Point(8, 50)
            mlblName(2).Location = New Point(200, 50)
            For i As Integer = 3 To 11
                mlblName(i).Location = New Point(300 + ((i - 3) \ 2) * 110 + ((i - 3) Mod 2) * 60, 50)
            Next
            mlblName(11).Location = New Point(560, 8)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        Public Sub mcntHP_Disp()
            For i As Integer = 0 To 11
                mlblName(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace

Namespace NnsTextBox

    ''' <summary>The suite's entry box; here a plain TextBox.</summary>
    Public Class NnsTextBox
        Inherits System.Windows.Forms.TextBox
    End Class

End Namespace
