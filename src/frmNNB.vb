' Main form of the program. On load it reads and checks a licence file, builds the in-memory
' tables in ds_nnb, creates the recent-files list and starts a ten-minute backup timer, and once
' shown it offers to reopen the last database. Buttons import stock and construction items from
' Excel sheets into those tables through OLE DB, with check boxes and radio buttons choosing
' whether existing rows are cleared, replaced or skipped, and they open editing forms over the
' same tables. Menu items and the closing handler go through LoadDB, SaveDB and ClearDB, with
' m_DataDirty and DataHasBeenChanged deciding whether the user is asked first. Option Compare Text
' makes the = and <> string tests here ignore case.
Option Compare Text
Imports System.Data.OleDb
Imports System.Globalization
Imports System.Threading
Public Class frmNNB
  ''' <summary>
  ''' Serves as the title of most message boxes and as the name given to the recent-files list.
  ''' </summary>
  Const APP_NAME As String = "Nuts 'n' Bolts"
  ''' <summary>
  ''' Public so other code can set it; DataSafe reads it to block opening a file and to cancel
  ''' closing.
  ''' </summary>
  Public m_DataDirty As Boolean
  Dim m_FileName As String
  Public WithEvents m_MruList As MruList
  ''' <summary>
  ''' Decides only whether closing the form asks to save the database.
  ''' </summary>
  Public DataHasBeenChanged As Boolean
  ''' <summary>
  ''' Builds the three data tables and adds them to ds_nnb, then the internal tables. It must run
  ''' once, because a second call would try to add tables under names ds_nnb already holds and would
  ''' end in the message box below.
  ''' </summary>
  Private Sub CreateDBs()
    Try
      Dim dc() As DataColumn = {New DataColumn("code", GetType(String)), New DataColumn("units", GetType(String)), New DataColumn("price", GetType(Single)),
                                    New DataColumn("desc", GetType(String))}
      dt_stock = New DataTable
      dt_stock.TableName = "Stock"
      For Each dcol As DataColumn In dc
        dt_stock.Columns.Add(dcol)
      Next

      ' The import code relies on this rule: adding a second row with the same code throws, and
      ' each import catches that per row.
      dt_stock.Columns("code").Unique = True
      dc = {New DataColumn("code", GetType(String)), New DataColumn("stockcode", GetType(String)), New DataColumn("qty", GetType(Single))}
      dt_constr = New DataTable
      dt_constr.TableName = "constr_items"
      For Each dcol As DataColumn In dc
        dt_constr.Columns.Add(dcol)
      Next
      dc = {New DataColumn("code", GetType(String)), New DataColumn("desc", GetType(String)), New DataColumn("remark", GetType(String))}
      dt_constrdesc = New DataTable
      dt_constrdesc.TableName = "Constr_description"
      For Each dcol As DataColumn In dc
        dt_constrdesc.Columns.Add(dcol)
      Next
      dt_constrdesc.Columns("code").Unique = True
      ' Only tables added to ds_nnb travel with the data set; the internal ones follow from
      ' CreateInternalDTs.
      ds_nnb.Tables.Add(dt_constr)
      ds_nnb.Tables.Add(dt_stock)
      ds_nnb.Tables.Add(dt_constrdesc)
      CreateInternalDTs()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  ''' <summary>
  ''' Creates the unnamed two-column (Code, qty) working tables used elsewhere and adds three of
  ''' them to ds_nnb.
  ''' </summary>
  Private Sub CreateInternalDTs()
    Dim dc() As DataColumn = {New DataColumn("Code", GetType(String)), New DataColumn("qty", GetType(Single))}
    dt_stck = New DataTable
    For Each dcol In dc
      dt_stck.Columns.Add(dcol)
    Next
    dc = {New DataColumn("Code", GetType(String)), New DataColumn("qty", GetType(Single))}
    dt_stck_dis = New DataTable

    For Each dcol In dc
      dt_stck_dis.Columns.Add(dcol)
    Next
    dc = {New DataColumn("Code", GetType(String)), New DataColumn("qty", GetType(Single))}
    dt_stck_invalid = New DataTable
    For Each dcol In dc
      dt_stck_invalid.Columns.Add(dcol)
    Next


    dc = {New DataColumn("Code", GetType(String)), New DataColumn("qty", GetType(Single))}
    dt_cons = New DataTable

    For Each dcol In dc
      dt_cons.Columns.Add(dcol)
    Next

    ds_nnb.Tables.Add(dt_cons)
    ds_nnb.Tables.Add(dt_stck)
    ds_nnb.Tables.Add(dt_stck_invalid)
  End Sub

  Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    ' While m_DataDirty is set, the close is cancelled unless the user answers Yes or No.
    e.Cancel = Not DataSafe()
    ' When there are changes, the user's answer overrides the cancel value set from DataSafe
    ' above: Yes saves and closes, No closes, Cancel keeps the form open.
    If DataHasBeenChanged Then
      Select Case MsgBox("Do you want to save the database?", MsgBoxStyle.YesNoCancel, APP_NAME)
        Case MsgBoxResult.Yes
          SaveDB(txttitle.Text, False)
          e.Cancel = False
        Case MsgBoxResult.No
          ' close
          e.Cancel = False
        Case MsgBoxResult.Cancel
          e.Cancel = True
      End Select
    End If
  End Sub

  Private Sub m_MruList_OpenFile(ByVal file_name As String) Handles m_MruList.OpenFile
    Cursor = Cursors.WaitCursor
    LoadDB(file_name)
    Cursor = Cursors.Default
  End Sub

  Private Sub Form1_Load(sender As Object, e As EventArgs) Handles Me.Load
    ' Copy of the current culture, changed below so that the licence expiry is read with a fixed
    ' date order.
    Dim culture1 As New Globalization.CultureInfo(CultureInfo.CurrentCulture.ToString)
    Try
      LocalDir = My.Application.Info.DirectoryPath
      If LocalDir.Contains("P:\vb.net projects") Then
        LocalDir = "c:"
      End If
      Dim vol_no As String = GetVolNumber(LocalDir)
      AppDataLoc = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\SylaVia\NutsnBolts"
      Dim licf As String = AppDataLoc & "\licence.dat"
      If IO.File.Exists(licf) Then
        Dim fileReader As IO.StreamReader
        Dim lic_contents As String
        fileReader = New IO.StreamReader(licf)
        lic_contents = fileReader.ReadToEnd()
        fileReader.Close()
        Dim dec_cont As String
        dec_cont = modEncry.Decrypt(lic_contents.Trim)
        ' The decrypted text is split on CR, and the loop skips the first and last pieces, so only
        ' the lines between them are read as name=value pairs.
        Dim s2() = Split(dec_cont, CR, , vbTextCompare)
        For j = 1 To s2.Length() - 2
          If s2(j).Length > 0 Then
            If InStr(s2(j), "=") > 0 Then
              ' Collection.Add takes the item first and the key second, so the text after "=" is
              ' stored under the name before it. For "a=b=c" only "b" is kept. A repeated name
              ' makes Add throw, which ends in the outer handler and closes the form.
              Dim csValues() As String = s2(j).Split("=")
              LicColl.Add(csValues(1), csValues(0))
            End If
          End If
        Next
        If LicColl.Contains("program") = False OrElse LicColl("program") <> "nnb" Then
          MsgBox("This licence does not apply to this program.", MsgBoxStyle.Information, APP_NAME)
          Me.Close()
        End If
        If LicColl.Contains("licenceexpires") Then
          Dim prevCult As System.Globalization.CultureInfo
          prevCult = culture1
          ' Forces day-before-month parsing so that CDate reads the expiry the same way whatever
          ' the machine's regional settings are.
          culture1.DateTimeFormat.ShortDatePattern = "dd/MM/yyyy"
          System.Threading.Thread.CurrentThread.CurrentCulture = culture1
          If Now > CDate(LicColl("licenceexpires")) Then
            MsgBox("Your licence has expired.", MsgBoxStyle.Critical, APP_NAME)
            Me.Close()
          End If
          System.Threading.Thread.CurrentThread.CurrentCulture = prevCult
        End If

        ' The licence's hd entry must equal the value GetVolNumber returned for LocalDir; only
        ' then are the tables, recent-files list and labels set up.
        If LicColl("hd") <> vol_no Then
          MsgBox("Invalid activation code", MsgBoxStyle.Information, APP_NAME)
          Me.Close()
        Else
          sCompanyName = LicColl("company")
          sSerialNo = LicColl("serial")
          nnbini = New IniReader(AppDataLoc & "\nnb.ini")
          CreateDBs()
          m_MruList = New MruList(APP_NAME, Me.mnuFile, 6)
          Label6.Text = "Licenced to " & sCompanyName
          Label7.Text = "Serial number " & sSerialNo
          Label8.Text = "Nuts 'n' Bolts Version " & Application.ProductVersion
        End If
      Else
        ' With no licence file, Dialog1 is shown and the form then closes.
        Dialog1.ShowDialog()
        Me.Close()
      End If
      SetUpTimerSaveToBackup()
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
      Me.Close()
    End Try
  End Sub
  Private Sub SetUpTimerSaveToBackup()
    Try
      With timSaveToBackup
        ' The interval is in milliseconds: 600000 / 1000 / 60 = 10 minutes between backup saves.
        .Interval = 600000 '10 minutes
        .Start()
      End With
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  ''' <summary>
  ''' Called from Shown, after Load has created m_MruList. It reopens the most recent file only when
  ''' one is recorded and the user answers Yes.
  ''' </summary>
  Private Sub OpenLastDatabase()
    Try
      Dim last_saved_file As String = m_MruList.LastSavedFile()
      If last_saved_file <> "" Then
        Dim filename As String = System.IO.Path.GetFileName(last_saved_file)
        Dim res As MsgBoxResult = MsgBox("Do you want to reopen " & filename & "?", MsgBoxStyle.YesNo, "Open database")
        If res <> MsgBoxResult.Yes Then Exit Sub
        m_MruList_OpenFile(last_saved_file)
      End If
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  Private Sub btnImpStock_Click(sender As Object, e As EventArgs) Handles btnImpStock.Click
    ' Static keeps the chosen path between clicks, but a cancelled dialog exits before it is used.
    Static stock_file As String
    Try
      With OpenFileDialog1
        .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx"
        .FilterIndex = 1
        .FileName = ""

        Dim openf As DialogResult = .ShowDialog
        If openf <> DialogResult.OK Then Exit Sub
        stock_file = .FileName
      End With

      If stock_file <> "" Then
        Dim row_stk As DataRow
        Cursor = Cursors.WaitCursor
        ' HDR=no returns the header line as an ordinary row, and IMEX=1 asks the driver to read
        ' mixed columns as text. The sheet must be named stock.
        Dim excel_conn As New OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & stock_file &
                                  ";Extended Properties='Excel 12.0;HDR=no;IMEX=1;'")
        excel_conn.Open()
        Dim OleDbDataAdapter1 As New OleDb.OleDbDataAdapter("select * from [stock$]", excel_conn)
        Dim ds As New DataSet
        OleDbDataAdapter1.Fill(ds)
        Dim dt As DataTable = ds.Tables(0)
        Dim rows_loaded As Integer = 0
        Dim Frm As New frmProgress
        With Frm.ProgressBar1
          .Minimum = 0
          .Maximum = dt.Rows.Count
        End With

        Frm.Show()
        If chkSt1.Checked = True Then dt_stock.Clear()
        ' Row 0 is taken as the header and skipped. The progress bar's maximum is Rows.Count, so
        ' it stops one step short of full.
        For i As Integer = 1 To dt.Rows.Count - 1
          row_stk = dt.Rows(i)
          Frm.ProgressBar1.Value = i
          Application.DoEvents()
          Try
            ' The first row whose first cell is empty or null ends the import, so anything below a
            ' blank line is ignored.
            If isOK(row_stk.Item(0)) Then
              Dim stc_str As String = row_stk.Item(0)
              If stc_str = "code" Then
                'headers row
              Else
                ' Single quotes are doubled for the Select filter, so a code O'R is searched as
                ' 'O''R'.
                Dim drow_stk() As DataRow = dt_stock.Select("code='" & stc_str.Replace("'", "''") & "'")
                If (drow_stk.Count > 0) Then

                  If (radSt2.Checked) Then
                    ' existing record in table, replace...
                    drow_stk(0).Delete()
                    ' Rows.Add with no values appends an empty row that is filled by position. The
                    ' old row is marked deleted first, so the copied code does not clash with it.
                    Dim rw As DataRow = dt_stock.Rows.Add
                    For s As Short = 0 To dt_stock.Columns.Count - 1
                      ' Sheet columns map by position to code, units, price and desc. A price cell
                      ' that will not convert to Single throws, and the row is reported and the
                      ' loop goes on.
                      rw(s) = row_stk.Item(s)
                    Next
                    rows_loaded += 1
                    rw("desc") = rw("desc").trim
                  ElseIf radSt3.Checked Then
                    '' do not load this record
                  Else
                    ' The row joins the table only when filled, so a code already there leaves no
                    ' empty row behind.
                    Dim rw As DataRow = dt_stock.NewRow
                    For s As Short = 0 To dt_stock.Columns.Count - 1
                      rw(s) = row_stk.Item(s)
                    Next
                    dt_stock.Rows.Add(rw)
                    rows_loaded += 1
                    rw("desc") = rw("desc").trim
                  End If
                Else
                  'new record
                  Dim rw As DataRow = dt_stock.Rows.Add
                  For s As Short = 0 To dt_stock.Columns.Count - 1
                    rw(s) = row_stk.Item(s)
                  Next
                  rows_loaded += 1
                  rw("desc") = rw("desc").trim
                End If
              End If

            Else
              Exit For
            End If
          Catch ex As Exception
            ' The reported number counts from 0, including the header row.
            MsgBox("Error processing row " & i.ToString & vbCrLf & ex.Message, MsgBoxStyle.Information, "Stock import")
          End Try
        Next i
        Cursor = Cursors.Default
        Frm.Close()
        MsgBox(rows_loaded & " stock records loaded", MsgBoxStyle.Information, "Import Stock")
        excel_conn.Close()
      End If
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub
  Private Sub btnImpConstr_Click(sender As Object, e As EventArgs) Handles btnImpConstr.Click
    Static constr_file As String
    Try
      With OpenFileDialog1
        .Filter = "Excel file (*.xls,*.xlsx)|*.xls;*.xlsx"
        .FileName = ""
        .FilterIndex = 1
        Dim openf As DialogResult = .ShowDialog
        If openf <> DialogResult.OK Then Exit Sub
        constr_file = .FileName
      End With
      If constr_file <> "" Then
        Cursor = Cursors.WaitCursor
        Dim conn As New OleDb.OleDbConnection("Provider=Microsoft.ace.OLEDB.12.0;Data Source=" & constr_file &
                                ";Extended Properties='Excel 12.0;IMEX=1;HDR=no;'")
        conn.Open()


        ' The sheet must be named Construction Items, and a second sheet, construction
        ' descriptions, is read below through the same connection.
        Dim OleDbDataAdapter1 As New OleDb.OleDbDataAdapter("select * from [Construction Items$]", conn)
        Dim ds As New DataSet

        OleDbDataAdapter1.Fill(ds)
        ' When checked, both construction tables are emptied before loading; otherwise the new
        ' lines are added to what is there.
        If chkCo.Checked = True Then
          dt_constr.Clear()
          dt_constrdesc.Clear()
        End If

        Dim dt As DataTable = ds.Tables(0)
        Dim row_con As DataRow
        Dim r As Short
        Dim rows_loaded As Integer = 0
        Dim Frm As New frmProgress
        With Frm.ProgressBar1
          .Minimum = 0
          .Maximum = dt.Rows.Count
        End With
        Frm.Show()
        Dim Has_Desc As Boolean
        ' A fourth column whose header cell is filled selects the four-column layout; otherwise
        ' the first three columns map straight onto code, stockcode and qty.
        If dt.Columns.Count > 3 AndAlso isOK(dt.Rows.Item(0).Item(3)) Then Has_Desc = True Else Has_Desc = False

        For i As Integer = 1 To dt.Rows.Count - 1
          row_con = dt.Rows(i)
          Dim rw As DataRow = dt_constr.NewRow
          Frm.ProgressBar1.Value = i
          Application.DoEvents()
          Try
            ' Unlike the stock import, a row with an empty first cell is skipped and the loop goes
            ' on.
            If isOK(row_con.Item(0)) Then
              rw(0) = row_con.Item(0)
              ' In the four-column layout the stock code comes from column 1, or from column 2
              ' when column 1 is empty, and qty comes from column 3. For example, a row with A1,
              ' an empty cell, S5 and 2 gives code A1, stockcode S5 and qty 2.
              If Has_Desc Then
                If isOK(row_con.Item(1)) Then
                  rw(1) = row_con.Item(1)
                Else
                  rw(1) = row_con.Item(2)
                End If
                rw(2) = row_con.Item(3)
              Else
                rw(1) = row_con.Item(1)
                rw(2) = row_con.Item(2)
              End If

              ' constr_items has no unique column, so each sheet row becomes its own line and
              ' repeated codes build up a list of items under one code.
              dt_constr.Rows.Add(rw)
              rows_loaded += 1
            End If
          Catch ex As Exception
            MsgBox("Error processing row " & i.ToString, MsgBoxStyle.Critical, "Processing")
          End Try
        Next i
        ' load description table
        OleDbDataAdapter1 = New OleDb.OleDbDataAdapter("select * from [construction descriptions$]", conn)
        ds = New DataSet
        OleDbDataAdapter1.Fill(ds)
        dt = ds.Tables(0)
        For i As Integer = 1 To dt.Rows.Count - 1
          row_con = dt.Rows(i)
          If isOK(row_con.Item(0)) Then
            Dim rw As DataRow = dt_constrdesc.NewRow
            ' Columns are copied by position as code, desc, remark. A repeated code breaks the
            ' Unique rule on code: that row is reported and left out, and the rest are read.
            For r = 0 To dt_constrdesc.Columns.Count - 1
              rw(r) = row_con.Item(r)
            Next
            Try
              dt_constrdesc.Rows.Add(rw)
            Catch ex As Exception
              MsgBox("Error processing row " & i.ToString, MsgBoxStyle.Critical, "Processing")
            End Try
          End If
        Next
        Cursor = Cursors.Default
        Frm.Close()

        ' The count covers construction item lines only, not description rows.
        MsgBox(rows_loaded & " contruction items loaded", MsgBoxStyle.Information, APP_NAME)
        conn.Close()
      End If
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

  ''' <summary>
  ''' A value is usable when it is not DBNull and its text is not empty. Nothing makes ToString
  ''' throw, and the handler turns that into False.
  ''' </summary>
  Private Function isOK(objj As Object) As Boolean
    ' Is the record ok to process?
    Try
      If IsDBNull(objj) = False AndAlso objj.ToString.Length > 0 Then
        isOK = True
      Else
        isOK = False
      End If
    Catch ex As Exception
      isOK = False
    End Try
  End Function
  Private Sub btnEditStock_Click(sender As Object, e As EventArgs) Handles btnEditStock.Click
    Dim Frm As New frmStock
    Frm.ShowDialog()
  End Sub

  Private Sub btnEditConstr_Click(sender As Object, e As EventArgs) Handles btnEditConstr.Click
    Dim Frm As New frmConstr
    Frm.ShowDialog()
    ' A dialog is only hidden by closing. Disposed, its grids stop following the tables, or an
    ' import would make them save the lines of the model last chosen over the new ones.
    Frm.Dispose()
  End Sub

  Private Sub btnNewProj_Click(sender As Object, e As EventArgs) Handles btnNewProj.Click
    Dim Frm As frmProj = New frmProj
    Frm.Icon = Me.Icon
    Frm.Show()

  End Sub

  ''' <summary>
  ''' Returns True only when m_DataDirty is False; otherwise the function's default value, False, is
  ''' returned.
  ''' </summary>
  Private Function DataSafe() As Boolean
    If Not m_DataDirty Then DataSafe = True
  End Function

  Private Sub mnuFileOpen_Click(sender As Object, e As EventArgs) Handles mnuFileOpen.Click
    ' While data is marked dirty, Open does nothing.
    If Not DataSafe() Then Exit Sub
    Cursor = Cursors.WaitCursor
    LoadDB("")
    Cursor = Cursors.Default
  End Sub

  Private Sub mnuFileSave_Click(sender As Object, e As EventArgs) Handles mnuFileSave.Click
    Cursor = Cursors.WaitCursor
    SaveDB(txttitle.Text, False)
    Cursor = Cursors.Default
  End Sub

  Private Sub mnuFileNew_Click(sender As Object, e As EventArgs) Handles mnuFileNew.Click
    Dim response As MsgBoxResult = MsgBox("Are you sure you want to delete all existing data?", MsgBoxStyle.YesNoCancel, APP_NAME)
    ' Only Yes goes on to clear; No and Cancel both leave the data as it is.
    If response <> vbYes Then Exit Sub
    ClearDB()
  End Sub

  Private Sub MenuItem1_Click(sender As Object, e As EventArgs) Handles MenuItem1.Click
    Me.Close()
  End Sub

  ''' <summary>
  ''' Shown fires after Load has finished, so the recent-files list built there is available.
  ''' </summary>
  Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
    OpenLastDatabase()
  End Sub

  Private Sub timSaveToBackup_Tick(sender As Object, e As EventArgs) Handles timSaveToBackup.Tick
    Try
      ' Each tick calls SaveDB with an empty title and True, while the menu's Save passes the
      ' title box and False. Any error is shown without stopping the timer.
      SaveDB("", True)
    Catch ex As Exception
      MsgBox(ex.Message, MsgBoxStyle.Information, System.Reflection.MethodBase.GetCurrentMethod().Name)
    End Try
  End Sub

End Class
