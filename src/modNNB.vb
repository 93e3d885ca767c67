' Keeps the application's shared DataTables for stock, construction items and construction
' descriptions, and loads and saves them as XML through the main form's file dialogs. Loading also
' fills the form's title and date fields, clears its dirty flag and pushes the path onto its MRU
' list. LoadDB accepts either a DataSet file with an inline schema or the hand-built "nnb"
' document that SaveDB writes. The tables must already exist with their columns before LoadDB or
' ClearDB runs, because both clear them and the XML branch fills the existing columns. Option
' Compare Text makes every string comparison here case-insensitive.
Option Compare Text

Imports System.Text

Module modNNB
    Public ds_nnb As New DataSet
    Public dt_stock As DataTable
    Public dt_constr As DataTable
    Public dt_constrdesc As DataTable
    Public dt_stck As DataTable
    Public dt_cons As DataTable
    Public dt_stck_dis As DataTable
    Public dt_stck_invalid As DataTable
    ''' <summary>
    ''' Also backs the MRU list, which keeps its entries in a "mrulist_" section named after the
    ''' application.
    ''' </summary>
    Public nnbini As IniReader 'license file
    Public resp As DialogResult
    ''' <summary>
    ''' Holds a carriage return and a line feed, usable as a separator set when splitting text on
    ''' line ends.
    ''' </summary>
    Public CR() As Char = {ChrW(13), ChrW(10)}
    Public LocalDir As String, sSerialNo As String, sCompanyName As String, AppDataLoc As String
    Friend LicColl As New Collection

    ''' <summary>
    ''' An empty FileN opens the file dialog, and cancelling it leaves every table untouched. Once a
    ''' file is chosen, ClearDB runs before the read, so a read that fails leaves the tables empty
    ''' or only partly filled.
    ''' </summary>
    Public Sub LoadDB(Optional ByVal FileN As String = "")
        Dim sFile As String
        Dim clm As Integer
        Dim rw As DataRow
        Dim LoadProgress As New frmProgress
        Dim icount As Integer = 0
        Try
            If FileN <> "" Then
                sFile = FileN
            Else
                With frmNNB.OpenFileDialog1
                    .Filter = "XML file (*.xml)|*.xml"
                    .CheckFileExists = True
                    .FileName = ""
                    resp = .ShowDialog
                    If resp <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                    sFile = .FileName

                End With
            End If
            If sFile <> "" Then
                ClearDB()
                Dim dtset As New DataSet
                ' A file with an inline schema yields tables here. A document without one, such as
                ' SaveDB's output, yields none, and the else branch then parses it by hand.
                dtset.ReadXml(sFile, XmlReadMode.ReadSchema)
                If dtset.Tables.Count > 0 Then
                    ' Tables(name) returns Nothing for a missing table, so .Copy then throws and
                    ' the outer Catch reports the error.
                    dt_stock = dtset.Tables("stock").Copy
                    dt_constr = dtset.Tables("constr_items").Copy
                    dt_constrdesc = dtset.Tables("Constr_Description").Copy
                Else
                    Dim xd As New Xml.XmlDocument
                    xd.Load(sFile)
                    ' Selects the root element; a well-formed document has one root, so this loop
                    ' body runs at most once.
                    Dim rows As Xml.XmlNodeList = xd.SelectNodes("/nnb")
                    For Each nd As Xml.XmlNode In rows
                        Dim st As String
                        Debug.Print("mnode;" & nd.ChildNodes.Count)
                        st = nd.Attributes.GetNamedItem("title").Value
                        frmNNB.txttitle.Text = st
                        st = nd.Attributes.GetNamedItem("saved").Value
                        frmNNB.lblDate.Text = st
                        LoadProgress.ProgressBar1.Minimum = 0
                        ' The maximum counts only stock and construction rows, because description
                        ' rows do not advance icount.
                        LoadProgress.ProgressBar1.Maximum = CInt(nd.Attributes.GetNamedItem("stockcount").Value) + CInt(nd.Attributes.GetNamedItem("constrcount").Value)
                        LoadProgress.Show()
                        For Each ndd As Xml.XmlNode In nd.ChildNodes
                            Select Case ndd.Name
                                Case "stock"
                                    dt_stock.Rows.Clear()
                                    ' Set before the section's rows are read, so the bar shows the
                                    ' number of rows read in earlier sections.
                                    LoadProgress.ProgressBar1.Value = icount
                                    Application.DoEvents()
                                    For Each nddd As Xml.XmlNode In ndd.ChildNodes
                                        rw = dt_stock.Rows.Add
                                        icount += 1
                                        For clm = 0 To dt_stock.Columns.Count - 1
                                            'col=value
                                            Try
                                                ' Children are matched to columns by position, so
                                                ' item child order must follow the table's column
                                                ' order. A missing child makes Item return Nothing,
                                                ' and a value that will not convert also throws; the
                                                ' empty Catch then leaves that column at its
                                                ' default.
                                                rw.Item(clm) = nddd.ChildNodes.Item(clm).InnerText
                                            Catch ex As System.Exception
                                            End Try
                                        Next
                                    Next
                                Case "construction_items"
                                    dt_constr.Rows.Clear()
                                    LoadProgress.ProgressBar1.Value = icount
                                    Application.DoEvents()
                                    For Each nddd As Xml.XmlNode In ndd.ChildNodes
                                        icount += 1
                                        rw = dt_constr.Rows.Add
                                        For clm = 0 To dt_constr.Columns.Count - 1
                                            'col=value
                                            Try
                                                rw.Item(clm) = nddd.ChildNodes.Item(clm).InnerText
                                            Catch ex As System.Exception
                                            End Try
                                        Next
                                    Next
                                Case "construction_description"
                                    ' This section does not advance the progress bar.
                                    dt_constrdesc.Rows.Clear()
                                    For Each nddd As Xml.XmlNode In ndd.ChildNodes
                                        rw = dt_constrdesc.Rows.Add
                                        For clm = 0 To dt_constrdesc.Columns.Count - 1
                                            'col=value
                                            Try
                                                rw.Item(clm) = nddd.ChildNodes.Item(clm).InnerText
                                            Catch ex As System.Exception
                                            End Try
                                        Next
                                    Next

                            End Select
                        Next
                    Next
                    xd = Nothing
                End If


                ' Shown for both the schema branch and the hand-parsed branch.
                MsgBox(sFile & " has been loaded", MsgBoxStyle.Information, "Nuts 'n' Bolts")
                LoadProgress.Close()

                ' Reached only when nothing above threw, so a failed load neither marks the data
                ' clean nor adds the file to the MRU list.
                frmNNB.m_DataDirty = False
                frmNNB.m_MruList.Add(sFile)
            End If
        Catch ex As System.Exception
            LoadProgress.Close()
            MsgBox("Error loading database" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Nuts 'n' Bolts")
        End Try
    End Sub
    ''' <summary>
    ''' With AutoBackUp, no dialog is shown, and the confirmation, dirty-flag and MRU updates at the
    ''' end are skipped.
    ''' </summary>
    Public Sub SaveDB(Optional ByVal defname As String = "", Optional ByVal AutoBackUp As Boolean = False)
        '==============with schema====================

        Dim sFile As String = ""
        Dim xd As New Xml.XmlDocument
        Dim el, el1, ele, root As Xml.XmlElement
        Dim rw As DataRow
        Dim st As String
        Dim dlgResult As DialogResult
        Try
            If AutoBackUp Then
                ' The GUID gives each backup a new name in the temp folder, for example
                ' NNB_backup_<guid>.xml.
                Dim UniqueFn As String = Guid.NewGuid().ToString
                UniqueFn = "NNB_backup_" & UniqueFn & ".xml"
                sFile = System.IO.Path.GetTempPath() & UniqueFn
            Else
                With frmNNB.SaveFileDialog1
                    .Filter = "XML file (*.xml)|*.xml"
                    .DefaultExt = "xml"
                    .FileName = defname
                    .OverwritePrompt = True
                    dlgResult = .ShowDialog
                    If dlgResult <> System.Windows.Forms.DialogResult.OK Then Exit Sub
                    sFile = .FileName
                End With
            End If
            If sFile <> "" Then
                'Root node is the whole document
                root = xd.CreateElement("nnb")

                'the following are all attributes with values:
                frmNNB.lblDate.Text = Now
                ' The date label is set first and then read back, so the file stores the label's
                ' text, which LoadDB later restores into lblDate.
                root.SetAttribute("saved", frmNNB.lblDate.Text)
                ' This prompt also appears during an automatic backup when the title is blank. An
                ' InputBox that is cancelled returns an empty string, so the title can stay empty.
                If frmNNB.txttitle.Text = "" Then
                    st = InputBox("Enter a Title for this database", "Title")
                    frmNNB.txttitle.Text = st
                End If
                root.SetAttribute("title", frmNNB.txttitle.Text)


                ' These are row counts taken before the loops, so a row skipped below after an
                ' error is still counted. LoadDB uses the counts only as the progress bar maximum.
                root.SetAttribute("stockcount", dt_stock.Rows.Count)
                root.SetAttribute("constrcount", dt_constr.Rows.Count)

                ' LoadDB reads code, units, price and desc by position, so this write order has to
                ' match dt_stock's column order.
                el = xd.CreateElement("stock")
                For Each rw In dt_stock.Rows
                    Try
                        '<item>
                        ele = xd.CreateElement("item")

                        'following are elements with values
                        el1 = xd.CreateElement("code")
                        ' Code is converted implicitly without ToString, so a DBNull code throws.
                        ' The row is then reported and left out of the file.
                        el1.InnerText = rw.Item("code")
                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("units")
                        el1.InnerText = rw.Item("units").ToString
                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("price")
                        el1.InnerText = rw.Item("price").ToString

                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("desc")
                        el1.InnerText = rw.Item("desc").ToString

                        ele.AppendChild(el1)
                        el.AppendChild(ele)
                    Catch ex As System.Exception
                        MsgBox("Error with Stock item " & rw.Item("code") & vbCrLf & ex.Message, MsgBoxStyle.Information, "Save")
                    End Try
                Next
                root.AppendChild(el)

                el = xd.CreateElement("construction_items")
                For Each rw In dt_constr.Rows
                    Try
                        '<item>
                        ele = xd.CreateElement("item")
                        el1 = xd.CreateElement("code")
                        el1.InnerText = rw.Item("code")
                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("stockcode")
                        ' Like code, stockcode is converted implicitly, so a DBNull value skips
                        ' the whole row.
                        el1.InnerText = rw.Item("stockcode")
                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("qty")
                        el1.InnerText = rw.Item("qty").ToString

                        ele.AppendChild(el1)
                        el.AppendChild(ele)
                    Catch ex As System.Exception
                        MsgBox("Error with Construction item " & rw.Item("code") & vbCrLf & ex.Message, MsgBoxStyle.Information, "Save")
                    End Try
                Next
                root.AppendChild(el)

                el = xd.CreateElement("construction_description")
                For Each rw In dt_constrdesc.Rows
                    Try
                        '<item>
                        ele = xd.CreateElement("item")
                        el1 = xd.CreateElement("code")
                        el1.InnerText = rw.Item("code")
                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("desc")
                        el1.InnerText = rw.Item("desc").ToString

                        ele.AppendChild(el1)
                        el1 = xd.CreateElement("remark")
                        el1.InnerText = rw.Item("remark").ToString

                        ele.AppendChild(el1)
                        el.AppendChild(ele)
                    Catch ex As System.Exception
                        MsgBox("Error with Construction description for " & rw.Item("code") & vbCrLf & ex.Message, MsgBoxStyle.Information, "Save")
                    End Try
                Next
                root.AppendChild(el)

                xd.AppendChild(root)
                ' The root is attached only after all three sections are built, and Save
                ' overwrites any existing file at that path.
                xd.Save(sFile)

            End If
            If AutoBackUp = False Then
                MsgBox("Saved to " & sFile, MsgBoxStyle.Information, "Nuts 'n' Bolts")
                ' Both change flags are cleared, and the saved path moves to the top of the MRU
                ' list.
                frmNNB.DataHasBeenChanged = False
                frmNNB.m_DataDirty = False
                frmNNB.m_MruList.Add(sFile)
            End If
        Catch ex As System.Exception
            MsgBox("Error saving database" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Nuts 'n' Bolts")
        End Try
    End Sub
    ''' <summary>
    ''' Everything after the last backslash is returned, so "C:\data\stock.xml" gives LastIndexOf 7
    ''' and Substring(8) returns "stock.xml". A name without a backslash comes back unchanged, and
    ''' one ending in a backslash gives "".
    ''' </summary>
    Public Function FileTitle(file_name As String) As String
        ' Return the file's title.
        Dim pos As Integer

        ' Comparing a string with Nothing treats Nothing as "", so both a null and an empty name
        ' return "".
        If file_name = Nothing Then Return ""

        pos = file_name.LastIndexOf("\")
        If pos >= 0 Then
            Return file_name.Substring(pos + 1)
        Else
            Return file_name
        End If
    End Function
    ''' <summary>
    ''' The first two characters are taken as the drive name, so "C:\app" queries "C:". A sDir
    ''' shorter than two characters makes Substring throw.
    ''' </summary>
    Public Function GetVolNumber(ByVal sDir As String) As String
        Dim strComputer As String
        Dim objWMIService, colItems, objItem As Object
        Dim sQuery As String
        Dim sDrive As String = sDir.Substring(0, 2) 'this should only ever be one char 'C' followed by ':'
        'Reading the volume ID
        sQuery = "Select * from Win32_LogicalDisk Where Name = '" & sDrive & "'"
        strComputer = "."
        objWMIService = GetObject("winmgmts:{impersonationLevel=impersonate}!\\" & strComputer & "\root\cimv2")
        colItems = objWMIService.ExecQuery(sQuery)
        ' Late-bound WMI objects are used, and the serial of the first matching disk is returned.
        ' With no match, the function returns Nothing.
        For Each objItem In colItems
            GetVolNumber = objItem.VolumeSerialNumber
            Exit For
        Next
    End Function
    ''' <summary>
    ''' Clear removes rows but keeps each table's columns, which LoadDB's XML branch depends on.
    ''' Each table must already be assigned, or the call throws.
    ''' </summary>
    Public Sub ClearDB()
        dt_constr.Clear()
        dt_constrdesc.Clear()
        dt_stock.Clear()
        frmNNB.txttitle.Text = ""
        frmNNB.lblDate.Text = ""
    End Sub



    ''' <summary>
    ''' Draws from 62 letters and digits and appends one character per pass until the length equals
    ''' lenStr, 20 by default. A new Random is created on each call.
    ''' </summary>
    Public Function GenerateRandomString(Optional ByVal lenStr As Integer = 20, Optional ByVal upper As Boolean = False) As String

        Dim r As New Random
        Dim alphabet() As Char = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789".ToCharArray()
        Dim sb As New StringBuilder()
        Do
            sb.Append(alphabet(r.Next(0, alphabet.Length)))
        Loop Until sb.Length = lenStr
        Debug.WriteLine(sb.Length)
        ' Uppercasing merges the two letter cases, so this output uses only 36 distinct
        ' characters.
        If upper Then Return sb.ToString().ToUpper()
        Return sb.ToString()
    End Function

End Module
