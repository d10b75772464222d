Partial Public Class MainForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Public Overloads Sub Dispose()
        MyBase.Dispose()
        components.Dispose()
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.Container

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents butUpdateColumnList As System.Windows.Forms.Button
    Private WithEvents butNoColumns As System.Windows.Forms.Button
    Private WithEvents butNoTables As System.Windows.Forms.Button
    Private WithEvents butAllColumns As System.Windows.Forms.Button
    Private WithEvents butAllTables As System.Windows.Forms.Button
    Private WithEvents ADOConnection1 As System.Data.OleDb.OleDbConnection
    Private WithEvents butViewResults As System.Windows.Forms.Button
    Private WithEvents butExit As System.Windows.Forms.Button
    Private WithEvents butResetCriteria As System.Windows.Forms.Button
    Private WithEvents butStartSearch As System.Windows.Forms.Button
    Private WithEvents clbxColumns As System.Windows.Forms.CheckedListBox
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents clbxTables As System.Windows.Forms.CheckedListBox
    Private WithEvents txtSearchValue As System.Windows.Forms.TextBox
    Private WithEvents Label3 As System.Windows.Forms.Label
    Private WithEvents Label2 As System.Windows.Forms.Label
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents cbxDataType As System.Windows.Forms.ComboBox
    Private WithEvents Form1 As System.Windows.Forms.Form
    Private Sub InitializeComponent()
        Me.Label4 = New System.Windows.Forms.Label
        Me.butUpdateColumnList = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.butAllColumns = New System.Windows.Forms.Button
        Me.butViewResults = New System.Windows.Forms.Button
        Me.butNoTables = New System.Windows.Forms.Button
        Me.butNoColumns = New System.Windows.Forms.Button
        Me.cbxDataType = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.clbxTables = New System.Windows.Forms.CheckedListBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.clbxColumns = New System.Windows.Forms.CheckedListBox
        Me.txtSearchValue = New System.Windows.Forms.TextBox
        Me.butExit = New System.Windows.Forms.Button
        Me.butAllTables = New System.Windows.Forms.Button
        Me.ADOConnection1 = New System.Data.OleDb.OleDbConnection
        Me.butStartSearch = New System.Windows.Forms.Button
        Me.butResetCriteria = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(440, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Columns"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'butUpdateColumnList
        '
        Me.butUpdateColumnList.Location = New System.Drawing.Point(288, 160)
        Me.butUpdateColumnList.Name = "butUpdateColumnList"
        Me.butUpdateColumnList.Size = New System.Drawing.Size(56, 56)
        Me.butUpdateColumnList.TabIndex = 16
        Me.butUpdateColumnList.Text = "Update Column List"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Data Type"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'butAllColumns
        '
        Me.butAllColumns.Location = New System.Drawing.Point(352, 80)
        Me.butAllColumns.Name = "butAllColumns"
        Me.butAllColumns.TabIndex = 13
        Me.butAllColumns.Text = "All Columns"
        '
        'butViewResults
        '
        Me.butViewResults.Location = New System.Drawing.Point(352, 328)
        Me.butViewResults.Name = "butViewResults"
        Me.butViewResults.Size = New System.Drawing.Size(80, 23)
        Me.butViewResults.TabIndex = 11
        Me.butViewResults.Text = "View Results"
        '
        'butNoTables
        '
        Me.butNoTables.Location = New System.Drawing.Point(208, 80)
        Me.butNoTables.Name = "butNoTables"
        Me.butNoTables.TabIndex = 14
        Me.butNoTables.Text = "No Tables"
        '
        'butNoColumns
        '
        Me.butNoColumns.Location = New System.Drawing.Point(552, 80)
        Me.butNoColumns.Name = "butNoColumns"
        Me.butNoColumns.TabIndex = 15
        Me.butNoColumns.Text = "No Columns"
        '
        'cbxDataType
        '
        Me.cbxDataType.DropDownWidth = 121
        Me.cbxDataType.Items.AddRange(New Object() {"ANY", "String", "Whole Number", "Real Number", "Date/Time"})
        Me.cbxDataType.Location = New System.Drawing.Point(128, 8)
        Me.cbxDataType.Name = "cbxDataType"
        Me.cbxDataType.Size = New System.Drawing.Size(121, 21)
        Me.cbxDataType.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(88, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Tables:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'clbxTables
        '
        Me.clbxTables.Location = New System.Drawing.Point(24, 112)
        Me.clbxTables.Name = "clbxTables"
        Me.clbxTables.Size = New System.Drawing.Size(256, 199)
        Me.clbxTables.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(16, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Search Value"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'clbxColumns
        '
        Me.clbxColumns.Location = New System.Drawing.Point(352, 112)
        Me.clbxColumns.Name = "clbxColumns"
        Me.clbxColumns.Size = New System.Drawing.Size(272, 199)
        Me.clbxColumns.TabIndex = 7
        '
        'txtSearchValue
        '
        Me.txtSearchValue.Location = New System.Drawing.Point(128, 40)
        Me.txtSearchValue.Name = "txtSearchValue"
        Me.txtSearchValue.Size = New System.Drawing.Size(440, 20)
        Me.txtSearchValue.TabIndex = 4
        Me.txtSearchValue.Text = ""
        '
        'butExit
        '
        Me.butExit.Location = New System.Drawing.Point(552, 328)
        Me.butExit.Name = "butExit"
        Me.butExit.TabIndex = 10
        Me.butExit.Text = "Exit"
        '
        'butAllTables
        '
        Me.butAllTables.Location = New System.Drawing.Point(24, 80)
        Me.butAllTables.Name = "butAllTables"
        Me.butAllTables.TabIndex = 12
        Me.butAllTables.Text = "All Tables"
        '
        'ADOConnection1
        '
        Me.ADOConnection1.ConnectionString = "Provider=SQLOLEDB.1;Persist Security Info=False;User ID=sa;Initial Catalog=Northw" & _
        "ind;Data Source=dbserver.example;"
        '
        'butStartSearch
        '
        Me.butStartSearch.Location = New System.Drawing.Point(24, 328)
        Me.butStartSearch.Name = "butStartSearch"
        Me.butStartSearch.Size = New System.Drawing.Size(88, 23)
        Me.butStartSearch.TabIndex = 8
        Me.butStartSearch.Text = "Start Search"
        '
        'butResetCriteria
        '
        Me.butResetCriteria.Location = New System.Drawing.Point(192, 328)
        Me.butResetCriteria.Name = "butResetCriteria"
        Me.butResetCriteria.Size = New System.Drawing.Size(88, 23)
        Me.butResetCriteria.TabIndex = 9
        Me.butResetCriteria.Text = "Reset Criteria"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(656, 365)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.butUpdateColumnList, Me.butNoColumns, Me.butNoTables, Me.butAllColumns, Me.butAllTables, Me.butViewResults, Me.butExit, Me.butResetCriteria, Me.butStartSearch, Me.clbxColumns, Me.Label4, Me.clbxTables, Me.txtSearchValue, Me.Label3, Me.Label2, Me.Label1, Me.cbxDataType})
        Me.Name = "Form1"
        Me.Text = "Database Search Tool"
        Me.ResumeLayout(False)

    End Sub

End Class
