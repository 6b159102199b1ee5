' Stand-in for the suite's shared library cls共通: the password entry dialog and date
' management. Only the members SK2551 uses.

Namespace cls共通

    ''' <summary>Modal number entry: OK sets mintPassWord, cancel leaves it 0.</summary>
    Public Class mFrmPassWord
        Inherits Form

        Public mintPassWord As Integer
        Private mtxtPass As New TextBox
        Private mbtnOK As New Button
        Private mbtnCancel As New Button

        Public Sub New()
            Me.Text = "パスワード"
            Me.FormBorderStyle = FormBorderStyle.FixedDialog
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.ClientSize = New Size(260, 90)
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            mtxtPass.SetBounds(10, 12, 240, 24)
            mtxtPass.PasswordChar = "*"c
            mbtnOK.SetBounds(90, 50, 75, 28)
            mbtnOK.Text = "OK"
            mbtnOK.DialogResult = DialogResult.OK
            mbtnCancel.SetBounds(175, 50, 75, 28)
            mbtnCancel.Text = "キャンセル"
            mbtnCancel.DialogResult = DialogResult.Cancel
            Me.Controls.AddRange(New Control() {mtxtPass, mbtnOK, mbtnCancel})
            Me.AcceptButton = mbtnOK
            Me.CancelButton = mbtnCancel
        End Sub

        Protected Overrides Sub OnShown(ByVal e As EventArgs)
            mintPassWord = 0
            mtxtPass.Text = ""
            mtxtPass.Focus()
            MyBase.OnShown(e)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            If Me.DialogResult = DialogResult.OK AndAlso IsNumeric(mtxtPass.Text) Then
                mintPassWord = CInt(mtxtPass.Text)
            Else
                mintPassWord = 0
            End If
            MyBase.OnFormClosing(e)
        End Sub
    End Class

    ''' <summary>Date ranges by the company's closing day (締日).</summary>
    Public Class mCls日付管理
        Public mint週開始 As Integer
        Public mint期首 As Integer
        Public mint締日 As Integer
        ''' <summary>yyyyMMdd</summary>
        Public mintStartDate As Integer
        Public mintEndDate As Integer
        Public mintStart月日付 As Integer
        Public mintEnd月日付 As Integer

        ''' <summary>True when mintStartDate and mintEndDate are real dates in order.</summary>
        Public Function Fnc日付範囲取得() As Boolean
            Dim datFrom, datTo As Date
            Return fncToDate(mintStartDate, datFrom) AndAlso fncToDate(mintEndDate, datTo) AndAlso datFrom <= datTo
        End Function

        ''' <summary>Sets mintStart月日付..mintEnd月日付 to the closing-day month that holds
        ''' mintStartDate: with closing day 20, the 21st of the month before to the 20th; with 31 (or
        ''' 0), the calendar month.</summary>
        Public Function Fnc年月範囲取得() As Boolean
            Dim datDay As Date
            If Not fncToDate(mintStartDate, datDay) Then Return False
            Dim datEnd As Date = fnc締日(datDay.Year, datDay.Month)
            If datDay > datEnd Then datEnd = fnc締日(datDay.AddMonths(1).Year, datDay.AddMonths(1).Month)
            Dim datBefore As Date = datEnd.AddMonths(-1)
            Dim datStart As Date = fnc締日(datBefore.Year, datBefore.Month).AddDays(1)
            mintStart月日付 = CInt(Format(datStart, "yyyyMMdd"))
            mintEnd月日付 = CInt(Format(datEnd, "yyyyMMdd"))
            Return True
        End Function

        Private Function fnc締日(ByVal intYear As Integer, ByVal intMonth As Integer) As Date
            Dim intLast As Integer = Date.DaysInMonth(intYear, intMonth)
            Dim intDay As Integer = If(mint締日 <= 0, intLast, Math.Min(mint締日, intLast))
            Return New Date(intYear, intMonth, intDay)
        End Function

        Private Shared Function fncToDate(ByVal intDate As Integer, ByRef datValue As Date) As Boolean
            Return Date.TryParseExact(Format(intDate, "00000000"), "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, datValue)
        End Function
    End Class

End Namespace
