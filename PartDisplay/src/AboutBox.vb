''' <summary>
''' Shown when the station has no licence: it names the program and shows this machine's hardware
''' validation code, which the licence is issued for.
''' </summary>
Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblProduct.Text = String.Format("{0}  {1}", My.Application.Info.ProductName, My.Application.Info.Version)
    End Sub

End Class
