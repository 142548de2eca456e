' Starts the program through the Visual Basic application framework. Main creates the one shared
' instance and runs it. The framework then calls OnInitialize, OnCreateSplashScreen and
' OnCreateMainForm, and the process ends once frmMain closes. The shared Instance keeps the object
' reachable, so other code can close the splash screen or apply the common borderless, maximised
' form settings through StandardInitialize.
Imports Part_Display
Namespace Global.Bootstrap
Friend Class AppStartup
    Inherits Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase

	Public Shared Sub Main(ByVal args() As String)
		AppStartup.mInstance = New AppStartup()
		AppStartup.mInstance.Run(args)
	End Sub

    Private Shared mInstance As AppStartup
	Public Shared ReadOnly Property Instance() As AppStartup
		Get
			Return AppStartup.mInstance
		End Get
	End Property

    Public Sub New()
        MyBase.New(Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
        Me.EnableVisualStyles = True
        ' A second launch hands over to the running instance rather than opening another main
        ' form.
        Me.IsSingleInstance = True
        Me.SaveMySettingsOnExit = True
        Me.ShutdownStyle = Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
    End Sub

    ''' <summary>
    ''' Can be called from any thread: off the splash screen's own thread it re-invokes itself there
    ''' through Invoke, and it does nothing when no splash screen was created, as when a debugger is
    ''' attached.
    ''' </summary>
    Public Shared Sub CloseSplashScreen()
        If (AppStartup.mInstance.SplashScreen IsNot Nothing) Then
            If (AppStartup.mInstance.SplashScreen.InvokeRequired) Then
                AppStartup.mInstance.SplashScreen.Invoke(New MethodInvoker(AddressOf AppStartup.CloseSplashScreen))
            Else
                AppStartup.mInstance.SplashScreen.Close()
            End If
        End If
    End Sub

    Public Shared Function Is64BitProcess() As Boolean
        ' Pointers are 8 bytes only in a 64-bit process.
        Return IntPtr.Size = 8
    End Function

    Public Shared Sub StandardInitialize(ByVal frm As System.Windows.Forms.Form)
        frm.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        frm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        frm.ControlBox = False
        frm.MaximizeBox = False
        frm.MinimizeBox = False
        frm.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        frm.WindowState = FormWindowState.Maximized
    End Sub

    Protected Overrides Sub OnCreateMainForm()
        Me.MainForm = New Part_Display.frmMain
    End Sub

    Protected Overrides Sub OnCreateSplashScreen()
        ' While debugging, the splash screen and its 2000 ms minimum display time are skipped, so
        ' CloseSplashScreen then finds Nothing.
        If Not Debugger.IsAttached Then
            Me.MinimumSplashScreenDisplayTime = 2000
            Me.SplashScreen = New RenleTro.Windows.Forms.SplashScreen()
        End If
    End Sub

    Protected Overrides Function OnInitialize(commandLineArgs As ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        System.Threading.Thread.CurrentThread.Name = "Main"
        ' Pins the whole process to the first CPU, since the affinity mask 1 has only bit 0 set.
        Process.GetCurrentProcess.ProcessorAffinity = CType(1, IntPtr)
        Return MyBase.OnInitialize(commandLineArgs)
    End Function

    Protected Overrides Function OnStartup(e As ApplicationServices.StartupEventArgs) As Boolean

        Return MyBase.OnStartup(e)
    End Function

    Protected Overrides Function OnUnhandledException(e As ApplicationServices.UnhandledExceptionEventArgs) As Boolean
        ' The message box appears before the base handler decides whether the application keeps
        ' running.
        Windows.Forms.MessageBox.Show("Unhandled Exception - " & e.Exception.Message, "Unhandled Exception", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
		Return MyBase.OnUnhandledException(e)
	End Function

End Class

End Namespace
