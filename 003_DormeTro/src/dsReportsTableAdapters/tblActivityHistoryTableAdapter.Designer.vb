Namespace dsReportsTableAdapters
    
    '''<summary>
    '''Represents the connection and commands used to retrieve and save data.
    '''</summary>
    <Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
     Global.System.ComponentModel.ToolboxItem(true),  _
     Global.System.ComponentModel.DataObjectAttribute(true),  _
     Global.System.ComponentModel.DesignerAttribute("Microsoft.VSDesigner.DataSource.Design.TableAdapterDesigner, Microsoft.VSDesigner"& _ 
        ", Version=10.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a"),  _
     Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter")>  _
    Public Class tblActivityHistoryTableAdapter
        Inherits Global.System.ComponentModel.Component
        
        Private WithEvents _adapter As Global.System.Data.SqlClient.SqlDataAdapter
        
        Private _connection As Global.System.Data.SqlClient.SqlConnection
        
        Private _transaction As Global.System.Data.SqlClient.SqlTransaction
        
        Private _commandCollection() As Global.System.Data.SqlClient.SqlCommand
        
        Private _clearBeforeFill As Boolean
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.ClearBeforeFill = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Friend ReadOnly Property Adapter() As Global.System.Data.SqlClient.SqlDataAdapter
            Get
                If (Me._adapter Is Nothing) Then
                    Me.InitAdapter
                End If
                Return Me._adapter
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Connection() As Global.System.Data.SqlClient.SqlConnection
            Get
                If (Me._connection Is Nothing) Then
                    Me.InitConnection
                End If
                Return Me._connection
            End Get
            Set
                Me._connection = value
                If (Not (Me.Adapter.InsertCommand) Is Nothing) Then
                    Me.Adapter.InsertCommand.Connection = value
                End If
                If (Not (Me.Adapter.DeleteCommand) Is Nothing) Then
                    Me.Adapter.DeleteCommand.Connection = value
                End If
                If (Not (Me.Adapter.UpdateCommand) Is Nothing) Then
                    Me.Adapter.UpdateCommand.Connection = value
                End If
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    If (Not (Me.CommandCollection(i)) Is Nothing) Then
                        CType(Me.CommandCollection(i),Global.System.Data.SqlClient.SqlCommand).Connection = value
                    End If
                    i = (i + 1)
                Loop
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Property Transaction() As Global.System.Data.SqlClient.SqlTransaction
            Get
                Return Me._transaction
            End Get
            Set
                Me._transaction = value
                Dim i As Integer = 0
                Do While (i < Me.CommandCollection.Length)
                    Me.CommandCollection(i).Transaction = Me._transaction
                    i = (i + 1)
                Loop
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.DeleteCommand) Is Nothing)) Then
                    Me.Adapter.DeleteCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.InsertCommand) Is Nothing)) Then
                    Me.Adapter.InsertCommand.Transaction = Me._transaction
                End If
                If ((Not (Me.Adapter) Is Nothing)  _
                            AndAlso (Not (Me.Adapter.UpdateCommand) Is Nothing)) Then
                    Me.Adapter.UpdateCommand.Transaction = Me._transaction
                End If
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected ReadOnly Property CommandCollection() As Global.System.Data.SqlClient.SqlCommand()
            Get
                If (Me._commandCollection Is Nothing) Then
                    Me.InitCommandCollection
                End If
                Return Me._commandCollection
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Property ClearBeforeFill() As Boolean
            Get
                Return Me._clearBeforeFill
            End Get
            Set
                Me._clearBeforeFill = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitAdapter()
            Me._adapter = New Global.System.Data.SqlClient.SqlDataAdapter()
            Dim tableMapping As Global.System.Data.Common.DataTableMapping = New Global.System.Data.Common.DataTableMapping()
            tableMapping.SourceTable = "Table"
            tableMapping.DataSetTable = "tblActivityHistory"
            tableMapping.ColumnMappings.Add("EntryID", "EntryID")
            tableMapping.ColumnMappings.Add("CartID", "CartID")
            tableMapping.ColumnMappings.Add("Zone", "Zone")
            tableMapping.ColumnMappings.Add("Timestamp", "Timestamp")
            tableMapping.ColumnMappings.Add("ActionCode", "ActionCode")
            tableMapping.ColumnMappings.Add("FirstName", "FirstName")
            tableMapping.ColumnMappings.Add("PCWO", "PCWO")
            tableMapping.ColumnMappings.Add("Disposition", "Disposition")
            tableMapping.ColumnMappings.Add("ToolID", "ToolID")
            tableMapping.ColumnMappings.Add("Remarks", "Remarks")
            tableMapping.ColumnMappings.Add("TagID", "TagID")
            tableMapping.ColumnMappings.Add("CheckOutScanPerformed", "CheckOutScanPerformed")
            tableMapping.ColumnMappings.Add("CheckInScanPerformed", "CheckInScanPerformed")
            tableMapping.ColumnMappings.Add("Quantity", "Quantity")
            tableMapping.ColumnMappings.Add("DateIN", "DateIN")
            tableMapping.ColumnMappings.Add("DateOUT", "DateOUT")
            tableMapping.ColumnMappings.Add("LastName", "LastName")
            tableMapping.ColumnMappings.Add("EmployeeIDOut", "EmployeeIDOut")
            tableMapping.ColumnMappings.Add("EmployeeIDIn", "EmployeeIDIn")
            tableMapping.ColumnMappings.Add("CheckOutScanPassed", "CheckOutScanPassed")
            tableMapping.ColumnMappings.Add("CheckInScanPassed", "CheckInScanPassed")
            tableMapping.ColumnMappings.Add("Name", "Name")
            tableMapping.ColumnMappings.Add("Description", "Description")
            tableMapping.ColumnMappings.Add("Category", "Category")
            tableMapping.ColumnMappings.Add("EmpOutName", "EmpOutName")
            tableMapping.ColumnMappings.Add("EmpInName", "EmpInName")
            tableMapping.ColumnMappings.Add("LastMaintDate", "LastMaintDate")
            tableMapping.ColumnMappings.Add("MaintDueDate", "MaintDueDate")
            Me._adapter.TableMappings.Add(tableMapping)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitConnection()
            Me._connection = New Global.System.Data.SqlClient.SqlConnection()
            Me._connection.ConnectionString = App.Configuration.LandenoNurseryConnectionString
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitCommandCollection()
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(4) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT Act.EntryID, Act.CartID, Act.Zone, Act.Timestamp, Act.ActionCode, Act.Fir"& _ 
                "stName, Act.PCWO, Act.Disposition, Act.ToolID, Act.Remarks, Act.TagID, Act.Chec"& _ 
                "kOutScanPerformed, Act.CheckInScanPerformed, Act.Quantity, Act.DateIN, Act.DateO"& _ 
                "UT, Act.LastName, Act.EmployeeIDOut, Act.EmployeeIDIn, Act.CheckOutScanPassed, A"& _ 
                "ct.CheckInScanPassed,(act.FirstName + ' ' + act.LastName) as Name, Tools.Descrip"& _ 
                "tion, Tools.Category, Tools.LastMaintDate, Tools.MaintDueDate  FROM   ActivityL"& _ 
                "og as Act JOIN Tools on Act.ToolID = Tools.ToolId  WHERE DateOUT >= @StartDate2 "& _ 
                "AND DateOUT < @EndDate2 and (ACT.Zone = @Zone or @Zone = '') and (Tools.Category "& _ 
                "= @DeviceType or @DeviceType = '') and (Act.ActionCode = @ActionCode or @ActionC"& _ 
                "ode = '') ORDER BY Zone,  Tools.Category, ACT.ToolID, Act.DateOut"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Zone", Global.System.Data.SqlDbType.NVarChar, 20, Global.System.Data.ParameterDirection.Input, 0, 0, "Zone", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ActionCode", Global.System.Data.SqlDbType.Char, 1, Global.System.Data.ParameterDirection.Input, 0, 0, "ActionCode", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT Act.EntryID, Act.CartID, Act.Zone, Act.Timestamp, Act.ActionCode, Act.Fir"& _ 
                "stName, Act.PCWO, Act.Disposition, Act.ToolID, Act.Remarks, Act.TagID, Act.Chec"& _ 
                "kOutScanPerformed, Act.CheckInScanPerformed, Act.Quantity, Act.DateIN, Act.DateO"& _ 
                "UT, Act.LastName, Act.EmployeeIDOut, Act.EmployeeIDIn, Act.CheckOutScanPassed, A"& _ 
                "ct.CheckInScanPassed,(act.FirstName + ' ' + act.LastName) as Name, Tools.Descrip"& _ 
                "tion, Tools.Category, (Select (E1.FirstName + ' ' + E1.LastName) from Employees "& _ 
                "as E1 Where E1.EmployeeID = Act.EmployeeIDOut) as EmpOutName, (Select (E2.FirstN"& _ 
                "ame + ' ' + E2.LastName)  from Employees as E2 Where E2.EmployeeID = Act.Employe"& _ 
                "eIDIn) as EmpInName, Tools.LastMaintDate, Tools.MaintDueDate  FROM   ActivityLog"& _ 
                " as Act JOIN Tools on Act.ToolID = Tools.ToolId  WHERE ACT.Timestamp >= @StartDa"& _ 
                "te2 AND ACT.Timestamp < @EndDate2 and (ACT.Zone = @Zone or @Zone = '') and (Tool"& _ 
                "s.Category = @DeviceType or @DeviceType = '') and (Act.ActionCode = @ActionCode "& _ 
                "or @ActionCode = '') ORDER BY CartID, Act.TimeStamp DESC, Tools.Category, ACT.To"& _ 
                "olID"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "Timestamp", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "Timestamp", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Zone", Global.System.Data.SqlDbType.NVarChar, 20, Global.System.Data.ParameterDirection.Input, 0, 0, "Zone", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ActionCode", Global.System.Data.SqlDbType.Char, 1, Global.System.Data.ParameterDirection.Input, 0, 0, "ActionCode", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(2) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(2).Connection = Me.Connection
            Me._commandCollection(2).CommandText = "SELECT Act.EntryID, Act.CartID, Act.Zone, Act.Timestamp, Act.ActionCode, Act.Fir"& _ 
                "stName, Act.PCWO, Act.Disposition, Act.ToolID, Act.Remarks, Act.TagID, Act.Chec"& _ 
                "kOutScanPerformed, Act.CheckInScanPerformed, Act.Quantity, Act.DateIN, Act.DateO"& _ 
                "UT, Act.LastName, Act.EmployeeIDOut, Act.EmployeeIDIn, Act.CheckOutScanPassed, A"& _ 
                "ct.CheckInScanPassed,(act.FirstName + ' ' + act.LastName) as Name, Tools.Descrip"& _ 
                "tion, Tools.Category, Tools.LastMaintDate, Tools.MaintDueDate  FROM   ActivityL"& _ 
                "og as Act JOIN Tools on Act.ToolID = Tools.ToolId  JOIN Employees on Act.Employe"& _ 
                "eIDOut = Employees.EmployeeId  WHERE  DateOUT >= @StartDate1 AND DateOUT < @EndD"& _ 
                "ate1 AND (EmployeeIDOut = @EmployeeID or @EmployeeID = '-1')  ORDER BY EmployeeI"& _ 
                "DOut, CartID, Zone, DateOUT"
            Me._commandCollection(2).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate1", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate1", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(2).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EmployeeID", Global.System.Data.SqlDbType.VarChar, 20, Global.System.Data.ParameterDirection.Input, 0, 0, "EmployeeIDOut", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(3) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(3).Connection = Me.Connection
            Me._commandCollection(3).CommandText = "SELECT Act.EntryID, Act.CartID, Act.Zone, Act.Timestamp, Act.ActionCode, Act.Fir"& _ 
                "stName, Act.PCWO, Act.Disposition, Act.ToolID, Act.Remarks, Act.TagID, Act.Chec"& _ 
                "kOutScanPerformed, Act.CheckInScanPerformed, Act.Quantity, Act.DateIN, Act.DateO"& _ 
                "UT, Act.LastName, Act.EmployeeIDOut, (Select (E1.FirstName + ' ' + E1.LastName) "& _ 
                "from Employees as E1 Where E1.EmployeeID = Act.EmployeeIDOut) as EmpOutName, Ac"& _ 
                "t.EmployeeIDIn, (Select (E2.FirstName + ' ' + E2.LastName)  from Employees as E2"& _ 
                " Where E2.EmployeeID = Act.EmployeeIDIn) as EmpInName, Act.CheckOutScanPassed, A"& _ 
                "ct.CheckInScanPassed,(act.FirstName + ' ' + act.LastName) as Name, Tools.Descrip"& _ 
                "tion, Tools.Category, Tools.LastMaintDate, Tools.MaintDueDate  FROM   ActivityLo"& _ 
                "g as Act JOIN Tools on Act.ToolID = Tools.ToolId  WHERE ACT.Timestamp >= @StartD"& _ 
                "ate2 AND ACT.Timestamp < @EndDate2 and (ACT.Zone = @Zone or @Zone = '') and (Too"& _ 
                "ls.Category = @DeviceType or @DeviceType = '') and (Act.ActionCode = @ActionCode"& _ 
                " or @ActionCode = '') ORDER BY Zone,  Tools.Category, ACT.ToolID, Act.TimeStamp"
            Me._commandCollection(3).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "Timestamp", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "Timestamp", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Zone", Global.System.Data.SqlDbType.NVarChar, 20, Global.System.Data.ParameterDirection.Input, 0, 0, "Zone", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(3).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@ActionCode", Global.System.Data.SqlDbType.Char, 1, Global.System.Data.ParameterDirection.Input, 0, 0, "ActionCode", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(4) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(4).Connection = Me.Connection
            Me._commandCollection(4).CommandText = "SELECT Act.EntryID, Act.CartID, Act.Zone, Act.Timestamp, Act.ActionCode, Act.Fir"& _ 
                "stName, Act.PCWO, Act.Disposition, Act.ToolID, Act.Remarks, Act.TagID, Act.Chec"& _ 
                "kOutScanPerformed, Act.CheckInScanPerformed, Act.Quantity, Act.DateIN, Act.DateO"& _ 
                "UT, Act.LastName, Act.EmployeeIDOut, Act.EmployeeIDIn, Act.CheckOutScanPassed, A"& _ 
                "ct.CheckInScanPassed,(act.FirstName + ' ' + act.LastName) as Name, Tools.Descrip"& _ 
                "tion, Tools.Category, Tools.LastMaintDate, Tools.MaintDueDate  FROM   ActivityL"& _ 
                "og as Act JOIN Tools on Act.ToolID = Tools.ToolId  WHERE DateOUT >= @StartDate2 "& _ 
                "AND DateOUT < @EndDate2 and (ACT.Zone = @Zone or @Zone = '') and (Tools.Category "& _ 
                "= @DeviceType or @DeviceType = '') and (ACT.ActionCode = 'R' or ACT.ActionCode = "& _ 
                "'S') ORDER BY Zone,  Tools.Category, ACT.ToolID, Act.TimeStamp"
            Me._commandCollection(4).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(4).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(4).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate2", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "DateOUT", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(4).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Zone", Global.System.Data.SqlDbType.NVarChar, 20, Global.System.Data.ParameterDirection.Input, 0, 0, "Zone", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(4).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function FillByActivityHistory(ByVal dataTable As dsReports.tblActivityHistoryDataTable, ByVal StartDate2 As Global.System.Nullable(Of Date), ByVal EndDate2 As Global.System.Nullable(Of Date), ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (StartDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], true)>  _
        Public Overloads Overridable Function GetDataByActivityHistory(ByVal StartDate2 As Global.System.Nullable(Of Date), ByVal EndDate2 As Global.System.Nullable(Of Date), ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As dsReports.tblActivityHistoryDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (StartDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            Dim dataTable As dsReports.tblActivityHistoryDataTable = New dsReports.tblActivityHistoryDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillByAlarmError(ByVal dataTable As dsReports.tblActivityHistoryDataTable, ByVal StartDate2 As Date, ByVal EndDate2 As Date, ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2,Date)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2,Date)
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetDataByAlarmError(ByVal StartDate2 As Date, ByVal EndDate2 As Date, ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As dsReports.tblActivityHistoryDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2,Date)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2,Date)
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            Dim dataTable As dsReports.tblActivityHistoryDataTable = New dsReports.tblActivityHistoryDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillByEmployeeIDOut(ByVal dataTable As dsReports.tblActivityHistoryDataTable, ByVal StartDate1 As Global.System.Nullable(Of Date), ByVal EndDate1 As Global.System.Nullable(Of Date), ByVal EmployeeID As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (StartDate1.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate1.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate1.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate1.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (EmployeeID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(EmployeeID,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetDataByEmployeeIDOut(ByVal StartDate1 As Global.System.Nullable(Of Date), ByVal EndDate1 As Global.System.Nullable(Of Date), ByVal EmployeeID As String) As dsReports.tblActivityHistoryDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(2)
            If (StartDate1.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate1.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate1.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate1.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (EmployeeID Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(2).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(EmployeeID,String)
            End If
            Dim dataTable As dsReports.tblActivityHistoryDataTable = New dsReports.tblActivityHistoryDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillByExceptionHistory(ByVal dataTable As dsReports.tblActivityHistoryDataTable, ByVal StartDate2 As Date, ByVal EndDate2 As Date, ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(3)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2,Date)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2,Date)
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetDataByExceptionHistory(ByVal StartDate2 As Date, ByVal EndDate2 As Date, ByVal Zone As String, ByVal DeviceType As String, ByVal ActionCode As String) As dsReports.tblActivityHistoryDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(3)
            Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2,Date)
            Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2,Date)
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (ActionCode Is Nothing) Then
                Throw New Global.System.ArgumentNullException("ActionCode")
            Else
                Me.Adapter.SelectCommand.Parameters(4).Value = CType(ActionCode,String)
            End If
            Dim dataTable As dsReports.tblActivityHistoryDataTable = New dsReports.tblActivityHistoryDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillByRprMaintActvty(ByVal dataTable As dsReports.tblActivityHistoryDataTable, ByVal StartDate2 As Global.System.Nullable(Of Date), ByVal EndDate2 As Global.System.Nullable(Of Date), ByVal Zone As String, ByVal DeviceType As String) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(4)
            If (StartDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.[Select], false)>  _
        Public Overloads Overridable Function GetDataByRprMaintActvty(ByVal StartDate2 As Global.System.Nullable(Of Date), ByVal EndDate2 As Global.System.Nullable(Of Date), ByVal Zone As String, ByVal DeviceType As String) As dsReports.tblActivityHistoryDataTable
            Me.Adapter.SelectCommand = Me.CommandCollection(4)
            If (StartDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(StartDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = Global.System.DBNull.Value
            End If
            If (EndDate2.HasValue = true) Then
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(EndDate2.Value,Date)
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = Global.System.DBNull.Value
            End If
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Me.Adapter.SelectCommand.Parameters(3).Value = Global.System.DBNull.Value
            Else
                Me.Adapter.SelectCommand.Parameters(3).Value = CType(DeviceType,String)
            End If
            Dim dataTable As dsReports.tblActivityHistoryDataTable = New dsReports.tblActivityHistoryDataTable()
            Me.Adapter.Fill(dataTable)
            Return dataTable
        End Function
    End Class
    
End Namespace
