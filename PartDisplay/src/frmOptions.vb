Option Explicit On

Imports System.IO
Imports RenleTro.FTDI
Imports RenleTro.Logger
Imports RenleTro.Windows.Forms
Imports RenleTro.Communications
Imports RenleTro.RFID.ThingMagic

''' <summary>
''' Options dialog that shows and saves the application's settings: verbose logging, the part image
''' root folder, the serial number and transmit power of the RFID reader, and the password. On load
''' it lists the matching FTDI USB devices, fills the controls from App.Configuration and registers
''' the editable ones with a FormValidator. A column of menu buttons in tlpMenu picks the visible
''' tab page by name: a button "btnX" maps to page "tabX" and back. The LastTabPage field keeps that
''' page and label switch from repeating. OK validates, writes the settings back to
''' App.Configuration and saves them, while Cancel just closes; both hide the on-screen keyboard and
''' drop the reader reference.
''' </summary>
Public Class frmOptions

    ''' <summary>
    ''' Reader control handed in by the caller; it is set to Nothing when the dialog closes through
    ''' OK or Cancel.
    ''' </summary>
    Protected mReaderCtrl As M5eControl
    Private LastTabPage As TabPage = Nothing
    Private mViewOnly As Boolean = False

    Private TemplateRushOrderPath As String = ""
    Private ImageRushOrderPath As String = ""

    Public Sub New(ReaderCtrl As M5eControl, ViewOnly As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mReaderCtrl = ReaderCtrl
        mViewOnly = ViewOnly
    End Sub

    ''' <summary>
    ''' The base OnLoad runs first, and then the device list is filled. This matters because
    ''' LoadScreen, called last, re-selects the saved serial number and overrides the device pick
    ''' made here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)

        MyBase.OnLoad(e)

        lblVersion.Text = "Application Version:  " & My.Application.Info.Version.ToString

        ' In view-only mode every tab page is disabled, so its values can be read but not edited.
        For Each Pg As TabPage In tbcOptions.TabPages
            Pg.Enabled = Not mViewOnly
        Next

        ' Cleared so that the same-page check in ShowOptionsTab cannot skip selecting the General
        ' page.
        LastTabPage = Nothing
        HighlightMenuOptions(btnGeneral)
        ShowMenuOptions(btnGeneral)

        'Load list of available COM Ports
        GetAvailableCOMPorts()

        cboRG900SerialNumber.Items.Clear()
        Dim DeviceList As List(Of FTDI.DeviceInfo)

        DeviceList = Nothing
        Dim FTDIStatus As FTDI.StatusCode

        FTDIStatus = Nothing

        If FTDIUSBPort.GetDeviceList(DeviceList, FTDIStatus) Then
            ' Each device with the matching ID is added and selected in turn, so when several
            ' match, the last one added stays selected until LoadScreen runs.
            For Each dev As FTDI.DeviceInfo In DeviceList
                If dev.ID = frmMain.GEMINI_UHF_PID Then 'ThingMagic G05M5P.01 RFID Reader (RG900G05M5P.01 serial number tag)
                    cboRG900SerialNumber.SelectedIndex = cboRG900SerialNumber.Items.Add(dev.SerialNumber)
                End If
            Next
        End If

        ' Must exist before LoadScreen, which registers controls with it. The event lets the
        ' validator bring a control's tab page to the front before focusing it.
        mValidator = New FormValidator
        AddHandler mValidator.MovingFocusToControl, AddressOf mValidator_MovingFocusToControl

        LoadScreen()

    End Sub

    Private Sub GetAvailableCOMPorts()
        Array.Sort(Ports.SerialPort.GetPortNames, New PortSorter())
    End Sub

    Private Sub btnSetNewPassword_Click(sender As Object, e As EventArgs) Handles btnSetNewPassword.Click
        ' The stored value is compared with EncryptStringSHA256 of the typed text, and the new
        ' password is stored in the same encoded form. The three boxes are cleared only after a
        ' successful change.
        If Security.EncryptStringSHA256(txtCurrentPassword.Text) = App.Configuration.InstalledResourceCode Then
            If txtNewPassword1.Text = txtNewPassword2.Text Then
                App.Configuration.InstalledResourceCode = Security.EncryptStringSHA256(txtNewPassword1.Text)
                App.Configuration.Write()
                txtCurrentPassword.Text = Nothing
                txtNewPassword1.Text = Nothing
                txtNewPassword2.Text = Nothing

            Else
                BigMessageBox.Show(
                    "Your Verify Password does not match your New Password!",
                    "Security",
                 MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, 0)

            End If
        Else
            BigMessageBox.Show(
                   "Current Password is incorrect!",
                   "Security",
                MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1, 0)
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' Nothing is saved and the dialog stays open unless both checks pass.
        If ValidateTabs() Then

            UpdateRG900SerialNumber()

            oskbOptions.HideKeyboard()
            DialogResult = System.Windows.Forms.DialogResult.OK
            mReaderCtrl = Nothing

        End If

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        oskbOptions.HideKeyboard()
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        mReaderCtrl = Nothing
    End Sub

    Private mValidator As FormValidator

    Public Sub mValidator_MovingFocusToControl(Ctrl As Control)
        ' Only works when the control sits directly on a tab page. If it is nested in another
        ' container, TryCast gives Nothing and ShowOptionsTab does nothing.
        ShowOptionsTab(TryCast(Ctrl.Parent, TabPage), Nothing)
    End Sub

    Private Sub LoadScreen()

        With App.Configuration
            '-----------------------------
            'General
            '-----------------------------
            cbEnableVerboseLogging.Checked = .VerboseLoggingEnabled
            mValidator.AddNotBlank(txtPartImagePath, .ImagePath)

            '-----------------------------
            'RFID Power (RG-900)
            '-----------------------------
            cboRG900SerialNumber.SelectedIndex = cboRG900SerialNumber.FindString(.RG900_SerialNumber)
            ' Registers the power box with the validator together with its saved value.
            ' ValidateTabs later checks it through IsControlValid.
            mValidator.AddDouble(txtRG900Power, .RG900_TxPower_dBm, 10, 23, 5, False, False)

        End With

    End Sub

    Private Function ValidateTabs() As Boolean
        Try
            If Not mValidator.IsControlValid(txtRG900Power) Then
                BigMessageBox.Show(
                    "The RFID power setting is not valid!",
                    "Options",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, 0)
                tbcOptions.SelectedTab = tbcOptions.TabPages("tabRG900RFID")
                txtRG900Power.Select()
                Return False
            End If

            ' Or is not short-circuiting, so Directory.Exists is evaluated even when the validator
            ' has already rejected the text.
            If Not mValidator.IsControlValid(txtPartImagePath) Or Not Directory.Exists(txtPartImagePath.Text) Then
                BigMessageBox.Show(
                    "The part image root path is not valid!",
                    "Options",
                    MessageBoxButtons.OK, MessageBoxIcon.Hand, MessageBoxDefaultButton.Button1, 0)
                tbcOptions.SelectedTab = tbcOptions.TabPages("tabGeneral")
                txtPartImagePath.Select()
                Return False
            End If

            Return True
        Catch ex As Exception
            ' Any exception counts as a failed validation, which keeps the dialog open.
            AppLogger.LogMsgUncond(LogLevel.Error, "{0} - {1}: {2}", Text, "ValidateTabs", ex.ToString)
            Return False
        End Try
    End Function

    Private Sub UpdateRG900SerialNumber()
        If ValidateTabs() Then
            With App.Configuration
                .RG900_SerialNumber = cboRG900SerialNumber.Text
                ' CDbl is reached only after ValidateTabs has accepted the power text.
                .RG900_TxPower_dBm = CDbl(txtRG900Power.Text)
                .ImagePath = txtPartImagePath.Text
            End With
        End If

        ' The logging flag is applied and the configuration written whether or not validation
        ' succeeded.
        App.Configuration.VerboseLoggingEnabled = cbEnableVerboseLogging.Checked
        App.Configuration.Write()

    End Sub

    Private Sub ShowMenuOptions(ctrl As Button)
        If ctrl IsNot Nothing Then
            ' Button names need at least three characters before Substring(3); for example,
            ' "btnSecurity" looks up "tabSecurity".
            Dim Page As TabPage = TryCast(FindControl(tbcOptions, "tab" & ctrl.Name.Substring(3)), TabPage) 'strip btn from name...left with other part of name.
            ShowOptionsTab(Page, ctrl)
        End If
    End Sub

    Private Sub ShowOptionsTab(ctrl As TabPage, Button As Button)
        If ctrl IsNot Nothing Then

            ' Selecting the page already shown does nothing, so the label is not rewritten.
            If LastTabPage Is Nothing OrElse Not ctrl.Equals(LastTabPage) Then
                tbcOptions.SelectedTab = ctrl
                LastTabPage = ctrl


                ' When the page comes from the validator rather than a click, the menu button is
                ' found by name so the label can still show its text.
                If Button Is Nothing Then
                    Button = FindMenuButton(tlpMenu, MenuButtonName(ctrl))
                End If

                If Button IsNot Nothing Then
                    lblOptionName.Text = Button.Text & Chr(32) & ChrW(237)
                Else
                    lblOptionName.Text = "No Selection!"
                End If

            End If

        End If

    End Sub

    Private Function FindMenuButton(ctrlPanel As TableLayoutPanel, name As String) As Button
        If ctrlPanel Is Nothing Then Return Nothing
        Return TryCast(FindControl(ctrlPanel, name), Button)
    End Function

    ''' <summary>
    ''' Direct children are checked first, then each child's subtree depth-first, so a direct child
    ''' wins over a nested control with the same name.
    ''' </summary>
    Private Function FindControl(ctrlBase As Control, name As String) As Control
        For Each Control As Control In ctrlBase.Controls
            If Control.Name = name Then Return Control
        Next
        For Each Control As Control In ctrlBase.Controls
            Dim Ctrl As Control = FindControl(Control, name)
            If Ctrl IsNot Nothing Then Return Ctrl
        Next
        Return Nothing
    End Function

    Private Function MenuButtonName(ctrl As TabPage) As String
        Return "btn" & ctrl.Name.Substring(3) ' if tab name is "tabGeneral", produces "btnGeneral".
    End Function

    ''' <summary>
    ''' A click highlights the button, and HighlightMenuOptions then calls ShowMenuOptions and
    ''' ShowOptionsTab to switch the page.
    ''' </summary>
    Private Sub MakeTabVisible(sender As Object, e As EventArgs) Handles btnTagData.Click, btnSecurity.Click, btnRG900RFID.Click, btnGeneral.Click, btnDatabase.Click
        Dim Button As Button = TryCast(sender, Button)

        HighlightMenuOptions(Button)
    End Sub

    Private Sub HighlightMenuOptions(ctrl As Button)
        ' Every control in tlpMenu must be a Button, or this loop throws an InvalidCastException.
        For Each Control As Button In tlpMenu.Controls
            Control.BackColor = SystemColors.Control
        Next

        If ctrl IsNot Nothing Then
            ctrl.BackColor = Color.LightGreen
            ShowMenuOptions(ctrl)
        End If
    End Sub

    Private Shared Function ConvertDTPickerTimeSpanSecToMin(Timespan As TimeSpan) As TimeSpan
        ' Drops days, seconds and fractions: 1.02:30:45 becomes 02:30:00.
        Return New TimeSpan(Timespan.Hours, Timespan.Minutes, 0)
    End Function

    Private Sub chkEnableVerboseLogging_CheckedChanged(sender As Object, e As EventArgs) Handles cbEnableVerboseLogging.CheckedChanged
        ' Image 0 marks the checked state and image 1 the unchecked state.
        If cbEnableVerboseLogging.Checked = True Then
            cbEnableVerboseLogging.ImageIndex = 0
        Else
            cbEnableVerboseLogging.ImageIndex = 1
        End If
    End Sub

    Private Sub oskbOptions_Load(sender As Object, e As EventArgs) Handles oskbOptions.Load
        ' Places the keyboard at the form's left edge, just below it: with Top 100 and Height 600
        ' it appears at y 700.
        oskbOptions.PositionKeyboard(Left, Top + Height)
    End Sub
End Class
