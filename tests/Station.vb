Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Drives the station program as its own code joins it: private handlers and fields by name, the
''' UI thread pumped while the reader's events arrive, and the machine's Station.config and the
''' reader's field (the file named by RG900_FIELD) put back as they were.
''' </summary>
Public Class Station
  Implements IDisposable

  Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
  Private ReadOnly mConfigFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "RenleTro", "Part Display", "Station.config")
  Private ReadOnly mConfigText As String
  Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "station-" & Guid.NewGuid().ToString("N"))
  Public ReadOnly FieldFile As String = Path.Combine(Folder, "field.txt")

  Public Sub New()
    Licence.UseDesignTimeContext()
    If File.Exists(mConfigFile) Then mConfigText = File.ReadAllText(mConfigFile)
    Directory.CreateDirectory(Folder)
    Environment.SetEnvironmentVariable("RG900_FIELD", FieldFile)
  End Sub

  ''' <summary>The tags in the reader's field, as full EPC hex; none removes the field (no reader).</summary>
  Public Sub SetField(ByVal ParamArray TagHex As String())
    If TagHex.Length = 0 Then File.Delete(FieldFile) Else File.WriteAllLines(FieldFile, TagHex)
  End Sub

  ''' <summary>
  ''' The main form shown, beginning behind its licence check: the Shown handler that checks the
  ''' licence is detached and the flag it sets once passed is set.
  ''' </summary>
  Public Function OpenMainForm() As Part_Display.frmMain
    Dim form As New Part_Display.frmMain()
    RemoveHandler form.Shown, CType([Delegate].CreateDelegate(GetType(EventHandler), form, "frmMain_Shown"), EventHandler)
    form.Show()
    SetField(form, "m_bFormLoaded", True)
    Return form
  End Function

  Public Shared Function Member(Of T)(ByVal Target As Object, ByVal Name As String) As T
    Dim prop As PropertyInfo = Target.GetType().GetProperty(Name, Flags)
    If prop IsNot Nothing Then Return CType(prop.GetValue(Target), T)
    Return CType(Target.GetType().GetField(Name, Flags).GetValue(Target), T)
  End Function

  Public Shared Sub SetField(ByVal Target As Object, ByVal Name As String, ByVal Value As Object)
    Target.GetType().GetField(Name, Flags).SetValue(Target, Value)
  End Sub

  ''' <summary>Calls an event handler (sender, EventArgs) of the form.</summary>
  Public Shared Sub Invoke(ByVal Target As Object, ByVal Handler As String)
    Target.GetType().GetMethod(Handler, Flags).Invoke(Target, New Object() {Target, EventArgs.Empty})
  End Sub

  ''' <summary>Pumps the UI thread until Condition holds or Seconds pass.</summary>
  Public Shared Function WaitFor(ByVal Condition As Func(Of Boolean), Optional ByVal Seconds As Double = 5) As Boolean
    Dim deadline As Date = Date.Now.AddSeconds(Seconds)
    Do
      Application.DoEvents()
      If Condition() Then Return True
      Threading.Thread.Sleep(20)
    Loop While Date.Now < deadline
    Return Condition()
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    Environment.SetEnvironmentVariable("RG900_FIELD", Nothing)
    If mConfigText Is Nothing Then File.Delete(mConfigFile) Else File.WriteAllText(mConfigFile, mConfigText)
    Directory.Delete(Folder, True)
  End Sub

End Class
