' Stand-in for the RenleTro touch-screen message box: a small modal form with the message in a
' large font (label "lblMessage") and one large OK button ("btnOK"), the only button its callers
' ask for. The icon, default button and options arguments are not shown.
Namespace RenleTro.Windows.Forms

    Public Class BigMessageBox

        Public Shared Function Show(text As String, caption As String, buttons As MessageBoxButtons,
                                    icon As MessageBoxIcon, defaultButton As MessageBoxDefaultButton,
                                    options As Integer) As DialogResult
            Using frm As New Form()
                Dim lblMessage As New Label()
                lblMessage.Name = "lblMessage"
                lblMessage.Font = New Font(FontFamily.GenericSansSerif, 18.0F, FontStyle.Regular)
                lblMessage.Text = If(text, "")
                lblMessage.Location = New Point(20, 20)
                lblMessage.Size = lblMessage.GetPreferredSize(New Size(640, 0))

                Dim btnOK As New Button()
                btnOK.Name = "btnOK"
                btnOK.Text = "OK"
                btnOK.DialogResult = DialogResult.OK
                btnOK.Size = New Size(120, 60)
                btnOK.Font = New Font(FontFamily.GenericSansSerif, 16.0F, FontStyle.Bold)

                Dim width As Integer = Math.Max(lblMessage.Right, btnOK.Width) + 20
                btnOK.Location = New Point(width - btnOK.Width - 20, lblMessage.Bottom + 24)
                frm.Controls.Add(lblMessage)
                frm.Controls.Add(btnOK)
                frm.ClientSize = New Size(width, btnOK.Bottom + 16)
                frm.Text = If(caption, "")
                frm.FormBorderStyle = FormBorderStyle.FixedDialog
                frm.StartPosition = FormStartPosition.CenterScreen
                frm.MinimizeBox = False
                frm.MaximizeBox = False
                frm.ShowInTaskbar = False
                frm.TopMost = True
                frm.AcceptButton = btnOK
                frm.CancelButton = btnOK
                Return frm.ShowDialog()
            End Using
        End Function

    End Class

End Namespace
