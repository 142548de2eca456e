Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports Part_Display

''' <summary>
''' Drives the station program as its own code joins it: private handlers and fields by name, the
''' UI thread pumped while the reader's events arrive, and the machine's Station.config and the
''' reader's field (the file named by RG900_FIELD) put back as they were.
''' </summary>
Public Class Station
  Implements IDisposable

  Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
  ''' <summary>Station.config as the machine had it before any test, read before the program's App reads (and may create) it.</summary>
  Public Shared ReadOnly ConfigFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData),
    GetType(App).Assembly.GetCustomAttribute(Of AssemblyCompanyAttribute)().Company, GetType(App).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product, "Station.config")
  Private Shared ReadOnly mConfigText As String = If(File.Exists(ConfigFile), File.ReadAllText(ConfigFile), Nothing)
  Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "station-" & Guid.NewGuid().ToString("N"))
  Public ReadOnly FieldFile As String = Path.Combine(Folder, "field.txt")

  Public Sub New()
    Licence.UseDesignTimeContext()
    App.Configuration.SetDefaults()
    Directory.CreateDirectory(Folder)
    Environment.SetEnvironmentVariable("RG900_FIELD", FieldFile)
  End Sub

  ''' <summary>The tags in the reader's field, as full EPC hex; none removes the field (no reader).</summary>
  Public Sub SetReaderField(ByVal ParamArray TagHex As String())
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

  Public Shared Function Find(Of T As Control)(ByVal Parent As Control, ByVal Name As String) As T
    Return CType(Parent.Controls.Find(Name, True).Single(), T)
  End Function

  ''' <summary>
  ''' Runs Click and answers, one step each, the modal dialogs that come to the top meanwhile, as
  ''' a user would. Returns what was answered: each dialog's type name, or a message box's text.
  ''' </summary>
  Public Shared Function ClickThroughDialogs(ByVal Click As Action, ByVal ParamArray Steps As Action(Of Form)()) As List(Of String)
    Dim answered As New List(Of String)
    Dim waiting As New Queue(Of Action(Of Form))(Steps)
    Dim last As Form = Nothing
    Using timer As New Timer() With {.Interval = 100}
      AddHandler timer.Tick,
        Sub()
          Dim top As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
          If top Is Nothing OrElse top Is last Then Return
          last = top
          Dim message As Control = top.Controls.Find("lblMessage", True).FirstOrDefault()
          answered.Add(If(message IsNot Nothing, message.Text, top.GetType().Name))
          ' Posted, so a dialog that this step opens runs outside the timer's tick. A dialog beyond
          ' the script, or one that its step does not fit, is closed, so it cannot hold the test.
          Dim answer As Action(Of Form) = If(waiting.Count > 0, waiting.Dequeue(), Nothing)
          top.BeginInvoke(Sub()
                            Try
                              answer(top)
                            Catch ex As Exception
                              answered.Add(ex.Message)
                              top.Close()
                            End Try
                          End Sub)
        End Sub
      timer.Start()
      Click()
    End Using
    Return answered
  End Function

  Public Sub Dispose() Implements IDisposable.Dispose
    RenleTro.Logger.AppLogger.Clear()
    Environment.SetEnvironmentVariable("RG900_FIELD", Nothing)
    If mConfigText Is Nothing Then File.Delete(ConfigFile) Else File.WriteAllText(ConfigFile, mConfigText)
    Directory.Delete(Folder, True)
  End Sub

End Class
