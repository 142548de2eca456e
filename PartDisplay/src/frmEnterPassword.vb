''' <summary>
''' Modal password prompt with an on-screen keyboard. OK copies the typed text into Password and
''' closes with DialogResult OK, while Cancel just closes and leaves Password as Nothing. The
''' keyboard is placed when it loads and hidden whenever the form closes, whichever button closed
''' it.
''' </summary>
Public Class frmEnterPassword

    Private _Password As String = Nothing

    Public ReadOnly Property Password() As String
        Get
            Return _Password
        End Get
    End Property

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        _Password = txtPassword.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub

    Private Sub oskbPassword_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oskbPassword.Load

        oskbPassword.PositionKeyboard(100, 225)

    End Sub

    Private Sub frmEnterPassword_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        oskbPassword.HideKeyboard()

    End Sub

End Class
