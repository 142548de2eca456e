' Shows the part number and picture for a single RFID tag held at a UHF reader. On load, the form
' registers the AIM96 and AIM128 tag decoders, looks for a matching reader among the attached USB
' devices, hooks the M5eControl events and starts the reader. The connection event then starts tag
' reading. Reader events arrive on other threads and are posted back to the UI thread with
' BeginInvoke before they touch any control. A single new tag is decoded as AIM96 first, then as
' AIM128, and its part number selects a JPG in the configured image folder. The Options menu needs
' a password, pauses reading while it is open, and restarts the reader if its serial number or
' transmit power changed.
Imports System.Threading
Imports System.IO
Imports System.Reflection
Imports System.Data.SqlClient
Imports RenleTro.GalaxyTRACK.AIM
Imports RenleTro.Logger
Imports RenleTro.RFID
Imports RenleTro.RFID.ThingMagic
Imports RenleTro.RFID.ThingMagic.C1G2
Imports Part_Display.Resources

Public Class frmMain

#Region " App Variables "

    ''' <summary>
    ''' Both IDs are compared with each attached USB device's ID in FindRG900onJENA, and a match
    ''' supplies the reader serial number.
    ''' </summary>
    Public Const GEMINI_UHF_PID As UInt32 = &H403A629UI
    Public Const M6e_DevKit_PID As UInt32 = &H403A62AUI

#End Region

#Region " Local Declarations "

    ''' <summary>
    ''' Created in frmMain_Shown, where a failed license check shows the hardware key and closes the
    ''' form.
    ''' </summary>
    Private m_objLicense As clsIntelliLockLicense
    Private sLicenseKey As String = String.Empty

    ''' <summary>
    ''' Reader wrapper shared by every handler in the form; it is set to Nothing during closing,
    ''' after its events are unhooked.
    ''' </summary>
    Private m_RG900 As New M5eControl
    ''' <summary>
    ''' Hex of the last single tag handled; a read with the same data is ignored, so the picture is
    ''' not reloaded on every read cycle. It is cleared after Options so the next read redraws the
    ''' part.
    ''' </summary>
    Private m_strPreviousRFIDTag As String = String.Empty
    ''' <summary>
    ''' Set True on connect, and False on disconnect or when StartRG900Reading's shutdown finishes
    ''' within its wait.
    ''' </summary>
    Private m_bUHFRFIDFound As Boolean = False
    ''' <summary>
    ''' Serial number of the last matching USB device; while it is empty the reader is started
    ''' without a serial number being set.
    ''' </summary>
    Private m_strSerialNumberFound As String = String.Empty

    Private m_objPreviousPartDetail As PartDetailRecord
    ''' <summary>
    ''' Becomes True only in frmMain_Shown; tag events arriving before that are dropped in
    ''' M5eControl_RFIDTagsRead.
    ''' </summary>
    Private m_bFormLoaded As Boolean = False

    ''' <summary>
    ''' Returns False instead of throwing once closing has set m_RG900 to Nothing.
    ''' </summary>
    Private ReadOnly Property IsRG900Connected As Boolean
        Get
            If m_RG900 Is Nothing Then Return False
            Return m_RG900.IsConnected
        End Get
    End Property

#End Region

#Region " Main Form Methods "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Bootstrap.AppStartup.StandardInitialize(Me)

    End Sub

#End Region

#Region " Form Load "

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try

            'Register the manufacturers way of reading Part Numbers going forward.
            AIM96Factory.Register()
            AIM128Factory.Register()

            tmrResetMsg.Enabled = False

            AppLogger.LogMsgUncond(LogLevel.INFO, Resources2.MainForm_005__Part_Display_Version___0_, My.Application.Info.Version)

            ' When no password hash is stored yet, the hash of a built-in resource string is
            ' saved, so CheckPasswordEntry always has a value to compare against.
            If String.IsNullOrEmpty(App.Configuration.InstalledResourceCode) Then
                App.Configuration.InstalledResourceCode = Security.EncryptStringSHA256(Resources2.MainForm_006__0_0_0_0)
                App.Configuration.Write()
            End If

            ' The serial number must be found before StartRG900Reading applies it. Handlers are
            ' attached before Start, so a connection event raised by Start reaches
            ' M5eControl_ConnectionStatusChanged, which begins tag reading.
            FindRG900onJENA()
            AddRG900EventHandlers()
            StartRG900Reading()

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_007_LoadForm, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Form Shown "

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try
            ''Check license/hardware key
            m_objLicense = New clsIntelliLockLicense()
            If Not m_objLicense.CheckLicense(sLicenseKey) Then
                m_objLicense.DisplayHardwareKey()
                Me.Close()
            End If

            ' From here on, tag reads update the display.
            m_bFormLoaded = True

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_008_Form_Shown, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Form Closing "

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing

        Try

            ' Reading is stopped and events unhooked before shutdown, so no handler posts work to
            ' the closing form.
            StopRG900Reading()
            RemoveRG900EventHandlers()

            ' Shutdown waits up to 3000 ms. If the reader is still running after that, a plain
            ' Shutdown follows a further 2000 ms pause.
            If m_RG900.IsRunning Then m_RG900.ShutdownWithWait(3000)
            If m_RG900.IsRunning Then
                Thread.Sleep(2000)
                m_RG900.Shutdown()
            End If
            m_RG900 = Nothing

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_009_Form_Closing____, ex.ToString())
        End Try

    End Sub

#End Region

#Region " FindRG900onArm "

    Private Sub FindRG900onJENA()
        Try
            Dim devList As List(Of RenleTro.FTDI.FTDI.DeviceInfo) = Nothing
            Dim st As RenleTro.FTDI.FTDI.StatusCode = Nothing
            ' GetDeviceList fills devList and st; when it returns False, the list is not walked
            ' and the serial number stays as it was.
            Dim dirDevs As Boolean = RenleTro.FTDI.FTDIUSBPort.GetDeviceList(devList, st)
            If dirDevs Then
                For Each dev As RenleTro.FTDI.FTDI.DeviceInfo In devList
                    ' When several devices match, the last one in the list wins, because each
                    ' match overwrites the stored serial number.
                    If dev.ID = GEMINI_UHF_PID OrElse dev.ID = M6e_DevKit_PID Then
                        m_strSerialNumberFound = dev.SerialNumber

                    End If
                Next
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_011_Searching_for_RG900, ex.ToString())
        End Try


    End Sub


#End Region

#Region " Start RG900 Reading "

    Private Sub StartRG900Reading()

        Try

            ' When the reader is already running, this call shuts it down rather than starting it,
            ' and clears the found flag only if the shutdown completes within 2000 ms.
            If m_RG900.IsRunning() Then
                If (m_RG900.ShutdownWithWait(2000)) Then
                    m_bUHFRFIDFound = False
                End If
            Else
                ' With no serial found, the reader keeps whatever SerialNumber it already holds.
                If Not m_strSerialNumberFound = String.Empty Then m_RG900.SerialNumber = m_strSerialNumberFound
                m_RG900.Antenna = Antennas.RG900_Antenna
                m_RG900.TxPower = App.Configuration.RG900_TxPower_dBm
                m_RG900.Start()
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_012_Starting_RG900, ex.ToString())
        End Try

    End Sub


#End Region

#Region " Add RG900 Event Handlers "

    Private Sub AddRG900EventHandlers()
        Try
            ' The same delegates are used in RemoveRG900EventHandlers, so RemoveHandler detaches
            ' exactly these handlers.
            AddHandler m_RG900.ConnectionStatusChanged, AddressOf M5eControl_ConnectionStatusChanged
            AddHandler m_RG900.RFIDTagsRead, AddressOf M5eControl_RFIDTagsRead
            AddHandler m_RG900.StatusChange, AddressOf M5eControl_StatusChange

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.AddRG900Eventhandlers, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Remove RG900 Event Handlers "

    Private Sub RemoveRG900EventHandlers()
        Try
            RemoveHandler m_RG900.ConnectionStatusChanged, AddressOf M5eControl_ConnectionStatusChanged
            RemoveHandler m_RG900.RFIDTagsRead, AddressOf M5eControl_RFIDTagsRead
            RemoveHandler m_RG900.StatusChange, AddressOf M5eControl_StatusChange

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.RemoveRG900EventHandlers, ex.ToString())
        End Try

    End Sub

#End Region

#Region " M5 E -- Connection Status Changed Event "

    Private Sub M5eControl_ConnectionStatusChanged(ByVal bIsConnected As Boolean)

        Try

            ' The event may be raised on the reader's thread. It is re-posted asynchronously with
            ' the same argument, so the Else branch runs only on the UI thread.
            If Me.InvokeRequired Then
                Me.BeginInvoke(New M5eControl.ConnectionStatusChangedDelegate(AddressOf M5eControl_ConnectionStatusChanged), bIsConnected)
            Else
                If (bIsConnected) Then
                    ssReaderStatus.Text = Resources2.Reader_Connected
                    ssReaderStatus.BackColor = Color.LimeGreen
                    m_bUHFRFIDFound = True
                    ' Connecting is what starts tag reading after Start or a reconnect.
                    StartReadingTag()
                Else
                    m_bUHFRFIDFound = False
                    ssReaderStatus.Text = Resources2.No_Reader
                    ssReaderStatus.BackColor = Color.Red
                    ' A new USB search happens only when no serial number was ever found; a known
                    ' one is kept for the reconnect.
                    If (m_strSerialNumberFound Is Nothing) OrElse (String.IsNullOrEmpty(m_strSerialNumberFound.Trim())) Then FindRG900onJENA()
                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.M5eControl_ConnectionStatusChanged, ex.ToString())
        End Try
    End Sub


#End Region

#Region " M5 E -- Status Change "

    Private Sub M5eControl_StatusChange(ByVal sender As M5eControl, ByVal eState As M5eControl.CtrlState)

        Try

            If Me.InvokeRequired Then
                Me.BeginInvoke(New M5eControl.StatusChangeDelegate(AddressOf M5eControl_StatusChange), sender, eState)
            Else
                Select Case eState
                    Case M5eControl.CtrlState.Idle
                        tmrFlash.Enabled = False
                        lblSearch.Text = Resources2.MainForm_014__Searching_For_Parts
                    Case M5eControl.CtrlState.Faulted
                        tmrFlash.Enabled = False
                        lblSearch.Text = Resources2.MainForm_015_No_Reader
                        ' On a fault with no known serial, the USB devices are searched again. The
                        ' result is copied to the reader only if the reader also has no serial, so
                        ' a configured one is not overwritten.
                        If (m_strSerialNumberFound Is Nothing) OrElse (String.IsNullOrEmpty(m_strSerialNumberFound.Trim())) Then
                            FindRG900onJENA()

                            If (m_RG900.SerialNumber Is Nothing) OrElse (String.IsNullOrEmpty(m_RG900.SerialNumber.Trim())) Then
                                m_RG900.SerialNumber = m_strSerialNumberFound
                            End If
                        End If
                    Case M5eControl.CtrlState.Stopped
                        ' A stopped reader gets a steady light green, one of the two colours
                        ' tmrFlash_Tick swaps between.
                        lblSearch.Text = Resources2.MainForm_016__Read_Sleeping_
                        tmrFlash.Enabled = False
                        lblSearch.BackColor = Color.LightGreen
                    Case M5eControl.CtrlState.ReadingTag
                        lblSearch.Text = Resources2.MainForm_017__Searching_For_Parts_
                        tmrFlash.Enabled = True
                    Case M5eControl.CtrlState.WritingTag
                        lblSearch.Text = Resources2.MainForm_018__Writing_Multiple_Parts_
                        tmrFlash.Enabled = True
                    Case Else

                End Select
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_020_Reader_Status_Change, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Start Reading Tag "

    Private Sub StartReadingTag()
        Try
            ' Called when the reader connects, and after Options when the reader kept running.
            m_RG900.StartReadTag(-1)
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_021_Start_Reading, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Stop Reading Tag "

    Private Sub StopRG900Reading()
        Try
            m_RG900.StopReadTag()
            ' The flashing stops and the label is left light green, so a paused reader is not
            ' shown as searching.
            tmrFlash.Enabled = False
            lblSearch.BackColor = Color.LightGreen

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_015_No_Reader, ex.ToString())
        End Try

    End Sub

#End Region

#Region " Tag Read Successfully "

    Private Sub M5eControl_RFIDTagsRead(ByVal sender As M5eControl, ByVal rfidtags As List(Of RFIDTag))

        Try

            If Me.InvokeRequired Then
                Me.BeginInvoke(New M5eControl.RFIDTagsReadDelegate(AddressOf M5eControl_RFIDTagsRead), sender, rfidtags)
            Else

                If Not m_bFormLoaded Then Exit Sub

                ' With two or more tags, no part is chosen and a warning is shown until
                ' tmrResetMsg restores the label; an empty list changes nothing.
                If rfidtags.Count > 1 Then
                    lblSearch.Text = Resources2.MainForm_019__Too_Many_Parts_
                    lblSearch.BackColor = Color.DarkSalmon
                    tmrResetMsg.Enabled = True
                ElseIf rfidtags.Count = 1 Then

                    Try
                        Dim rfidTag As RFIDTag = rfidtags(0)
                        ' The same data as the last single tag is skipped. For example, if tag A
                        ' is shown, then A and B are read together, then A alone is read again,
                        ' the last read is ignored and A's picture stays.
                        If (m_strPreviousRFIDTag = rfidTag.TagDataHexString) Then Exit Sub

                        ' Stored before decoding, so a tag that fits neither format is not tried
                        ' again until a different tag is seen.
                        m_strPreviousRFIDTag = rfidTag.TagDataHexString

                        Dim AIM96 As AIM96 = Nothing
                        ' A Nothing result means the EPC did not decode as AIM96, and AIM128 is
                        ' tried next.
                        AIM96 = AIM96.TryConvertTagHexToAIM96(rfidTag.FullEPCHexString)

                        If AIM96 IsNot Nothing Then
                            lblSearch.Text = Resources2.MainForm_022_Tag_Read
                            tmrResetMsg.Enabled = True
                            UpdatePartDisplay(CStr(AIM96.PartNumber))
                            Exit Sub
                        End If

                        Dim AIM128 As AIM128 = AIM128.TryConvertTagHexToAIM128(rfidTag.FullEPCHexString)

                        If AIM128 IsNot Nothing Then
                            lblSearch.Text = Resources2.MainForm_022_Tag_Read
                            tmrResetMsg.Enabled = True
                            UpdatePartDisplay(AIM128.PartNumber)
                            Exit Sub
                        End If

                    Catch ex As System.Exception
                        ' Decoding errors are logged with this method's name and handled here, so
                        ' they do not reach the outer handler.
                        AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, New StackFrame().GetMethod().Name, ex.ToString)
                        Exit Try
                    End Try

                End If
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_023_Tags_Read, ex.ToString)
        End Try

    End Sub

#End Region

#Region " Return to Standby "

    ''' <summary>
    ''' Fires once: it restores the searching text and colour, then disables itself until the next
    ''' message starts it.
    ''' </summary>
    Private Sub tmrResetMsg_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrResetMsg.Tick
        Try
            lblSearch.Text = Resources2.MainForm_017__Searching_For_Parts_
            lblSearch.BackColor = Color.LightGreen

            tmrResetMsg.Enabled = False
        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_024_Return_to_Standby, ex.ToString)
        End Try

    End Sub

#End Region

#Region " Flash Searching Label "

    Private Sub tmrFlash_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrFlash.Tick
        Try
            ' Each tick swaps the two greens; any other colour, such as the too-many-parts
            ' warning, turns light green on the next tick.
            If lblSearch.BackColor = Color.LightGreen Then
                lblSearch.BackColor = Color.DarkGreen
            Else
                lblSearch.BackColor = Color.LightGreen
            End If

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Resources2.MainForm_010_FindRG900onJENA, Resources2.MainForm_025_Flash_Searching_Label, ex.ToString)
        End Try
    End Sub

#End Region

#Region " Update Part Display "

    ''' <summary>
    ''' The label shows the number as given, while the file name uses the trimmed number plus ".jpg"
    ''' in ImagePath. For example, " 12345 " shows as " 12345 " and loads ImagePath\12345.jpg. If no
    ''' file exists, only the label changes and the old picture stays.
    ''' </summary>
    Private Sub UpdatePartDisplay(ByVal sPartNumber As String)

        Dim nFileLength As Integer = 0
        Dim fi As FileInfo = Nothing
        Dim fs As FileStream = Nothing
        Dim byteImageArray As Byte() = Nothing
        Dim ms As MemoryStream = Nothing
        Dim pImage As Image = Nothing

        Try

            lblPartNbr.Text = sPartNumber


            sPartNumber = sPartNumber.Trim()
            sPartNumber = sPartNumber & ".jpg"
            Dim filePath As String = Path.Combine(App.Configuration.ImagePath, sPartNumber)
            fi = New FileInfo(filePath)

            If (fi.Exists) Then

                ' Files longer than Integer.MaxValue bytes make CInt throw, and the exception is
                ' handled by the catch below.
                nFileLength = CInt(fi.Length)

                ' FileShare.Read lets other readers open the picture while it is being loaded.
                fs = New FileStream(fi.FullName, FileMode.Open, FileAccess.Read, FileShare.Read)

                byteImageArray = New Byte(nFileLength) {}

                fs.Read(byteImageArray, 0, nFileLength)

                If (byteImageArray IsNot Nothing) Then ms = New MemoryStream(byteImageArray)
                ' Image.FromStream throws for data that is no picture; the catch then logs it and
                ' disposes fs.
                If (ms IsNot Nothing) Then pImage = Image.FromStream(ms)
                If (pImage IsNot Nothing) Then
                    ' The picture shown before is released once the new one has replaced it.
                    Dim previousImage As Image = picPart.Image
                    picPart.Image = pImage
                    If (previousImage IsNot Nothing) Then previousImage.Dispose()
                    ' The picture reads its stream for as long as it is shown, so the stream
                    ' stays open with it.
                    ms = Nothing
                End If


            End If

            ' The file stream is released on every path that gets here, while ms is disposed only
            ' when no picture took it over.
            If (fs IsNot Nothing) Then
                fs.Close()
                fs.Dispose()
                fs = Nothing
            End If

            If (ms IsNot Nothing) Then
                ms.Close()
                ms.Dispose()
                ms = Nothing
            End If

            fi = Nothing
            byteImageArray = Nothing
            pImage = Nothing

        Catch ex As Exception
            AppLogger.LogMsgUncond(LogLevel.ERROR, Resources2.ERRORMSG1_00___Exception_in___0______1_____2_, Me.Text, Resources2.MainForm_026_Update_Part_Display, ex.ToString)
            ' A file that is no picture must not stay open and locked.
            If (fs IsNot Nothing) Then fs.Dispose()
        End Try

    End Sub

#End Region

#Region " Open Menu "

    Private Sub btnMenu_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMenu.Click
        ' The menu is anchored at the button's top-left screen point and opens above it, to the
        ' right.
        cmsMenu.Show(btnMenu.PointToScreen(New Point(0, 0)), ToolStripDropDownDirection.AboveRight)
    End Sub

#End Region

#Region " Mnu Exit Clicked "

    Private Sub mnuExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub

#End Region

#Region " Mnu Options Clicked "

    Private Sub mnuOptions_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuOptions.Click

        Dim bPasswordCancelled As Boolean
        Dim encryptedInstalledResourceCode As String = App.Configuration.InstalledResourceCode
        ' Bypassing the password dialog by cancelling and entering a wrong password both return
        ' False here, so either one leaves Options unopened.
        Dim passwordCorrectEntered As Boolean = CheckPasswordEntry(encryptedInstalledResourceCode, bPasswordCancelled)

        ' Only show Configuration if the user knew the correct password,
        ' and the user did NOT cancel out of the Enter Password dialog.
        If Not passwordCorrectEntered Then Exit Sub

        ' Reading is paused while Options is open; frmOptions receives the reader and whether it
        ' is idle.
        StopRG900Reading()

        Using myOptionsForm As New frmOptions(m_RG900, m_RG900.IsIdle)

            Dim bVerboseLoggingWasEnabled As Boolean = App.Configuration.VerboseLoggingEnabled

            myOptionsForm.Top = Me.Top
            myOptionsForm.Left = Me.Left + 100
            myOptionsForm.ShowDialog()

            ' The logger is rebuilt only when the verbose setting changed: it is cleared, then one
            ' FileLogger is added at VERBOSE or ERROR level.
            If Not bVerboseLoggingWasEnabled = App.Configuration.VerboseLoggingEnabled Then

                AppLogger.Clear()

                If App.Configuration.VerboseLoggingEnabled Then
                    AppLogger.Add(New FileLogger(LogLevel.VERBOSE))
                Else
                    AppLogger.Add(New FileLogger(LogLevel.ERROR))
                End If

                AppLogger.LogMsgUncond(LogLevel.VERBOSE, Resources2.Log_Level___0_, If(App.Configuration.VerboseLoggingEnabled, Resources2.VERBOSE, Resources2.INFO))
            End If

            ' Setup Reader for readin tags.
            If m_RG900.IsRunning Then

                ' Need to check if serial number or Tx Power changed.
                If Not IsRG900Connected OrElse
                   Not m_RG900.SerialNumber = App.Configuration.RG900_SerialNumber OrElse
                   Not m_RG900.TxPower = App.Configuration.RG900_TxPower_dBm Then

                    ' The reader is shut down when it is disconnected or when its serial number or
                    ' transmit power no longer match the configuration, so the branch below
                    ' restarts it with the new values.
                    m_RG900.ShutdownWithWait(-1)
                End If
            End If

            ' Reader is not running, so restart it with the proper settings (could have been changed in Options.
            If Not m_RG900.IsRunning Then
                ' The configured values are applied before StartRG900Reading, which overwrites
                ' SerialNumber only when a USB search found one.
                m_RG900.SerialNumber = App.Configuration.RG900_SerialNumber
                m_RG900.TxPower = App.Configuration.RG900_TxPower_dBm
                StartRG900Reading()
            Else
                ' A running reader with unchanged settings just resumes reading tags.
                StartReadingTag()
            End If

        End Using

        ' The picture is cleared and the last tag forgotten, so the tag still on the reader is
        ' shown again after Options.
        picPart.Image = Nothing
        m_strPreviousRFIDTag = String.Empty

    End Sub

#End Region

#Region " Check Password Entry "

    ''' <summary>
    ''' Hashes the typed password and compares it with the stored hash. Cancelled is set True only
    ''' when the dialog is not closed with OK, and any exception returns False with Cancelled
    ''' unchanged.
    ''' </summary>
    Protected Function CheckPasswordEntry(ByVal EncryptedValidPassword As String, Optional ByRef Cancelled As Boolean = False) As Boolean
        Try
            Dim bPasswordValid As Boolean = False

            Using myPasswordForm As New frmEnterPassword()
                If myPasswordForm.ShowDialog() = DialogResult.OK Then
                    If Security.EncryptStringSHA256(myPasswordForm.Password) = EncryptedValidPassword Then
                        bPasswordValid = True
                    Else
                        ' A wrong password leaves bPasswordValid False and Cancelled unchanged, so
                        ' callers can tell a wrong entry from a cancel.
                        MessageBox.Show("", "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    End If
                Else
                    Cancelled = True
                End If
            End Using

            Return bPasswordValid

        Catch ex As Exception
            Return False
        End Try

    End Function

#End Region

End Class
