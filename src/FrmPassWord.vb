''' <summary>
''' Asks a numeric password. Enter or OK sets mintPassWord and closes; Esc closes with 0.
''' </summary>
Public Class FrmPassWord
    Inherits System.Windows.Forms.Form

    Public mintPassWord As Integer

    Private WithEvents txtPassWord As New TextBox
    Private WithEvents btnOK As New Button

    Public Sub New()
        Text = "パスワード"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ControlBox = False
        ClientSize = New Size(260, 90)
        ' Key preview lets the form's KeyDown handler see Esc before the text box does, so Esc
        ' closes the dialog even while the box has focus.
        KeyPreview = True

        txtPassWord.SetBounds(20, 20, 130, 22)
        txtPassWord.PasswordChar = "*"c
        ' Nine digits at most, so the largest entry, 999999999, still fits in an Integer for the
        ' CInt in btnOK_Click.
        txtPassWord.MaxLength = 9
        btnOK.SetBounds(165, 18, 75, 26)
        btnOK.Text = "OK"
        Controls.AddRange(New Control() {txtPassWord, btnOK})
        AcceptButton = btnOK
    End Sub

    Private Sub FrmPassWord_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Shown clears the value and the box, so a form shown again does not keep the previous
        ' entry.
        mintPassWord = 0
        txtPassWord.Text = ""
        txtPassWord.Focus()
    End Sub

    Private Sub txtPassWord_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtPassWord.KeyPress
        ' Control characters such as Backspace still pass; any other key that is not a digit is
        ' dropped.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' Val reads an empty box as 0, so pressing OK with nothing typed gives the same result as
        ' Esc.
        mintPassWord = CInt(Val(txtPassWord.Text))
        Close()
    End Sub

    Private Sub FrmPassWord_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            mintPassWord = 0
            Close()
        End If
    End Sub
End Class
