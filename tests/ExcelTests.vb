' Builds small .xls workbooks with NPOI, feeds them to the main form's stock and construction
' import buttons, and reads the project form's exported workbooks back with NPOI to check their
' cells. Workbook writes the sheets made by Sheet to a temp file, and each sheet's first array
' becomes its header row. Codes and Rows flatten tables and sheets to strings, with cells joined
' by |, so that whole contents compare in one assertion. The import tests also show how the import
' options choose between overwriting, keeping and clearing rows.
Imports NPOI.SS.UserModel

Public Class ExcelTests
    ' Writes a workbook (.xls) with the given sheets; Nothing leaves a cell empty.
    Private Function Workbook(name As String, ParamArray sheets() As KeyValuePair(Of String, Object()())) As String
        Dim wb As IWorkbook = New NPOI.HSSF.UserModel.HSSFWorkbook
        For Each sheet As KeyValuePair(Of String, Object()()) In sheets
            Dim sh As ISheet = wb.CreateSheet(sheet.Key)
            For r As Integer = 0 To sheet.Value.Length - 1
                Dim row As IRow = sh.CreateRow(r)
                For c As Integer = 0 To sheet.Value(r).Length - 1
                    Dim v As Object = sheet.Value(r)(c)
                    ' Only String and Double make a cell, so Nothing, and also an Integer literal,
                    ' leaves the cell missing; the numbers below are therefore written as 2.0 or
                    ' 5.0.
                    If TypeOf v Is String Then row.CreateCell(c).SetCellValue(CStr(v))
                    If TypeOf v Is Double Then row.CreateCell(c).SetCellValue(CDbl(v))
                Next
            Next
        Next
        Dim file As String = TempFile(name)
        Using fs As FileStream = IO.File.Create(file)
            wb.Write(fs)
        End Using
        Return file
    End Function

    Private Function Sheet(name As String, ParamArray rows()() As Object) As KeyValuePair(Of String, Object()())
        Return New KeyValuePair(Of String, Object()())(name, rows)
    End Function

    Private Function Codes(dt As DataTable) As String
        ' Rows are separated by spaces, so an expected string such as M1|B1|2 M1|N1|3 reads as two
        ' rows.
        Return String.Join(" ", Lines(dt))
    End Function

    <Fact>
    Public Sub ImportStockSkipsHeaderStopsAtEmptyCodeAndHonoursOptions()
        ' The fourth data row has no code, so X9 after it must never load.
        Dim file As String = Workbook("stock.xls", Sheet("Stock",
            {"Code", "Units", "Price", "Description"},
            {"B1", "each", 2.5, " New bolt "},
            {"N1", "box", 0.25, "Nut"},
            {Nothing, "each", 1.0, "no code"},
            {"X9", "each", 1.0, "after the gap"}))
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   dt_stock.Rows.Add("W1", "each", 0.1, "Washer")
                   ' With chkSt1 off and radSt2 on, B1 takes the file's price and trimmed
                   ' description and ends up after W1, and N1 is added; the count of 2 leaves out
                   ' X9 below the empty code.
                   f.chkSt1.Checked = False
                   f.radSt2.Checked = True
                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.btnImpStock.PerformClick()
                   Assert.Equal("2 stock records loaded", Shown.Last)
                   Assert.Equal("W1|each|0.1|Washer B1|each|2.5|New bolt N1|box|0.25|Nut", Codes(dt_stock))

                   ' The table's second row is now B1; under radSt3 an existing code keeps its
                   ' fields, so neither B1 nor N1 counts and the edited description survives.
                   dt_stock.Rows(1)("desc") = "Kept"
                   f.radSt3.Checked = True
                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.btnImpStock.PerformClick()
                   Assert.Equal("0 stock records loaded", Shown.Last)
                   Assert.Equal("Kept", dt_stock.Rows(1)("desc"))

                   ' Checking chkSt1 drops W1, which the file lacks, leaving just the file's two
                   ' coded rows.
                   f.chkSt1.Checked = True
                   Ui.Reply(Pick(file), Button(DialogResult.OK))
                   f.btnImpStock.PerformClick()
                   Assert.Equal("B1|each|2.5|New bolt N1|box|0.25|Nut", Codes(dt_stock))
                   ' The options are put back to the values the test set at its start.
                   f.chkSt1.Checked = False
                   f.radSt2.Checked = True
               End Sub)
    End Sub

    <Fact>
    Public Sub ImportConstructionReadsBothLayoutsAndDescriptions()
        ' Shared by both workbooks; M1 appears twice and M2 has no remark.
        Dim descriptions As KeyValuePair(Of String, Object()()) = Sheet("Construction Descriptions",
            {"code", "desc", "remark"}, {"M1", "Model one", "r1"}, {"M1", "Repeated", Nothing}, {"M2", "Model two", Nothing})
        ' In the four-column layout the second item has no stock code, so its alternative N1 is
        ' taken.
        Dim four As String = Workbook("constr4.xls", Sheet("Construction Items",
            {"code", "stock code", "alternative", "qty"}, {"M1", "B1", Nothing, 2.0}, {"M1", Nothing, "N1", 3.0}), descriptions)
        Dim three As String = Workbook("constr3.xls", Sheet("Construction Items",
            {"code", "stock code", "qty"}, {"M2", "B1", 5.0}), descriptions)
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   f.chkCo.Checked = True
                   Ui.Reply(Pick(four), Button(DialogResult.OK))
                   f.btnImpConstr.PerformClick()
                   ' The first message is skipped. The repeated M1, the second data row of the
                   ' descriptions sheet, gives the row 2 error while both items still load, and
                   ' the quantity 2.0 is held as 2.
                   Assert.Equal({"Error processing row 2", "2 contruction items loaded"}, Shown.Skip(1))
                   Assert.Equal("M1|B1|2 M1|N1|3", Codes(dt_constr))
                   Assert.Equal("M1|Model one|r1 M2|Model two|", Codes(dt_constrdesc))

                   ' With chkCo still checked, importing the three-column layout replaces the
                   ' earlier M1 items, leaving only M2's single line.
                   Ui.Reply(Pick(three), Button(DialogResult.OK))
                   f.btnImpConstr.PerformClick()
                   Assert.Equal("M2|B1|5", Codes(dt_constr))
                   f.chkCo.Checked = False
               End Sub)
    End Sub

    ' The rows of a workbook's sheet, cells joined by |.
    Private Function Rows(file As String, name As String) As String()
        Dim wb As IWorkbook
        Using fs As FileStream = IO.File.OpenRead(file)
            wb = WorkbookFactory.Create(fs)
        End Using
        Dim sh As ISheet = wb.GetSheet(name)
        ' Each row from 0 to LastRowNum is read through GetRow, so the export must create every
        ' row up to the last; a row with no cells reads as an empty string.
        Return Enumerable.Range(0, sh.LastRowNum + 1).Select(Function(r) String.Join("|", sh.GetRow(r).Cells.Select(Function(c) c.ToString))).ToArray
    End Function

    <Fact>
    Public Sub ExportExpandsModelsIntoStockCodesWithCostsTheSameEachTime()
        ' Worked figures: M1 holds 2 B1 and 1 N1, so 3 M1 give 6 B1 and 3 N1, and with the direct
        ' 2 and 0.5 B1 totals 8.5. Cost is 8.5 × 1.5 + 3 × 0.25 = 12.75 + 0.75 = 13.5. ZZ is in
        ' neither table, so it goes to Invalid Codes.
        Dim project As String = TempFile("export.xml")
        IO.File.WriteAllText(project, "<nnb_project title=""P1"" saved="""" remark=""""><items>" &
            "<item><code>B1</code><qty>2</qty></item><item><code>M1</code><qty>3</qty></item>" &
            "<item><code>ZZ</code><qty>0.5</qty></item><item><code>B1</code><qty>0.5</qty></item></items></nnb_project>")
        Dim first As String = TempFile("export1.xls"), second As String = TempFile("export2.xls")
        Ui.Run(Sub()
                   Dim f As frmNNB = Licensed.Main()
                   ClearDB()
                   dt_stock.Rows.Add("B1", "each", 1.5, "Bolt")
                   dt_stock.Rows.Add("N1", "box", 0.25, "Nut")
                   dt_constr.Rows.Add("M1", "B1", 2)
                   dt_constr.Rows.Add("M1", "N1", 1)
                   dt_constrdesc.Rows.Add("M1", "Model one", "")
                   f.btnNewProj.PerformClick()
                   ' The project form is the last open frmProj; OpenXML then loads the project
                   ' file directly, without a file dialog.
                   Dim p As frmProj = Application.OpenForms.OfType(Of frmProj).Last
                   ' Five replies are queued: one OK, then a file and an OK for each of the two
                   ' exports.
                   Ui.Reply(Button(DialogResult.OK), Pick(first), Button(DialogResult.OK), Pick(second), Button(DialogResult.OK))
                   p.OpenXML(project)
                   p.mnuExport.PerformClick()
                   ' Again where a comma is the decimal separator.
                   Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
                   ' de-DE writes 0.5 as 0,5, so equal sheets from both runs show that quantities
                   ' and prices come out the same whatever the thread culture.
                   Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
                   Try
                       p.mnuExport.PerformClick()
                   Finally
                       Threading.Thread.CurrentThread.CurrentCulture = culture
                   End Try
                   Assert.Equal("Saved to " & second, Shown.Last)
                   p.Close()
               End Sub)
        ' Only the first two rows are checked here; the third row is left out of every check,
        ' including the comparison of the two runs.
        Assert.Equal({"Code|Quantity|Units|Unit price|Description", "Project: P1"}, Rows(first, "StockCodes").Take(2))
        Assert.Equal({"", "B1|8.5|each|1.5|Bolt", "N1|3|box|0.25|Nut", "", "", "Total Cost|13.5"}, Rows(first, "StockCodes").Skip(3))
        ' The two B1 lines of the project are merged into one row of 2.5, while M1 stays a single
        ' component.
        Assert.Equal({"Code|Quantity|Description", "B1|2.5|Bolt", "M1|3|Model one"}, Rows(first, "Components"))
        Assert.Equal({"Code|Quantity", "ZZ|0.5"}, Rows(first, "Invalid Codes"))
        ' The second run must match the first from row 3 on, and in full on the other two sheets.
        Assert.Equal(Rows(first, "StockCodes").Skip(3), Rows(second, "StockCodes").Skip(3))
        Assert.Equal(Rows(first, "Components"), Rows(second, "Components"))
        Assert.Equal(Rows(first, "Invalid Codes"), Rows(second, "Invalid Codes"))
    End Sub
End Class
