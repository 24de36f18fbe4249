Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports System.IO
Imports NUnit.Framework
Imports RenleTro.Data
Imports RenleTro.Logger

''' <summary>
''' The data-connection managers on real hosts, each on a database this fixture creates: SQL Server
''' through its stand-in (stubs/TdsServer, 127.0.0.1,14330), PostgreSQL through unixODBC and its ODBC
''' driver, SQL Server Compact through its stand-in. tests/services.sh starts PostgreSQL and the
''' SQL Server stand-in.
''' </summary>
<TestFixture>
Public Class DataTests

    ''' <summary>
    ''' Server uses the host,port form that SqlClient accepts in Data Source.
    ''' </summary>
    Private Const Server As String = "127.0.0.1,14330"
    Private Const Db As String = "renletro_tests"
    Private Const Login As String = ";User ID=dormetro;Password=dormetro"
    ''' <summary>
    ''' Login starts with a semicolon so it can be appended straight after Initial Catalog; SqlCs is
    ''' therefore one complete connection string.
    ''' </summary>
    Private Const SqlCs As String = "Data Source=" & Server & ";Initial Catalog=" & Db & Login

    ''' <summary>
    ''' Exposes mSqlConnection so a test can build a parameterized command on the manager's own
    ''' connection.
    ''' </summary>
    Private Class SqlManager
        Inherits SqlConnectionManager
        Public Function NewCommand() As SqlCommand
            Return mSqlConnection.CreateCommand()
        End Function
    End Class

    ''' <summary>
    ''' OdbcManager and CeManager add nothing to their bases; the tests use them only as instances.
    ''' </summary>
    Private Class OdbcManager
        Inherits ODBCConnectionManager
    End Class

    Private Class CeManager
        Inherits SqlCeConnectionManager
    End Class

    ''' <summary>
    ''' Keeps every formatted log line in memory so a test can search what the manager logged.
    ''' </summary>
    Private Class ListLogger
        Inherits Logger.Logger
        Public ReadOnly Lines As New List(Of String)
        Public Sub New()
            ' The test expects the error line and the SQL-command line to come through at the
            ' Debug level set here.
            MyBase.New(LogLevel.Debug)
        End Sub
        Protected Overrides Function LogMessage(ByVal Timestamp As Date, ByVal Level As LogLevel, ByVal Fmt As String, ByVal ParamArray Params() As Object) As Boolean
            ' FormatMessage builds the text the assertions search, including the error number and
            ' the command text.
            Lines.Add(FormatMessage(Timestamp, Level, Fmt, Params))
            Return True
        End Function
    End Class

    <OneTimeSetUp>
    Public Sub CreateDatabase()
        ' Connects to master because the test database may not exist yet. Pooling is off, so the
        ' connection really closes when the Using block ends.
        Using C As New SqlConnection("Data Source=" & Server & ";Initial Catalog=master;Pooling=false" & Login), Cmd = C.CreateCommand()
            C.Open()
            ' Dropping first gives each run an empty database, so the tests' CREATE TABLE
            ' statements never meet tables from an earlier run.
            Cmd.CommandText = "DROP DATABASE IF EXISTS " & Db
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "CREATE DATABASE " & Db
            Cmd.ExecuteNonQuery()
        End Using
    End Sub

    <Test>
    Public Sub SqlConnectionManager_RunsItsCallsThroughTheStandIn()
        Dim M As New SqlManager
        M.OpenDatabase(SqlCs)
        Assert.IsTrue(M.IsOpen)
        M.ExecuteNonQuery("CREATE TABLE Assets (AssetID int IDENTITY(1,1) PRIMARY KEY, Name varchar(20) NOT NULL, Added datetime NULL)")
        ' AsValueString with length 12 cuts the text to 12 characters and quotes it for SQL,
        ' doubling the apostrophes; the single-item query below reads back "O'Neil's wre", which
        ' is exactly those 12 characters.
        Assert.AreEqual(1, M.ExecuteNonQuery("INSERT INTO Assets (Name, Added) VALUES (" & SqlConnectionManager.AsValueString("O'Neil's wrench, long", 12, False) & ", " & SqlConnectionManager.AsValueString(#3/15/2025 2:30:00 PM#) & ")"))
        Dim Cmd = M.NewCommand()
        Cmd.Parameters.Add(SqlConnectionManager.AsSqlParameter("@Name", "Hammer", 20, False))
        ' Date.MinValue with the last argument True ends up stored as NULL, since the count below
        ' finds the Hammer row with Added IS NULL.
        Cmd.Parameters.Add(SqlConnectionManager.AsSqlParameter("@Added", Date.MinValue, True))
        Assert.AreEqual(1, M.ExecuteNonQuery(Cmd, "INSERT INTO Assets (Name, Added) VALUES (@Name, @Added)"))
        ' Both rows match, so ExecuteNonQuery returns an affected-row count of 2.
        Assert.AreEqual(2, M.ExecuteNonQuery("UPDATE Assets SET Added = Added"))
        ' 'HAMMER' must match the stored 'Hammer', so name comparison here is case-insensitive.
        Assert.AreEqual(1, M.ExecuteCountQuery("SELECT COUNT(*) FROM Assets WHERE name = 'HAMMER' AND Added IS NULL"))
        ' AssetID is compared with the string '1', so the server converts the text to the integer
        ' column's type.
        Assert.AreEqual("O'Neil's wre", M.ExecuteSingleItemQuery("SELECT Name FROM Assets WHERE AssetID = '1'"))
        Using R = M.ExecuteQuery("SELECT * FROM Assets ORDER BY AssetID")
            Assert.IsTrue(R.Read())
            Assert.AreEqual("AssetID", R.GetName(0))
            ' GetDateValue returns the stored date when there is one, and the supplied default
            ' when the column is NULL, as the second row shows.
            Assert.AreEqual(#3/15/2025 2:30:00 PM#, SqlConnectionManager.GetDateValue(R("Added"), Nothing))
            Assert.IsTrue(R.Read())
            Assert.AreEqual(#1/1/1900#, SqlConnectionManager.GetDateValue(R("Added"), #1/1/1900#))
        End Using
        M.CloseDatabase()
        Assert.IsFalse(M.IsOpen)
    End Sub

    <Test>
    Public Sub SqlConnectionManager_FailingStatementIsLoggedOrRaisedAsSqlException()
        Dim M As New SqlManager
        Dim Log As New ListLogger
        M.OpenDatabase(SqlCs)
        AppLogger.Add(Log)
        Try
            ' On a failing statement, ExecuteNonQuery returns -1 and ExecuteSingleItemQuery
            ' returns Nothing, while ExecuteQuery lets the SqlException reach the caller.
            Assert.AreEqual(-1, M.ExecuteNonQuery("DELETE FROM NoSuchTable"))
            Assert.IsNull(M.ExecuteSingleItemQuery("SELECT Nothing FROM NoSuchTable"))
            Dim Ex = Assert.Throws(Of SqlException)(Sub() M.ExecuteQuery("SELECT * FROM NoSuchTable"))
            ' This number must also appear in the logged error line checked after the Finally.
            Assert.AreEqual(208, Ex.Number)
        Finally
            ' Removing the logger in Finally keeps a failed assertion from leaving it attached to
            ' the shared AppLogger for later tests.
            AppLogger.Remove(Log)
            M.CloseDatabase()
        End Try
        ' The logged line carries the error number and the table name in lower case; all lines are
        ' joined as the failure message.
        Assert.IsTrue(Log.Lines.Any(Function(L) L.Contains("Number=208") AndAlso L.Contains("nosuchtable")), String.Join(vbLf, Log.Lines))
        Assert.IsTrue(Log.Lines.Any(Function(L) L.Contains("SQL Command = 'DELETE FROM NoSuchTable'")))

        ' With a wrong password, OpenDatabase does not throw; it leaves IsOpen False.
        M.OpenDatabase("Data Source=" & Server & ";Initial Catalog=" & Db & ";User ID=dormetro;Password=wrong")
        Assert.IsFalse(M.IsOpen)
    End Sub

    <Test>
    Public Sub ODBCConnectionManager_RunsItsCallsOnPostgreSQL()
        Dim M As New OdbcManager
        ' Uses the same database name as the SQL Server tests, on a PostgreSQL server reached
        ' through the ODBC driver named in the connection string.
        M.OpenDatabase("Driver={PostgreSQL Unicode};Server=127.0.0.1;Port=5432;Database=" & Db & ";Uid=dormetro;Pwd=dormetro")
        Assert.IsTrue(M.IsOpen)
        M.ExecuteNonQuery("CREATE TABLE odbc_items (id serial PRIMARY KEY, name varchar(20), stamp timestamp)")
        ' The apostrophe in "it's" checks AsValueString's quoting for the ODBC manager as well.
        For Each Name In {"it's", "bolt"}
            Assert.AreEqual(1, M.ExecuteNonQuery("INSERT INTO odbc_items (name, stamp) VALUES (" & ODBCConnectionManager.AsValueString(Name, 20, False) & ", " & ODBCConnectionManager.AsValueString(#1/2/2024 3:04:05 AM#) & ")"))
        Next
        Assert.AreEqual(2, M.ExecuteCountQuery("SELECT COUNT(*) FROM odbc_items"))
        ' ExecuteSingleItemQuery returns the first column of the first row; ordered by name,
        ' "bolt" sorts before "it's".
        Assert.AreEqual("bolt", M.ExecuteSingleItemQuery("SELECT name FROM odbc_items ORDER BY name"))
        ' In a newly created table a serial column starts at 1, so id = 1 is the first inserted
        ' row, "it's".
        Using R As OdbcDataReader = M.ExecuteQuery("SELECT name, stamp FROM odbc_items WHERE id = 1")
            Assert.IsTrue(R.Read())
            Assert.AreEqual("it's", R.GetString(0))
            Assert.AreEqual(#1/2/2024 3:04:05 AM#, R.GetDateTime(1))
        End Using
        M.CloseDatabase()
    End Sub

    <Test>
    Public Sub SqlCeConnectionManager_RunsItsCallsOnItsStandIn()
        ' The .sdf file is deleted first so that CREATE TABLE meets a new database on each run.
        Dim File = Path.Combine(Path.GetTempPath(), "renletro_tests.sdf")
        If IO.File.Exists(File) Then IO.File.Delete(File)
        Dim M As New CeManager
        M.OpenDatabase("Data Source=" & File)
        Assert.IsTrue(M.IsOpen)
        M.ExecuteNonQuery("CREATE TABLE Items (ItemID INTEGER PRIMARY KEY, Name NVARCHAR(20))")
        Assert.AreEqual(1, M.ExecuteNonQuery("INSERT INTO Items (ItemID, Name) VALUES (7, " & SqlCeConnectionManager.AsValueString("it's", 20, False) & ")"))
        Assert.AreEqual(1, M.ExecuteCountQuery("SELECT COUNT(*) FROM Items"))
        ' The doubled apostrophe lets the literal match the stored it's, and
        ' ExecuteSingleIntegerQuery returns the ItemID as an integer.
        Assert.AreEqual(7, M.ExecuteSingleIntegerQuery("SELECT ItemID FROM Items WHERE Name = 'it''s'"))
        Using R = M.ExecuteQuery("SELECT Name FROM Items")
            Assert.IsTrue(R.Read())
            Assert.AreEqual("it's", R("Name"))
        End Using
        M.CloseDatabase()
    End Sub

    ''' <summary>The setup's promise: plain SqlClient against the stand-in does what SQL Server does.</summary>
    <Test>
    Public Sub SqlClient_CreatesInsertsSelectsTopReadsIdentityAndFillsTypedColumns()
        ' Uses SqlClient directly, without the managers, so any failure points at the server side
        ' alone.
        Using C As New SqlConnection(SqlCs), Cmd = C.CreateCommand()
            C.Open()
            Cmd.CommandText = "CREATE TABLE Parts (PartID int IDENTITY(1,1) PRIMARY KEY, Name varchar(50) NOT NULL, Qty tinyint NOT NULL DEFAULT 0, Price decimal(18,2) NULL, Added datetime NULL)"
            Cmd.ExecuteNonQuery()
            Cmd.CommandText = "INSERT INTO Parts (Name, Qty, Price, Added) VALUES (@Name, @Qty, @Price, @Added)"
            Cmd.Parameters.AddWithValue("@Name", "Bolt")
            Cmd.Parameters.AddWithValue("@Qty", CByte(3))
            Cmd.Parameters.AddWithValue("@Price", 1.25D)
            Cmd.Parameters.AddWithValue("@Added", #1/2/2024 10:30:00 AM#)
            Assert.AreEqual(1, Cmd.ExecuteNonQuery())
            Cmd.Parameters.Clear()
            ' Qty is left out, so its DEFAULT 0 fills it, and the server must convert the date
            ' given as text.
            Cmd.CommandText = "INSERT INTO Parts (Name, Price, Added) VALUES ('Nut', 0.5, '12/31/2023 11:59:00 PM')"
            Assert.AreEqual(1, Cmd.ExecuteNonQuery())
            ' The identity starts at 1 and this is the second insert, so @@IDENTITY is 2.
            Cmd.CommandText = "SELECT @@IDENTITY"
            Assert.AreEqual(2, CInt(Cmd.ExecuteScalar()))
            ' ORDER BY Price puts 0.5 before 1.25, so TOP 1 picks Nut, and + joins the strings
            ' into "Nut/Nut".
            Cmd.CommandText = "SELECT TOP 1 Name + '/' + Name FROM Parts ORDER BY Price"
            Assert.AreEqual("Nut/Nut", Cmd.ExecuteScalar())

            Dim Ds As New DataSet
            ' The lower-case names parts and partid must still resolve to Parts and PartID.
            Assert.AreEqual(2, New SqlDataAdapter("SELECT * FROM parts ORDER BY partid", C).Fill(Ds))
            Dim T = Ds.Tables(0)
            CollectionAssert.AreEqual({"PartID", "Name", "Qty", "Price", "Added"}, T.Columns.Cast(Of DataColumn).Select(Function(X) X.ColumnName))
            ' Each column's .NET type follows its SQL type: tinyint to Byte, decimal to Decimal,
            ' datetime to Date.
            CollectionAssert.AreEqual({GetType(Integer), GetType(String), GetType(Byte), GetType(Decimal), GetType(Date)}, T.Columns.Cast(Of DataColumn).Select(Function(X) X.DataType))
            CollectionAssert.AreEqual(New Object() {1, "Bolt", 3, 1.25D, #1/2/2024 10:30:00 AM#}, T.Rows(0).ItemArray)
            CollectionAssert.AreEqual(New Object() {2, "Nut", 0, 0.5D, #12/31/2023 11:59:00 PM#}, T.Rows(1).ItemArray)
        End Using
    End Sub
End Class
