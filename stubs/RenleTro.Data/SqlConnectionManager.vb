' Stand-in for RenleTro.Data.SqlConnectionManager: makes SQL Server parameters and reads
' column values with a default for NULL.
Imports System.Data.SqlClient
Imports System.Globalization

Namespace RenleTro.Data

	Public Class SqlConnectionManager

		''' <summary>A SQL Server parameter; Nothing is sent as DBNull.</summary>
		Public Shared Function AsSqlParameter(ParameterName As String, Value As Object, Size As Integer, IsNullable As Boolean) As SqlParameter
			Dim p As New SqlParameter(ParameterName, If(Value, DBNull.Value))
			p.Size = Size
			p.IsNullable = IsNullable
			Return p
		End Function

		Private Shared Function IsNull(Value As Object) As Boolean
			Return Value Is Nothing OrElse TypeOf Value Is DBNull
		End Function

		Public Shared Function GetDateValue(Value As Object, DefaultValue As DateTime) As DateTime
			If IsNull(Value) Then Return DefaultValue
			Return Convert.ToDateTime(Value, CultureInfo.InvariantCulture)
		End Function

		Public Shared Function GetStringValue(Value As Object, DefaultValue As String, Trim As Boolean) As String
			If IsNull(Value) Then Return DefaultValue
			Dim text As String = Convert.ToString(Value, CultureInfo.InvariantCulture)
			Return If(Trim, text.Trim(), text)
		End Function

		Public Shared Function GetIntegerValue(Value As Object, DefaultValue As Integer) As Integer
			If IsNull(Value) Then Return DefaultValue
			Return Convert.ToInt32(Value, CultureInfo.InvariantCulture)
		End Function

	End Class

End Namespace
