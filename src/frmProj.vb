' Keeps a project as a list of code and quantity lines in dt_proj, bound to Grid1, with each
' line's description looked up in dt_stock and dt_constrdesc. Lines are saved to and opened from
' XML with a nnb_project root and one item element per line, and every successful save or open
' clears m_DataDirty and adds the path to m_MruList. Export writes an Excel workbook:
' GetStockCodes recursively expands each line through dt_constr into stock rows in dt_stck, and
' these are summed per code and priced into a StockCodes sheet. Project lines are also summed per
' code into a Components sheet, and codes found nowhere go to an Invalid Codes sheet. A profile
' import replaces the lines with the rows of an Equipment table. frmProj_Load must run first,
' because it creates dt_proj and m_MruList.
Option Compare Text

Imports ImportPnWProfile

Public Class frmProj

    ''' <summary>
    ''' Prefix typed into the current cell; CellEnter resets it to empty each time a cell is
    ''' entered.
    ''' </summary>
    Dim Celltext As String
    Dim dt_stuff(11) As DataTable
    Dim ds As New DataSet
    ''' <summary>
    ''' Editing TextBox of the code column, kept from EditingControlShowing so that CellEndEdit can
    ''' switch its autocomplete off again.
    ''' </summary>
    Dim tb As TextBox
    ''' <summary>
    ''' Suggestion list for the code column, filled once at load with every code from dt_stock
    ''' followed by every code from dt_constr; duplicates are kept.
    ''' </summary>
    Dim MySource As New AutoCompleteStringCollection()
    ''' <summary>
    ''' Passed to MruList as its name.
    ''' </summary>
    Private Const APP_NAME As String = "Projects"

    Public m_DataDirty As Boolean       ' true if the project has unsaved changes. 
    Private m_FileName As String        ' the name of the file

    ''' <summary>
    ''' Declared WithEvents so that m_MruList_OpenFile receives its OpenFile event; it is created in
    ''' frmProj_Load.
    ''' </summary>
    Public WithEvents m_MruList As MruList
    ''' <summary>
    ''' Project lines with columns code (String), qty (Single) and desc (String), in that order; the
    ''' grid columns are generated from it.
    ''' </summary>
    Private dt_proj As DataTable

    Private Sub frmProj_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled whenever DataSafe returns False, so the form stays open.
        e.Cancel = Not DataSafe()
    End Sub

    ' Check whether it's safe to proceed.
    ' It is not safe while there are unsaved changes.
    Private Function DataSafe() As Boolean
        ' The dirty path has no Return, so the function yields the Boolean default False, and a
        ' form with unsaved changes refuses to close.
        If (Not m_DataDirty) Then Return True
    End Function


    Private Sub frmProj_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Define columns

        Dim dct As DataColumn() = {New DataColumn("code", GetType(String)),
                                New DataColumn("qty", GetType(Single)),
                                New DataColumn("desc", GetType(String))}
        ' The column order matters: header text is set by index 0 to 2, and CellEndEdit reads
        ' cells 0, 1 and 2 as code, qty and desc.
        dt_proj = New DataTable
        For Each dc As DataColumn In dct
            dt_proj.Columns.Add(dc)
        Next

        ' Binding generates the grid columns from dt_proj, so Columns("desc") exists on the next
        ' line. The description is read-only because lookups fill it.
        Grid1.DataSource = dt_proj
        Grid1.Columns("desc").ReadOnly = True

        Dim dr As DataRow
        ' Stock codes are added before dt_constr codes; both sets are offered when editing column
        ' 0.
        For Each dr In dt_stock.Rows
            MySource.Add(dr.Item("code"))
        Next
        For Each dr In dt_constr.Rows
            MySource.Add(dr.Item("code"))
        Next

        With Grid1
            .Columns(0).HeaderText = "Code"
            .Columns(1).HeaderText = "Quantity"
            .Columns(2).HeaderText = "Description"
        End With

        ' The recent-files list is attached to mnuFile, and OpenFile selections from it come back
        ' to m_MruList_OpenFile.
        m_MruList = New MruList(APP_NAME, mnuFile, 6)
    End Sub

    Private Sub Grid1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellEndEdit
        Try
            Dim ix As Short = e.RowIndex
            ' Appending "" turns a Nothing or DBNull cell value into a String, so txt is never
            ' Nothing.
            Dim txt As String = Grid1.Rows(ix).Cells(e.ColumnIndex).Value & ""
            Debug.Print("text=" & txt)
            ' Autocomplete stays off after an edit ends. EditingControlShowing turns it back on
            ' only for column 0, so it does not carry over to the quantity cell, which reuses the
            ' same editing control.
            If tb IsNot Nothing Then tb.AutoCompleteMode = AutoCompleteMode.None

            ' Only code edits trigger a lookup; quantity edits fall straight through to the
            ' empty-quantity check below.
            Select Case e.ColumnIndex
                Case 0
                    ' look for Code in constr
                    Dim ar() As DataRow = dt_constrdesc.Select("code='" & txt.Replace("'", "''") & "'")
                    If ar.Count > 0 Then
                        Debug.Print(ar(0).Item("desc"))
                        Grid1.Rows(ix).Cells(2).Value = ar(0).Item("desc")
                    Else
                        ' look for stock code
                        ar = dt_stock.Select("code='" & txt.Replace("'", "''") & "'")
                        If ar.Count > 0 Then
                            Debug.Print(ar(0).Item("desc"))
                            Grid1.Rows(ix).Cells(2).Value = ar(0).Item("desc")
                        Else
                            Debug.Print("{0} not in DB", txt)
                            ' An unknown code is kept in the row, and only its description marks
                            ' it.
                            Grid1.Rows(ix).Cells(2).Value = "Not in database"
                        End If
                    End If

            End Select
            ' An empty quantity moves focus to the quantity cell, so a newly entered code is
            ' followed by its count. The move waits until the grid has finished ending the edit:
            ' setting CurrentCell while it moves to a clicked or tabbed-to cell is a reentrant call.
            If ((Grid1.Rows(ix).Cells(1).Value & "") = "") Then
                Me.BeginInvoke(Sub() Grid1.CurrentCell = Grid1.Rows(ix).Cells(1))
            End If

        Catch ex As Exception
            ' An error is shown, but the edited value stays in the cell.
            MsgBox("Error in CellEdit" & vbCrLf & ex.Message, vbInformation, "Project")
        End Try

    End Sub

    Private Sub Grid1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles Grid1.CellEnter
        ' Clearing here makes each cell's typed prefix start empty.
        Celltext = ""

        Select Case Grid1.CurrentCell.ColumnIndex
            Case 0

            Case 1

        End Select

    End Sub

    Private Sub Grid1_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles Grid1.EditingControlShowing
        ' Get the column being edited.

        If Grid1.CurrentCell.ColumnIndex = 0 And Not e.Control Is Nothing Then
            tb = CType(e.Control, TextBox)
            With tb
                .AutoCompleteCustomSource = MySource
                .AutoCompleteMode = AutoCompleteMode.SuggestAppend
                .AutoCompleteSource = AutoCompleteSource.CustomSource
            End With
        End If
    End Sub

    Private Sub TextBox_KeyPress(sender As Object, e As KeyPressEventArgs)
        Select Case Grid1.CurrentCell.ColumnIndex
            Case 0
                Debug.Print(e.KeyChar & ";" & Grid1.CurrentCell.RowIndex)
                Celltext &= e.KeyChar
                Dim dr() = dt_stock.Select("code like '" & Celltext.Replace("'", "''") & "*'", "code")

                If dr.Count > 0 Then
                    Debug.Print(dr(0).Item("code"))
                    Grid1.Item(1, Grid1.CurrentCell.RowIndex).Value = dr(0).Item("code")
                    Grid1.Item(3, Grid1.CurrentCell.RowIndex).Value = dr(0).Item("desc")
                    Grid1.Item(2, Grid1.CurrentCell.RowIndex).Value = 1
                Else
                    dr = dt_constr.Select("code like '" & Celltext.Replace("'", "''") & "*'", "code")
                    If dr.Count > 0 Then
                        Grid1.Item(1, Grid1.CurrentCell.RowIndex).Value = dr(0).Item("code")
                        dr = dt_constrdesc.Select("code = '" & dr(0).Item("code").ToString.Replace("'", "''") & "'", "code")
                        Grid1.Item(3, Grid1.CurrentCell.RowIndex).Value = dr(0).Item("desc")
                        Grid1.Item(2, Grid1.CurrentCell.RowIndex).Value = 1
                    Else
                        Grid1.Item(3, Grid1.CurrentCell.RowIndex).Value = ""
                        Grid1.Item(2, Grid1.CurrentCell.RowIndex).Value = 0
                    End If
                End If

            Case 1

        End Select

    End Sub

    ''' <summary>
    ''' Writes title, remark and each line's code and qty to an XML file chosen in the save dialog.
    ''' The description is not stored, because OpenXML rebuilds it from the lookups.
    ''' </summary>
    Private Sub SavetoXML()
        Dim filename As String

        Dim doc As New Xml.XmlDocument
        Dim root As Xml.XmlElement
        Dim DetailElement, ElementText, ItemElement As Xml.XmlElement

        With SaveFileDialog1
            .Filter = "XML file (*.xml)|*.xml"
            .FileName = txtProj.Text
            .DefaultExt = "xml"
            .OverwritePrompt = True

            resp = .ShowDialog

            If resp <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            filename = .FileName
        End With

        If filename <> "" Then
            ' define the new xml file
            Dim r As DataRow

            root = doc.CreateElement("nnb_project")

            ' The save time is shown on frmNNB's label and written as the saved attribute, as text
            ' in the current culture's format.
            frmNNB.lblDate.Text = Now()
            root.SetAttribute("saved", frmNNB.lblDate.Text)

            Dim prjtitle As String
            ' With no title, the user is asked for one. A cancelled InputBox returns an empty
            ' string, so the title attribute can still be empty.
            If txtProj.Text = "" Then
                prjtitle = InputBox("Enter a Title for this database", "Title", "")
                '1. sync Project code title to database title
                txtProj.Text = prjtitle
            End If
            root.SetAttribute("title", txtProj.Text)
            ' The remark is written but is not read back by OpenXML.
            root.SetAttribute("remark", TextBox1.Text)

            DetailElement = doc.CreateElement("items")

            ' Rows are written in grid order. A DBNull qty gives an empty qty element, which
            ' OpenXML skips.
            For Each r In dt_proj.Rows()
                ItemElement = doc.CreateElement("item")

                ElementText = doc.CreateElement("code")
                ElementText.InnerText = r.Item("code").ToString
                ItemElement.AppendChild(ElementText)
                ElementText = doc.CreateElement("qty")
                ElementText.InnerText = r.Item("qty").ToString
                ItemElement.AppendChild(ElementText)
                DetailElement.AppendChild(ItemElement)
            Next
            root.AppendChild(DetailElement)

            doc.AppendChild(root)
            doc.Save(filename)

            MsgBox("Saved to " & filename, vbInformation, "Nuts 'n' Bolts")
            ' After a successful save, the project counts as clean and the path goes to the top of
            ' the recent list.
            m_DataDirty = False
            m_MruList.Add(filename)
        End If
    End Sub

    ''' <summary>
    ''' Called with no argument from the menu, which shows the open dialog, and with a path from the
    ''' recent-files list, which skips it.
    ''' </summary>
    Public Sub OpenXML(Optional ByVal sFilename As String = "")

        Dim filename As String

        Try
            If sFilename <> "" Then
                filename = sFilename
            Else
                With OpenFileDialog1
                    .Filter = "XML file (*.xml)|*.xml"
                    .FileName = ""
                    .CheckFileExists = True
                    resp = .ShowDialog
                    If resp <> Windows.Forms.DialogResult.OK Then
                        Exit Sub
                    End If
                    filename = .FileName
                End With
            End If


            If filename <> "" Then

                '=== import on the new structure
                Dim element As String
                ' Existing lines are discarded before parsing. If the load fails, the grid keeps
                ' only the rows added before the error.
                dt_proj.Rows.Clear()

                Dim doc As New Xml.XmlDocument

                Dim dr As DataRow

                doc.Load(filename)
                ' An absolute path to the root matches only the document element, so at most one
                ' project is read.
                Dim projects As Xml.XmlNodeList = doc.SelectNodes("/nnb_project")
                For Each project As Xml.XmlNode In projects

                    Dim prjtitle As String
                    ' The title attribute is required: without it GetNamedItem returns Nothing,
                    ' the Value access throws, and the Catch below reports it.
                    prjtitle = project.Attributes.GetNamedItem("title").Value
                    txtProj.Text = prjtitle

                    For Each node As Xml.XmlNode In project.ChildNodes
                        element = node.Name
                        ' Element names compare case-insensitively under Option Compare Text;
                        ' child elements other than items are ignored.
                        Select Case element
                            Case "items"
                                dt_proj.Rows.Clear()

                                For Each cell As Xml.XmlNode In node.ChildNodes
                                    dr = dt_proj.Rows.Add()
                                    ' Children are read by position, code first and qty second,
                                    ' the order SavetoXML writes them in, not by element name.
                                    dr.Item("code") = cell.ChildNodes(0).InnerText
                                    ' The qty text is converted to Single on assignment; an
                                    ' empty qty, saved from a line with none, stays empty.
                                    ' Other non-numeric text throws, and the remaining items are
                                    ' not loaded.
                                    If cell.ChildNodes(1).InnerText <> "" Then dr.Item("qty") = cell.ChildNodes(1).InnerText

                                    ' enter component description
                                    Dim dr1() As DataRow = dt_stock.Select("code = '" & cell.ChildNodes(0).InnerText.Replace("'", "''") & "'", "code")
                                    If dr1.Count > 0 Then
                                        dr.Item("desc") = dr1(0).Item("desc")
                                    Else
                                        dr1 = dt_constrdesc.Select("code = '" & cell.ChildNodes(0).InnerText.Replace("'", "''") & "'", "code")
                                        If dr1.Count > 0 Then
                                            dr.Item("desc") = dr1(0).Item("desc")
                                        Else
                                            ' invalid code
                                        End If
                                    End If
                                Next

                        End Select
                    Next
                Next
                doc = Nothing

                MsgBox(filename & " has been loaded", vbInformation, "Nuts 'n' Bolts")
                ' A freshly loaded project counts as clean, and its path is recorded as recent.
                m_DataDirty = False
                m_MruList.Add(filename)
            End If

        Catch ex As Exception
            ' After an error, m_DataDirty and the recent list are left as they were.
            MsgBox("Error in Load" & vbCrLf & ex.Message, vbCritical, "Load file")
        End Try

    End Sub

    ''' <summary>
    ''' Builds an Excel workbook with three sheets. StockCodes holds summed quantities and prices of
    ''' the expanded stock codes plus a total cost row. Components holds the summed project lines.
    ''' Invalid Codes holds quantities whose codes were found nowhere.
    ''' </summary>
    Private Sub ExportProject()
        Dim FileName, sql As String
        Dim resp As DialogResult

        Dim mycmd As New OleDb.OleDbCommand
        Dim dt_cost As New DataTable
        Dim dt_shop As New DataTable

        Try
            With SaveFileDialog1
                .Filter = "Excel file (*.xls)|*.xls"
                .FileName = txtProj.Text
                .DefaultExt = "xls"

                resp = .ShowDialog

                If resp <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                FileName = .FileName
            End With

            ' Both expansion tables are cleared on each export, so nothing carries over from a
            ' previous run.
            dt_stck.Rows.Clear()
            dt_stck_invalid.Rows.Clear()

            If FileName <> "" Then
                Me.Cursor = Cursors.WaitCursor

                'delete file
                System.IO.File.Delete(FileName)

                'create database
                Dim excelConnection As New OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & FileName & ";Extended Properties='Excel 8.0;HDR=yes;'")

                ' The existing file is deleted just above, so CREATE TABLE starts from an empty
                ' workbook. File.Delete does nothing when the file is absent. HDR=yes makes each
                ' table's first row its column headers.
                excelConnection.Open()
                mycmd.Connection = excelConnection
                ' A failure creating sheets or heading rows is reported, but the export goes on.
                Try
                    'create worksheets
                    mycmd.CommandText = "CREATE TABLE StockCodes ( Code  text, Quantity single, Units text, [Unit price] single, Description text);"
                    mycmd.ExecuteNonQuery()
                    mycmd.CommandText = "CREATE TABLE Components ( Code  text, Quantity single,  Description text);"
                    mycmd.ExecuteNonQuery()
                    mycmd.CommandText = "CREATE TABLE [Invalid Codes] ( Code  text, Quantity single);"
                    mycmd.ExecuteNonQuery()

                    ' The first three StockCodes rows carry the project title, the export time and
                    ' a blank line, in the Code column only.
                    sql = "INSERT INTO StockCodes (Code) VALUES ('Project: " & txtProj.Text.Replace("'", "''") & "');"
                    mycmd.CommandText = sql
                    mycmd.ExecuteNonQuery()
                    sql = "INSERT INTO StockCodes (Code) VALUES ('Date: " & Now.ToString & "');"
                    mycmd.CommandText = sql
                    mycmd.ExecuteNonQuery()
                    sql = "INSERT INTO StockCodes (Code) VALUES ('');"
                    mycmd.CommandText = sql
                    mycmd.ExecuteNonQuery()
                Catch ex As Exception
                    MsgBox("File creation error" & vbCrLf & ex.ToString, vbInformation, "Export")
                End Try

                Dim dr As DataRow
                ' Each project line is expanded into stock rows in dt_stck; codes found nowhere go
                ' to dt_stck_invalid. Both are cleared above.
                For Each dr In dt_proj.Rows
                    ' A qty that is DBNull fails conversion to Single here, outside GetStockCodes'
                    ' own handler, and ends the export through the outer Catch.
                    GetStockCodes(dr("code"), dr("qty"))
                Next

                'check if components exist in the stock codes
                dt_cost.Columns.Add("code")
                dt_cost.Columns.Add("Count")
                dt_cost.Columns.Add("desc")
                dt_cost.Columns.Add("units")
                dt_cost.Columns.Add("price")

                Dim totalcost As Single = 0
                Dim icount As Single
                Dim res() As DataRow
                Dim tempdr As DataRow

                Try
                    'StockCodes
                    For Each sc As String In (From row In dt_stck.AsEnumerable() Select row!code).Distinct()
                        icount = 0
                        res = dt_stck.Select("code='" & sc.Replace("'", "''") & "'", "code")
                        For Each tempdr In res
                            icount += tempdr.Item("qty")
                        Next

                        ' res(0) is present because GetStockCodes adds a code to dt_stck only
                        ' after finding it in dt_stock.
                        res = dt_stock.Select("code='" & sc.Replace("'", "''") & "'")
                        dt_cost.Rows.Add(sc, icount, res(0).Item("desc"), res(0).Item("units"))
                        ' Str writes a number with a decimal point whatever the regional settings,
                        ' as the SQL needs; here and below.
                        sql = "INSERT INTO StockCodes VALUES ('" &
                            sc.Replace("'", "''") & "', " & Str(icount) & ", '" &
                            res(0).Item("units").ToString.Replace("'", "''") & "', " & Str(res(0).Item("price")) & ",'" &
                            res(0).Item("desc").ToString.Replace("'", "''") &
                            "');"
                        mycmd.CommandText = sql
                        mycmd.ExecuteNonQuery()

                        totalcost += icount * res(0).Item("price")
                    Next
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try

                'Components
                dt_shop.Columns.Add("code")
                dt_shop.Columns.Add("Count")

                ' Project lines are summed per code without expansion, so two lines of code A with
                ' 2 and 1 give one Components row of A with 3.
                For Each sc As String In (From row In dt_proj.AsEnumerable() Select row!code).Distinct()
                    icount = 0
                    res = dt_proj.Select("code='" & sc.Replace("'", "''") & "'", "code")
                    For Each tempdr In res
                        icount += tempdr.Item("qty")
                    Next

                    dt_shop.Rows.Add(sc, icount)
                Next

                ' Codes listed as invalid are dropped from the Components rows, so they appear
                ' only on the Invalid Codes sheet.
                RemoveInvalidCodes(dt_shop)

                ' insert blank table rows
                sql = "INSERT INTO StockCodes (Code) VALUES ('');"
                mycmd.CommandText = sql
                mycmd.ExecuteNonQuery()
                sql = "INSERT INTO StockCodes (Code) VALUES ('');"
                mycmd.CommandText = sql
                mycmd.ExecuteNonQuery()
                sql = "INSERT INTO StockCodes (Code,quantity) VALUES ('Total Cost'," & Str(totalcost) & ");"
                mycmd.CommandText = sql
                mycmd.ExecuteNonQuery()

                ' Components rows are written sorted by code. Their description comes from
                ' dt_constrdesc first, then dt_stock.
                res = dt_shop.Select(Nothing, "code")
                Dim dr2() As DataRow
                Dim desc As String
                For Each dr1 As DataRow In res
                    dr2 = dt_constrdesc.Select("code='" & dr1("code").ToString.Replace("'", "''") & "'")
                    If dr2.Count > 0 Then
                        desc = dr2(0).Item("desc")
                    Else
                        dr2 = dt_stock.Select("code='" & dr1("code").ToString.Replace("'", "''") & "'")
                        desc = dr2(0).Item("desc")
                    End If
                    sql = "INSERT INTO Components VALUES ('" & dr1("code").ToString.Replace("'", "''") & "', " & Str(dr1("count")) & ",'" & desc.Replace("'", "''") & "');"
                    mycmd.CommandText = sql
                    mycmd.ExecuteNonQuery()
                Next

                ' Each invalid entry is written as GetStockCodes recorded it, with a multiplied
                ' quantity and without summing, so the same code can appear more than once.
                If dt_stck_invalid.Rows.Count > 0 Then
                    For Each dr1 As DataRow In dt_stck_invalid.Rows
                        sql = "INSERT INTO [invalid codes] VALUES ('" & dr1("code").ToString.Replace("'", "''") & "', " & Str(dr1("qty")) & ");"
                        mycmd.CommandText = sql
                        mycmd.ExecuteNonQuery()
                    Next
                End If

                ' The cursor and connection are reset only on this success path or in the outer
                ' Catch.
                excelConnection.Close()

                MsgBox("Saved to " & FileName, vbInformation, "Export")
                Me.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The workbook is released when the export stops partway.
            If mycmd.Connection IsNot Nothing Then mycmd.Connection.Close()
            MsgBox("Error in Export" & vbCrLf & ex.Message, vbInformation, "Export")
        End Try
    End Sub

    ''' <summary>
    ''' Removes from dt2 every row whose code appears in dt_stck_invalid; the table is changed in
    ''' place.
    ''' </summary>
    Private Sub RemoveInvalidCodes(ByVal dt2 As DataTable)
        Try
            Dim sdr, sdr1 As DataRow
            Dim x As Short
            Dim code As String

            'dt 2 contains table after blank codes are already removed.
            'we are removing invalid codes
            For x = dt2.Rows.Count - 1 To 0 Step -1
                sdr = dt2.Rows(x)
                code = sdr("code")

                For Each sdr1 In dt_stck_invalid.Rows
                    ' Under Option Compare Text this match is case-insensitive, unlike the
                    ' DataTable.Select lookups elsewhere.
                    If sdr1("code") = code Then
                        dt2.Rows.Remove(sdr)
                        Exit For
                    End If
                Next
            Next

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try
    End Sub

    ''' <summary>
    ''' Adds projQty of projItem to dt_stck when it is a stock code. If it is a construction code,
    ''' each of its dt_constr rows is expanded with its quantity multiplied by projQty. Otherwise it
    ''' is recorded in dt_stck_invalid.
    ''' </summary>
    Private Sub GetStockCodes(ByVal projItem As String, ByVal projQty As Single)

        Try

            'catch code in database
            Dim dr1() As DataRow = dt_stock.Select("code = '" & projItem.Replace("'", "''") & "'", "code")

            ' Stock is checked first, so a code present in both dt_stock and dt_constr counts as
            ' stock.
            If dr1.Count > 0 Then
                'if found, then
                Dim dr As DataRow = dt_stck.Rows.Add
                dr.Item("code") = projItem
                dr.Item("qty") = projQty
            Else
                dr1 = dt_constr.Select("code = '" & projItem.Replace("'", "''") & "'", "code")
                If dr1.Count > 0 Then

                    For Each op As DataRow In dr1
                        'ops as (A), or components (F)
                        '1. find stock codes
                        GetStockCodes(op.Item("stockcode"), op.Item("qty") * projQty)
                    Next
                Else
                    Dim dr As DataRow = dt_stck_invalid.Rows.Add
                    dr.Item("code") = projItem
                    dr.Item("qty") = projQty
                    Debug.Print("invalid code {0} qty {1}", dr.Item("code"), dr.Item("qty"))
                End If
            End If
        Catch ex As Exception
            ' Each call catches its own errors, so a failure in one branch is reported and the
            ' caller goes on with its next row.
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    Private Sub Grid1_UserDeletingRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowCancelEventArgs) Handles Grid1.UserDeletingRow
        ' Choosing No cancels the deletion and keeps the row.
        Dim resp As MsgBoxResult = MsgBox("Are you sure you want to delete this row?", MsgBoxStyle.YesNo, "Project")
        If resp = MsgBoxResult.Yes Then
        Else
            e.Cancel = True
        End If
    End Sub

    Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
        OpenXML()
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        SavetoXML()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        ' Close raises FormClosing, which keeps the form open while there are unsaved changes.
        Me.Close()
    End Sub

    Private Sub mnuExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExport.Click
        ExportProject()
    End Sub

    Private Sub mnuImportProfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportProfile.Click
        ImportProfileFile()
    End Sub

    ''' <summary>
    ''' Reads a .pnwx profile chosen by the user through ImportPnWProfile. Its Equipment table is
    ''' then handed to InsertDataIntoProject, which replaces the current lines.
    ''' </summary>
    Private Sub ImportProfileFile()

        Try
            Dim filename As String
            With OpenFileDialog1
                .Filter = "profile file (*.pnwx)|*.pnwx"
                .FileName = ""
                .CheckFileExists = True

                resp = .ShowDialog
                If resp <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                filename = .FileName
            End With

            'Import the text from the Pens n' Witches Xml file to a datatable.
            Dim ip As New ImportPnWProfile.ImportPnWProfile(filename)
            Dim dt As DataTable

            'Import the Pens n Witches profile file into a datatable.
            'The profile file contains 3 tables.
            'Equipment is the name of the current profile dable.
            ip.ImportProfile()
            ' A copy of the Equipment table is used, so later changes do not touch the importer's
            ' own table.
            dt = ip.Equipment.Copy

            'Convert the PnW Xml file into BOM data

            InsertDataIntoProject(dt)

        Catch ex As Exception

            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)

        End Try


    End Sub

    ''' <summary>
    ''' Replaces all project lines with one line per row of dt1 that has a component code, using
    ''' count as the quantity.
    ''' </summary>
    Private Sub InsertDataIntoProject(ByVal dt1 As DataTable)
        ' First, clear out the existing data.

        Dim dr2 As DataRow
        Dim dr3() As DataRow

        Try
            dt_proj.Rows.Clear()

            'use the table to fill the project.
            For Each dr1 As DataRow In dt1.Rows

                ' The null test comes first, and a code of only spaces, such as "  ", trims to
                ' length 0 and is skipped.
                If dr1.IsNull("component") Then
                Else
                    If dr1.Item("component").ToString.Trim.Length = 0 Then
                        Continue For
                    Else
                        dr2 = dt_proj.Rows.Add
                        dr2.Item("code") = dr1.Item("component")
                        ' count is converted to Single on assignment. A non-numeric count throws,
                        ' and the lines added before it remain.
                        dr2.Item("qty") = dr1.Item("count")
                        ' Descriptions come from dt_stock first, then dt_constrdesc; a code in
                        ' neither keeps an empty description.
                        dr3 = dt_stock.Select("code = '" & dr2("code").ToString.Replace("'", "''") & "'", "code")
                        If dr3.Count > 0 Then
                            dr2.Item("desc") = dr3(0).Item("desc")
                        Else
                            dr3 = dt_constrdesc.Select("code = '" & dr2("code").ToString.Replace("'", "''") & "'", "code")
                            If dr3.Count > 0 Then
                                dr2.Item("desc") = dr3(0).Item("desc")
                            Else
                                ' invalid code
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message, vbInformation, System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

    ''' <summary>
    ''' A selected recent file is opened directly by path, without showing the open dialog.
    ''' </summary>
    Private Sub m_MruList_OpenFile(ByVal file_name As String) _
        Handles m_MruList.OpenFile
        ' Open the selected file.
        OpenXML(file_name)
    End Sub

End Class
