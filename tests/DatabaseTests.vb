''' <summary>
''' Exercises the main form's database files end to end. Save stores the three tables with a title
''' and date, New asks before it empties them, and Open brings all of that back, also from a DataSet
''' XML file with an inline schema. The tests also cover the recent-files menu and its nnb.ini
''' store, the periodic backup, and the save question asked when the form closes with changes.
''' </summary>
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
                   ' The replies are queued in the order the save asks for them: the file, then
                   ' the title, then OK.
                   Ui.Reply(Pick(file), Type("My title"), Button(DialogResult.OK))
                   f.mnuFileSave.PerformClick()
                   Assert.Equal("Saved to " & file, Shown.Last)
                   Assert.False(f.DataHasBeenChanged)
                   ' The date label is kept so that reopening can be shown to restore the saved
                   ' date rather than set a new one.
                   Dim saved As String = f.lblDate.Text

                   ' New is tried twice: No leaves the one stock row, and Yes empties all three
                   ' tables and blanks both the title box and the date label.
                   Ui.Reply(Button(DialogResult.No))
                   f.mnuFileNew.PerformClick()
                   Assert.Equal(1, dt_stock.Rows.Count)
                   Ui.Reply(Button(DialogResult.Yes))
                   f.mnuFileNew.PerformClick()
                   Assert.Equal(0, dt_stock.Rows.Count + dt_constr.Rows.Count + dt_constrdesc.Rows.Count)
                   Assert.Equal("", f.txttitle.Text & f.lblDate.Text)

                   ' Open takes the file and an OK; the price 1.5 and the quantity 4 come back
                   ' equal to what was saved when compared as text.
                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.mnuFileOpen.PerformClick()
                   Assert.Equal(file & " has been loaded", Shown.Last)
                   Assert.Equal({"My title", saved}, {f.txttitle.Text, f.lblDate.Text})
                   Assert.Equal({"B1", "each", "1.5", "Bolt"}, dt_stock.Rows(0).ItemArray.Select(Function(v) v.ToString))
                   Assert.Equal({"M1", "B1", "4"}, dt_constr.Rows(0).ItemArray.Select(Function(v) v.ToString))
                   Assert.Equal({"M1", "Model one", "remark"}, dt_constrdesc.Rows(0).ItemArray.Select(Function(v) v.ToString))
               End Sub)
    End Sub

    <Fact>
    Public Sub OpenReadsDataSetFileWithInlineSchema()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   Dim ds As New DataSet
                   ' Clones of the live tables carry their names (Stock, constr_items,
                   ' Constr_description) and columns into the file's inline schema, so Open must
                   ' load rows from a plain DataSet file as well.
                   For Each t As DataTable In {dt_stock, dt_constr, dt_constrdesc}
                       ds.Tables.Add(t.Clone)
                   Next
                   ds.Tables("Stock").Rows.Add("S1", "m", 2, "Strut")
                   ds.Tables("constr_items").Rows.Add("K1", "S1", 3)
                   ds.Tables("Constr_description").Rows.Add("K1", "Kit", "")
                   Dim file As String = TempFile("dataset.xml")
                   ds.WriteXml(file, XmlWriteMode.WriteSchema)
                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.mnuFileOpen.PerformClick()
                   Assert.Equal({"S1", "K1", "Kit"}, {dt_stock.Rows(0)("code"), dt_constr.Rows(0)("code"), dt_constrdesc.Rows(0)("desc")})
               End Sub)
    End Sub

    <Fact>
    Public Sub RecentFilesHeadTheMenuSurviveAndReopen()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   f.txttitle.Text = "Recent"
                   Dim first As String = TempFile("recent1.xml"), second As String = TempFile("recent2.xml")
                   For Each file As String In {first, second}
                       Ui.Reply(Pick(file), Button(DialogResult.OK))
                       f.mnuFileSave.PerformClick()
                   Next
                   ' Saving to first and then second puts the newest at the head: index 3 is the
                   ' separator, 4 is second as &1 and 5 is first as &2.
                   Dim items As Menu.MenuItemCollection = f.mnuFile.MenuItems
                   Assert.Equal({"-", "&1 " & second, "&2 " & first}, {items(3).Text, items(4).Text, items(5).Text})

                   ' Another run reads the same nnb.ini.
                   Dim again As New MruList("Nuts 'n' Bolts", New MenuItem, 6)
                   ' The detached MenuItem leaves the visible menu alone; LastSavedFile still
                   ' names second, the latest save.
                   Assert.Equal(second, again.LastSavedFile)

                   ' The title is blanked so that reopening first from the &2 entry visibly
                   ' restores Recent from the file; first then moves up to &1 at index 4.
                   f.txttitle.Text = ""
                   Ui.Reply(Button(DialogResult.OK))
                   items(5).PerformClick()
                   Assert.Equal({first & " has been loaded", "Recent"}, {Shown.Last, f.txttitle.Text})
                   Assert.Equal("&1 " & first, f.mnuFile.MenuItems(4).Text)

                   ' A fresh form with the list attached asks on showing whether to reopen the
                   ' head of the list, named by file name only; No is the reply, and DoEvents lets
                   ' the form finish starting before it is disposed.
                   Dim restarted As New frmNNB
                   Licensed.WithoutLicenceCheck(restarted)
                   restarted.m_MruList = New MruList("Nuts 'n' Bolts", restarted.mnuFile, 6)
                   Ui.Reply(Button(DialogResult.No))
                   restarted.Show()
                   Application.DoEvents()
                   restarted.Dispose()
                   Assert.Equal("Do you want to reopen recent1.xml?", Shown.Last)
               End Sub)
    End Sub

    <Fact>
    Public Sub BackupTickWritesNewFileAndLeavesFlagsAndList()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   f.txttitle.Text = "Backed up"
                   f.DataHasBeenChanged = True
                   Dim list As String = f.m_MruList.LastSavedFile
                   ' Backups already in the temp folder are listed first, so that Except isolates
                   ' the one file this tick writes.
                   Dim before As String() = Directory.GetFiles(Path.GetTempPath, "NNB_backup_*.xml")
                   Assert.Equal({True, 600000}, {f.timSaveToBackup.Enabled, f.timSaveToBackup.Interval})
                   ' 600000 ms is ten minutes; raising OnTick runs the handler at once.
                   Ui.Raise(f.timSaveToBackup, "OnTick", EventArgs.Empty)
                   Dim made As String() = Directory.GetFiles(Path.GetTempPath, "NNB_backup_*.xml").Except(before).ToArray
                   Assert.Single(made)
                   Assert.Contains("title=""Backed up""", IO.File.ReadAllText(made(0)))
                   IO.File.Delete(made(0))
                   ' A backup shows no message, keeps the changed flag set and leaves the last
                   ' saved file as it was, so it does not count as a save.
                   Assert.Empty(Shown)
                   Assert.True(f.DataHasBeenChanged)
                   Assert.Equal(list, f.m_MruList.LastSavedFile)
                   f.DataHasBeenChanged = False
               End Sub)
    End Sub

    <Fact>
    Public Sub ClosingWithChangesAsksToSaveAndOnlyCancelKeepsItOpen()
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   f.DataHasBeenChanged = True
                   ' Cancel on the save question must stop the close: that single question is
                   ' shown and the form stays visible.
                   Ui.Reply(Button(DialogResult.Cancel))
                   f.Close()
                   Assert.Equal({"Do you want to save the database?"}, Shown)
                   Assert.True(f.Visible)
                   ' With m_DataDirty set and No as the answer, FormClosing leaves Cancel false,
                   ' so the close goes ahead without saving.
                   f.m_DataDirty = True
                   Dim closing As New FormClosingEventArgs(CloseReason.UserClosing, False)
                   Ui.Reply(Button(DialogResult.No))
                   Ui.Raise(f, "OnFormClosing", closing)
                   Assert.False(closing.Cancel)
                   f.m_DataDirty = False
                   f.DataHasBeenChanged = False
               End Sub)
    End Sub
End Class
