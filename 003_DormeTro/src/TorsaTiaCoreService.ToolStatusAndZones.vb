' Data access for tag associations, tool status, zones and device types, as nested classes of
' TorsaTiaCoreService. Each database method opens a SqlConnection through OpenConnection, builds
' SQL text with the value helpers (StringToInsertValue, IntegerToInsertValue and the like), and
' runs it through DA. When OpenConnection fails, no SQL is run. Record classes fill themselves
' from a DataRow by matching upper-cased column names, so unknown columns are ignored and missing
' ones keep their defaults. Most failures are logged and reported as False; the ToolStatusDBCmd
' methods rethrow wrapped exceptions instead.
Imports System.Data.SqlClient
Imports System.Xml.Serialization
Imports RenleTro.Logger
Imports RenleTro
Imports Westwind.Utilities

Partial Public Class TorsaTiaCoreService
	Public Class TagAssociationDBCmd
		Inherits BaseDBCmds
		Const clsName As String = "ToolAssociationDBCmd"

		''' <summary>
		''' Adds one TagAssoc row and returns True only when exactly one row is affected. An
		''' exception is logged and execution falls through to the close and the False result.
		''' </summary>
		Public Function Insert(ByVal TagAssocRec As TagAssocRecord) As Boolean
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						' Each value is formatted by its helper, so the placeholders take no extra
						' quotes.
						Dim SQLCmd As String = String.Format("INSERT INTO TagAssoc ( TagId, AssetType, AssetId ) VALUES ( {0}, {1}, {2} )", StringToInsertValue(TagAssocRec.TagId, 24, False), CharToInsertValue(TagAssocRec.AssetType, False), StringToInsertValue(TagAssocRec.AssetId, 20, False))
						Return DA.ExecuteNonQuery(SQLCmd) = 1
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.InsertTagAssoc: {0}", ex.Message)
					End Try
				End If
				' Reached only when nothing was returned above: a failed open, or an insert that
				' threw.
				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return False
		End Function

	End Class

	''' <summary>
	''' Snapshot of a tool's status row. Strings default to empty and dates to 1/1/1900, so an
	''' unread or null column is recognisable by these defaults.
	''' </summary>
	Public Class ToolStatusRecord
		Const clsName As String = "ToolStatusRecord"
		Public ToolID As String = ""
		Public TimeStamp As DateTime = #1/1/1900#
		Public EmployeeID As String = ""
		Public CurrentStatus As String = ""
		Public CurrentZone As String = ""
		Public CurrentWorkGroup As String = ""
		Public CurrentWorkOrder As String = ""
		Public ExpectedReturnDate As DateTime = #1/1/1900#

		Public Sub New()
		End Sub

		''' <summary>
		''' SetToolValues catches its own exceptions, so this constructor can return a partly filled
		''' record.
		''' </summary>
		Public Sub New(ByVal oDR As DataRow)
			Try
				SetToolValues(oDR)

			Catch ex As Exception
				AppLogger.LogMsg(LogLevel.Error, "Exception in {0}.New: {1}", clsName, ex.ToString)
			End Try
		End Sub

		''' <summary>
		''' Set all the datafields to the values in the datarow.
		''' </summary>
		''' <param name="oDR"></param>
		''' <remarks></remarks>
		Private Sub SetToolValues(ByVal oDR As DataRow)
			Try
				Dim col As DataColumn
				' Going over the table's columns means a DataRow lacking a column simply leaves
				' that field at its default.
				For Each col In oDR.Table.Columns
					Select Case col.ColumnName.ToUpper
						Case "TOOLID"
							ToolID = oDR(col.ColumnName).ToString()
						Case "TIMESTAMP"
							' A null date is skipped, so TimeStamp keeps its default.
							If Not IsDBNull(oDR(col.ColumnName)) Then TimeStamp = CDate(oDR(col.ColumnName).ToString())
						Case "EMPLOYEEID"
							EmployeeID = oDR(col.ColumnName).ToString()
						Case "CURRENTSTATUS"
							' CurrentStatus is a String, so the numbers are stored as text: "I"
							' gives "0", "O" gives "1", and anything else, including an empty
							' value, gives "2".
							If oDR(col.ColumnName).ToString() = "I" Then
								CurrentStatus = 0
							ElseIf oDR(col.ColumnName).ToString() = "O" Then
								CurrentStatus = 1
							Else
								CurrentStatus = 2
							End If
						Case "CURRENTZONE"
							CurrentZone = oDR(col.ColumnName).ToString()
						Case "CURRENTWORKGROUP"
							CurrentWorkGroup = oDR(col.ColumnName).ToString()
						Case "QUANTITY"
							' skip
						Case "CURRENTWORKORDER"
							CurrentWorkOrder = oDR(col.ColumnName).ToString()
						Case "EXPECTEDRETURNDATE"
							' There is no null check here. A null gives an empty string, CDate
							' throws, and the catch below ends the loop, so any later columns keep
							' their defaults.
							ExpectedReturnDate = CDate(oDR(col.ColumnName).ToString())
					End Select
				Next
			Catch ex As Exception
				AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in ToolStatusRecord.SetToolValues: {0}", ex.Message)
			End Try
		End Sub
	End Class


	''' <summary>
	''' The connection string set by the constructors is used only by GetByToolId's reader
	''' connection. The other queries use GlobalFunctions.GetDBSqlConnectionString.
	''' </summary>
	Public Class ToolStatusDBCmd
		Inherits BaseDBCmds
		Const clsName As String = "ToolStatusDBCmd"

		Public Sub New()
			DBConnString = App.Configuration.SQLConnectionString
		End Sub

		Public Sub New(ByVal pDBConnStr As String)
			DBConnString = pDBConnStr
		End Sub


		''' <summary>
		''' Returns the ToolStatus row for a numeric tool id, or Nothing when no row matches. If
		''' several rows match, each one replaces ts, so the last row read is returned. Any failure,
		''' including a non-numeric id, is logged and rethrown wrapped.
		''' </summary>
		Public Function GetByToolId(ByVal pToolID As String) As ToolStatusRecord
			Dim ts As ToolStatusRecord = Nothing
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Dim readCmd As SqlCommand = Nothing
					Dim readConn As SqlConnection = Nothing
					Try
						' CInt throws on text such as "A12", which sends control to the catch
						' below; "42" becomes the filter ToolID = 42.
						Dim SQLCmd As String = String.Format("Select * from ToolStatus where ToolID = {0}", IntegerToInsertValue(CInt(pToolID)))

						readCmd = New SqlCommand(SQLCmd)
						' The reader uses its own connection built from DBConnString, separate
						' from conn opened above.
						readConn = New SqlConnection(DBConnString)

						readCmd.CommandType = CommandType.Text
						readCmd.Connection = readConn

						readConn.Open()

						Using reader As SqlDataReader = readCmd.ExecuteReader()
							While (reader.Read())
								ts = New ToolStatusRecord
								With ts

									If Not IsDBNull(reader("ToolID")) Then
										.ToolID = reader("ToolID").ToString()
									End If
									If Not IsDBNull(reader("TimeStamp")) Then
										.TimeStamp = CType(reader("TimeStamp"), DateTime)
									End If
									If Not IsDBNull(reader("EmployeeID")) Then .EmployeeID = reader("EmployeeID").ToString()

									' Applies the same I/O/other mapping to "0"/"1"/"2" as
									' ToolStatusRecord.SetToolValues. A null leaves CurrentStatus
									' empty.
									If Not IsDBNull(reader("CurrentStatus")) Then
										If reader("CurrentStatus").ToString() = "I" Then
											ts.CurrentStatus = 0
										ElseIf reader("CurrentStatus").ToString() = "O" Then
											ts.CurrentStatus = 1
										Else
											ts.CurrentStatus = 2
										End If
									End If
									If Not IsDBNull(reader("CurrentZone")) Then
										.CurrentZone = reader("CurrentZone").ToString()
									End If
									If Not IsDBNull(reader("CurrentWorkGroup")) Then
										.CurrentWorkGroup = reader("CurrentWorkGroup").ToString()
									End If
									If Not IsDBNull(reader("CurrentWorkOrder")) Then
										.CurrentWorkOrder = reader("CurrentWorkOrder").ToString()
									End If

									If Not IsDBNull(reader("ExpectedReturnDate")) Then
										.ExpectedReturnDate = CType(reader("ExpectedReturnDate"), DateTime)
									End If

								End With
							End While
						End Using

						' Setting the objects to Nothing after disposing them makes the Finally
						' block skip them. The Finally still disposes them on the error path.
						readConn.Close()
						Try
							If Not (readConn Is Nothing) Then
								readConn.Dispose()
								readConn = Nothing
							End If
							If Not (readCmd Is Nothing) Then
								readCmd.Dispose()
								readCmd = Nothing
							End If
						Catch ex As Exception

						End Try
					Catch ex As Exception
						AppLogger.LogMsgUncond(LogLevel.Warning, "Error in {0}.{1} Error={2}", clsName, "GetByToolId", ex.ToString)
						' Rethrowing skips the Close below; the Using block still disposes conn.
						Throw New Exception("Error in ToolStatusDBCmd.GetByToolId", ex)
					Finally
						If readConn IsNot Nothing Then readConn.Dispose()
						If readCmd IsNot Nothing Then readCmd.Dispose()
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return ts
		End Function


		''' <summary>
		''' Sets the expected return date for a tool id, matched as quoted text. Returns True when
		''' at least one row changed, whereas the zone methods require exactly one. Errors are
		''' logged and rethrown wrapped.
		''' </summary>
		Public Shared Function SetExpectedReturnDate(ByVal ToolID As String, ByVal ExpectedDate As DateTime) As Boolean
			Dim SQLCmd As String = ""
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString())
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						' Quotes are doubled so the id stays one literal; O'Brien becomes
						' 'O''Brien'.
						SQLCmd = "Update ToolStatus SET ExpectedReturnDate = " & TorsaTiaCoreService.DateToInsertValue(ExpectedDate) & " Where ToolID = '" & Replace(ToolID, "'", "''") & "'"
						Return DA.ExecuteNonQuery(SQLCmd) > 0
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Error in ToolStatusDBCmd.SetExpectedReturnDate: {0}", ex.Message)
						' The StackFrame yields the current method, so the message reads "Error in
						' SetExpectedReturnDate().".
						Throw New Exception("Error in " + CType(New System.Diagnostics.StackFrame(), System.Diagnostics.StackFrame).GetMethod().Name & "().", ex)
					End Try
				End If
				If conn.State = ConnectionState.Open Then
					conn.Close()
				End If
			End Using
			Return False
		End Function

	End Class

	''' <summary>
	''' A zone name with an active flag. The public fields and the properties reach the same
	''' storage.
	''' </summary>
	Public Class ZoneRecord
		Public _Zone As String
		Public _Active As Boolean
		''' <summary>
		''' Shared by every query method below; each query overwrites it with its result.
		''' </summary>
		Private Shared oDS As DataSet

		Public Sub New(ByVal pZone As String, ByVal pActive As Boolean)
			_Zone = pZone
			_Active = pActive
		End Sub

		''' <summary>
		''' Only the text "1" sets Active. Any other value, such as "0", "True" or a null, leaves it
		''' False.
		''' </summary>
		Public Sub New(ByVal oDR As DataRow)
			Try
				Dim col As DataColumn
				For Each col In oDR.Table.Columns
					Select Case col.ColumnName.ToString().ToUpper()
						Case "ZONE"
							_Zone = oDR(col.ColumnName).ToString()
						Case "ACTIVE"
							If oDR(col.ColumnName).ToString() = "1" Then
								_Active = True
							Else
								_Active = False
							End If
					End Select
				Next

			Catch ex As Exception
				AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in Zone Class New(datarow): {0}", ex.Message)
			End Try
		End Sub

		Public Property Zone() As String
			Get
				Return _Zone
			End Get
			Set(ByVal Value As String)
				_Zone = Value
			End Set
		End Property

		Public Property Active() As Boolean
			Get
				Return _Active
			End Get
			Set(ByVal Value As Boolean)
				_Active = Value
			End Set
		End Property

		''' <summary>
		''' Load all items from the Zones table into the Zonelist
		''' </summary>
		''' <returns>List of Zones</returns>
		Public Shared Function GetZones(ByRef Zonelist As List(Of ZoneRecord)) As Boolean
			' The list is replaced before anything else, so a caller always gets a list, empty on
			' failure. True is returned once the loop ends, even if some rows were skipped because
			' their record failed to build.
			Zonelist = New List(Of ZoneRecord)

			' Not in a Using block; the Finally below disposes it on every path, including the
			' early Return True.
			Dim conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)

			Try
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						Dim SQLCmd As String = String.Format("SELECT * FROM Zones")
						oDS = DA.ExecuteQuery(SQLCmd)
						Try
							For Each dr As DataRow In oDS.Tables(0).Rows
								Try
									Dim LT As New ZoneRecord(dr)
									Zonelist.Add(LT)
								Catch ex As Exception
									AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", ex.Message)
								End Try
							Next

							Return True
						Catch dbex As Exception
							AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", dbex.Message)
						End Try
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", ex.Message)
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			Finally
				If conn IsNot Nothing Then
					DirectCast(conn, IDisposable).Dispose()
				End If
			End Try

			Return False
		End Function

		''' <summary>
		''' Same as the parameterless overload, but limited to rows whose Zone equals pZone, with
		''' quotes doubled. No match gives True with an empty list.
		''' </summary>
		Public Shared Function GetZones(ByVal pZone As String, ByRef Zonelist As List(Of ZoneRecord)) As Boolean
			Zonelist = New List(Of ZoneRecord)

			Dim conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)

			Try
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						Dim SQLCmd As String = String.Format("SELECT * FROM Zones Where Zone = '" & Replace(pZone, "'", "''") & "'")
						oDS = DA.ExecuteQuery(SQLCmd)
						Try
							For Each dr As DataRow In oDS.Tables(0).Rows
								Try
									Dim LT As New ZoneRecord(dr)
									Zonelist.Add(LT)
								Catch ex As Exception
									AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", ex.Message)
								End Try
							Next

							Return True
						Catch dbex As Exception
							AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", dbex.Message)
						End Try
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.Zones: {0}", ex.Message)
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			Finally
				If conn IsNot Nothing Then
					DirectCast(conn, IDisposable).Dispose()
				End If
			End Try

			Return False
		End Function

		''' <summary>
		''' Look for a given Zone
		''' </summary>
		''' <param name="Zone">zone to look for</param>
		''' <returns>true if found, false otherwise</returns>
		Public Shared Function LookupZone(Zone As String) As Boolean
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Dim SQLCmd As String = ""

					Try
						SQLCmd = String.Format("SELECT Zone FROM Zones WHERE (Zone = '{0}')",
											   Replace(Zone, "'", "''"))
						oDS = DA.ExecuteQuery(SQLCmd)
						Try
							Return oDS.Tables(0).Rows.Count = 1
						Catch dbex As Exception
							AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.LookupZone: {0}", dbex.Message)
						End Try
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.LookupZone: {0}", ex.Message)
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return False
		End Function

		''' <summary>
		''' Add a new ZoneRecord to the Zones table.
		''' </summary>
		''' <param name="Zone">Item info to be added</param>
		''' <returns>True = success</returns>
		Public Shared Function InsertZone(Zone As ZoneRecord) As Boolean
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						Dim lActive As Integer = 0
						If Zone.Active Then
							lActive = 1
						Else
							lActive = 0
						End If

						Dim SQLCmd As String = String.Format("INSERT INTO Zones ( Zone, Active ) " _
															 & "VALUES ( {0}, {1} )",
															  StringToInsertValue(Zone.Zone, 20, False), _
															  IntegerToInsertValue(lActive)
															)

						Return DA.ExecuteNonQuery(SQLCmd) = 1
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in TorsaTiaCoreService.InsertZone: {0}", ex.Message)
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return False
		End Function

		''' <summary>
		''' Update a ZoneRecord in the database Zones table.
		''' </summary>
		''' <param name="ZoneRec">data to update</param>
		''' <returns>True = success</returns>
		Public Shared Function UPdateZone(pOldZone As String, ZoneRec As ZoneRecord) As Boolean
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						' Int16 holds the 0/1 flag passed to IntegerToInsertValue, as InsertZone
						' does with an Integer.
						Dim sActive As Int16 = 0
						If ZoneRec.Active Then
							sActive = 1
						End If


						Dim SQLCmd As String = String.Format("Update Zones Set Zone = {1}, Active = {2} Where Zone = {0}",
																	StringToInsertValue(pOldZone, 20, False), _
																	StringToInsertValue(ZoneRec.Zone, 20, False), _
																	IntegerToInsertValue(sActive)
															)
						Return DA.ExecuteNonQuery(SQLCmd) = 1
					Catch ex As Exception
						' The logged method name comes from the current stack frame, with the full
						' error text from SystemManager.
						AppLogger.LogMsgUncond(LogLevel.Warning, "Error in " & CType(New System.Diagnostics.StackFrame(), System.Diagnostics.StackFrame).GetMethod().Name & "(). {0}", SystemManager.getFullErrorMessage(ex))
					End Try
				End If
				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return False
		End Function

		''' <summary>
		''' Remove the given Zone from the Zones table
		''' </summary>
		''' <param name="Zone">Zone to remove.</param>
		''' <returns>TRUE if successful</returns>
		Public Shared Function DeleteZone(Zone As String) As Boolean
			Using conn As New SqlConnection(GlobalFunctions.GetDBSqlConnectionString)
				Dim msg As String = ""
				If OpenConnection(conn, msg) Then
					Try
						' The parameter is overwritten with its formatted SQL form, called with
						' arguments (50, True) where the other zone methods pass (20, False).
						Zone = StringToInsertValue(Zone, 50, True)

						Dim SQLCmd As String = String.Format("DELETE FROM Zones WHERE Zone = {0}", Zone)

						Return DA.ExecuteNonQuery(SQLCmd) = 1
					Catch ex As Exception
						AppLogger.LogMsg(LogLevel.Error, _
										 "Globals: Exception in TorsaTiaCoreService.DeleteZone: {0}", _
										 ex.Message)
					End Try
				End If

				If conn.State = ConnectionState.Open Then conn.Close()
			End Using
			Return False
		End Function


	End Class


	Partial Public Class DeviceTypeRecord
		''' <summary>
		''' Device type name and active flag, filled either directly or from a DataRow.
		''' </summary>
		Private _DeviceType As String
		Private _Active As Boolean
		Private Shared oDS As DataSet

		Public Sub New(ByVal pDeviceType As String, ByVal pActive As Boolean)
			_DeviceType = pDeviceType
			_Active = pActive
		End Sub

		''' <summary>
		''' Maps columns as ZoneRecord does: DEVICETYPE sets the name, and ACTIVE gives True only
		''' for the text "1". Other columns are ignored.
		''' </summary>
		Public Sub New(ByVal oDR As DataRow)
			Try
				Dim col As DataColumn
				For Each col In oDR.Table.Columns
					Select Case col.ColumnName.ToString().ToUpper()
						Case "DEVICETYPE"
							_DeviceType = oDR(col.ColumnName).ToString()
						Case "ACTIVE"
							If oDR(col.ColumnName).ToString() = "1" Then
								_Active = True
							Else
								_Active = False
							End If
					End Select
				Next

			Catch ex As Exception
				AppLogger.LogMsg(LogLevel.Error, "Globals: Exception in Device Type Class New(datarow): {0}", ex.Message)
			End Try
		End Sub

		Public Property DeviceType() As String
			Get
				Return _DeviceType
			End Get
			Set(ByVal Value As String)
				_DeviceType = Value
			End Set
		End Property

		Public Property Active() As Boolean
			Get
				Return _Active
			End Get
			Set(ByVal Value As Boolean)
				_Active = Value
			End Set
		End Property

	End Class

End Class
