' Stand-in for RenleTro.Data.SqlCeConnectionManager: makes SQL Server Compact parameters.
Imports System.Data.SqlServerCe

Namespace RenleTro.Data

	Public Class SqlCeConnectionManager

		''' <summary>A SQL CE parameter; Nothing is sent as DBNull.</summary>
		Public Shared Function AsSqlParameter(ParameterName As String, Value As Object, Size As Integer, IsNullable As Boolean) As SqlCeParameter
			Dim p As New SqlCeParameter(ParameterName, If(Value, DBNull.Value))
			p.Size = Size
			p.IsNullable = IsNullable
			Return p
		End Function

	End Class

End Namespace
