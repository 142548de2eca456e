' Stand-in for RenleTro.Data.Misc: copies a whole table from one database to another.

Namespace RenleTro.Data

	Public Class Misc

		Private Shared Function Quote(Name As String) As String
			Return "[" & Name.Replace("]", "]]") & "]"
		End Function

		''' <summary>
		''' Replaces every row of TableName in Destination with the rows of the same table in
		''' Source. Connections found closed are opened and closed again. A failure to open or
		''' read Source propagates before Destination is touched; a failure while copying rolls
		''' the Destination back and propagates.
		''' </summary>
		Public Shared Function CopyTable(Source As IDbConnection, Destination As IDbConnection, TableName As String) As Boolean
			Dim openedSource As Boolean = False
			Dim openedDestination As Boolean = False
			Try
				If Source.State = ConnectionState.Closed Then
					Source.Open()
					openedSource = True
				End If

				Dim selectCmd As IDbCommand = Source.CreateCommand()
				selectCmd.CommandText = "SELECT * FROM " & Quote(TableName)
				Using rows As IDataReader = selectCmd.ExecuteReader()

					If Destination.State = ConnectionState.Closed Then
						Destination.Open()
						openedDestination = True
					End If

					Dim tx As IDbTransaction = Destination.BeginTransaction()
					Try
						Dim deleteCmd As IDbCommand = Destination.CreateCommand()
						deleteCmd.Transaction = tx
						deleteCmd.CommandText = "DELETE FROM " & Quote(TableName)
						deleteCmd.ExecuteNonQuery()

						' One parameter per source column, named by position.
						Dim columns As New List(Of String)
						Dim names As New List(Of String)
						Dim insertCmd As IDbCommand = Destination.CreateCommand()
						insertCmd.Transaction = tx
						For i As Integer = 0 To rows.FieldCount - 1
							columns.Add(Quote(rows.GetName(i)))
							names.Add("@p" & i)
							Dim p As IDbDataParameter = insertCmd.CreateParameter()
							p.ParameterName = "@p" & i
							insertCmd.Parameters.Add(p)
						Next
						insertCmd.CommandText = "INSERT INTO " & Quote(TableName) & " (" & String.Join(", ", columns) & ") VALUES (" & String.Join(", ", names) & ")"

						Do While rows.Read()
							For i As Integer = 0 To rows.FieldCount - 1
								DirectCast(insertCmd.Parameters(i), IDataParameter).Value = rows.GetValue(i)
							Next
							insertCmd.ExecuteNonQuery()
						Loop

						tx.Commit()
					Catch
						' A failed rollback must not hide the error that caused it.
						Try
							tx.Rollback()
						Catch
						End Try
						Throw
					End Try
				End Using
				Return True
			Finally
				If openedDestination Then Destination.Close()
				If openedSource Then Source.Close()
			End Try
		End Function

	End Class

End Namespace
