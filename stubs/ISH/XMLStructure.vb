' Stand-in for the host's project and data-source types (ISH.XMLStructure). The host program and its
' SQL Server are not to be had: ISHDataSource runs the plug-in's T-SQL on SQLite (Mono.Data.Sqlite).
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ISH.XMLStructure
    ''' <summary>
    ''' The project open in the host, with its data sources by name.
    ''' </summary>
    Public Class XMLProject
        Public Shared Property ActiveProject As XMLProject
        Public ReadOnly Property DataSources As New Dictionary(Of String, ISHDataSource)

        Public Function GetDataSource(ByVal Name As String) As ISHDataSource
            Dim ds As ISHDataSource = Nothing
            DataSources.TryGetValue(Name, ds)
            Return ds
        End Function
    End Class

    ''' <summary>
    ''' A database of the project. Statements are written for SQL Server; the few T-SQL parts that
    ''' SQLite lacks are registered as functions or rewritten before a statement runs.
    ''' </summary>
    Public Class ISHDataSource
        Private ReadOnly m_Connection As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(GetDateFunction))
            SqliteFunction.RegisterFunction(GetType(IsNumericFunction))
            SqliteFunction.RegisterFunction(GetType(LenFunction))
            SqliteFunction.RegisterFunction(GetType(LeftFunction))
        End Sub

        Public Sub New(ByVal DatabaseFile As String)
            m_Connection = New SqliteConnection("Data Source=" & DatabaseFile)
        End Sub

        Public ReadOnly Property Connection As IDbConnection
            Get
                If m_Connection.State <> ConnectionState.Open Then m_Connection.Open()
                Return m_Connection
            End Get
        End Property

        Public Function RunQuery(ByVal Sql As String) As DataTable
            Dim dt As New DataTable
            Using da As New SqliteDataAdapter(CreateCommand(Sql))
                da.Fill(dt)
            End Using
            Return dt
        End Function

        Public Function GetFirstRow(ByVal Sql As String) As DataRow
            Dim dt As DataTable = RunQuery(Sql)
            Return If(dt.Rows.Count > 0, dt.Rows(0), Nothing)
        End Function

        Public Function ExcecuteNonQuery(ByVal Sql As String) As Integer
            Using cmd As SqliteCommand = CreateCommand(Sql)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Sub CloseConnection()
            m_Connection.Close()
        End Sub

        Private Function CreateCommand(ByVal Sql As String) As SqliteCommand
            Sql = Regex.Replace(Sql, "convert\s*\(\s*float\s*,\s*([^()]+?)\s*\)", "cast($1 as real)", RegexOptions.IgnoreCase)
            ' LEFT is a join keyword to SQLite's parser: quoted, it names the function.
            Sql = Regex.Replace(Sql, "\bleft\s*\(", "[left](", RegexOptions.IgnoreCase)
            Sql = Regex.Replace(Sql, "\bint\s+identity\s*\(\s*\d+\s*,\s*\d+\s*\)\s+primary\s+key", "INTEGER PRIMARY KEY", RegexOptions.IgnoreCase)
            Return New SqliteCommand(Sql, CType(Connection, SqliteConnection))
        End Function
    End Class

    <SqliteFunction(Name:="getdate", Arguments:=0, FuncType:=FunctionType.Scalar)>
    Public Class GetDateFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End Function
    End Class

    <SqliteFunction(Name:="isnumeric", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class IsNumericFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Dim value As Double
            Return If(Double.TryParse(Convert.ToString(args(0), CultureInfo.InvariantCulture), NumberStyles.Float, CultureInfo.InvariantCulture, value), 1, 0)
        End Function
    End Class

    <SqliteFunction(Name:="len", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Public Class LenFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Return Convert.ToString(args(0), CultureInfo.InvariantCulture).TrimEnd().Length
        End Function
    End Class

    <SqliteFunction(Name:="left", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class LeftFunction
        Inherits SqliteFunction
        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If IsDBNull(args(0)) Then Return DBNull.Value
            Dim text As String = Convert.ToString(args(0), CultureInfo.InvariantCulture)
            Return text.Substring(0, Math.Min(Convert.ToInt32(args(1)), text.Length))
        End Function
    End Class
End Namespace

Namespace ISH.XMLStructure.XMLDocument
    ''' <summary>
    ''' The plan open in the host, with its graphic objects.
    ''' </summary>
    Public Class XMLDoc
        Public Shared Property CurrentXMLDoc As XMLDoc
        Public ReadOnly Property GraphDoc As New ISH2DEngine.GraphDoc
    End Class
End Namespace
