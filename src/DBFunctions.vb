Imports MySql.Data.MySqlClient

''' <summary>
''' The company database that the form reads and writes. The host sets dsnCompStr before it
''' opens the form; every call opens its own connection.
''' </summary>
Public Module DBFunctions

    ''' <summary>The database type. The form's SQL is MySQL's.</summary>
    Public dsnCompType As String = "MySQL"
    Public dsnCompStr As String = ""

    Public Function getdata(ByVal dbType As String, ByVal connStr As String, ByVal sql As String, ByVal ParamArray params() As MySqlParameter) As DataTable
        Dim data As New DataTable
        Using conn As New MySqlConnection(connStr), cmd As New MySqlCommand(sql, conn)
            cmd.Parameters.AddRange(params)
            Using adapter As New MySqlDataAdapter(cmd)
                adapter.Fill(data)
            End Using
        End Using
        Return data
    End Function

    ''' <summary>The first value of the first row, or "" when there is none or it is NULL.</summary>
    Public Function getitem(ByVal dbType As String, ByVal connStr As String, ByVal sql As String) As String
        Dim data As DataTable = getdata(dbType, connStr, sql)
        If data.Rows.Count <= 0 OrElse IsDBNull(data.Rows(0)(0)) Then Return ""
        Return Convert.ToString(data.Rows(0)(0))
    End Function

    ''' <summary>Runs the statements; returns "" on success, else the error text.</summary>
    Public Function exec_sql(ByVal dbType As String, ByVal connStr As String, ByVal sql As String) As String
        Try
            Using conn As New MySqlConnection(connStr), cmd As New MySqlCommand(sql, conn)
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Public Function check_tranexist(ByVal dbType As String, ByVal connStr As String, ByVal table As String, ByVal condition As String) As Boolean
        Return getdata(dbType, connStr, "select 1 from " & table & " where " & condition & " limit 1").Rows.Count > 0
    End Function

End Module
