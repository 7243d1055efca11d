Imports System.Data.OleDb

Namespace Admin_class

    Public Class OperatorMyClass

        '作用：新加一行时的排序号，即表中的行数加一
        Public Shared Function getCurrentOrder(ByVal table As String, ByVal connStr As String) As Integer
            ' A field of Nothing leaves out the where clause, so every row of the table is
            ' counted.
            Return getCurrentOrder(table, connStr, Nothing, Nothing)
        End Function

        '作用：新加一行时的排序号，即表中 field 等于 value 的行数加一
        Public Shared Function getCurrentOrder(ByVal table As String, ByVal connStr As String, ByVal field As String, ByVal value As String) As Integer
            Dim sqlString As String = "select Count(*) from " & table
            ' Table and field names go into the SQL text as given; only value is a parameter.
            If field IsNot Nothing Then sqlString &= " where " & field & "=@value"
            Dim myConn As New OleDbConnection(connStr)
            myConn.Open()
            Dim myCmd As New OleDbCommand(sqlString, myConn)
            ' The parameter is added even when there is no where clause.
            myCmd.Parameters.Add("@value", value)
            Dim count As Integer = CInt(myCmd.ExecuteScalar())
            myConn.Close()
            ' For example, 4 counted rows give a new row order 5, and an empty table gives 1.
            Return count + 1
        End Function

    End Class

End Namespace
