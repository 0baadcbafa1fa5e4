Imports System.Configuration
Imports System.Globalization
Imports Mono.Data.Sqlite

Namespace Cylaza.Mediware.CAS.Core
    ''' <summary>
    ''' Shared SQLite access of the business classes. The database is the connection string "EMR"
    ''' of web.config. Every statement takes its values as parameters (see P).
    ''' Dates are stored as ISO text: yyyy-MM-dd (days) or yyyy-MM-dd HH:mm:ss (moments).
    ''' </summary>
    Public NotInheritable Class DataAccess
        Public Const IsoDateFormat As String = "yyyy-MM-dd"
        Public Const IsoDateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"

        Private Sub New()
        End Sub

        ''' <summary>An open connection to the EMR database; the caller disposes it.</summary>
        Public Shared Function OpenConnection() As SqliteConnection
            Dim cn As New SqliteConnection(ConfigurationManager.ConnectionStrings("EMR").ConnectionString)
            cn.Open()
            Return cn
        End Function

        ''' <summary>A parameter; Nothing becomes NULL.</summary>
        Public Shared Function P(ByVal name As String, ByVal value As Object) As SqliteParameter
            Return New SqliteParameter(name, If(value Is Nothing, CObj(DBNull.Value), value))
        End Function

        Private Shared Function NewCommand(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal sql As String, ByVal prms() As SqliteParameter) As SqliteCommand
            Dim cmd As New SqliteCommand(sql, cn)
            If tr IsNot Nothing Then cmd.Transaction = tr
            If prms IsNot Nothing Then
                For Each prm As SqliteParameter In prms
                    cmd.Parameters.Add(prm)
                Next
            End If
            Return cmd
        End Function

        ''' <summary>Runs a query on its own connection and returns its rows.</summary>
        Public Shared Function GetDataTable(ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As DataTable
            Using cn As SqliteConnection = OpenConnection()
                Return GetDataTable(cn, Nothing, sql, prms)
            End Using
        End Function

        ''' <summary>Runs a query on a connection (and transaction, if any) and returns its rows.</summary>
        Public Shared Function GetDataTable(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As DataTable
            Using cmd As SqliteCommand = NewCommand(cn, tr, sql, prms)
                Using da As New SqliteDataAdapter(cmd)
                    Dim dt As New DataTable
                    da.Fill(dt)
                    Return dt
                End Using
            End Using
        End Function

        ''' <summary>Runs a statement on its own connection; returns the rows it changed.</summary>
        Public Shared Function Execute(ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As Integer
            Using cn As SqliteConnection = OpenConnection()
                Return Execute(cn, Nothing, sql, prms)
            End Using
        End Function

        ''' <summary>Runs a statement on a connection (and transaction, if any); returns the rows it changed.</summary>
        Public Shared Function Execute(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As Integer
            Using cmd As SqliteCommand = NewCommand(cn, tr, sql, prms)
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>First column of the first row on its own connection; Nothing when no row or NULL.</summary>
        Public Shared Function Scalar(ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As Object
            Using cn As SqliteConnection = OpenConnection()
                Return Scalar(cn, Nothing, sql, prms)
            End Using
        End Function

        ''' <summary>First column of the first row; Nothing when no row or NULL.</summary>
        Public Shared Function Scalar(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction, ByVal sql As String, ByVal ParamArray prms() As SqliteParameter) As Object
            Using cmd As SqliteCommand = NewCommand(cn, tr, sql, prms)
                Dim value As Object = cmd.ExecuteScalar()
                If value Is Nothing OrElse IsDBNull(value) Then Return Nothing
                Return value
            End Using
        End Function

        ''' <summary>Key of the row the last INSERT on this connection added.</summary>
        Public Shared Function LastInsertId(ByVal cn As SqliteConnection, ByVal tr As SqliteTransaction) As Integer
            Return CInt(Scalar(cn, tr, "SELECT last_insert_rowid()"))
        End Function

        ''' <summary>A request value as trimmed text; Nothing and DBNull give "".</summary>
        Public Shared Function Text(ByVal value As Object) As String
            If value Is Nothing OrElse IsDBNull(value) Then Return ""
            Return value.ToString().Trim()
        End Function

        ''' <summary>Text, or Nothing (NULL) when empty.</summary>
        Public Shared Function TextOrNull(ByVal value As Object) As String
            Dim s As String = Text(value)
            If s.Length = 0 Then Return Nothing
            Return s
        End Function

        ''' <summary>yyyy-MM-dd of a date; Nothing (NULL) for no date or Date.MinValue.</summary>
        Public Shared Function IsoDate(ByVal value As Date?) As String
            If Not value.HasValue OrElse value.Value = Date.MinValue Then Return Nothing
            Return value.Value.ToString(IsoDateFormat, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>yyyy-MM-dd HH:mm:ss of a moment; Nothing (NULL) for no date or Date.MinValue.</summary>
        Public Shared Function IsoDateTime(ByVal value As Date?) As String
            If Not value.HasValue OrElse value.Value = Date.MinValue Then Return Nothing
            Return value.Value.ToString(IsoDateTimeFormat, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The date of stored ISO text (day or moment); Nothing when empty or not a date.</summary>
        Public Shared Function ParseIso(ByVal value As Object) As Date?
            Dim s As String = Text(value)
            If s.Length = 0 Then Return Nothing
            Dim result As Date
            Dim formats() As String = {IsoDateTimeFormat, "yyyy-MM-dd HH:mm", "yyyy-MM-ddTHH:mm:ss", "yyyy-MM-dd HH:mm:ss.FFFFFFF", IsoDateFormat}
            If Date.TryParseExact(s, formats, CultureInfo.InvariantCulture, DateTimeStyles.None, result) Then Return result
            Return Nothing
        End Function

        ''' <summary>"W" (from medical records) when source is "W", else "E" (from the EMR).</summary>
        Public Shared Function DataFrom(ByVal source As String) As String
            If Text(source).ToUpperInvariant() = "W" Then Return "W"
            Return "E"
        End Function
    End Class
End Namespace
