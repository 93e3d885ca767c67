Public Class DatabaseTests
    <Fact>
    Public Sub SaveAsksForTitleAndOpenReadsItBack()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   dt_constr.Rows.Add("M1", "B1", 4)
                   dt_constrdesc.Rows.Add("M1", "Model one", "remark")
                   f.DataHasBeenChanged = True
                   Dim file As String = TempFile("db.xml")
                   Ui.Reply(Pick(file), Type("My title"), Button(DialogResult.OK))
                   f.mnuFileSave.PerformClick()
                   Assert.Equal("Saved to " & file, Shown.Last)
                   Assert.False(f.DataHasBeenChanged)
                   Dim saved As String = f.lblDate.Text

                   Ui.Reply(Button(DialogResult.No))
                   f.mnuFileNew.PerformClick()
                   Assert.Equal(1, dt_stock.Rows.Count)
                   Ui.Reply(Button(DialogResult.Yes))
                   f.mnuFileNew.PerformClick()
                   Assert.Equal(0, dt_stock.Rows.Count + dt_constr.Rows.Count + dt_constrdesc.Rows.Count)
                   Assert.Equal("", f.txttitle.Text & f.lblDate.Text)

                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.mnuFileOpen.PerformClick()
                   Assert.Equal(file & " has been loaded", Shown.Last)
                   Assert.Equal({"My title", saved}, {f.txttitle.Text, f.lblDate.Text})
                   Assert.Equal({"B1", "each", "1.5", "Bolt"}, dt_stock.Rows(0).ItemArray.Select(Function(v) v.ToString))
                   Assert.Equal({"M1", "B1", "4"}, dt_constr.Rows(0).ItemArray.Select(Function(v) v.ToString))
                   Assert.Equal({"M1", "Model one", "remark"}, dt_constrdesc.Rows(0).ItemArray.Select(Function(v) v.ToString))
               End Sub)
    End Sub
End Class
