' Stand-in for the RenleTro on-screen keyboard button: a button that shows or hides a small
' top-most keyboard (0-9, '.', A-Z, Backspace) which types into FocusControl.
Namespace RenleTro

    Public Class OnScreenKeyboardButton
        Inherits UserControl

        Private ReadOnly btnKeyboard As New Button()
        Private mKeyboard As Form
        Private mKeyboardLocation As Point = New Point(0, 0)

        ''' <summary>The control whose Text the keyboard types into.</summary>
        Public Property FocusControl As Control

        Public Sub New()
            btnKeyboard.Name = "btnKeyboard"
            btnKeyboard.Text = "KB"
            btnKeyboard.Dock = DockStyle.Fill
            AddHandler btnKeyboard.Click, AddressOf btnKeyboard_Click
            Controls.Add(btnKeyboard)
        End Sub

        ''' <summary>Sets the screen position (top-left corner) of the keyboard.</summary>
        Public Sub PositionKeyboard(x As Integer, y As Integer)
            mKeyboardLocation = New Point(x, y)
            If mKeyboard IsNot Nothing Then mKeyboard.Location = mKeyboardLocation
        End Sub

        Public Sub HideKeyboard()
            If mKeyboard IsNot Nothing Then mKeyboard.Hide()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            If ParentForm IsNot Nothing Then AddHandler ParentForm.FormClosed, Sub(s, args) HideKeyboard()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso mKeyboard IsNot Nothing Then
                mKeyboard.Dispose()
                mKeyboard = Nothing
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private Sub btnKeyboard_Click(sender As Object, e As EventArgs)
            If mKeyboard IsNot Nothing AndAlso mKeyboard.Visible Then
                HideKeyboard()
                Return
            End If
            If mKeyboard Is Nothing Then mKeyboard = BuildKeyboard()
            mKeyboard.Location = mKeyboardLocation
            mKeyboard.Show()
        End Sub

        Private Function BuildKeyboard() As Form
            Dim frm As New KeyboardForm()
            Dim keys As New List(Of String)
            For Each c As Char In "0123456789.ABCDEFGHIJKLMNOPQRSTUVWXYZ"
                keys.Add(c.ToString())
            Next
            keys.Add("Back")

            ' Ten keys a row; Backspace is twice as wide.
            Const KeySize As Integer = 44
            Dim x As Integer = 0, y As Integer = 0
            For Each keyText As String In keys
                Dim key As New Button()
                key.Name = "key" & keyText
                key.Text = If(keyText = "Back", "Backspace", keyText)
                key.TabStop = False
                key.Size = New Size(If(keyText = "Back", KeySize * 2, KeySize), KeySize)
                key.Location = New Point(x * KeySize + 4, y * KeySize + 4)
                AddHandler key.Click, AddressOf key_Click
                frm.Controls.Add(key)
                x += key.Width \ KeySize
                If x >= 10 Then x = 0 : y += 1
            Next
            frm.ClientSize = New Size(10 * KeySize + 8, (y + 1) * KeySize + 8)
            Return frm
        End Function

        Private Sub key_Click(sender As Object, e As EventArgs)
            If FocusControl Is Nothing Then Return
            Dim keyText As String = CType(sender, Button).Name.Substring(3)
            Dim text As String = If(FocusControl.Text, "")
            If keyText = "Back" Then
                If text.Length > 0 Then FocusControl.Text = text.Substring(0, text.Length - 1)
            Else
                FocusControl.Text = text & keyText
            End If
            Dim box As TextBoxBase = TryCast(FocusControl, TextBoxBase)
            If box IsNot Nothing Then box.SelectionStart = box.TextLength
        End Sub

        ''' <summary>Small tool window that stays on top and does not take focus when shown.</summary>
        Private Class KeyboardForm
            Inherits Form

            Public Sub New()
                Name = "OnScreenKeyboard"
                Text = "Keyboard"
                FormBorderStyle = FormBorderStyle.FixedToolWindow
                StartPosition = FormStartPosition.Manual
                ShowInTaskbar = False
                TopMost = True
            End Sub

            Protected Overrides ReadOnly Property ShowWithoutActivation As Boolean
                Get
                    Return True
                End Get
            End Property

            Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
                ' Closing by the user only hides it, so the button can show it again.
                If e.CloseReason = CloseReason.UserClosing Then
                    e.Cancel = True
                    Hide()
                End If
                MyBase.OnFormClosing(e)
            End Sub
        End Class

    End Class

End Namespace
