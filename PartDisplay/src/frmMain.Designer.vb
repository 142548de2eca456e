<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.btnMenu = New System.Windows.Forms.Button()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.picPart = New System.Windows.Forms.PictureBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ssRFID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssReaderStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrFlash = New System.Windows.Forms.Timer(Me.components)
        Me.imgParts = New System.Windows.Forms.ImageList(Me.components)
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSep2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrResetMsg = New System.Windows.Forms.Timer(Me.components)
        Me.lblPartNbr = New System.Windows.Forms.Label()
        Me.picMELLELIOLogo = New System.Windows.Forms.PictureBox()
        Me.picAimLogo = New System.Windows.Forms.PictureBox()
        CType(Me.picPart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.cmsMenu.SuspendLayout()
        CType(Me.picMELLELIOLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAimLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnMenu
        '
        Me.btnMenu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnMenu.BackColor = System.Drawing.Color.LightSteelBlue
        Me.btnMenu.Font = New System.Drawing.Font("Tahoma", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMenu.Image = CType(resources.GetObject("btnMenu.Image"), System.Drawing.Image)
        Me.btnMenu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.Location = New System.Drawing.Point(1025, 596)
        Me.btnMenu.Name = "btnMenu"
        Me.btnMenu.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.btnMenu.Size = New System.Drawing.Size(139, 43)
        Me.btnMenu.TabIndex = 26
        Me.btnMenu.Text = "Menu"
        Me.btnMenu.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnMenu.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMenu.UseVisualStyleBackColor = False
        '
        'lblSearch
        '
        Me.lblSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblSearch.BackColor = System.Drawing.Color.LightGreen
        Me.lblSearch.Font = New System.Drawing.Font("Tahoma", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.Location = New System.Drawing.Point(1, 579)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(460, 63)
        Me.lblSearch.TabIndex = 27
        Me.lblSearch.Text = "Searching For Parts"
        Me.lblSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picPart
        '
        Me.picPart.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picPart.Location = New System.Drawing.Point(28, 26)
        Me.picPart.Name = "picPart"
        Me.picPart.Size = New System.Drawing.Size(1108, 501)
        Me.picPart.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picPart.TabIndex = 28
        Me.picPart.TabStop = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AutoSize = False
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ssRFID, Me.ssReaderStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 642)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1164, 44)
        Me.StatusStrip1.TabIndex = 29
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ssRFID
        '
        Me.ssRFID.Font = New System.Drawing.Font("Tahoma", 12.0!)
        Me.ssRFID.Name = "ssRFID"
        Me.ssRFID.Size = New System.Drawing.Size(46, 39)
        Me.ssRFID.Text = "RFID:"
        '
        'ssReaderStatus
        '
        Me.ssReaderStatus.BackColor = System.Drawing.Color.Red
        Me.ssReaderStatus.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ssReaderStatus.Name = "ssReaderStatus"
        Me.ssReaderStatus.Size = New System.Drawing.Size(114, 39)
        Me.ssReaderStatus.Text = "No Reader"
        '
        'tmrFlash
        '
        Me.tmrFlash.Interval = 500
        '
        'imgParts
        '
        Me.imgParts.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgParts.ImageSize = New System.Drawing.Size(32, 32)
        Me.imgParts.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmsMenu
        '
        Me.cmsMenu.Font = New System.Drawing.Font("Tahoma", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOptions, Me.mnuSep2, Me.mnuExit})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(206, 94)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.Size = New System.Drawing.Size(205, 42)
        Me.mnuOptions.Text = "Options"
        '
        'mnuSep2
        '
        Me.mnuSep2.Name = "mnuSep2"
        Me.mnuSep2.Size = New System.Drawing.Size(202, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(205, 42)
        Me.mnuExit.Text = "Exit"
        '
        'tmrResetMsg
        '
        Me.tmrResetMsg.Interval = 3500
        '
        'lblPartNbr
        '
        Me.lblPartNbr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblPartNbr.Font = New System.Drawing.Font("Tahoma", 22.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPartNbr.Location = New System.Drawing.Point(28, 540)
        Me.lblPartNbr.Name = "lblPartNbr"
        Me.lblPartNbr.Size = New System.Drawing.Size(1108, 36)
        Me.lblPartNbr.TabIndex = 30
        Me.lblPartNbr.Text = "654321"
        Me.lblPartNbr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picMELLELIOLogo
        '
        Me.picMELLELIOLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picMELLELIOLogo.Image = Global.Part_Display.Resources.Resources2.RenleTroLogo
        Me.picMELLELIOLogo.Location = New System.Drawing.Point(910, 579)
        Me.picMELLELIOLogo.Name = "picMELLELIOLogo"
        Me.picMELLELIOLogo.Size = New System.Drawing.Size(109, 60)
        Me.picMELLELIOLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picMELLELIOLogo.TabIndex = 31
        Me.picMELLELIOLogo.TabStop = False
        '
        'picAimLogo
        '
        Me.picAimLogo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picAimLogo.Image = Global.Part_Display.Resources.Resources2.AIM_logo
        Me.picAimLogo.Location = New System.Drawing.Point(595, 579)
        Me.picAimLogo.Name = "picAimLogo"
        Me.picAimLogo.Size = New System.Drawing.Size(309, 63)
        Me.picAimLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picAimLogo.TabIndex = 32
        Me.picAimLogo.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1164, 686)
        Me.Controls.Add(Me.picAimLogo)
        Me.Controls.Add(Me.picMELLELIOLogo)
        Me.Controls.Add(Me.lblPartNbr)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.picPart)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.btnMenu)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmMain"
        Me.Text = "IntelliLOCK Part Display"
        CType(Me.picPart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.cmsMenu.ResumeLayout(False)
        CType(Me.picMELLELIOLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAimLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMenu As System.Windows.Forms.Button
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents picPart As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents ssRFID As ToolStripStatusLabel
    Friend WithEvents ssReaderStatus As ToolStripStatusLabel
    Friend WithEvents tmrFlash As Timer
    Friend WithEvents imgParts As ImageList
    Friend WithEvents cmsMenu As ContextMenuStrip
    Friend WithEvents mnuOptions As ToolStripMenuItem
    Friend WithEvents mnuSep2 As ToolStripSeparator
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents tmrResetMsg As Timer
    Friend WithEvents lblPartNbr As Label
    Friend WithEvents picMELLELIOLogo As PictureBox
    Friend WithEvents picAimLogo As PictureBox
End Class
