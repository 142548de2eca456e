Imports System.IO
Imports System.Windows.Forms
Imports RenleTro.GalaxyTRACK.AIM
Imports Xunit

''' <summary>
''' Drives the options dialog of a running main form the way a user would, and checks what it saves,
''' refuses and applies. The constructor puts one AIM-96 tag in the reader's field, opens the main
''' form through Station, and each test clicks the options menu item through
''' Station.ClickThroughDialogs. Each scripted step answers one modal dialog in the order those
''' dialogs reach the top. Each test then compares the returned list of dialog names and message
''' texts, or reads Station.config, the reader and the log.
''' </summary>
Public Class OptionsTests
  Implements IDisposable

  ''' <summary>
  ''' The password that frmEnterPassword accepts after Station's constructor has called
  ''' App.Configuration.SetDefaults, as the first test shows.
  ''' </summary>
  Private Const DefaultPassword As String = "0.0.0.0"
  Private ReadOnly mStation As New Station()
  Private ReadOnly mForm As Part_Display.frmMain

  Public Sub New()
    ' The field is written before the main form opens, so the reader sees a tag-holding field as
    ' soon as it starts.
    mStation.SetReaderField(New AIM96(AIM96.FilterValues.SingleItem, AIM96.ProcessCodes.Raw, 0, 123456, 1, 2, "2016-5-4", 9).GetHexStringFull())
    mForm = mStation.OpenMainForm()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    ' The form is disposed before the station, whose Dispose deletes the temporary folder and puts
    ' Station.config back.
    mForm.Dispose()
    mStation.Dispose()
  End Sub

  ''' <summary>
  ''' Example: EnterPassword(DefaultPassword) then Click("btnCancel") answers frmEnterPassword and
  ''' then frmOptions, so the result is {"frmEnterPassword", "frmOptions"}.
  ''' </summary>
  Private Function OpenOptions(ByVal ParamArray Steps As Action(Of Form)()) As List(Of String)
    Return Station.ClickThroughDialogs(Sub() Station.Member(Of ToolStripMenuItem)(mForm, "mnuOptions").PerformClick(), Steps)
  End Function

  Private Shared Function EnterPassword(ByVal Password As String) As Action(Of Form)
    Return Sub(dialog)
             Station.Find(Of TextBox)(dialog, "txtPassword").Text = Password
             Station.Find(Of Button)(dialog, "btnOK").PerformClick()
           End Sub
  End Function

  Private Shared Function Click(ByVal ButtonName As String) As Action(Of Form)
    Return Sub(dialog) Station.Find(Of Button)(dialog, ButtonName).PerformClick()
  End Function

  ''' <summary>
  ''' Arguments alternate between a text box name and its text, so ("txtRG900Power", "15") runs the
  ''' loop once with i = 0.
  ''' </summary>
  Private Shared Function Type(ByVal ParamArray NamesAndTexts As String()) As Action(Of Form)
    Return Sub(dialog)
             For i As Integer = 0 To NamesAndTexts.Length - 1 Step 2
               Station.Find(Of TextBox)(dialog, NamesAndTexts(i)).Text = NamesAndTexts(i + 1)
             Next
           End Sub
  End Function

  ''' <summary>
  ''' Folds several actions into one step, so they all run in order against the same dialog before
  ''' the next dialog is answered.
  ''' </summary>
  Private Shared Function Steps(ByVal ParamArray Actions As Action(Of Form)()) As Action(Of Form)
    Return Sub(dialog) Array.ForEach(Actions, Sub(a) a(dialog))
  End Function

  ''' <summary>
  ''' Closing the message box form answers it without needing to know its buttons.
  ''' </summary>
  Private Shared ReadOnly CloseMessageBox As Action(Of Form) = Sub(dialog) dialog.Close()

  <Fact>
  Public Sub DefaultPasswordOpensOptionsWrongOneWarnsCancelDoesNothing()
    ' Cancelling at the password prompt records only that prompt, which shows that frmOptions
    ' never opened.
    Assert.Equal({"frmEnterPassword", "frmOptions"}, OpenOptions(EnterPassword(DefaultPassword), Click("btnCancel")))
    Assert.Equal({"frmEnterPassword", "MessageBoxForm"}, OpenOptions(EnterPassword("wrong"), CloseMessageBox))
    Assert.Equal({"frmEnterPassword"}, OpenOptions(Click("btnCancel")))
  End Sub

  <Fact>
  Public Sub OptionsOkSavesStationConfigAndRestartsReader()
    Dim reader As RenleTro.RFID.ThingMagic.M5eControl = Station.Member(Of RenleTro.RFID.ThingMagic.M5eControl)(mForm, "m_RG900")
    Assert.True(Station.WaitFor(Function() reader.IsConnected))
    ' Only text appended after this length is searched later. The length is 0 when no log exists
    ' yet.
    Dim logStart As Long = If(File.Exists(RenleTro.Logger.FileLogger.FileName), New FileInfo(RenleTro.Logger.FileLogger.FileName).Length, 0)

    ' The page buttons btnRG900RFID and btnGeneral are clicked before their text boxes are typed
    ' into, and OK comes last in this same frmOptions step.
    OpenOptions(EnterPassword(DefaultPassword),
      Steps(Click("btnRG900RFID"), Type("txtRG900Power", "15"), Click("btnGeneral"), Type("txtPartImagePath", mStation.Folder),
            Sub(dialog) Station.Find(Of CheckBox)(dialog, "cbEnableVerboseLogging").Checked = True, Click("btnOK")))

    Dim saved As String = File.ReadAllText(Station.ConfigFile)
    Assert.Contains("<add key=""RG900_TxPower_dBm"" value=""15"" />", saved)
    Assert.Contains("<add key=""ImagePath"" value=""" & mStation.Folder & """ />", saved)
    Assert.Contains("<add key=""VerboseLoggingEnabled"" value=""True"" />", saved)
    ' The reader is expected to restart after OK, so the test waits for it to connect again before
    ' reading back the power of 15.
    Assert.True(Station.WaitFor(Function() reader.IsConnected))
    Assert.Equal(15.0, reader.TxPower)
    ' FileShare.ReadWrite lets the test read the log while the program still has it open for
    ' writing.
    Using log As New FileStream(RenleTro.Logger.FileLogger.FileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
      log.Position = logStart
      Assert.Contains("[VERBOSE] Log Level: VERBOSE", New StreamReader(log).ReadToEnd())
    End Using
  End Sub

  <Fact>
  Public Sub InvalidOptionsAreRefusedAndNothingIsSaved()
    ' This cancelled visit runs first, so the text captured next is the baseline that a refused OK
    ' must leave unchanged.
    OpenOptions(EnterPassword(DefaultPassword), Click("btnCancel"))
    Dim before As String = File.ReadAllText(Station.ConfigFile)

    ' Each refused OK adds the message box text, and frmOptions is added again once it is back on
    ' top. Power 25 with a valid path is refused first, then power 15 with a folder that does not
    ' exist.
    Assert.Equal({"frmEnterPassword", "frmOptions", "The RFID power setting is not valid!", "frmOptions", "The part image root path is not valid!", "frmOptions"},
      OpenOptions(EnterPassword(DefaultPassword),
        Steps(Type("txtRG900Power", "25", "txtPartImagePath", mStation.Folder), Click("btnOK")), Click("btnOK"),
        Steps(Type("txtRG900Power", "15", "txtPartImagePath", Path.Combine(mStation.Folder, "missing")), Click("btnOK")), Click("btnOK"),
        Click("btnCancel")))

    Assert.Equal(before, File.ReadAllText(Station.ConfigFile))
    Assert.Equal(13.0, Part_Display.App.Configuration.RG900_TxPower_dBm)
  End Sub

  <Fact>
  Public Sub NewPasswordReplacesTheOldOne()
    ' The new password 4711 is set on the Security page, and then the options dialog is cancelled.
    ' The next assertions show that the change holds despite the cancel.
    OpenOptions(EnterPassword(DefaultPassword),
      Steps(Click("btnSecurity"), Type("txtCurrentPassword", DefaultPassword, "txtNewPassword1", "4711", "txtNewPassword2", "4711"), Click("btnSetNewPassword"), Click("btnCancel")))

    Dim typeOnKeyboard As Action(Of Form) =
      Sub(dialog)
        Station.Find(Of Button)(dialog, "btnKeyboard").PerformClick()
        ' Single fails the step unless exactly one keyboard form is open. ClickThroughDialogs then
        ' records the message and closes the dialog.
        Dim keyboard As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Name = "OnScreenKeyboard")
        For Each key As String In {"key4", "key7", "key1", "key1"}
          Station.Find(Of Button)(keyboard, key).PerformClick()
        Next
        Station.Find(Of Button)(dialog, "btnOK").PerformClick()
      End Sub
    Assert.Equal({"frmEnterPassword", "frmOptions"}, OpenOptions(typeOnKeyboard, Click("btnCancel")))
    Assert.Equal({"frmEnterPassword", "MessageBoxForm"}, OpenOptions(EnterPassword(DefaultPassword), CloseMessageBox))
  End Sub

  <Fact>
  Public Sub NewPasswordIsRefusedWhenCurrentIsWrongOrCopiesDiffer()
    ' Captured so the two refused changes can be shown to leave this value as it was.
    Dim code As String = Part_Display.App.Configuration.InstalledResourceCode

    ' Copies that differ are checked with the right current password, then a wrong current
    ' password is checked with matching copies.
    Assert.Equal({"frmEnterPassword", "frmOptions", "Your Verify Password does not match your New Password!", "frmOptions", "Current Password is incorrect!", "frmOptions"},
      OpenOptions(EnterPassword(DefaultPassword),
        Steps(Click("btnSecurity"), Type("txtCurrentPassword", DefaultPassword, "txtNewPassword1", "4711", "txtNewPassword2", "4712"), Click("btnSetNewPassword")), Click("btnOK"),
        Steps(Type("txtCurrentPassword", "wrong", "txtNewPassword1", "4711", "txtNewPassword2", "4711"), Click("btnSetNewPassword")), Click("btnOK"),
        Click("btnCancel")))

    Assert.Equal(code, Part_Display.App.Configuration.InstalledResourceCode)
  End Sub

End Class
