Option Strict Off
Option Explicit On

Partial Public Class dsReports
    Inherits Global.System.Data.DataSet
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    Partial Public Class tblActivityHistoryDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblActivityHistoryRow)
        
        Private columnEntryID As Global.System.Data.DataColumn
        
        Private columnCartID As Global.System.Data.DataColumn
        
        Private columnZone As Global.System.Data.DataColumn
        
        Private columnTimestamp As Global.System.Data.DataColumn
        
        Private columnActionCode As Global.System.Data.DataColumn
        
        Private columnFirstName As Global.System.Data.DataColumn
        
        Private columnPCWO As Global.System.Data.DataColumn
        
        Private columnDisposition As Global.System.Data.DataColumn
        
        Private columnToolID As Global.System.Data.DataColumn
        
        Private columnRemarks As Global.System.Data.DataColumn
        
        Private columnTagID As Global.System.Data.DataColumn
        
        Private columnCheckOutScanPerformed As Global.System.Data.DataColumn
        
        Private columnCheckInScanPerformed As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnDateIN As Global.System.Data.DataColumn
        
        Private columnDateOUT As Global.System.Data.DataColumn
        
        Private columnLastName As Global.System.Data.DataColumn
        
        Private columnEmployeeIDOut As Global.System.Data.DataColumn
        
        Private columnEmployeeIDIn As Global.System.Data.DataColumn
        
        Private columnCheckOutScanPassed As Global.System.Data.DataColumn
        
        Private columnCheckInScanPassed As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        Private columnDescription As Global.System.Data.DataColumn
        
        Private columnCategory As Global.System.Data.DataColumn
        
        Private columnEmpOutName As Global.System.Data.DataColumn
        
        Private columnEmpInName As Global.System.Data.DataColumn
        
        Private columnLastMaintDate As Global.System.Data.DataColumn
        
        Private columnMaintDueDate As Global.System.Data.DataColumn
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblActivityHistoryRowChanging As tblActivityHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblActivityHistoryRowChanged As tblActivityHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblActivityHistoryRowDeleting As tblActivityHistoryRowChangeEventHandler
        
        <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Event tblActivityHistoryRowDeleted As tblActivityHistoryRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Sub AddtblActivityHistoryRow(ByVal row As tblActivityHistoryRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overloads Function AddtblActivityHistoryRow( _
                    ByVal CartID As String,  _
                    ByVal Zone As String,  _
                    ByVal Timestamp As Date,  _
                    ByVal ActionCode As String,  _
                    ByVal FirstName As String,  _
                    ByVal PCWO As String,  _
                    ByVal Disposition As Integer,  _
                    ByVal ToolID As String,  _
                    ByVal Remarks As String,  _
                    ByVal TagID As String,  _
                    ByVal CheckOutScanPerformed As Byte,  _
                    ByVal CheckInScanPerformed As Byte,  _
                    ByVal Quantity As Integer,  _
                    ByVal DateIN As Date,  _
                    ByVal DateOUT As Date,  _
                    ByVal LastName As String,  _
                    ByVal EmployeeIDOut As String,  _
                    ByVal EmployeeIDIn As String,  _
                    ByVal CheckOutScanPassed As Byte,  _
                    ByVal CheckInScanPassed As Byte,  _
                    ByVal Name As String,  _
                    ByVal Description As String,  _
                    ByVal Category As String,  _
                    ByVal EmpOutName As String,  _
                    ByVal EmpInName As String,  _
                    ByVal LastMaintDate As Date,  _
                    ByVal MaintDueDate As Date) As tblActivityHistoryRow
            Dim rowtblActivityHistoryRow As tblActivityHistoryRow = CType(Me.NewRow,tblActivityHistoryRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, CartID, Zone, Timestamp, ActionCode, FirstName, PCWO, Disposition, ToolID, Remarks, TagID, CheckOutScanPerformed, CheckInScanPerformed, Quantity, DateIN, DateOUT, LastName, EmployeeIDOut, EmployeeIDIn, CheckOutScanPassed, CheckInScanPassed, Name, Description, Category, EmpOutName, EmpInName, LastMaintDate, MaintDueDate}
            rowtblActivityHistoryRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtblActivityHistoryRow)
            Return rowtblActivityHistoryRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function FindByEntryID(ByVal EntryID As Integer) As tblActivityHistoryRow
            Return CType(Me.Rows.Find(New Object() {EntryID}),tblActivityHistoryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tblActivityHistoryDataTable = CType(MyBase.Clone,tblActivityHistoryDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tblActivityHistoryDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub InitVars()
            Me.columnEntryID = MyBase.Columns("EntryID")
            Me.columnCartID = MyBase.Columns("CartID")
            Me.columnZone = MyBase.Columns("Zone")
            Me.columnTimestamp = MyBase.Columns("Timestamp")
            Me.columnActionCode = MyBase.Columns("ActionCode")
            Me.columnFirstName = MyBase.Columns("FirstName")
            Me.columnPCWO = MyBase.Columns("PCWO")
            Me.columnDisposition = MyBase.Columns("Disposition")
            Me.columnToolID = MyBase.Columns("ToolID")
            Me.columnRemarks = MyBase.Columns("Remarks")
            Me.columnTagID = MyBase.Columns("TagID")
            Me.columnCheckOutScanPerformed = MyBase.Columns("CheckOutScanPerformed")
            Me.columnCheckInScanPerformed = MyBase.Columns("CheckInScanPerformed")
            Me.columnQuantity = MyBase.Columns("Quantity")
            Me.columnDateIN = MyBase.Columns("DateIN")
            Me.columnDateOUT = MyBase.Columns("DateOUT")
            Me.columnLastName = MyBase.Columns("LastName")
            Me.columnEmployeeIDOut = MyBase.Columns("EmployeeIDOut")
            Me.columnEmployeeIDIn = MyBase.Columns("EmployeeIDIn")
            Me.columnCheckOutScanPassed = MyBase.Columns("CheckOutScanPassed")
            Me.columnCheckInScanPassed = MyBase.Columns("CheckInScanPassed")
            Me.columnName = MyBase.Columns("Name")
            Me.columnDescription = MyBase.Columns("Description")
            Me.columnCategory = MyBase.Columns("Category")
            Me.columnEmpOutName = MyBase.Columns("EmpOutName")
            Me.columnEmpInName = MyBase.Columns("EmpInName")
            Me.columnLastMaintDate = MyBase.Columns("LastMaintDate")
            Me.columnMaintDueDate = MyBase.Columns("MaintDueDate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Private Sub InitClass()
            Me.columnEntryID = New Global.System.Data.DataColumn("EntryID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEntryID)
            Me.columnCartID = New Global.System.Data.DataColumn("CartID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCartID)
            Me.columnZone = New Global.System.Data.DataColumn("Zone", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnZone)
            Me.columnTimestamp = New Global.System.Data.DataColumn("Timestamp", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTimestamp)
            Me.columnActionCode = New Global.System.Data.DataColumn("ActionCode", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnActionCode)
            Me.columnFirstName = New Global.System.Data.DataColumn("FirstName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnFirstName)
            Me.columnPCWO = New Global.System.Data.DataColumn("PCWO", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPCWO)
            Me.columnDisposition = New Global.System.Data.DataColumn("Disposition", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDisposition)
            Me.columnToolID = New Global.System.Data.DataColumn("ToolID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnToolID)
            Me.columnRemarks = New Global.System.Data.DataColumn("Remarks", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRemarks)
            Me.columnTagID = New Global.System.Data.DataColumn("TagID", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTagID)
            Me.columnCheckOutScanPerformed = New Global.System.Data.DataColumn("CheckOutScanPerformed", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCheckOutScanPerformed)
            Me.columnCheckInScanPerformed = New Global.System.Data.DataColumn("CheckInScanPerformed", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCheckInScanPerformed)
            Me.columnQuantity = New Global.System.Data.DataColumn("Quantity", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuantity)
            Me.columnDateIN = New Global.System.Data.DataColumn("DateIN", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateIN)
            Me.columnDateOUT = New Global.System.Data.DataColumn("DateOUT", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDateOUT)
            Me.columnLastName = New Global.System.Data.DataColumn("LastName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastName)
            Me.columnEmployeeIDOut = New Global.System.Data.DataColumn("EmployeeIDOut", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeeIDOut)
            Me.columnEmployeeIDIn = New Global.System.Data.DataColumn("EmployeeIDIn", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmployeeIDIn)
            Me.columnCheckOutScanPassed = New Global.System.Data.DataColumn("CheckOutScanPassed", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCheckOutScanPassed)
            Me.columnCheckInScanPassed = New Global.System.Data.DataColumn("CheckInScanPassed", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCheckInScanPassed)
            Me.columnName = New Global.System.Data.DataColumn("Name", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnName)
            Me.columnDescription = New Global.System.Data.DataColumn("Description", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescription)
            Me.columnCategory = New Global.System.Data.DataColumn("Category", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCategory)
            Me.columnEmpOutName = New Global.System.Data.DataColumn("EmpOutName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmpOutName)
            Me.columnEmpInName = New Global.System.Data.DataColumn("EmpInName", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnEmpInName)
            Me.columnLastMaintDate = New Global.System.Data.DataColumn("LastMaintDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnLastMaintDate)
            Me.columnMaintDueDate = New Global.System.Data.DataColumn("MaintDueDate", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMaintDueDate)
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnEntryID}, true))
            Me.columnEntryID.AutoIncrement = true
            Me.columnEntryID.AutoIncrementSeed = -1
            Me.columnEntryID.AutoIncrementStep = -1
            Me.columnEntryID.AllowDBNull = false
            Me.columnEntryID.ReadOnly = true
            Me.columnEntryID.Unique = true
            Me.columnCartID.AllowDBNull = false
            Me.columnCartID.MaxLength = 20
            Me.columnZone.AllowDBNull = false
            Me.columnZone.MaxLength = 20
            Me.columnTimestamp.AllowDBNull = false
            Me.columnActionCode.AllowDBNull = false
            Me.columnActionCode.MaxLength = 1
            Me.columnFirstName.MaxLength = 50
            Me.columnPCWO.AllowDBNull = false
            Me.columnPCWO.MaxLength = 20
            Me.columnDisposition.AllowDBNull = false
            Me.columnToolID.AllowDBNull = false
            Me.columnToolID.MaxLength = 50
            Me.columnRemarks.MaxLength = 250
            Me.columnTagID.AllowDBNull = false
            Me.columnTagID.MaxLength = 128
            Me.columnLastName.MaxLength = 50
            Me.columnEmployeeIDOut.MaxLength = 20
            Me.columnEmployeeIDIn.MaxLength = 20
            Me.columnName.ReadOnly = true
            Me.columnName.MaxLength = 101
            Me.columnDescription.AllowDBNull = false
            Me.columnDescription.MaxLength = 100
            Me.columnCategory.MaxLength = 50
            Me.columnEmpOutName.ReadOnly = true
            Me.columnEmpOutName.MaxLength = 101
            Me.columnEmpInName.ReadOnly = true
            Me.columnEmpInName.MaxLength = 101
            Me.columnLastMaintDate.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Function NewtblActivityHistoryRow() As tblActivityHistoryRow
            Return CType(Me.NewRow,tblActivityHistoryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tblActivityHistoryRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tblActivityHistoryRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tblActivityHistoryRowChanged(Me, New tblActivityHistoryRowChangeEvent(CType(e.Row,tblActivityHistoryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tblActivityHistoryRowChanging(Me, New tblActivityHistoryRowChangeEvent(CType(e.Row,tblActivityHistoryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tblActivityHistoryRowDeleted(Me, New tblActivityHistoryRowChangeEvent(CType(e.Row,tblActivityHistoryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tblActivityHistoryRowDeleting(Me, New tblActivityHistoryRowChangeEvent(CType(e.Row,tblActivityHistoryRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub RemovetblActivityHistoryRow(ByVal row As tblActivityHistoryRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsReports = New dsReports()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "tblActivityHistoryDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                        
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class tblTool_ToolStatDataTable
        Inherits Global.System.Data.TypedTableBase(Of tblTool_ToolStatRow)
        
        Private columnToolId As Global.System.Data.DataColumn
        
        Private columnDescription As Global.System.Data.DataColumn
        
        Private columnSerialNumber As Global.System.Data.DataColumn
        
        Private columnCatID As Global.System.Data.DataColumn
        
        Private columnMFRName As Global.System.Data.DataColumn
        
        Private columnMFRPart As Global.System.Data.DataColumn
        
        Private columnModel As Global.System.Data.DataColumn
        
        Private columncost As Global.System.Data.DataColumn
        
        Private columnInServiceDate As Global.System.Data.DataColumn
        
        Private columnOutServiceDate As Global.System.Data.DataColumn
        
        Private columnCapacity As Global.System.Data.DataColumn
        
        Private columnCategory As Global.System.Data.DataColumn
        
        Private columnBin As Global.System.Data.DataColumn
        
        Private columnDedicatedUse As Global.System.Data.DataColumn
        
        Private columnDedicatedUseDesc As Global.System.Data.DataColumn
        
        Private columnRecordLastUpdated As Global.System.Data.DataColumn
        
        Private columnToolRemoved As Global.System.Data.DataColumn
        
        Private columnBaseLocation As Global.System.Data.DataColumn
        
        Private columnVScanOnChkOut As Global.System.Data.DataColumn
        
        Private columnVScanOnChkIn As Global.System.Data.DataColumn
        
        Private columnConsumable As Global.System.Data.DataColumn
        
        Private columnLastMaintDate As Global.System.Data.DataColumn
        
        Private columnMaintDueDate As Global.System.Data.DataColumn
        
        Private columnMaintInterval As Global.System.Data.DataColumn
        
        Private columnMaintIntervalUnit As Global.System.Data.DataColumn
        
        Private columnMaintLocation As Global.System.Data.DataColumn
        
        Private columnDisposition As Global.System.Data.DataColumn
        
        Private columnNotes As Global.System.Data.DataColumn
        
        Private columnTimeStamp As Global.System.Data.DataColumn
        
        Private columnEmployeeID As Global.System.Data.DataColumn
        
        Private columnCurrentStatus As Global.System.Data.DataColumn
        
        Private columnCurrentZone As Global.System.Data.DataColumn
        
        Private columnCurrentWorkGroup As Global.System.Data.DataColumn
        
        Private columnQuantity As Global.System.Data.DataColumn
        
        Private columnCurrentWorkOrder As Global.System.Data.DataColumn
        
        Private columnExpectedReturnDate As Global.System.Data.DataColumn
        
        Private columnName As Global.System.Data.DataColumn
        
        Private columnTagID As Global.System.Data.DataColumn
        
        Private columnConsumable1 As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "tblTool_ToolStat"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property ToolIdColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnToolId
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property DescriptionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDescription
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "16.0.0.0")>  _
        Public ReadOnly Property SerialNumberColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnSerialNumber
            End Get
        End Property
        
    End Class
    
End Class
