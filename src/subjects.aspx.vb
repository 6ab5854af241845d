Imports System.Data

Imports MySql.Data.MySqlClient

Partial Public Class _subjects
    Inherits System.Web.UI.Page
    Private SqlInf As String
    Private MySqlCmd As MySqlCommand
    Dim objDataClass As New myDataClass
    ''' <summary>
    ''' Page_Load takes the sort state and the loaded view from the user's session and
    ''' Page_PreRender puts them back, so they outlive a single request without being shared
    ''' between users. Sorting, paging and filtering rebind from MyDataView without re-querying,
    ''' and that needs cmdSearch to have filled it first.
    ''' </summary>
    Private mSort As String
    Private mOrder As String
    Private MyDataView As DataView
    Private MyErrno As Integer
    Public mpassUserType As String
    Public mPassUserCode As String
    Public mpassUesrName As String
    Public mUserPanel As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        'If UserName field not available in  session variable then redirect login window
        If Session("Login") = False Then
            ' The return page is stored before Response.Redirect, because the redirect ends this
            ' response and the session value must already be set.
            Session.Add("mLastLink", "subjects.aspx")
            Response.Redirect("Login.aspx")
        End If

        mUserPanel = objDataClass.DynamicMenuList(Session("Login"))

        Set_Variable()
        mSort = Session("mSort")
        mOrder = Session("mOrder")
        MyDataView = Session("MyDataView")

        Title = "Subjects Entry"

        If IsPostBack = False Then
            mSort = ""
            ' The order starts at " desc" so the first click on a column toggles it to ascending.
            ' The leading space is needed because the value is appended straight after the column
            ' name.
            mOrder = " desc"
            Reset_Text()
            Search_Populate()
            lblMsg.Text = ""
        End If
    End Sub
    Protected Sub Page_PreRender(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PreRender
        Session("mSort") = mSort
        Session("mOrder") = mOrder
        Session("MyDataView") = MyDataView
    End Sub
    Sub Set_Variable()
        mpassUserType = Session("mpassUserType")
        mPassUserCode = Session("mPassUserCode")
        mpassUesrName = Session("mpassUesrName")
    End Sub
    Private Sub Reset_Text()
        'Text Clear
        TextBox1.Text = ""
        TextBox2.Text = ""
        'Button label change to insert
        cmdSubmit.Text = "Insert"
        'Delete Display false
        cmdDelete.Visible = False
        'GridView DAta Source clear
        GV.DataSource = Nothing
        'Datagrid panel, Searchpanel visibility set to false
        GridPanel.Visible = False
        SearchPanel.Visible = False
        'TextBox2 Focused
        TextBox2.Focus()
    End Sub
    Private Sub Search_Populate()
        Dim i As Integer
        ' The last grid column is left out of the search list. Item i matches column i only
        ' because the list is filled once, on first load, while it is still empty. Each value is
        ' the column's SortExpression, which Grid_Databind uses as the filter field.
        For i = 0 To GV.Columns.Count - 2
            'Dropdownlist add
            DropSearch.Items.Add(GV.Columns(i).HeaderText)
            'Value add
            DropSearch.Items(i).Value = GV.Columns(i).SortExpression
        Next
    End Sub
    Private Function UpdateStatus() As Boolean
        Try
            UpdateStatus = False
            ' The name check ignores case and surrounding spaces, and it skips the record's own
            ' code, so saving an unchanged name passes. An exception also returns False, with its
            ' message.
            If objDataClass.DuplicateChecking("Select SubjectCode from subjectmast where Upper(Trim(SubjectDesc))='" & MySqlHelper.EscapeString(UCase(Trim(TextBox2.Text))) & "' and SubjectCode<>'" & MySqlHelper.EscapeString(TextBox1.Text) & "'") = 1 Then
                lblMsg.Text = "Duplicate Record, Please Try Again!"
                TextBox2.Focus()
                Exit Function
            End If
            UpdateStatus = True
        Catch ex As Exception
            UpdateStatus = False
            lblMsg.Text = "Record Update Operation - Error:" & Err.Description
        End Try
    End Function
    Protected Sub cmdSubmit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSubmit.Click
        If Not IsValid Then Exit Sub
        Try
            If UpdateStatus() = True Then
                ' Insert or update mode comes from the button caption, which Reset_Text and
                ' GV_SelectedIndexChanged set.
                If cmdSubmit.Text = "Update" Then
                    SqlInf = "Update subjectmast set SubjectDesc='" & MySqlHelper.EscapeString(Trim(TextBox2.Text)) & "' where SubjectCode='" & MySqlHelper.EscapeString(Trim(TextBox1.Text)) & "'"
                Else
                    ' The new code is written into TextBox1 so the insert below uses it.
                    TextBox1.Text = objDataClass.Max_Code_Gen("Select max(SubjectCode) as SubjectCode from subjectmast", "subjectmast", "000")
                    SqlInf = "Insert into subjectmast (SubjectCode, SubjectDesc) values ('" & MySqlHelper.EscapeString(Trim(TextBox1.Text)) & "','" & MySqlHelper.EscapeString(Trim(TextBox2.Text)) & "')"
                End If
                MyErrno = objDataClass.Data_Process(SqlInf)
                If MyErrno = 0 Then
                    lblMsg.Text = cmdSubmit.Text & " Successfully"
                    ' The form resets only on success. After a failure the typed values stay for a
                    ' retry.
                    Reset_Text()
                Else
                    lblMsg.Text = cmdSubmit.Text & " Failed"
                End If
            End If
        Catch ex As Exception
            lblMsg.Text = "Record Update Operation - Error:" & Err.Description
        End Try
    End Sub
    Protected Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        lblMsg.Text = ""
        ' Nothing is deleted until a subject has been loaded from the grid.
        If Len(TextBox1.Text) = 0 Then
            Exit Sub
        End If

        SqlInf = "Delete from subjectmast where SubjectCode='" & MySqlHelper.EscapeString(TextBox1.Text) & "'"
        MyErrno = objDataClass.Data_Process(SqlInf)
        If MyErrno = 0 Then
            lblMsg.Text = "Delete Successfully"
        Else
            lblMsg.Text = "Deletion Failed"
        End If
        Reset_Text()
    End Sub

    Protected Sub cmdReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        lblMsg.Text = ""
        Reset_Text()
    End Sub

    Protected Sub cmdSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        'Notification area change for User
        lblMsg.Text = ""
        Try
            'Main SQL statment create
            SqlInf = "Select SubjectCode,SubjectDesc from subjectmast where SubjectCode<>'000' order by SubjectDesc Desc"
            'Execute Data filling and store in Memory
            MyDataView = objDataClass.DataTable_Populate(SqlInf).DefaultView
            'Current Page = first page
            GV.PageIndex = 0
            'Gridview Databind 
            Grid_Databind()
            'Panel Visibility  = True
            GridPanel.Visible = True
            SearchPanel.Visible = True
        Catch ex As Exception
            lblMsg.Text = "Record Search Population -  Error" & Err.Description
        End Try
    End Sub
    Protected Sub cmdFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFilter.Click
        'GridView Databind function call
        Grid_Databind()
    End Sub
    Protected Sub cmdSearchClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearchClose.Click
        'Gridview Data source clear
        GV.DataSource = Nothing
        'Gridpanel and SearchPanel Visibility set to false
        GridPanel.Visible = False
        SearchPanel.Visible = False
    End Sub

    Protected Sub GV_Sorting(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewSortEventArgs) Handles GV.Sorting
        'Gridview Data Sorting - Decending/Ascending
        'Existing value match
        If mSort <> e.SortExpression Then
            ' Picking a different column resets the order, so its first sort is ascending.
            ' Clicking the same column again flips between asc and desc.
            mOrder = " desc"
        End If
        'Variable Existing value replace by changing value
        mSort = e.SortExpression
        'Order Ascending/Descending
        If mOrder = " desc" Then
            mOrder = " asc"
        Else
            mOrder = " desc"
        End If
        Grid_Databind()
    End Sub
    Protected Sub GV_PageIndexChanging(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.GridViewPageEventArgs) Handles GV.PageIndexChanging
        'GridView Page Change Event
        GV.PageIndex = e.NewPageIndex
        Grid_Databind()
    End Sub
    Protected Sub GV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GV.SelectedIndexChanged
        'GridView row selection Event, get data from selected columns and put into text
        SqlInf = "Select SubjectCode,SubjectDesc from subjectmast where SubjectCode=@SubjectCode"
        Try
            'Command Execute
            MySqlCmd = New MySqlCommand(SqlInf, objDataClass.db)
            MySqlCmd.Parameters.AddWithValue("@SubjectCode", Convert.ToString(GV.SelectedValue))
            'Database Open
            objDataClass.db.Open()
            'DataReader
            Dim MyDataReader As MySqlDataReader
            'Reading Data
            MyDataReader = MySqlCmd.ExecuteReader
            ' The reader must be read before its columns can be used. HasRows guards against a
            ' code that no longer exists.
            MyDataReader.Read()
            'Is selected value Exist/No
            If MyDataReader.HasRows Then
                cmdSubmit.Text = "Update"
                'Data show in text box from the memory
                TextBox1.Text = MyDataReader("SubjectCode").ToString
                TextBox2.Text = MyDataReader("SubjectDesc").ToString
                'Delete visibility true
                cmdDelete.Visible = True
                'SearchPanel Close
                cmdSearchClose_Click(sender, e)
            End If
            'Data read close
            MyDataReader.Close()
            'Database close for memory relase
            objDataClass.db.Close()
        Catch ex As Exception
            lblMsg.Text = "Record Searching Operation -  Error" & Err.Description
        End Try
    End Sub
    Private Sub Grid_Databind()
        Dim strValue As String            'Searching text box value
        Dim strField As String            'Searching Dropdown box value (dataGrid Column Name)
        'Data is shorted before or not
        If Len(mSort) > 0 Then
            ' For example, "SubjectDesc" + " asc" gives "SubjectDesc asc". With no sort chosen,
            ' the query's SubjectDesc Desc order stands.
            MyDataView.Sort = mSort + mOrder
        End If
        strValue = TxtSearch.Text
        strField = DropSearch.SelectedValue
        'Database value match with stringValue
        If Len(strValue) > 0 Then
            ' This is a prefix match: field SubjectDesc with text Ma gives "SubjectDesc like
            ' 'Ma%'". Single quotes are doubled for DataView expression syntax.
            MyDataView.RowFilter = strField & " like '" & strValue.Replace("'", "''") & "%'"
        Else
            MyDataView.RowFilter = Nothing
        End If
        GV.DataSource = MyDataView
        'Display data in Gridview
        GV.DataBind()
    End Sub
End Class
