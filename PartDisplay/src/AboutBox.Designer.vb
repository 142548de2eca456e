<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AboutBox
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProduct = New System.Windows.Forms.Label()
        Me.lblValidationCode = New System.Windows.Forms.Label()
        Me.txtValicationCode = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblProduct
        '
        Me.lblProduct.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblProduct.Location = New System.Drawing.Point(12, 12)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(360, 24)
        Me.lblProduct.TabIndex = 0
        '
        'lblValidationCode
        '
        Me.lblValidationCode.AutoSize = True
        Me.lblValidationCode.Location = New System.Drawing.Point(12, 48)
        Me.lblValidationCode.Name = "lblValidationCode"
        Me.lblValidationCode.TabIndex = 1
        Me.lblValidationCode.Text = "Hardware validation code:"
        '
        'txtValicationCode
        '
        Me.txtValicationCode.Font = New System.Drawing.Font("Courier New", 11.0!)
        Me.txtValicationCode.Location = New System.Drawing.Point(12, 68)
        Me.txtValicationCode.Name = "txtValicationCode"
        Me.txtValicationCode.ReadOnly = True
        Me.txtValicationCode.Size = New System.Drawing.Size(360, 24)
        Me.txtValicationCode.TabIndex = 2
        '
        'btnOK
        '
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Location = New System.Drawing.Point(297, 106)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        '
        'AboutBox
        '
        Me.AcceptButton = Me.btnOK
        Me.CancelButton = Me.btnOK
        Me.ClientSize = New System.Drawing.Size(384, 141)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.lblValidationCode)
        Me.Controls.Add(Me.txtValicationCode)
        Me.Controls.Add(Me.btnOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AboutBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblValidationCode As System.Windows.Forms.Label
    Friend WithEvents txtValicationCode As System.Windows.Forms.TextBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
