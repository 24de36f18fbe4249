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
    Public Class tblTool_ToolStatTableAdapter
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
            tableMapping.DataSetTable = "tblTool_ToolStat"
            tableMapping.ColumnMappings.Add("ToolId", "ToolId")
            tableMapping.ColumnMappings.Add("Description", "Description")
            tableMapping.ColumnMappings.Add("SerialNumber", "SerialNumber")
            tableMapping.ColumnMappings.Add("CatID", "CatID")
            tableMapping.ColumnMappings.Add("MFRName", "MFRName")
            tableMapping.ColumnMappings.Add("MFRPart", "MFRPart")
            tableMapping.ColumnMappings.Add("Model", "Model")
            tableMapping.ColumnMappings.Add("cost", "cost")
            tableMapping.ColumnMappings.Add("InServiceDate", "InServiceDate")
            tableMapping.ColumnMappings.Add("OutServiceDate", "OutServiceDate")
            tableMapping.ColumnMappings.Add("Capacity", "Capacity")
            tableMapping.ColumnMappings.Add("Category", "Category")
            tableMapping.ColumnMappings.Add("Bin", "Bin")
            tableMapping.ColumnMappings.Add("DedicatedUse", "DedicatedUse")
            tableMapping.ColumnMappings.Add("DedicatedUseDesc", "DedicatedUseDesc")
            tableMapping.ColumnMappings.Add("RecordLastUpdated", "RecordLastUpdated")
            tableMapping.ColumnMappings.Add("ToolRemoved", "ToolRemoved")
            tableMapping.ColumnMappings.Add("BaseLocation", "BaseLocation")
            tableMapping.ColumnMappings.Add("VScanOnChkOut", "VScanOnChkOut")
            tableMapping.ColumnMappings.Add("VScanOnChkIn", "VScanOnChkIn")
            tableMapping.ColumnMappings.Add("Consumable", "Consumable")
            tableMapping.ColumnMappings.Add("LastMaintDate", "LastMaintDate")
            tableMapping.ColumnMappings.Add("MaintDueDate", "MaintDueDate")
            tableMapping.ColumnMappings.Add("MaintInterval", "MaintInterval")
            tableMapping.ColumnMappings.Add("MaintIntervalUnit", "MaintIntervalUnit")
            tableMapping.ColumnMappings.Add("MaintLocation", "MaintLocation")
            tableMapping.ColumnMappings.Add("Disposition", "Disposition")
            tableMapping.ColumnMappings.Add("Notes", "Notes")
            tableMapping.ColumnMappings.Add("TimeStamp", "TimeStamp")
            tableMapping.ColumnMappings.Add("EmployeeID", "EmployeeID")
            tableMapping.ColumnMappings.Add("CurrentStatus", "CurrentStatus")
            tableMapping.ColumnMappings.Add("CurrentZone", "CurrentZone")
            tableMapping.ColumnMappings.Add("CurrentWorkGroup", "CurrentWorkGroup")
            tableMapping.ColumnMappings.Add("Quantity", "Quantity")
            tableMapping.ColumnMappings.Add("CurrentWorkOrder", "CurrentWorkOrder")
            tableMapping.ColumnMappings.Add("ExpectedReturnDate", "ExpectedReturnDate")
            tableMapping.ColumnMappings.Add("Name", "Name")
            tableMapping.ColumnMappings.Add("TagID", "TagID")
            tableMapping.ColumnMappings.Add("Consumable1", "Consumable1")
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
            Me._commandCollection = New Global.System.Data.SqlClient.SqlCommand(1) {}
            Me._commandCollection(0) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(0).Connection = Me.Connection
            Me._commandCollection(0).CommandText = "SELECT Tools.ToolId, Tools.Description, Tools.SerialNumber, Tools.CatID, Tools.M"& _ 
                "FRName, Tools.MFRPart, Tools.Model, Tools.cost, Tools.InServiceDate, Tools.OutSe"& _ 
                "rviceDate, Tools.Capacity, Tools.Category, Tools.Bin, Tools.DedicatedUse, Tools."& _ 
                "DedicatedUseDesc, Tools.RecordLastUpdated, Tools.ToolRemoved, Tools.BaseLocation"& _ 
                ", Tools.VScanOnChkOut, Tools.VScanOnChkIn, Tools.Consumable, Tools.LastMaintDate"& _ 
                ", Tools.MaintDueDate, Tools.MaintInterval, Tools.MaintIntervalUnit, Tools.MaintL"& _ 
                "ocation, Tools.Disposition, Tools.Notes, ToolStatus.TimeStamp, ToolStatus.Employ"& _ 
                "eeID, ToolStatus.CurrentStatus, ToolStatus.CurrentZone, ToolStatus.CurrentWorkGr"& _ 
                "oup, ToolStatus.Quantity, ToolStatus.CurrentWorkOrder, ToolStatus.ExpectedReturn"& _ 
                "Date, (Employees.FirstName + ' ' + Employees.LastName) as Name, TagAssoc.TagId a"& _ 
                "s TagID, Tools.Consumable as Consumable1  FROM   Tools JOIN ToolStatus on Tools."& _ 
                "ToolId = ToolStatus.ToolID  LEFT OUTER JOIN Employees on ToolStatus.EmployeeID ="& _ 
                " Employees.EmployeeId  LEFT OUTER JOIN TagAssoc on (TagAssoc.AssetId = Tools.Too"& _ 
                "lId) AND (TagAssoc.AssetType = 'T')  WHERE (Tools.BaseLocation = @BaseLocation o"& _ 
                "r @BaseLocation = '') and (Tools.Category = @DeviceType or @DeviceType = '') and"& _ 
                " (ToolStatus.CurrentStatus = @CurrentStatus or @CurrentStatus = '') and (Tools.C"& _ 
                "onsumable = @Consumable or @Consumable = -1) ORDER BY Tools.BaseLocation, Tools."& _ 
                "Category, Tools.ToolId"
            Me._commandCollection(0).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@BaseLocation", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "BaseLocation", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CurrentStatus", Global.System.Data.SqlDbType.Char, 1, Global.System.Data.ParameterDirection.Input, 0, 0, "CurrentStatus", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(0).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Consumable", Global.System.Data.SqlDbType.Int, 4, Global.System.Data.ParameterDirection.Input, 0, 0, "Consumable", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1) = New Global.System.Data.SqlClient.SqlCommand()
            Me._commandCollection(1).Connection = Me.Connection
            Me._commandCollection(1).CommandText = "SELECT Tools.ToolId, Tools.Description, Tools.SerialNumber, Tools.CatID, Tools.M"& _ 
                "FRName, Tools.MFRPart, Tools.Model, Tools.cost, Tools.InServiceDate, Tools.OutSe"& _ 
                "rviceDate, Tools.Capacity, Tools.Category, Tools.Bin, Tools.DedicatedUse, Tools."& _ 
                "DedicatedUseDesc, Tools.RecordLastUpdated, Tools.ToolRemoved, Tools.BaseLocation"& _ 
                ", Tools.VScanOnChkOut, Tools.VScanOnChkIn, Tools.Consumable, Tools.LastMaintDate"& _ 
                ", Tools.MaintDueDate, Tools.MaintInterval, Tools.MaintIntervalUnit, Tools.MaintL"& _ 
                "ocation, Tools.Disposition, Tools.Notes, ToolStatus.TimeStamp, ToolStatus.Employ"& _ 
                "eeID, ToolStatus.CurrentStatus, ToolStatus.CurrentZone, ToolStatus.CurrentWorkGr"& _ 
                "oup, ToolStatus.Quantity, ToolStatus.CurrentWorkOrder, ToolStatus.ExpectedReturn"& _ 
                "Date, (Employees.FirstName + ' ' + Employees.LastName) as Name, TagAssoc.TagId a"& _ 
                "s TagID, Tools.Consumable as Consumable1  FROM   Tools JOIN ToolStatus on Tools."& _ 
                "ToolId = ToolStatus.ToolID  LEFT OUTER JOIN Employees on ToolStatus.EmployeeID ="& _ 
                " Employees.EmployeeId  LEFT OUTER JOIN TagAssoc on (TagAssoc.AssetId = Tools.Too"& _ 
                "lId) AND (TagAssoc.AssetType = 'T')  WHERE (Tools.BaseLocation = @Zone or @Zone "& _ 
                "= '') and (Tools.Category = @DeviceType or @DeviceType = '') and (ToolStatus.Cur"& _ 
                "rentStatus = @CurrentStatus or @CurrentStatus = '') and Tools.MaintDueDate >= @S"& _ 
                "tartDate and Tools.MaintDueDate <= @EndDate ORDER BY Tools.MaintDueDate, Tools.B"& _ 
                "aseLocation, Tools.ToolId"
            Me._commandCollection(1).CommandType = Global.System.Data.CommandType.Text
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@Zone", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "BaseLocation", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@DeviceType", Global.System.Data.SqlDbType.NVarChar, 50, Global.System.Data.ParameterDirection.Input, 0, 0, "Category", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@CurrentStatus", Global.System.Data.SqlDbType.Char, 1, Global.System.Data.ParameterDirection.Input, 0, 0, "CurrentStatus", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@StartDate", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "MaintDueDate", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
            Me._commandCollection(1).Parameters.Add(New Global.System.Data.SqlClient.SqlParameter("@EndDate", Global.System.Data.SqlDbType.DateTime, 8, Global.System.Data.ParameterDirection.Input, 0, 0, "MaintDueDate", Global.System.Data.DataRowVersion.Current, false, Nothing, "", "", ""))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, true)>  _
        Public Overloads Overridable Function FillByBaseTypeStatConsume(ByVal dataTable As dsReports.tblTool_ToolStatDataTable, ByVal BaseLocation As String, ByVal DeviceType As String, ByVal CurrentStatus As String, ByVal Consumable As Integer) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(0)
            If (BaseLocation Is Nothing) Then
                Throw New Global.System.ArgumentNullException("BaseLocation")
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(BaseLocation,String)
            End If
            If (DeviceType Is Nothing) Then
                Throw New Global.System.ArgumentNullException("DeviceType")
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(DeviceType,String)
            End If
            If (CurrentStatus Is Nothing) Then
                Throw New Global.System.ArgumentNullException("CurrentStatus")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(CurrentStatus,String)
            End If
            Me.Adapter.SelectCommand.Parameters(3).Value = CType(Consumable,Integer)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0"),  _
         Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.TableAdapter"),  _
         Global.System.ComponentModel.DataObjectMethodAttribute(Global.System.ComponentModel.DataObjectMethodType.Fill, false)>  _
        Public Overloads Overridable Function FillByMaintDueDate(ByVal dataTable As dsReports.tblTool_ToolStatDataTable, ByVal Zone As String, ByVal DeviceType As String, ByVal CurrentStatus As String, ByVal StartDate As Date, ByVal EndDate As Date) As Integer
            Me.Adapter.SelectCommand = Me.CommandCollection(1)
            If (Zone Is Nothing) Then
                Throw New Global.System.ArgumentNullException("Zone")
            Else
                Me.Adapter.SelectCommand.Parameters(0).Value = CType(Zone,String)
            End If
            If (DeviceType Is Nothing) Then
                Throw New Global.System.ArgumentNullException("DeviceType")
            Else
                Me.Adapter.SelectCommand.Parameters(1).Value = CType(DeviceType,String)
            End If
            If (CurrentStatus Is Nothing) Then
                Throw New Global.System.ArgumentNullException("CurrentStatus")
            Else
                Me.Adapter.SelectCommand.Parameters(2).Value = CType(CurrentStatus,String)
            End If
            Me.Adapter.SelectCommand.Parameters(3).Value = CType(StartDate,Date)
            Me.Adapter.SelectCommand.Parameters(4).Value = CType(EndDate,Date)
            If (Me.ClearBeforeFill = true) Then
                dataTable.Clear
            End If
            Dim returnValue As Integer = Me.Adapter.Fill(dataTable)
            Return returnValue
        End Function
    End Class
    
End Namespace
