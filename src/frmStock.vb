' Shows dt_stock in a grid through a filterable view that opens read-only and sorted by code.
' Pressing Enter in the search box narrows the rows to matching codes, a menu item toggles
' editing, and leaving a cell flags frmNNB's data as changed. The view field is bound once at load
' and then reused by the filter handlers.
Option Compare Text

Public Class frmStock
    ''' <summary>
    ''' Filtering this view hides grid rows without removing anything from dt_stock.
    ''' </summary>
    Dim dv As New DataView
    Private Sub frmStock_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            With Me.DataGridView1
                dv.Table = dt_stock

                .DataSource = dv

                .Sort(.Columns(0), System.ComponentModel.ListSortDirection.Ascending)

                .ReadOnly = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = False

                With Me.DataGridView1
                    ' The header names assume dt_stock has at least four columns in this order;
                    ' with fewer columns an error is raised and caught below.
                    .Columns(0).HeaderText = "Code"
                    .Columns(1).HeaderText = "Units"
                    .Columns(2).HeaderText = "Cost"
                    .Columns(3).HeaderText = "Description"
                    .Columns(3).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill

                End With
            End With
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub DataGridView1_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        ' CellValidated fires when focus leaves a cell, so the flag can be set even when nothing
        ' was actually edited.
        frmNNB.DataHasBeenChanged = True
    End Sub

    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        MsgBox("There is an error in the data. Details:" + vbNewLine + e.Exception.Message, MsgBoxStyle.Critical, "Stock codes")
    End Sub

    Private Sub DataGridView1_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DataGridView1.UserDeletingRow
        Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete this row?", MsgBoxStyle.YesNoCancel, "Stock Items")
        ' Only Yes lets the row be deleted; No and Cancel both cancel the deletion.
        If response = MsgBoxResult.Yes Then

        Else    ' User chose No or Cancel.
            e.Cancel = True
        End If
    End Sub


    Private Sub txtCodeSearch_TextChanged(sender As Object, e As EventArgs) Handles txtCodeSearch.TextChanged


        Try

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub txtCodeSearch_KeyUp(sender As Object, e As KeyEventArgs) Handles txtCodeSearch.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                ' The filter is applied only on Enter. Quotes are doubled so an apostrophe stays
                ' literal: typing O'B gives code LIKE '*O''B*', which matches any code containing
                ' O'B.
                dv.RowFilter = "code LIKE '*" + txtCodeSearch.Text.Replace("'", "''") + "*'"
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
        End Try
    End Sub

    Private Sub mnuClearFilter_Click(sender As Object, e As EventArgs) Handles mnuClearFilter.Click
        dv.RowFilter = ""
    End Sub

    Private Sub UnlockToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles UnlockToolStripMenuItem.Click
        DataGridView1.ReadOnly = Not (DataGridView1.ReadOnly)

        ' Option Compare Text makes this check case-insensitive. The label Lock means the grid was
        ' editable, so this branch locks it and forbids adding or deleting rows.
        If MenuStrip1.Items(0).Text = "Lock" Then
            MenuStrip1.Items(0).Text = "Unlock"
            DataGridView1.AllowUserToAddRows = False
            DataGridView1.AllowUserToDeleteRows = False
        Else
            MenuStrip1.Items(0).Text = "Lock"
            DataGridView1.AllowUserToAddRows = True
            DataGridView1.AllowUserToDeleteRows = True
        End If

    End Sub
End Class
