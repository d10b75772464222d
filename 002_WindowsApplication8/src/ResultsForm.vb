' Shows results in a four-column string grid. InitGrid builds a table inside a dataset and binds
' it to DataGrid1, and AddRow then appends one row per call, so InitGrid must run first.
Option Strict

Partial Public Class ResultsForm

    Dim mDataSet As DataSet
    Dim mDataTable As DataTable

    Public Sub New()
        ' Assigns this instance to frmResults before the designer setup runs.
        frmResults = Me
        InitializeComponent()
    End Sub

    Public Sub InitGrid()
        mDataSet = New DataSet("frmResults")
        mDataTable = New DataTable("ResultList")
        mDataTable.Columns.Add("Table", System.Type.GetType("System.String"))
        mDataTable.Columns.Add("Field", System.Type.GetType("System.String"))
        mDataTable.Columns.Add("Primary Key", System.Type.GetType("System.String"))
        mDataTable.Columns.Add("Value", System.Type.GetType("System.String"))
        mDataSet.Tables.Add(mDataTable)

        DataGrid1.DataSource = mDataTable
    End Sub

    Public Sub AddRow(ByVal pstrTableName As String, ByVal pstrField As String, ByVal pstrPKs As String, ByVal pstrValue As String)
        Dim myDataRow As DataRow
        myDataRow = mDataTable.NewRow()
        ' The row joins the bound table before its four values are filled in.
        mDataSet.Tables("ResultList").Rows.Add(myDataRow)
        myDataRow.Item("Table") = pstrTableName
        myDataRow.Item("Field") = pstrField
        myDataRow.Item("Primary Key") = pstrPKs
        myDataRow.Item("Value") = pstrValue
        ' Commits the row so its state reads unchanged rather than added.
        mDataSet.AcceptChanges()
    End Sub


End Class
