Imports System.Data.Odbc
Imports System.IO
Imports EPANET_Interpreter
Imports Xunit

' The result database jobs, through the Access driver stand-in of stubs/ (ODBCSYSINI).
Public Class DatabaseTests
    Implements IDisposable

    ''' <summary>
    ''' GetTempFileName creates an empty file, so each test gets its own database path, which
    ''' Dispose deletes again.
    ''' </summary>
    Private ReadOnly DatabaseName As String = Path.GetTempFileName()
    Private ReadOnly MainWindow As New Form1

    ' A fresh database made from the schema, with the rows such a database holds.
    Public Sub New()
        ' The fixture's connection and the form's ODBCConn in WriteResults both use
        ' ConnectionString, so they reach the same file.
        Using Connection As New OdbcConnection(ConnectionString())
            Connection.Open()
            Dim Schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "schema.sql"))
            ' Splitting on every semicolon means schema.sql must hold no semicolon inside a
            ' statement or literal; blank pieces, such as the one after the last semicolon, are
            ' skipped.
            For Each Statement As String In Schema.Split(";"c)
                If Statement.Trim() <> "" Then Execute(Connection, Statement)
            Next
            Execute(Connection, "INSERT INTO mw_Project (UnitsNo) VALUES (5)")
            ' This version row is what the label test expects back as 2008.1.0, Build 123 and as
            ' year 2008.
            Execute(Connection, "INSERT INTO m_CFGVersion (Major_Version, Minor_Version, Release, Build) VALUES (2008, 1, 0, 123)")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MainWindow.Dispose()
        File.Delete(DatabaseName)
    End Sub

    Private Function ConnectionString() As String
        Return "Driver={Microsoft Access Driver (*.mdb)};Dbq=" & DatabaseName & ";"
    End Function

    ''' <summary>
    ''' ExecuteScalar serves statements and queries alike, returning the first column of the first
    ''' row, or Nothing when there is none.
    ''' </summary>
    Private Shared Function Execute(ByVal Connection As OdbcConnection, ByVal SQL As String) As Object
        Using Command As New OdbcCommand(SQL, Connection)
            Return Command.ExecuteScalar()
        End Using
    End Function

    ' The first row's values, as Single.
    Private Shared Function Row(ByVal Connection As OdbcConnection, ByVal SQL As String) As Single()
        ' The query must return a row: with none, Read returns False and reading a column throws.
        ' CSng turns integer columns such as LinkType into Single, so a whole row compares with
        ' one array.
        Using Command As New OdbcCommand(SQL, Connection), Reader As OdbcDataReader = Command.ExecuteReader()
            Reader.Read()
            Return Enumerable.Range(0, Reader.FieldCount).Select(Function(i) CSng(Reader(i))).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub DatabaseLabelsShowTheChosenFileOrPlaceholders()
        ' With a file name set, UpdateMUDBData reads the version row and the file size, and it
        ' must leave ODBCConn closed.
        MainWindow.CurrentMUDBFileName = DatabaseName
        CallMember(MainWindow, "UpdateMUDBData")
        Assert.Equal(DatabaseName, LabelText(MainWindow, "lb_CurrentDBName"))
        Assert.Equal("2008.1.0, Build 123", LabelText(MainWindow, "lb_MUVersion"))
        Assert.Equal(Format(FileLen(DatabaseName) / 1024, "0.0kB"), LabelText(MainWindow, "lb_CurrentDBSize"))
        Assert.Equal(2008, MainWindow.CurrentMUDBVersionYear)
        Assert.Equal(ConnectionState.Closed, MainWindow.ODBCConn.State)

        ' An empty file name gives dashes and 0.0kB instead.
        MainWindow.CurrentMUDBFileName = ""
        CallMember(MainWindow, "UpdateMUDBData")
        Assert.Equal("-", LabelText(MainWindow, "lb_CurrentDBDate"))
        Assert.Equal("0.0kB", LabelText(MainWindow, "lb_CurrentDBSize"))
        Assert.Equal("-", LabelText(MainWindow, "lb_MUVersion"))
    End Sub

    ' Writes the small result file's nodes, links and pumps for TimeStep (-1: all steps).
    Private Function WriteResults(ByVal TimeStep As Integer) As OdbcConnection
        ' The file is deleted right after ReadFile, so everything the writers use must already be
        ' held in Results.
        Dim FileName As String = ResultFile.Write(Path.GetTempFileName())
        MainWindow.EPANET_Reader.ReadFile(FileName)
        File.Delete(FileName)
        Dim Results = MainWindow.EPANET_Reader.Results
        ' Six is the 3 nodes, 2 links and 1 pump record of the small result file.
        MainWindow.ProgressDialog.NrOfElementsTotal = 6
        MainWindow.ODBCConn.ConnectionString = ConnectionString()
        ' The connection stays open for the test's queries, and each test closes it itself.
        MainWindow.ODBCConn.Open()
        MainWindow.WriteNodeDataToDB(MainWindow.ODBCConn, Results, TimeStep)
        MainWindow.WriteLinkDataToDB(MainWindow.ODBCConn, Results, TimeStep)
        MainWindow.WritePumpDataToDB(MainWindow.ODBCConn, Results, TimeStep)
        Return MainWindow.ODBCConn
    End Function

    <Fact>
    Public Sub AllTimeStepsWriteEveryStepWithStatistics()
        Dim Connection As OdbcConnection = WriteResults(-1)
        ' Three nodes and two links over three steps give 9 node rows and 6 link rows.
        Assert.Equal(9, CInt(Execute(Connection, "SELECT COUNT(*) FROM mw_ResNode")))
        Assert.Equal(6, CInt(Execute(Connection, "SELECT COUNT(*) FROM mw_ResLink")))
        Assert.Equal("1,2,3", Execute(Connection, "SELECT group_concat(DISTINCT OBJECTID) FROM mw_ResNode"))
        ' MUID holds the ID without its null padding, and the quote in J'2 is kept as part of the
        ' text.
        Assert.Equal("J1,J'2,R1", Execute(Connection, "SELECT group_concat(DISTINCT MUID) FROM mw_ResNode"))
        Assert.Equal("3:P1,4:PU1", Execute(Connection, "SELECT group_concat(DISTINCT OBJECTID || ':' || MUID) FROM mw_ResLink"))

        ' Node J'2 (index 1) at step 2: current values of the step, then max, min and average.
        Dim Expected() As Single = {ResultFile.Value(0, 1, 2), ResultFile.Value(2, 1, 2), ResultFile.Value(1, 1, 2), 20.5F, ResultFile.Value(3, 1, 2),
            ResultFile.Value(0, 1, 2), ResultFile.Value(2, 1, 2), ResultFile.Value(1, 1, 2), ResultFile.Value(3, 1, 2),
            ResultFile.Value(0, 1, 1), ResultFile.Value(2, 1, 1), ResultFile.Value(1, 1, 1), ResultFile.Value(3, 1, 1),
            ResultFile.Value(0, 1, 1) + 4, ResultFile.Value(2, 1, 1) + 4, ResultFile.Value(1, 1, 1) + 4, ResultFile.Value(3, 1, 1) + 4}
        ' StepOffsets are 3, 0 and 9. The step-2 demand of index 1 is therefore 100+10+9 = 119,
        ' which is also the maximum. The minimum comes from step 1 (110), and the average is
        ' (113+110+119)/3 = 114, which is step 1 plus 4. Pressure is block 2 and Grade is block 1.
        Assert.Equal(Expected, Row(Connection, "SELECT Demand, Pressure, Grade, Elev, Chemical, Demand_Max, Pressure_Max, Grade_Max, Chemical_Max, " &
            "Demand_Min, Pressure_Min, Grade_Min, Chemical_Min, Demand_Avg, Pressure_Avg, Grade_Avg, Chemical_Avg FROM mw_ResNode WHERE OBJECTID = 2 AND TStep = 2"))

        ' Link P1 (index 0) at step 0.
        Expected = {1, 0.3F, 100, ResultFile.Value(4, 0, 0), ResultFile.Value(5, 0, 0), ResultFile.Value(6, 0, 0),
            ResultFile.Value(4, 0, 2), ResultFile.Value(5, 0, 2), ResultFile.Value(6, 0, 2),
            ResultFile.Value(4, 0, 1), ResultFile.Value(5, 0, 1), ResultFile.Value(6, 0, 1),
            ResultFile.Value(4, 0, 1) + 4, ResultFile.Value(5, 0, 1) + 4, ResultFile.Value(6, 0, 1) + 4}
        ' For P1 at step 0 the flow is block 4, giving 500+0+3 = 503. Velocity and headloss are
        ' blocks 5 and 6. LinkType 1 marks a pipe, and the diameter and length come from the
        ' file's static part.
        Assert.Equal(Expected, Row(Connection, "SELECT LinkType, Diameter, L, Flow, Velocity, Headloss1000, Flow_Max, Velocity_Max, Headloss1000_Max, " &
            "Flow_Min, Velocity_Min, Headloss1000_Min, Flow_Avg, Velocity_Avg, Headloss1000_Avg FROM mw_ResLink WHERE OBJECTID = 3 AND TStep = 0"))

        ' The pump's MUID is the ID of the link that EnergyUse's 1-based index names.
        Assert.Equal("1:PU1", Execute(Connection, "SELECT group_concat(OBJECTID || ':' || MUID) FROM mw_ResPump"))
        Connection.Close()
    End Sub

    <Fact>
    Public Sub OneTimeStepWritesOnlyThatStep()
        Dim Connection As OdbcConnection = WriteResults(1)
        Assert.Equal("1,1,1", Execute(Connection, "SELECT group_concat(TStep) FROM mw_ResNode"))
        Assert.Equal("1,1", Execute(Connection, "SELECT group_concat(TStep) FROM mw_ResLink"))
        ' R1 (index 2) at step 1 has offset 0, so its demand is 100+20+0 = 120.
        Assert.Equal({ResultFile.Value(0, 2, 1)}, Row(Connection, "SELECT Demand FROM mw_ResNode WHERE OBJECTID = 3"))
        Connection.Close()
    End Sub

End Class
