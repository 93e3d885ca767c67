''' <summary>
''' Drives the stock and construction editors through their grids the way a user would: sorting,
''' code filters, the lock that keeps the grids read-only, cell edits, adding models through
''' frmNewModel, and deleting them. Column reads a grid's bound rows and Enter types into a cell.
''' After each editor closes, the test checks that the edits reached the shared tables, and the
''' stock test also checks the main form's changed flag.
''' </summary>
Public Class FormTests
    Private Function Column(grid As DataGridView, ParamArray columns() As Integer) As String()
        ' Rows without a DataBoundItem, such as the new-row placeholder, are left out; the chosen
        ' columns' values are joined with |.
        Return grid.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.DataBoundItem IsNot Nothing).
            Select(Function(r) String.Join("|", columns.Select(Function(c) r.Cells(c).Value))).ToArray
    End Function

    ' Types text into a grid cell as a user does.
    Private Sub Enter(grid As DataGridView, column As Integer, row As Integer, text As String)
        grid.CurrentCell = grid(column, row)
        ' BeginEdit(True) selects the cell's text so that the text set next replaces it, and
        ' EndEdit commits it.
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.EndEdit()
    End Sub

    <Fact>
    Public Sub EditStockSortsFiltersAndUnlocksForEdits()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("N1", "box", 0.25, "Nut")
                   dt_stock.Rows.Add("B2", "each", 2, "Big bolt")
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   ' Cleared so that the True seen after the editor closes can only come from the
                   ' edit.
                   f.DataHasBeenChanged = False
                   Ui.Reply(Sub(form)
                                Dim s As frmStock = form
                                Dim g As DataGridView = s.DataGridView1
                                ' The rows went in as N1, B2, B1 but show sorted by code.
                                Assert.Equal({"B1", "B2", "N1"}, Column(g, 0))
                                s.txtCodeSearch.Text = "b"
                                Ui.Raise(s.txtCodeSearch, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                                Assert.Equal({"B1", "B2"}, Column(g, 0))
                                s.mnuClearFilter.PerformClick()
                                Assert.Equal(3, Column(g, 0).Length)
                                ' While locked the grid has no new row: NewRowIndex is -1 and only
                                ' the three stock rows count.
                                Assert.Equal({-1, 3}, {g.NewRowIndex, g.Rows.Count})
                                s.UnlockToolStripMenuItem.PerformClick()
                                ' Unlocking relabels the menu item Lock, makes the grid writable
                                ' and adds the new row at index 3.
                                Assert.Equal({"Lock", "False", "3", "4"}, {s.UnlockToolStripMenuItem.Text, g.ReadOnly.ToString, g.NewRowIndex.ToString, g.Rows.Count.ToString})
                                ' Row 0 is B1 after the sort; moving to row 1 ends that row's
                                ' edit, so the units reach dt_stock before the form closes.
                                Enter(g, 1, 0, "pack")
                                g.CurrentCell = g(0, 1)
                                s.Close()
                            End Sub)
                   f.btnEditStock.PerformClick()
                   Assert.Equal("pack", dt_stock.Select("code='B1'").Single()("units"))
                   Assert.True(f.DataHasBeenChanged)
                   f.DataHasBeenChanged = False
               End Sub)
    End Sub

    <Fact>
    Public Sub EditConstructionsShowsEditsRenamesAddsAndDeletesModels()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   dt_constr.Rows.Add("M1", "B1", 2)
                   dt_constr.Rows.Add("M1", "M2", 1)
                   dt_constr.Rows.Add("M2", "B1", 5)
                   dt_constr.Rows.Add("M3", "B1", 3)
                   dt_constrdesc.Rows.Add("M2", "Model two", Nothing)
                   dt_constrdesc.Rows.Add("M1", "Model one", "")
                   Ui.Reply(Sub(form)
                                Dim c As frmConstr = form
                                ' A model's position among the bound rows, looked up afresh
                                ' because renames and deletes move the rows.
                                Dim row = Function(code As String) Array.IndexOf(Column(c.dgConstr, 0), code)
                                ' Mono's grid deletes on the Delete key without raising UserDeletingRow, so it
                                ' is raised first, as the grid does on Windows.
                                Dim delete = Sub(code As String)
                                                 c.dgConstr.ClearSelection()
                                                 c.dgConstr.Rows(row(code)).Selected = True
                                                 Ui.Reply(Button(DialogResult.Yes))
                                                 Ui.Raise(c.dgConstr, "OnUserDeletingRow", New DataGridViewRowCancelEventArgs(c.dgConstr.Rows(row(code))))
                                                 Ui.Raise(c.dgConstr, "ProcessDeleteKey", Keys.Delete)
                                                 Assert.Equal("Are you sure you want to delete this Model?", Shown.Last)
                                             End Sub
                                ' The first model is shown, its lines described from stock or models.
                                Assert.Equal({"B1|2|Bolt", "M2|1|Model two"}, Column(c.dgStock, 1, 2, 3))
                                ' Unchecking chkStLock lets the lines be edited; column 2 is the
                                ' quantity, so B1's 2 becomes 7.
                                c.chkStLock.Checked = False
                                Enter(c.dgStock, 2, 0, "7")
                                ' The arrow keys move to the next model's empty remark, with no click.
                                c.dgConstr.CurrentCell = c.dgConstr(2, 1)
                                Assert.Equal({"M1B17", "M1M21"}, dt_constr.Select("code='M1'", "stockcode").Select(Function(r) r(0) & r(1) & r(2)))
                                ' Mono's grid does not redraw the lines after the table under it is refilled.
                                Assert.Equal({"M2|B1|5|Bolt"}, Lines(c.dgStock.DataSource))
                                c.dgConstr.CurrentCell = c.dgConstr(0, 0)

                                ' A lone quote as search text leaves the models list empty.
                                c.txtSearchCode.Text = "'"
                                Ui.Raise(c.txtSearchCode, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                                Assert.Empty(Column(c.dgConstr, 0))
                                c.mnuClearFilter.PerformClick()

                                ' M3 has an item but no description row until this add puts it in
                                ' the list.
                                Ui.Reply(Sub(m As frmNewModel)
                                             m.txtCode.Text = "M3"
                                             m.txtDesc.Text = "Model three"
                                             m.btnAdd.PerformClick()
                                         End Sub)
                                c.btnAdd.PerformClick()
                                Assert.Equal({"M1", "M2", "M3"}, Column(c.dgConstr, 0))
                                ' Adding M1 again breaks the table's unique rule: the message
                                ' naming M1 is answered with OK, Cancel closes the form, and the
                                ' description count stays at 3.
                                Ui.Reply(Sub(m As frmNewModel)
                                             m.txtCode.Text = "M1"
                                             m.btnAdd.PerformClick()
                                             m.btnCancel.PerformClick()
                                         End Sub, Button(DialogResult.OK))
                                c.btnAdd.PerformClick()
                                Assert.Contains("M1", Shown.Last)
                                Assert.Equal(3, dt_constrdesc.Rows.Count)

                                ' Unlocking the models grid makes remark and code editable; the
                                ' remark lands in M2's description row at once.
                                c.UnlockToolStripMenuItem.PerformClick()
                                Enter(c.dgConstr, 2, row("M2"), "A remark")
                                Assert.Equal("A remark", dt_constrdesc.Select("code='M2'").Single()("remark"))
                                c.dgConstr.CurrentCell = c.dgConstr(0, row("M1"))
                                Enter(c.dgConstr, 0, row("M1"), "M0")
                                ' A selected model that is not the one shown, then the one shown.
                                delete("M2")
                                c.dgConstr.CurrentCell = c.dgConstr(0, row("M3"))
                                delete("M3")
                                Assert.Equal({"M0"}, Column(c.dgConstr, 0))
                                c.Close()
                            End Sub)
                   f.btnEditConstr.PerformClick()
                   ' Only M0's two lines remain: M2's and M3's own items went with those models,
                   ' while the line using M2 as a part was renamed along with M1 and kept.
                   Assert.Equal({"M0|B1|7", "M0|M2|1"}, Lines(dt_constr).OrderBy(Function(l) l))
               End Sub)
    End Sub
End Class
