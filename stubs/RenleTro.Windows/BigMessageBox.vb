' Stand-in for the RenleTro touch-screen message box: a small modal form with a large-font
' message (label "lblMessage") and large buttons (btnOK, btnCancel, btnYes, btnNo, btnAbort,
' btnRetry, btnIgnore) for the MessageBoxButtons asked for. The options argument is ignored.
Namespace RenleTro.Windows.Forms

    Public Class BigMessageBox

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons,
                                    icon As MessageBoxIcon, defaultButton As MessageBoxDefaultButton,
                                    options As Integer) As DialogResult
            Using frm As New Form()
                Dim keys As List(Of Button) = MakeButtons(buttons)
                Dim iconImage As Icon = IconFor(icon)
                Dim left As Integer = 20

                frm.Text = If(caption, "")
                frm.FormBorderStyle = FormBorderStyle.FixedDialog
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.MinimizeBox = False
                frm.MaximizeBox = False
                frm.ShowInTaskbar = False
                frm.TopMost = True

                If iconImage IsNot Nothing Then
                    Dim picIcon As New PictureBox()
                    picIcon.Name = "picIcon"
                    picIcon.Image = iconImage.ToBitmap()
                    picIcon.SizeMode = PictureBoxSizeMode.AutoSize
                    picIcon.Location = New Point(20, 24)
                    frm.Controls.Add(picIcon)
                    left = 20 + picIcon.Width + 16
                End If

                Dim lblMessage As New Label()
                lblMessage.Name = "lblMessage"
                lblMessage.Font = New Font(FontFamily.GenericSansSerif, 18.0F, FontStyle.Regular)
                lblMessage.Text = If(text, "")
                lblMessage.Location = New Point(left, 20)
                lblMessage.Size = lblMessage.GetPreferredSize(New Size(640, 0))
                If lblMessage.Width > 640 Then lblMessage.Width = 640
                frm.Controls.Add(lblMessage)

                ' Buttons in a row under the message, right-aligned.
                Dim rowWidth As Integer = keys.Count * 130 - 10
                Dim width As Integer = Math.Max(lblMessage.Right + 20, rowWidth + 40)
                Dim top As Integer = Math.Max(lblMessage.Bottom, 60) + 24
                Dim x As Integer = width - 20 - rowWidth
                For Each key As Button In keys
                    key.Location = New Point(x, top)
                    frm.Controls.Add(key)
                    x += 130
                Next
                frm.ClientSize = New Size(width, top + 60 + 16)

                Dim index As Integer = Math.Min(DefaultIndex(defaultButton), keys.Count - 1)
                frm.AcceptButton = keys(index)
                frm.CancelButton = CancelKey(keys)
                frm.ActiveControl = keys(index)

                Return frm.ShowDialog()
            End Using
        End Function

        Private Shared Function MakeButtons(buttons As MessageBoxButtons) As List(Of Button)
            Dim keys As New List(Of Button)
            Select Case buttons
                Case MessageBoxButtons.OKCancel
                    keys.Add(MakeButton("btnOK", "OK", DialogResult.OK))
                    keys.Add(MakeButton("btnCancel", "Cancel", DialogResult.Cancel))
                Case MessageBoxButtons.YesNo
                    keys.Add(MakeButton("btnYes", "Yes", DialogResult.Yes))
                    keys.Add(MakeButton("btnNo", "No", DialogResult.No))
                Case MessageBoxButtons.YesNoCancel
                    keys.Add(MakeButton("btnYes", "Yes", DialogResult.Yes))
                    keys.Add(MakeButton("btnNo", "No", DialogResult.No))
                    keys.Add(MakeButton("btnCancel", "Cancel", DialogResult.Cancel))
                Case MessageBoxButtons.RetryCancel
                    keys.Add(MakeButton("btnRetry", "Retry", DialogResult.Retry))
                    keys.Add(MakeButton("btnCancel", "Cancel", DialogResult.Cancel))
                Case MessageBoxButtons.AbortRetryIgnore
                    keys.Add(MakeButton("btnAbort", "Abort", DialogResult.Abort))
                    keys.Add(MakeButton("btnRetry", "Retry", DialogResult.Retry))
                    keys.Add(MakeButton("btnIgnore", "Ignore", DialogResult.Ignore))
                Case Else
                    keys.Add(MakeButton("btnOK", "OK", DialogResult.OK))
            End Select
            Return keys
        End Function

        Private Shared Function MakeButton(name As String, text As String, result As DialogResult) As Button
            Dim key As New Button()
            key.Name = name
            key.Text = text
            key.DialogResult = result
            key.Size = New Size(120, 60)
            key.Font = New Font(FontFamily.GenericSansSerif, 16.0F, FontStyle.Bold)
            Return key
        End Function

        ''' <summary>Escape closes the box with Cancel when there is one, or with OK when it is the only button.</summary>
        Private Shared Function CancelKey(keys As List(Of Button)) As Button
            For Each key As Button In keys
                If key.DialogResult = DialogResult.Cancel Then Return key
            Next
            If keys.Count = 1 Then Return keys(0)
            Return Nothing
        End Function

        Private Shared Function DefaultIndex(defaultButton As MessageBoxDefaultButton) As Integer
            Select Case defaultButton
                Case MessageBoxDefaultButton.Button2 : Return 1
                Case MessageBoxDefaultButton.Button3 : Return 2
                Case Else : Return 0
            End Select
        End Function

        Private Shared Function IconFor(icon As MessageBoxIcon) As Icon
            Select Case icon
                Case MessageBoxIcon.Hand : Return SystemIcons.Hand
                Case MessageBoxIcon.Question : Return SystemIcons.Question
                Case MessageBoxIcon.Exclamation : Return SystemIcons.Exclamation
                Case MessageBoxIcon.Asterisk : Return SystemIcons.Asterisk
                Case Else : Return Nothing
            End Select
        End Function

    End Class

End Namespace
