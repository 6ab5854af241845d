''' <summary>
''' The page's data access. Every method takes finished SQL and leaves db closed, since the page
''' also opens and closes db itself for its own commands.
''' </summary>
Public Class myDataClass
    Public db As New MySqlConnection(ConfigurationManager.ConnectionStrings("subjects").ConnectionString)

    Public Function DataTable_Populate(ByVal sql As String) As DataTable
        DataTable_Populate = New DataTable
        'The adapter opens the closed connection and closes it again
        Using adapter As New MySqlDataAdapter(sql, db)
            adapter.Fill(DataTable_Populate)
        End Using
    End Function

    ''' <summary>1 when the query finds a row, else 0.</summary>
    Public Function DuplicateChecking(ByVal sql As String) As Integer
        Return If(DataTable_Populate(sql).Rows.Count > 0, 1, 0)
    End Function

    ''' <summary>The next code: 1 more than the query's max (0 for an empty table), in the given format.</summary>
    Public Function Max_Code_Gen(ByVal sql As String, ByVal table As String, ByVal format As String) As String
        Dim max As Object = DataTable_Populate(sql).Rows(0)(0)
        Return (If(IsDBNull(max), 0, CInt(Val(max))) + 1).ToString(format)
    End Function

    ''' <summary>Runs an insert, update or delete: 0 when it succeeded, else the database's error number.</summary>
    Public Function Data_Process(ByVal sql As String) As Integer
        Try
            db.Open()
            Using cmd As New MySqlCommand(sql, db)
                cmd.ExecuteNonQuery()
            End Using
            Return 0
        Catch ex As MySqlException
            Return ex.Number
        Finally
            db.Close()
        End Try
    End Function

    ''' <summary>The menu of a signed-in user: a link to each page of the program.</summary>
    Public Function DynamicMenuList(ByVal login As Boolean) As String
        If Not login Then Return ""
        Return "<div class=""menu""><a href=""subjects.aspx"">Subjects</a></div>"
    End Function
End Class
