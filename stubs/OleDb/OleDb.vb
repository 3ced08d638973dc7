' Stand-in for Jet OLE DB (Microsoft.Jet.OLEDB.4.0), which Mono lacks: Mono's System.Data.OleDb
' throws NotImplementedException. Declared in the namespace of the real classes, so that the page's
' OleDb calls come here unchanged. Open loads the database's SQL script (the Data Source's name with
' .sql in place of .mdb) into an in-memory SQLite database, and the page's Jet SQL runs on it.
Imports System.Data.Common
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Public Property ConnectionString As String
        Friend Sqlite As SqliteConnection

        Shared Sub New()
            SqliteFunction.RegisterFunction(GetType(CCurFunction))
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        ''' <summary>
        ''' A missing database is an error, as it is for Jet.
        ''' </summary>
        Public Sub Open()
            Dim builder As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            Dim sDataSource As String = builder("Data Source")
            Dim sScript As String = Path.ChangeExtension(sDataSource, ".sql")
            If Not File.Exists(sScript) Then
                Throw New FileNotFoundException("Could not find file '" & sDataSource & "'.", sDataSource)
            End If
            Sqlite = New SqliteConnection("Data Source=:memory:")
            Sqlite.Open()
            Using cmd As New SqliteCommand(File.ReadAllText(sScript), Sqlite)
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        Public Sub Close()
            Sqlite.Dispose()
            Sqlite = Nothing
        End Sub
    End Class

    Public Class OleDbCommand
        Friend ReadOnly CommandText As String
        Friend ReadOnly Connection As OleDbConnection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Me.CommandText = cmdText
            Me.Connection = connection
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ''' <summary>
        ''' Each column is named by its field, as Jet names it. SQLite adds ":1" to a name that its
        ''' nested joins hold twice, such as Address in the invoice's query.
        ''' </summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using cmd As New SqliteCommand(ToSqlite(SelectCommand.CommandText), SelectCommand.Connection.Sqlite)
                Fill = New SqliteDataAdapter(cmd).Fill(dataTable)
            End Using
            For Each column As DataColumn In dataTable.Columns
                column.ColumnName = Regex.Replace(column.ColumnName, ":\d+$", "")
            Next
        End Function

        ''' <summary>
        ''' Rewrites what SQLite reads otherwise than Jet: DISTINCTROW goes (the rows of these joins
        ''' are distinct already), &amp; joins strings as ||, and a string in double quotes is put in
        ''' single quotes. Jet's CCur is the CCur function below.
        ''' </summary>
        Private Shared Function ToSqlite(ByVal sJet As String) As String
            Dim sb As New StringBuilder
            Dim cQuote As Char = Nothing
            For Each c As Char In Regex.Replace(sJet, "\bDISTINCTROW\b", "", RegexOptions.IgnoreCase)
                If cQuote = Nothing AndAlso (c = "'"c OrElse c = """"c) Then
                    cQuote = c
                    sb.Append("'"c)
                ElseIf cQuote = Nothing Then
                    sb.Append(If(c = "&"c, "||", c.ToString()))
                ElseIf c = cQuote Then
                    cQuote = Nothing
                    sb.Append("'"c)
                Else
                    sb.Append(If(c = "'"c, "''", c.ToString()))
                End If
            Next
            Return sb.ToString()
        End Function
    End Class

    ''' <summary>
    ''' Jet's CCur: a currency value, rounded to four decimals (half to even).
    ''' </summary>
    <SqliteFunction(Name:="CCur", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend Class CCurFunction
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            Return CDbl(Math.Round(CDec(args(0)), 4))
        End Function
    End Class

End Namespace
