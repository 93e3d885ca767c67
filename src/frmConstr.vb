Option Compare Text
Imports System.ComponentModel ' EventArgs, etc.
Imports System.Security.Permissions
Public Class frmConstr
    Dim currConstr As String = ""
    Dim dt_st As DataTable = New DataTable()
    Dim Loading As Boolean
    Dim dv As New DataView

    Private Sub frmConstr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' This saves the lines of the model still selected when the form closes.
        SaveStockItems()
    End Sub

    Private Sub frmConstr_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Try

            ' define asks for tables
            Dim c(3) As DataColumn
            c(0) = New DataColumn("code", GetType(String))
            c(1) = New DataColumn("stockcode", GetType(String))
            c(2) = New DataColumn("qty", GetType(Single))
            c(3) = New DataColumn("desc", GetType(String))
            dt_st = New DataTable

            For Each t As DataColumn In c
                dt_st.Columns.Add(t)
            Next

            Loading = True
            dv.Table = dt_constrdesc
            dgConstr.DataSource = dv
            dgConstr.Sort(dgConstr.Columns(0), System.ComponentModel.ListSortDirection.Ascending)
            ' Then set the constructions table read only, no adding/deleting
            With dgConstr
                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeRows = False
            End With


            chkStLock.Checked = True
            ' Setting Checked raises CheckedChanged only if the value changes, so the handler is
            ' called directly to apply the locked state even when the box was already checked.
            chkStLock_CheckedChanged(Nothing, Nothing)
            Loading = False
            With dgConstr
                .Columns(0).HeaderText = "Code"
                .Columns(1).HeaderText = "Description"
                .Columns(2).HeaderText = "Remark"
                .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            End With
            ' Assign the first row in the Constructions table to be the current construction

            If dgConstr.Rows.Count > 0 Then
                ' CellClick reads CurrentCell and ignores its arguments, so the cell must be set
                ' before calling it with Nothing.
                dgConstr.CurrentCell = dgConstr(0, 0)
                Dim i As Integer = dgConstr.CurrentCell.RowIndex
                currConstr = dgConstr(0, i).Value
                dgConstr_CellClick(Nothing, Nothing)
                ' dgStock has columns only after CellClick has bound dt_st, so the headers are set
                ' here.
                With dgStock
                    .Columns(0).HeaderText = "Construction Code"
                    .Columns(1).HeaderText = "Code"
                    .Columns(2).HeaderText = "Quantity"
                    .Columns(3).HeaderText = "Description"
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                    .Columns(3).ReadOnly = True
                End With
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dgConstr_CellClick(sender As Object, e As EventArgs) Handles dgConstr.CellClick, dgConstr.CurrentCellChanged
        ' When the current cell is changed from the constructions codes side of the screen (a click,
        ' the arrow keys or a search), we must populate and sort the stock codes side
        Try
            ' A search that leaves no model, or closing, leaves no current cell: the lines shown stay.
            If dgConstr.CurrentCell Is Nothing Then Return
            dgStock.ReadOnly = True
            chkStLock.Checked = True
            chkStLock_CheckedChanged(Nothing, Nothing)

            Dim i As Integer = dgConstr.CurrentCell.RowIndex
            If Not IsDBNull(dgConstr(0, i).Value) Then

                currConstr = dgConstr(0, i).Value

                Dim dr As DataRow()
                dr = dt_constr.Select("code='" & currConstr.Replace("'", "''") & "'", "stockcode")
                dt_st.Clear()
                ' Go through the dt_constr Datatable and construct temp table (dt_st) that is bound to the datagridview
                For Each dr1 In dr
                    Dim newrow As DataRow = dt_st.Rows.Add()
                    ' Copying by index assumes dt_constr's first columns are code, stockcode and
                    ' qty in that order, and that it has no more than the four columns of dt_st.
                    For j As Integer = 0 To dt_constr.Columns.Count - 1
                        newrow(j) = dr1(j)
                    Next
                    ' Assign the stock item's description from dt_stock:
                    Dim stdr As DataRow() = dt_stock.Select("code='" & dr1(1).ToString.Replace("'", "''") & "'")
                    ' The stock table description takes priority. dt_constrdesc is the fallback,
                    ' so a line that names another model still shows a description. With neither,
                    ' desc stays empty.
                    If stdr.Count > 0 Then
                        newrow(3) = stdr(0)("desc")
                    Else

                        ' if no stock items reassign descriptions:
                        Dim stdr1 As DataRow() = dt_constrdesc.Select("code='" & dr1(1).ToString.Replace("'", "''") & "'")
                        If stdr1.Count > 0 Then
                            newrow(3) = stdr1(0)("desc")
                        End If
                    End If
                Next
                ' Assign the table to the stocxks grid
                dgStock.DataSource = dt_st
                If dgStock.ColumnCount > 0 Then
                    ' Every row in dt_st carries currConstr, so the code column is hidden. It is
                    ' filled in for new rows by CellEnter.
                    dgStock.Columns(0).Visible = False
                End If
            Else
                ' no row in constructions table so clear codes
                dt_st.Clear()
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dgStock_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles dgStock.CellEnter
        Debug.Print(dgStock.CurrentRow.IsNewRow & ";" & e.RowIndex)
        If Not chkStLock.Checked Then
            ' Appending "" turns DBNull or Nothing into an empty string for the comparison.
            If dgStock.CurrentRow.IsNewRow And dgStock(0, e.RowIndex).Value & "" = "" Then
                ' automatically put in the current construction code
                dgStock(0, e.RowIndex).Value = currConstr
            End If
        End If
    End Sub

    Private Sub dgStock_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgStock.CellValidated
        frmNNB.DataHasBeenChanged = True
    End Sub


    Private Sub chkStLock_CheckedChanged(sender As Object, e As EventArgs) Handles chkStLock.CheckedChanged
        If chkStLock.Checked Then
            dgStock.ReadOnly = True
            dgStock.AllowUserToDeleteRows = False
        Else
            dgStock.ReadOnly = False
            dgStock.AllowUserToDeleteRows = True
            ' Descriptions are looked up, not typed, so they stay read-only even when the grid is
            ' unlocked.
            dgStock.Columns(3).ReadOnly = True
        End If
    End Sub

    Private Sub dgConstr_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles dgConstr.CellValidated
        frmNNB.DataHasBeenChanged = True
    End Sub

    Private Sub dgConstr_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgConstr.CellValidating
        ' Only the code column renames; the others hold descriptions and remarks, which may be empty.
        If e.ColumnIndex <> 0 Then Return
        ' get the previous code (before validating to a new one)
        Dim oldcode As String = dgConstr(e.ColumnIndex, e.RowIndex).Value
        Dim newcode As String = e.FormattedValue
        ' get all codes that match that in the constr table with the old code (should only be 1):
        Dim dr As DataRow()
        dr = dt_constr.Select("code='" & oldcode.Replace("'", "''") & "'")
        ' Renaming every matching dt_constr row keeps the model's stock lines attached to it after
        ' its code changes.
        For Each dr1 In dr
            ' update change of construction code in dt_constr table
            dr1("code") = newcode
        Next
        ' The lines of the model shown are renamed too, or saving them would bring back the old code.
        If oldcode = currConstr Then
            currConstr = newcode
            For Each r As DataRow In dt_st.Rows
                r("code") = newcode
            Next
        End If
    End Sub

    Private Sub dgConstr_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgConstr.DataError
        MsgBox("There is an error in the data. Details:" & vbCrLf & e.Exception.Message, vbCritical, "Models")
    End Sub

    Private Sub dgConstr_RowLeave(sender As Object, e As DataGridViewCellEventArgs) Handles dgConstr.RowLeave
        Try
            ' RowLeave fires while the grid is bound and sorted during load. Saving then would
            ' delete the current model's lines in dt_constr and put back nothing, because dt_st is
            ' still empty.
            If Loading Then Return
            ' RowLeave fires before CellClick sets currConstr to the new row, so this still saves
            ' the model being left.
            SaveStockItems()
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub


    Private Sub UnlockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockToolStripMenuItem.Click
        Try
            ' Both flags start as ReadOnly True and deletes off and are toggled together, so they
            ' always stay in step with the menu text.
            dgConstr.ReadOnly = Not dgConstr.ReadOnly
            dgConstr.AllowUserToDeleteRows = Not dgConstr.AllowUserToDeleteRows
            If UnlockToolStripMenuItem.Text = "Unlock" Then
                UnlockToolStripMenuItem.Text = "Lock"
            Else
                UnlockToolStripMenuItem.Text = "Unlock"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub dgStock_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles dgStock.CellValidating

    End Sub

    Private Sub dgStock_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgStock.UserDeletingRow
        ' basically just want the system to also delete the bound datatable (dt_st) record without messing up the binding (i.e. no rebinding to ds required)
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete this row?", vbYesNoCancel, "Stock Items")
        ' Only Yes lets the row go; No and Cancel both cancel the delete.
        Select Case response
            Case vbYes
            Case Else
                e.Cancel = True
        End Select

    End Sub

    Private Sub dgStock_Validated(sender As Object, e As EventArgs) Handles dgStock.Validated
        SaveStockItems()
    End Sub


    Private Sub SaveStockItems()
        'Saves the current construction stock item list to the main Constructions stock list table 
        Try
            ' First delete all the stock items associated with the current construction
            Dim dr As DataRow() = dt_constr.Select("code='" & currConstr.Replace("'", "''") & "'")
            For Each r In dr
                r.Delete()
            Next
            ' Copy the back to the main datatable:
            For Each r As DataRow In dt_st.Rows
                Dim row = dt_constr.Rows.Add()
                For j As Integer = 0 To 2
                    row(j) = r(j)
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try

    End Sub

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        ' Show the screen that enables the user to add a new model:
        Dim frmaddModel As New frmNewModel()
        frmaddModel.ShowDialog()

    End Sub

    Private Sub dgConstr_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles dgConstr.UserDeletingRow
        ' basically just want the system to also delete the bound datatable (dt_st) record without messing up the binding (i.e. no rebinding to ds required)
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete this Model?", vbYesNoCancel, "Construction Models")
        Select Case response
            Case vbYes
                ' also have to delete it from the construction table as well (the stock lines will get done automatically
                ' delete its construction entry from the constr table and all its related lines too...
                ' The event comes once for each selected row, which need not be the current one.
                Dim currcode As String = e.Row.Cells(0).Value
                ' This removes the model's stock lines from dt_constr. The model row itself is
                ' removed from dt_constrdesc through the grid's DataView. When the model is the one
                ' shown, dt_st is emptied too, or saving the lines of the model being left (RowLeave,
                ' closing) would put them back.
                Dim dr As DataRow() = dt_constr.Select("code='" & currcode.Replace("'", "''") & "'")
                For Each r In dr
                    r.Delete()
                Next
                If currcode = currConstr Then dt_st.Clear()
            Case Else
                e.Cancel = True
        End Select

    End Sub

    Private Sub mnuClearFilter_Click(sender As Object, e As EventArgs) Handles mnuClearFilter.Click
        dv.RowFilter = ""
    End Sub

    Private Sub txtSearchCode_KeyUp(sender As Object, e As KeyEventArgs) Handles txtSearchCode.KeyUp
        If e.KeyCode = Keys.Enter Then
            ' Wildcards on both sides give a substring match. With Option Compare Text set, an
            ' empty box matches every code.
            dv.RowFilter = "code like '*" & txtSearchCode.Text.Replace("'", "''") & "*'"
        End If
    End Sub

    Private Sub dgStock_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles dgStock.CellValueChanged
        ' if an entry has been changed in the dg, clear the desc on the row
        Try
            If Not IsNothing(sender.CurrentRow) Then
                ' The old description no longer fits the changed line. It is only looked up again
                ' when the model is reselected.
                sender.CurrentRow.Cells(3).Value = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub
End Class
