''' <summary>
''' Drives the project window end to end on the forms' thread. A profile file is written and the
''' stock and model tables are reset, then a new project imports the profile, takes typed codes, is
''' saved, is reopened and is closed. Each modal dialog takes the next queued reply in order, so
''' every Reply call comes before the click that opens its dialogs.
''' </summary>
Public Class ProjectTests
    <Fact>
    Public Sub ProjectGridLooksUpCodesSavesOpensAndImportsProfiles()
        Dim profile As String = TempFile("profile.pnwx")
        ' The blank-code entry is dropped on import, and O'B, which is in neither table, gets an
        ' empty description, as the first assert shows.
        IO.File.WriteAllText(profile, "<Profile><Equipment><component>M1</component><count>2</count></Equipment>" &
                             "<Equipment><component> </component><count>9</count></Equipment>" &
                             "<Equipment><component>O'B</component><count>1</count></Equipment>" &
                             "<Equipment><component>B1</component><count>4</count></Equipment></Profile>")
        Dim file As String = TempFile("project.xml")
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   dt_constrdesc.Rows.Add("M1", "Model one", "")
                   f.btnNewProj.PerformClick()
                   Dim p As frmProj = Application.OpenForms.OfType(Of frmProj).Last
                   Dim g As DataGridView = p.Grid1
                   ' Mono's grid leaves out the last row added under it, so the rows are read from the table it shows.
                   Dim rows = Function() Lines(g.DataSource)

                   Ui.Reply(Pick(profile))
                   p.mnuImportProfile.PerformClick()
                   ' M1 takes its description from dt_constrdesc and B1 takes its description from
                   ' dt_stock.
                   Assert.Equal({"M1|2|Model one", "O'B|1|", "B1|4|Bolt"}, rows())

                   ' Both codes go into row 0, so QQ ends up replacing M1 there and keeps M1's
                   ' quantity of 2.
                   For Each typed As String In {"B1", "QQ"}
                       ' Typed in and left: Mono's grid adds stray rows when its editing control is driven.
                       g(0, 0).Value = typed
                       Ui.Raise(g, "OnCellEndEdit", New DataGridViewCellEventArgs(0, 0))
                       Assert.Equal(If(typed = "B1", "Bolt", "Not in database"), g(2, 0).Value)
                   Next
                   Assert.Equal({"QQ|2|Not in database", "O'B|1|", "B1|4|Bolt"}, rows())
                   ' A quantity with no code yet, and a code with no quantity yet.
                   CType(g.DataSource, DataTable).Rows.Add("B1")
                   CType(g.DataSource, DataTable).Rows.Add(Nothing, 3)

                   ' Saving opens three modal forms in this order: the file dialog, an input box
                   ' for the project name, then a message box answered OK.
                   Ui.Reply(Pick(file), Type("Project A"), Button(DialogResult.OK))
                   p.mnuSave.PerformClick()
                   Assert.Equal("Saved to " & file, Shown.Last)
                   Assert.Contains(p.mnuClose, p.mnuFile.MenuItems.Cast(Of MenuItem))

                   ' The name is cleared so that the later assert shows Open restoring it.
                   p.txtProj.Text = ""
                   Ui.Reply(Pick(profile), Pick(file), Button(DialogResult.OK))
                   p.mnuImportProfile.PerformClick()
                   p.mnuOpen.PerformClick()
                   ' The rows equal the saved ones rather than the imported profile, except that
                   ' QQ comes back with an empty description.
                   Assert.Equal({"QQ|2|", "O'B|1|", "B1|4|Bolt", "B1||Bolt", "|3|"}, rows())
                   Assert.Equal("Project A", p.txtProj.Text)
                   p.mnuClose.PerformClick()
                   Assert.True(p.IsDisposed)
               End Sub)
    End Sub
End Class
