' Stand-in for the RenleTro splash screen: a plain borderless form, centred on the screen,
' showing the program's product name and version while the application starts.
Namespace RenleTro.Windows.Forms

    Public Class SplashScreen
        Inherits Form

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            ClientSize = New Size(420, 180)
            BackColor = Color.White

            Dim lblProduct As New Label()
            lblProduct.Name = "lblProduct"
            lblProduct.Dock = DockStyle.Fill
            lblProduct.BorderStyle = BorderStyle.FixedSingle
            lblProduct.TextAlign = ContentAlignment.MiddleCenter
            lblProduct.Font = New Font(FontFamily.GenericSansSerif, 16.0F, FontStyle.Bold)
            lblProduct.Text = ProductText()
            Controls.Add(lblProduct)
        End Sub

        Private Shared Function ProductText() As String
            Dim name As String = ""
            Dim version As String = ""
            Try
                name = Application.ProductName
                version = Application.ProductVersion
            Catch ex As Exception
                ' No entry assembly (e.g. hosted): show whatever was found.
            End Try
            Return name & Environment.NewLine & "Version " & version
        End Function

    End Class

End Namespace
