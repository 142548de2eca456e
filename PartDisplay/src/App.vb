''' <summary>
''' Holds the shared AppConfig, which the static constructor initializes on first use.
''' </summary>
Public Class App
	Public Shared Configuration As New AppConfig

	Shared Sub New()
		Configuration.Initialize(Nothing, Nothing, Nothing)
	End Sub
End Class
