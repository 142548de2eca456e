Imports System.Drawing
Imports System.IO
Imports System.Threading
Imports System.Windows.Forms
Imports RenleTro.GalaxyTRACK.AIM
Imports Xunit

''' <summary>
''' Checks the program end to end. One test runs the whole program on its own STA thread and watches
''' which forms appear. The others open the main form through Station and check the status strip,
''' the part display and the exit menu. AIM-96 and AIM-128 tag hex strings, holding parts 123456 and
''' "AB-12345", are built once in the constructor and put in the reader's field with SetReaderField.
''' Station's Dispose restores Station.config and deletes the temporary folder after each test.
''' </summary>
Public Class ProgramTests
  Implements IDisposable

  Private ReadOnly mStation As New Station()
  Private ReadOnly mAIM96Hex As String
  Private ReadOnly mAIM128Hex As String

  Public Sub New()
    mAIM96Hex = New AIM96(AIM96.FilterValues.SingleItem, AIM96.ProcessCodes.Raw, 0, 123456, 1, 2, "2016-5-4", 9).GetHexStringFull()
    mAIM128Hex = New AIM128(AIM128.FilterValues.SingleItem, 1, 0, "AB-12345", 1, 2, "2016-5-4", 9).GetHexStringFull()
  End Sub

  Public Sub Dispose() Implements IDisposable.Dispose
    mStation.Dispose()
  End Sub

  <Fact>
  Public Sub StartShowsSplashMainWindowThenHardwareKeyAndCloses()
    Dim seen As New List(Of String)
    Dim hardwareKey As String = Nothing
    ' Main is found by assembly-qualified type name and invoked with an empty argument array.
    ' Windows Forms needs the thread to be STA.
    Dim program As New Thread(Sub() Type.GetType("Bootstrap.AppStartup, PartDisplay").GetMethod("Main").Invoke(Nothing, New Object() {New String() {}}))
    program.SetApartmentState(ApartmentState.STA)
    program.Start()

    ' The test thread polls every 50 ms for up to 30 seconds and records each form's type name
    ' once, in the order first seen.
    Dim deadline As Date = Date.Now.AddSeconds(30)
    Do While hardwareKey Is Nothing AndAlso Date.Now < deadline
      For Each form As Form In Application.OpenForms.Cast(Of Form)().ToArray()
        If Not seen.Contains(form.GetType().Name) Then seen.Add(form.GetType().Name)
        If TypeOf form Is Part_Display.AboutBox AndAlso form.Visible Then
          ' The AboutBox belongs to the program's thread, so its text box is read and the form
          ' closed through Invoke.
          hardwareKey = CStr(form.Invoke(Function() Station.Member(Of TextBox)(form, "txtValicationCode").Text))
          form.Invoke(Sub() form.Close())
        End If
      Next
      Thread.Sleep(50)
    Loop

    Assert.True(program.Join(20000), "the program ends once the hardware key is dismissed")
    Assert.Equal({"SplashScreen", "frmMain", "AboutBox"}, seen)
    ' Five groups of four uppercase hex digits, joined by hyphens.
    Assert.Matches("^[0-9A-F]{4}(-[0-9A-F]{4}){4}$", hardwareKey)
  End Sub

  <Fact>
  Public Sub ReaderConnectionShowsInStatusStrip()
    mStation.SetReaderField(mAIM96Hex)
    Using form As Part_Display.frmMain = mStation.OpenMainForm()
      Dim status As ToolStripStatusLabel = Station.Member(Of ToolStripStatusLabel)(form, "ssReaderStatus")
      Assert.True(Station.WaitFor(Function() status.Text = "Reader Connected"))
      Assert.Equal(Color.LimeGreen, status.BackColor)

      ' With no arguments the field file is deleted, so the status strip must fall back to "No
      ' Reader".
      mStation.SetReaderField()
      Assert.True(Station.WaitFor(Function() status.Text = "No Reader"))
      Assert.Equal(Color.Red, status.BackColor)
    End Using
  End Sub

  <Fact>
  Public Sub TagsInFieldShowTheirPart()
    ' A 40 by 30 picture named after the AIM-96 part number, so a width of 40 proves this file is
    ' the one displayed.
    Using picture As New Bitmap(40, 30)
      picture.Save(Path.Combine(mStation.Folder, "123456.jpg"), Imaging.ImageFormat.Jpeg)
    End Using
    Part_Display.App.Configuration.ImagePath = mStation.Folder
    mStation.SetReaderField(mAIM96Hex)
    Using form As Part_Display.frmMain = mStation.OpenMainForm()
      Dim partNumber As Label = Station.Member(Of Label)(form, "lblPartNbr")
      Dim search As Label = Station.Member(Of Label)(form, "lblSearch")
      Dim part As PictureBox = Station.Member(Of PictureBox)(form, "picPart")

      Assert.True(Station.WaitFor(Function() partNumber.Text = "123456" AndAlso part.Image IsNot Nothing))
      Dim shown As Image = part.Image
      Assert.Equal(40, shown.Width)
      ' A condition that is never true just pumps the UI for one second. Getting the same Image
      ' instance afterwards shows the picture is not reloaded while the same tag stays in the
      ' field.
      Station.WaitFor(Function() False, 1)
      Assert.Same(shown, part.Image)

      mStation.SetReaderField(mAIM128Hex)
      Assert.True(Station.WaitFor(Function() partNumber.Text = "AB-12345"))

      ' With two tags in the field, the search label flags too many parts and the part number
      ' keeps the last single part shown.
      mStation.SetReaderField(mAIM96Hex, mAIM128Hex)
      Assert.True(Station.WaitFor(Function() search.Text = "(Too Many Parts)"))
      Assert.Equal(Color.DarkSalmon, search.BackColor)
      Assert.Equal("AB-12345", partNumber.Text)
    End Using
  End Sub

  <Fact>
  Public Sub MenuExitClosesAndShutsReaderDown()
    mStation.SetReaderField(mAIM96Hex)
    Using form As Part_Display.frmMain = mStation.OpenMainForm()
      Dim reader As RenleTro.RFID.ThingMagic.M5eControl = Station.Member(Of RenleTro.RFID.ThingMagic.M5eControl)(form, "m_RG900")
      Assert.True(Station.WaitFor(Function() reader.IsConnected))
      Station.Member(Of Button)(form, "btnMenu").PerformClick()
      Dim menu As ContextMenuStrip = Station.Member(Of ContextMenuStrip)(form, "cmsMenu")
      Assert.True(Station.WaitFor(Function() menu.Visible))

      Station.Member(Of ToolStripMenuItem)(form, "mnuExit").PerformClick()
      ' Either outcome counts as closed, because the form may be hidden instead of disposed.
      Assert.True(Station.WaitFor(Function() form.IsDisposed OrElse Not form.Visible))
      Assert.False(reader.IsRunning)
    End Using
  End Sub

End Class
