''' <summary>
''' Lets the user pick tables and columns from the database behind ADOConnection1 and search the
''' chosen columns for a typed value, passing each hit to a ResultsForm. The constructor opens the
''' connection and fills clbxTables from sp_tables. Refreshing fills clbxColumns from sp_columns
''' with "table:column:type" entries, filtered by the type chosen in cbxDataType. A search splits
''' each checked entry back apart and reads the table's key columns with sp_pkeys. It then builds a
''' SELECT returning the column plus those keys and hands each row to AddResult.
''' </summary>
Public Class MainForm

    ''' <summary>
    ''' Created by the first search and reused by later ones; butViewResults does nothing while it
    ''' is still Nothing.
    ''' </summary>
    Private frmResults As ResultsForm

    Public Sub New()
        MyBase.New()

        ' Form1 is set to this instance before the designer code runs.
        Form1 = Me

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ADOConnection1.Open()
        LoadTableList()
    End Sub

    ''' <summary>
    ''' Entry point: runs a new MainForm as the application's message loop on an STA thread.
    ''' </summary>
    <STAThread()> Shared Sub Main()
        Application.Run(New MainForm)
    End Sub

    ''' <summary>
    ''' Adds one unchecked entry per sp_tables row, taken from its TABLE_NAME column; an error is
    ''' shown in a message box and leaves the list as far as it got.
    ''' </summary>
    Private Sub LoadTableList()
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.OleDb.OleDbDataReader
        Dim ErrDesc As System.Exception
        cmd = New System.Data.OleDb.OleDbCommand("exec sp_tables", Me.ADOConnection1)
        clbxTables.Items.Clear()

        Try
            dr = cmd.ExecuteReader()
            While dr.Read
                clbxTables.Items.Add(dr("TABLE_NAME").ToString(), False)
            End While
        Catch ErrDesc
            MsgBox(ErrDesc.ToString)
        Finally
            dr.Close()
            dr = Nothing
            cmd = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds clbxColumns from the checked tables only. For each one, sp_columns lists its
    ''' columns, and those passing CheckDataType are added unchecked as table:column:type, for
    ''' example Orders:Name:12, which ParseSelection later splits back apart.
    ''' </summary>
    Private Sub RefreshColumnList()
        Dim cmd As System.Data.OleDb.OleDbCommand
        Dim dr As System.Data.OleDb.OleDbDataReader
        Dim i As Int32
        Dim strColStringTableColData As String
        Dim strTable As String
        Dim ErrDesc As System.Exception

        clbxColumns.Items.Clear()

        For i = 0 To clbxTables.Items.Count - 1
            If clbxTables.GetItemChecked(i) Then
                strTable = clbxTables.Items.Item(i).ToString
                ' Single quotes in the table name are doubled so the name stays one string literal
                ' in the exec text.
                cmd = New System.Data.OleDb.OleDbCommand("exec sp_columns '" & Replace(strTable, "'", "''") & "'", Me.ADOConnection1)
                dr = cmd.ExecuteReader()
                Try
                    While dr.Read
                        ' DATA_TYPE is the numeric type code from sp_columns; the same code is
                        ' stored in the entry and later picks the WHERE form in BuildSelectString.
                        If CheckDataType(CInt(dr.Item("DATA_TYPE"))) Then
                            strColStringTableColData = strTable & ":" & dr.Item("COLUMN_NAME").ToString() & ":" & dr.Item("DATA_TYPE").ToString()
                            clbxColumns.Items.Add(strColStringTableColData, False)
                        End If
                    End While
                Catch ErrDesc
                    MsgBox(ErrDesc.ToString)
                Finally
                    dr.Close()
                    dr = Nothing
                    cmd = Nothing
                End Try
            End If
        Next
    End Sub


    ''' <summary>
    ''' Compares the upper-cased cbxDataType text against fixed labels. The code sets line up with
    ''' BuildSelectString: "WHOLE NUMBER" takes -7, -6 and 1 to 5, while "REAL NUMBER" also takes 6
    ''' and 7, so it lists whole-number columns too. Any other text returns False for every column,
    ''' leaving the list empty.
    ''' </summary>
    Private Function CheckDataType(ByVal intDataType As Int32) As Boolean
        Select Case UCase(cbxDataType.Text)
            Case "ANY"
                Return True
            Case "STRING"
                Return ((intDataType = -10 Or intDataType = -9 Or intDataType = -1 Or intDataType = 12))
            Case "WHOLE NUMBER"
                Return ((intDataType = -7 Or intDataType = -6 Or (intDataType >= 1 And intDataType < 6)))
            Case "REAL NUMBER"
                Return ((intDataType = -7 Or intDataType = -6 Or (intDataType >= 1 And intDataType <= 7)))
            Case "DATE/TIME"
                Return ((intDataType = 11))
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Calls InitGrid once, then builds and runs one query per checked column entry, passing each
    ''' returned row to AddResult. An error on one column is shown in a message box, and the loop
    ''' moves on to the next entry.
    ''' </summary>
    Public Sub butStartSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butStartSearch.Click
        Dim drDataReader As System.Data.OleDb.OleDbDataReader
        Dim drPKReader As System.Data.OleDb.OleDbDataReader
        Dim strSelect As String
        Dim strTable As String
        Dim strCol As String
        Dim intDataType As Int32
        Dim cmdSearchCommand As System.Data.OleDb.OleDbCommand
        Dim ErrDesc As System.Exception
        Dim i As Int32

        If frmResults Is Nothing Then
            frmResults = New ResultsForm
        End If

        frmResults.InitGrid()

        For i = 0 To clbxColumns.Items.Count - 1
            If clbxColumns.GetItemChecked(i) Then
                ParseSelection(clbxColumns.Items.Item(i).ToString, strTable, strCol, intDataType)
                ' The key reader is closed right after BuildSelectString reads it, because ADO.NET
                ' allows only one open reader per connection and the search command runs on the
                ' same one.
                drPKReader = GetPK(strTable)
                strSelect = BuildSelectString(strTable, strCol, intDataType, drPKReader)
                drPKReader.Close()
                drPKReader = Nothing
                cmdSearchCommand = New System.Data.OleDb.OleDbCommand(strSelect, Me.ADOConnection1)
                Try
                    drDataReader = cmdSearchCommand.ExecuteReader()
                    While drDataReader.Read
                        AddResult(drDataReader, strTable, strCol)
                    End While
                Catch ErrDesc
                    MsgBox(ErrDesc.ToString)
                Finally
                    If Not drDataReader Is Nothing Then
                        drDataReader.Close()
                    End If
                    drDataReader = Nothing
                    cmdSearchCommand = Nothing
                End Try
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the key text from each field after field 0. Field 0 is the searched column because
    ''' BuildSelectString selects it first, so a row with OrderID 7 gives "OrderID=7". The searched
    ''' value itself is then read back by its unquoted column name.
    ''' </summary>
    Private Sub AddResult(ByVal adoResultReader As System.Data.OleDb.OleDbDataReader, _
                          ByVal strTable As String, ByVal strCol As String)
        Dim i As Int32
        Dim strOutputList As String

        For i = 1 To adoResultReader.FieldCount - 1
            strOutputList = strOutputList & (adoResultReader.GetName(i) & "=" & adoResultReader.Item(i).ToString & "; ")
        Next
        ' Drops the trailing "; ", so "A=1; B=2; " becomes "A=1; B=2". A row with no key fields has
        ' none to drop.
        If Len(strOutputList) > 0 Then
            strOutputList = Mid(strOutputList, 1, Len(strOutputList) - 2)
        End If
        frmResults.AddRow(strTable, strCol, strOutputList, adoResultReader.Item(strCol).ToString)
    End Sub

    ''' <summary>
    ''' Splits "Orders:Name:12" at the first two colons into table "Orders" and column "Name",
    ''' trimming both. The type text 12 goes through CInt.
    ''' </summary>
    Private Sub ParseSelection(ByVal strSelection As String, ByRef strTable As String, ByRef strCol As String, ByRef intDataType As Int32)
        Dim i As Int32
        Dim strTempSelString As String

        i = InStr(strSelection, ":")
        strTable = Trim(Mid(strSelection, 1, i - 1))
        strTempSelString = Mid(strSelection, i + 1)
        i = InStr(strTempSelString, ":")
        strCol = Trim(Mid(strTempSelString, 1, i - 1))
        strTempSelString = Mid(strTempSelString, i + 1)
        intDataType = CInt(strTempSelString)
    End Sub

    ''' <summary>
    ''' Returns an open reader over sp_pkeys, one row per key column with COLUMN_NAME, which the
    ''' caller must close. On error it shows the message, and the function ends without a Return, so
    ''' it yields Nothing.
    ''' </summary>
    Private Function GetPK(ByVal strTable As String) As System.Data.OleDb.OleDbDataReader
        Dim cmdSearchCommand As System.Data.OleDb.OleDbCommand
        Dim ErrDesc As System.Exception

        cmdSearchCommand = New System.Data.OleDb.OleDbCommand("exec sp_pkeys @table_name='" & Replace(strTable, "'", "''") & "'", Me.ADOConnection1)

        Try
            Return cmdSearchCommand.ExecuteReader()
        Catch ErrDesc
            MsgBox(ErrDesc.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Produces SELECT column, key columns FROM table WHERE followed by a test chosen by the type
    ''' code. An unhandled code, or search text that does not convert to that type, yields an empty
    ''' string.
    ''' </summary>
    Private Function BuildSelectString(ByVal strTable As String, ByVal strCol As String, ByVal intDataType As Int32, ByVal adoPKReader As System.Data.OleDb.OleDbDataReader) As String
        Dim strSelect As String
        Dim dtSearchValue As Date
        Dim dblSearchValue As Double
        Dim tsOffset As TimeSpan
        Dim ErrDesc As Exception

        ' Table, column and key names are quoted, so that a name holding a space stays one name.
        strTable = QuoteName(strTable)
        strCol = QuoteName(strCol)
        strSelect = "SELECT " & strCol & ", "
        Try
            While adoPKReader.Read
                strSelect = strSelect & QuoteName(adoPKReader.Item("COLUMN_NAME").ToString) & ", "
            End While
        Catch ErrDesc
            MsgBox(ErrDesc.ToString)
        End Try
        ' Drops the trailing ", ". With no key columns, SELECT "Name", becomes SELECT "Name".
        strSelect = Mid(strSelect, 1, Len(strSelect) - 2)
        strSelect = strSelect & " FROM " & strTable & " WHERE " & strCol

        ' Set string to look for search value in commandtext
        Select Case intDataType
            ' String types match anywhere in the value: searching ab gives LIKE '%ab%', with
            ' single quotes doubled.
            Case Is = -10, -9, -1, 12
                strSelect = strSelect & " LIKE '%" & Replace(txtSearchValue.Text, "'", "''") & "%'"
            ' Whole-number types need exact equality. The text is parsed as Int64 and written
            ' back, so 42 yields = 42, and text that is not a number yields the empty string.
            Case Is = -7, -6, 1, 2, 3, 4, 5
                Try
                    Dim i As Int64
                    i = Convert.ToInt64(txtSearchValue.Text)
                    strSelect = strSelect & " = " & Convert.ToString(i)
                Catch
                    strSelect = "" 'return the empty string
                End Try
            ' Real types match within 0.005 either side, so 2.5 gives bounds of 2.495 and 2.505.
            ' The bounds are written with Double.ToString and follow the current culture's number
            ' format.
            Case Is = 6, 7
                Try
                    dblSearchValue = Convert.ToDouble(txtSearchValue.Text)
                    dblSearchValue = dblSearchValue - 0.005
                    strSelect = strSelect & ">=" & dblSearchValue.ToString & " AND " & strCol
                    dblSearchValue = dblSearchValue + 0.01
                    strSelect = strSelect & "<=" & dblSearchValue.ToString
                Catch
                    strSelect = "" 'return the empty string
                End Try
            ' Date/time matches within one minute either side: the value moves back one minute,
            ' then forward two, so 10:30 gives 10:29 to 10:31. Both bounds are quoted and written
            ' in the current culture's date format.
            Case Is = 11
                Try
                    dtSearchValue = Convert.ToDateTime(txtSearchValue.Text)
                    tsOffset = TimeSpan.FromMinutes(1) 'Create 1 minute timespan
                    dtSearchValue = dtSearchValue.Subtract(tsOffset)
                    strSelect = strSelect & ">='" & dtSearchValue.ToString & "' AND "
                    tsOffset = TimeSpan.FromMinutes(2) 'Create 2 minutes timespan
                    dtSearchValue = dtSearchValue.Add(tsOffset)
                    strSelect = strSelect & strCol & "<='" & dtSearchValue.ToString & "'"
                Catch
                    strSelect = "" 'return the empty string
                End Try
            ' Columns listed under "ANY" whose code is not handled above reach this case and get
            ' an empty query.
            Case Else
                strSelect = ""
        End Select
        Return strSelect
    End Function


    ''' <summary>
    ''' Puts a table or column name in double quotes, with any double quote inside it doubled.
    ''' </summary>
    Private Function QuoteName(ByVal strName As String) As String
        ' For example, My"T becomes "My""T".
        Return """" & Replace(strName, """", """""") & """"
    End Function

    Private Sub butUpdateColumnList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butUpdateColumnList.Click
        RefreshColumnList()
    End Sub

    Private Sub butNoColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNoColumns.Click
        Dim i As Int32

        For i = 0 To clbxColumns.Items.Count - 1
            clbxColumns.SetItemChecked(i, False)
        Next
    End Sub

    ''' <summary>
    ''' With no table checked, the rebuild that follows leaves the column list empty.
    ''' </summary>
    Private Sub butNoTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butNoTables.Click
        Dim i As Int32

        For i = 0 To clbxTables.Items.Count - 1
            clbxTables.SetItemChecked(i, False)
        Next
        RefreshColumnList()
    End Sub

    Private Sub butAllColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAllColumns.Click
        Dim i As Int32

        For i = 0 To clbxColumns.Items.Count - 1
            clbxColumns.SetItemChecked(i, True)
        Next
    End Sub

    ''' <summary>
    ''' The rebuild that follows runs sp_columns once for each table in the list.
    ''' </summary>
    Private Sub butAllTables_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butAllTables.Click
        Dim i As Int32

        For i = 0 To clbxTables.Items.Count - 1
            clbxTables.SetItemChecked(i, True)
        Next
        RefreshColumnList()
    End Sub

    ''' <summary>
    ''' The results form exists only after a search has created it, so until then this button shows
    ''' nothing.
    ''' </summary>
    Private Sub butViewResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butViewResults.Click
        If frmResults Is Nothing Then
        Else
            frmResults.Show()
        End If
    End Sub

    ''' <summary>
    ''' Resetting also unchecks all tables through butNoTables_Click, which empties the column list.
    ''' </summary>
    Private Sub butResetCriteria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butResetCriteria.Click
        cbxDataType.Text = "ANY"
        txtSearchValue.Text = ""
        Call butNoTables_Click(Me, Nothing)
    End Sub

    ''' <summary>
    ''' After the form close is requested, End stops the whole application at once.
    ''' </summary>
    Private Sub butExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles butExit.Click
        frmResults = Nothing
        Me.Close()
        End
    End Sub
End Class
