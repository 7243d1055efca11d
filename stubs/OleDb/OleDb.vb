' Stand-in for the OLE DB provider and the Jet (Access) engine, which do not exist on this
' machine: these types take the place of System.Data.OleDb inside SolvaRia.dll and hand the work
' to SQLite (Mono.Data.Sqlite). The database file is the connection string's Data Source; the
' Jet SQL the pages write is turned into SQLite SQL by JetSql.
Imports System.Collections.Generic
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        [Integer] = 3
        VarChar = 200
        VarWChar = 202
    End Enum

    Public Class OleDbException
        Inherits Exception

        Friend Sub New(ByVal message As String, ByVal inner As Exception)
            MyBase.New(message, inner)
        End Sub
    End Class

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Sqlite = New SqliteConnection("Data Source=" & CStr(builder("Data Source")))
        End Sub

        Public Sub Open()
            Try
                Sqlite.Open()
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbParameter
        Public ParameterName As String
        Public Value As Object

        Public Sub New(ByVal name As String, ByVal type As OleDbType)
            ParameterName = name
        End Sub

        Public Sub New(ByVal name As String, ByVal type As OleDbType, ByVal size As Integer)
            ParameterName = name
        End Sub

        Friend Sub New(ByVal name As String, ByVal value As Object)
            ParameterName = name
            Me.Value = value
        End Sub
    End Class

    ' Jet binds parameters by position, in the order they were added; the names only find them.
    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(New OleDbParameter(name, value))
        End Function

        Public Overloads Function Add(ByVal parameter As OleDbParameter) As OleDbParameter
            MyBase.Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Return Add(name, value)
        End Function

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As OleDbParameter
            Get
                Return Find(Function(p) p.ParameterName = name)
            End Get
        End Property
    End Class

    Public Class OleDbCommand
        Private ReadOnly _sql As String
        Public Connection As OleDbConnection
        Public ReadOnly Parameters As New OleDbParameterCollection()

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            _sql = sql
            Me.Connection = connection
        End Sub

        ' Runs work on the SQLite form of this command; a failing statement throws OleDbException.
        Private Function Run(Of T)(ByVal work As Func(Of SqliteCommand, T)) As T
            Dim count As Integer
            Dim command As New SqliteCommand(JetSql.Translate(_sql, count), Connection.Sqlite)
            For i As Integer = 0 To Math.Min(count, Parameters.Count) - 1
                command.Parameters.AddWithValue("@p" & i, JetSql.ToStored(Parameters(i).Value))
            Next
            Try
                Return work(command)
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return Run(Function(command)
                           Using reader As SqliteDataReader = command.ExecuteReader()
                               Return New OleDbDataReader(reader)
                           End Using
                       End Function)
        End Function

        Public Function ExecuteScalar() As Object
            Return Run(Function(command) command.ExecuteScalar())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Run(Function(command) command.ExecuteNonQuery())
        End Function
    End Class

    ' Holds the fetched rows, so it reads like a forward-only reader and binds like a DataView.
    Public Class OleDbDataReader
        Implements IEnumerable

        Friend ReadOnly Table As New DataTable()
        Private _row As Integer = -1

        Friend Sub New(ByVal reader As SqliteDataReader)
            For i As Integer = 0 To reader.FieldCount - 1
                ' select * over a join gives the join key twice; the second copy gets a new name.
                Dim name As String = reader.GetName(i)
                If Table.Columns.Contains(name) Then name &= i
                Table.Columns.Add(name, reader.GetFieldType(i))
            Next
            Dim values(reader.FieldCount - 1) As Object
            While reader.Read()
                reader.GetValues(values)
                Table.Rows.Add(values)
            End While
        End Sub

        Public Function Read() As Boolean
            _row += 1
            Return _row < Table.Rows.Count
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return Table.Rows(_row)(name)
            End Get
        End Property

        Public Sub Close()
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Table.DefaultView.GetEnumerator()
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly SelectCommand As OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        ' Like Jet's adapter, it opens a closed connection for the fill and closes it again.
        Public Function Fill(ByVal dataSet As DataSet, ByVal tableName As String) As Integer
            SelectCommand.Connection.Open()
            Try
                Dim table As DataTable = SelectCommand.ExecuteReader().Table
                table.TableName = tableName
                dataSet.Merge(table)
                Return table.Rows.Count
            Finally
                SelectCommand.Connection.Close()
            End Try
        End Function
    End Class

End Namespace
