Imports System.Data
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives MainForm as Sub Main makes it, on the shipped Northwind database (PGHOST names the
''' server), pressing its buttons by name and reading its lists and the results window's grid.
''' </summary>
Public Class MainFormTests

    ''' <summary>
    ''' Searches nested containers too and takes the first control with that name. A name that no
    ''' control has makes the index throw, and a control of another type makes the cast throw, so a
    ''' renamed control fails the test at once.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Shared Sub Press(ByVal form As Form, ByVal name As String)
        Find(Of Button)(form, name).PerformClick()
    End Sub

    Private Shared Function Items(ByVal form As Form, ByVal name As String) As String()
        ' Returns each entry's text in list order, so the assertions check the order as well as
        ' the content.
        Return Find(Of CheckedListBox)(form, name).Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToArray()
    End Function

    ''' <summary>
    ''' Column entries read "table:column:code", where the code is the DATA_TYPE that sp_columns
    ''' gives in OleDbCommand, for example 12 for character varying and 4 for integer. Each call
    ''' lists again the columns of the tables checked at that moment.
    ''' </summary>
    Private Shared Function ListColumns(ByVal form As MainForm, ByVal dataType As String) As String()
        Find(Of ComboBox)(form, "cbxDataType").Text = dataType
        Press(form, "butUpdateColumnList")
        Return Items(form, "clbxColumns")
    End Function

    ' Searches the one column given and returns the results grid's rows as "Table|Field|Primary Key|Value".
    Private Shared Function Search(ByVal form As MainForm, ByVal column As String, ByVal value As String) As String()
        Dim columns As CheckedListBox = Find(Of CheckedListBox)(form, "clbxColumns")
        ' Unchecking every column first makes each call search only the column given, whatever
        ' earlier calls left checked. A column not in the list gives IndexOf -1, which
        ' SetItemChecked rejects with an exception.
        Press(form, "butNoColumns")
        columns.SetItemChecked(columns.Items.IndexOf(column), True)
        Find(Of TextBox)(form, "txtSearchValue").Text = value
        Press(form, "butStartSearch")
        Press(form, "butViewResults")
        ' Single throws unless exactly one open window has this title. It fails both when no
        ' results window opened and when an earlier search in the same test left a second one
        ' open.
        Dim results As Form = Application.OpenForms.Cast(Of Form)().Single(Function(f) f.Text = "Results of Last Search")
        Dim grid As DataTable = CType(results.Controls.OfType(Of DataGrid)().Single().DataSource, DataTable)
        ' The ItemArray values are joined with "|", and DBNull prints as an empty string, so a row
        ' with no key gives an empty third part, as in "sales by order|orderid||10249".
        Return grid.Rows.Cast(Of DataRow)().Select(Function(row) String.Join("|", row.ItemArray)).ToArray()
    End Function

    Private Shared Sub WithMainForm(ByVal steps As Action(Of MainForm))
        Dim form As New MainForm()
        ' An error box from the program waits for a click: close it, so that the test fails on what
        ' the form shows instead of hanging.
        Dim closer As New Timer With {.Interval = 200, .Enabled = True}
        ' Every 200 ms the tick closes each modal form. ToList copies the matches first because
        ' closing a form removes it from Application.OpenForms. A Windows Forms timer ticks only
        ' while a message loop runs, such as the one a modal dialog runs.
        AddHandler closer.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
        form.Show()
        Try
            steps(form)
        Finally
            closer.Dispose()
            ' ToArray copies the collection for the same reason: each Close removes a form from
            ' OpenForms during the loop. The main form and the results window are closed as well,
            ' so the next test starts with none open.
            For Each open As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                open.Close()
            Next
        End Try
    End Sub

    <Fact>
    Public Sub StartListsTheTables()
        WithMainForm(Sub(form)
                         ' The names come in alphabetical order, as the catalog gives them. The
                         ' view "sales by order" is listed with the tables because sp_tables takes
                         ' both base tables and views.
                         Assert.Equal({"customers", "order_details", "orders", "products", "sales by order"}, Items(form, "clbxTables"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub UpdateColumnListListsTheColumnsOfTheChosenDataType()
        WithMainForm(Sub(form)
                         Dim tables As CheckedListBox = Find(Of CheckedListBox)(form, "clbxTables")
                         tables.SetItemChecked(tables.Items.IndexOf("products"), True)
                         ' With only products checked, ANY lists all five of its columns in their
                         ' column order.
                         Assert.Equal({"products:productid:4", "products:productname:12", "products:unitprice:6",
                                       "products:unitsinstock:5", "products:weight:7"}, ListColumns(form, "ANY"))
                         Assert.Equal({"products:productname:12"}, ListColumns(form, "String"))
                         ' Together these expectations fix the type groups: Whole Number takes
                         ' codes 4 and 5, Real Number takes 4, 5, 6 and 7, and String takes 12.
                         Assert.Equal({"products:productid:4", "products:unitsinstock:5"}, ListColumns(form, "Whole Number"))
                         Assert.Equal({"products:productid:4", "products:unitprice:6", "products:unitsinstock:5",
                                       "products:weight:7"}, ListColumns(form, "Real Number"))
                         Assert.Empty(ListColumns(form, "Date/Time"))

                         ' The data type is still "Date/Time" from the last ListColumns call, so
                         ' checking every table lists only orders.orderdate, code 11.
                         Press(form, "butAllTables")
                         Assert.Equal({"orders:orderdate:11"}, Items(form, "clbxColumns"))
                         Dim columns As CheckedListBox = Find(Of CheckedListBox)(form, "clbxColumns")
                         Press(form, "butAllColumns")
                         Assert.Equal(1, columns.CheckedItems.Count)
                         Press(form, "butNoColumns")
                         Assert.Equal(0, columns.CheckedItems.Count)
                         ' Unchecking every table must also clear the column list, not only the
                         ' checks in the table list.
                         Press(form, "butNoTables")
                         Assert.Equal(0, tables.CheckedItems.Count)
                         Assert.Empty(Items(form, "clbxColumns"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub StartSearchFindsTheRowsOfEachDataTypeWithTheirKeys()
        WithMainForm(Sub(form)
                         ' ANY with every table checked puts every column in the list, so Search
                         ' can pick any of them.
                         Find(Of ComboBox)(form, "cbxDataType").Text = "ANY"
                         Press(form, "butAllTables")
                         ' The search value keeps its quote and matches part of "Bon app'". The
                         ' third part names the primary key as column=value.
                         Assert.Equal({"customers|companyname|customerid=BONAP|Bon app'"},
                                      Search(form, "customers:companyname:12", "app'"))
                         ' A key of two columns is joined as "orderid=10250; productid=3", in key
                         ' order.
                         Assert.Equal({"order_details|quantity|orderid=10250; productid=3|15"},
                                      Search(form, "order_details:quantity:5", "15"))
                         Assert.Equal({"sales by order|orderid||10249"}, Search(form, "sales by order:orderid:4", "10249"))
                         ' The search value 22.352 is expected to find the row whose unit price
                         ' reads 22.35.
                         Assert.Equal({"products|unitprice|productid=4|22.35"},
                                      Search(form, "products:unitprice:6", "22.352"))
                         ' The expected time is formatted with Date.ToString, so it follows the
                         ' current culture, as the grid's text does. The search value carries 50
                         ' seconds, while the expected row shows 14:30:00.
                         Assert.Equal({"orders|orderdate|orderid=10249|" & New Date(2026, 7, 5, 14, 30, 0).ToString()},
                                      Search(form, "orders:orderdate:11", "2026-07-05 14:30:50"))
                     End Sub)
    End Sub

    <Fact>
    Public Sub ResetCriteriaClearsTheChoices()
        WithMainForm(Sub(form)
                         Find(Of ComboBox)(form, "cbxDataType").Text = "String"
                         Find(Of TextBox)(form, "txtSearchValue").Text = "Chai"
                         Press(form, "butAllTables")
                         Assert.NotEmpty(Items(form, "clbxColumns"))
                         Press(form, "butResetCriteria")
                         Assert.Equal("ANY", Find(Of ComboBox)(form, "cbxDataType").Text)
                         Assert.Equal("", Find(Of TextBox)(form, "txtSearchValue").Text)
                         Assert.Equal(0, Find(Of CheckedListBox)(form, "clbxTables").CheckedItems.Count)
                         Assert.Empty(Items(form, "clbxColumns"))
                     End Sub)
    End Sub

End Class
