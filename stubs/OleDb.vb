' Stand-in for the Access Database Engine's OLE DB provider for Excel files
' (Provider=Microsoft.ace.OLEDB.12.0), a Windows component that can't be had here. As a namespace
' in the root namespace, the code's OleDb.OleDbConnection binds here without a change of the call.
' The workbook itself is read and written by NPOI. Only the statements the program sends are
' understood:
'   select * from [sheet$]                                     OleDbDataAdapter.Fill
'   CREATE TABLE name (col type, ...)                          OleDbCommand.ExecuteNonQuery
'   INSERT INTO name|[name] [(col, ...)] VALUES (value, ...)   OleDbCommand.ExecuteNonQuery
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports NPOI.SS.UserModel

Namespace OleDb
    Public Class OleDbConnection
        Private m_FileName As String
        Private m_Header As Boolean
        Friend Workbook As IWorkbook

        ' Data Source is the file; HDR=yes in Extended Properties makes the first row name the
        ' columns, otherwise they are F1, F2, ...
        Public Sub New(ByVal connection_string As String)
            m_FileName = Regex.Match(connection_string, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim
            m_Header = Regex.IsMatch(connection_string, "HDR=yes", RegexOptions.IgnoreCase)
        End Sub

        ' A file that is not there yet becomes a new .xls workbook.
        Public Sub Open()
            If IO.File.Exists(m_FileName) Then
                Using fs As IO.FileStream = IO.File.OpenRead(m_FileName)
                    Workbook = WorkbookFactory.Create(fs)
                End Using
            Else
                Workbook = New NPOI.HSSF.UserModel.HSSFWorkbook
                Save()
            End If
        End Sub

        Public Sub Close()
            Workbook = Nothing
        End Sub

        ' Changes are written out at once, as the provider does.
        Friend Sub Save()
            Using fs As IO.FileStream = IO.File.Create(m_FileName)
                Workbook.Write(fs)
            End Using
        End Sub

        ' A sheet by its name, without regard to case; a trailing $ is dropped.
        Friend Function Sheet(ByVal name As String) As ISheet
            name = name.Trim("["c, "]"c).TrimEnd("$"c)
            For i As Integer = 0 To Workbook.NumberOfSheets - 1
                If String.Equals(Workbook.GetSheetName(i), name, StringComparison.OrdinalIgnoreCase) Then Return Workbook.GetSheetAt(i)
            Next
            Throw New ArgumentException("The table '" & name & "' is not in " & m_FileName)
        End Function

        ' The sheet's used range as a table of text cells, empty cells DBNull.
        Friend Function ReadSheet(ByVal name As String) As DataTable
            Dim sh As ISheet = Sheet(name)
            Dim first_col As Integer = Integer.MaxValue, last_col As Integer = 0
            For r As Integer = sh.FirstRowNum To sh.LastRowNum
                Dim row As IRow = sh.GetRow(r)
                If row IsNot Nothing AndAlso row.LastCellNum > 0 Then
                    first_col = Math.Min(first_col, row.FirstCellNum)
                    last_col = Math.Max(last_col, row.LastCellNum)
                End If
            Next
            Dim dt As New DataTable("Table")
            If first_col > last_col Then Return dt
            Dim first_row As Integer = sh.FirstRowNum
            For c As Integer = first_col To last_col - 1
                Dim title As Object = If(m_Header, CellText(sh.GetRow(first_row), c), DBNull.Value)
                If IsDBNull(title) OrElse dt.Columns.Contains(title) Then title = "F" & (c - first_col + 1)
                dt.Columns.Add(title, GetType(String))
            Next
            If m_Header Then first_row += 1
            For r As Integer = first_row To sh.LastRowNum
                Dim values(dt.Columns.Count - 1) As Object
                For c As Integer = first_col To last_col - 1
                    values(c - first_col) = CellText(sh.GetRow(r), c)
                Next
                dt.Rows.Add(values)
            Next
            Return dt
        End Function

        Private Function CellText(ByVal row As IRow, ByVal c As Integer) As Object
            If row Is Nothing OrElse row.GetCell(c) Is Nothing Then Return DBNull.Value
            Dim cell As ICell = row.GetCell(c)
            Dim kind As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
            Select Case kind
                Case CellType.Numeric
                    Return cell.NumericCellValue.ToString
                Case CellType.Boolean
                    Return cell.BooleanCellValue.ToString
                Case CellType.String
                    If cell.StringCellValue <> "" Then Return cell.StringCellValue
            End Select
            Return DBNull.Value
        End Function
    End Class

    Public Class OleDbDataAdapter
        Private m_Select As String
        Private m_Connection As OleDbConnection

        Public Sub New(ByVal select_text As String, ByVal connection As OleDbConnection)
            m_Select = select_text
            m_Connection = connection
        End Sub

        Public Function Fill(ByVal ds As DataSet) As Integer
            Dim m As Match = Regex.Match(m_Select, "^\s*select\s+\*\s+from\s+(\[[^\]]+\]|\S+)\s*;?\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Statement not supported: " & m_Select)
            Dim dt As DataTable = m_Connection.ReadSheet(m.Groups(1).Value)
            ds.Tables.Add(dt)
            Return dt.Rows.Count
        End Function
    End Class

    Public Class OleDbCommand
        Public Connection As OleDbConnection
        Public CommandText As String

        Public Function ExecuteNonQuery() As Integer
            Dim m As Match = Regex.Match(CommandText, "^\s*CREATE\s+TABLE\s+(\[[^\]]+\]|[^\s(]+)\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase)
            If m.Success Then
                Dim header As IRow = Connection.Workbook.CreateSheet(m.Groups(1).Value.Trim("["c, "]"c)).CreateRow(0)
                Dim columns() As String = m.Groups(2).Value.Split(","c)
                For c As Integer = 0 To columns.Length - 1
                    ' A column is "name type" or "[name with spaces] type".
                    header.CreateCell(c).SetCellValue(Regex.Match(columns(c), "^\s*(\[([^\]]+)\]|(\S+))").Result("$2$3"))
                Next
                Connection.Save()
                Return 0
            End If
            m = Regex.Match(CommandText, "^\s*INSERT\s+INTO\s+(\[[^\]]+\]|[^\s(]+)\s*(\(([^)]*)\))?\s*VALUES\s*\((.*)\)\s*;?\s*$", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New NotSupportedException("Statement not supported: " & CommandText)
            Dim sh As ISheet = Connection.Sheet(m.Groups(1).Value)
            Dim values As List(Of Object) = ParseValues(m.Groups(4).Value)
            Dim targets(values.Count - 1) As Integer
            For i As Integer = 0 To values.Count - 1
                targets(i) = i
            Next
            If m.Groups(3).Success Then
                Dim names() As String = m.Groups(3).Value.Split(","c)
                For i As Integer = 0 To names.Length - 1
                    targets(i) = ColumnIndex(sh, names(i).Trim.Trim("["c, "]"c))
                Next
            End If
            Dim row As IRow = sh.CreateRow(sh.LastRowNum + 1)
            For i As Integer = 0 To values.Count - 1
                If TypeOf values(i) Is Double Then
                    row.CreateCell(targets(i)).SetCellValue(CDbl(values(i)))
                Else
                    row.CreateCell(targets(i)).SetCellValue(CStr(values(i)))
                End If
            Next
            Connection.Save()
            Return 1
        End Function

        Private Function ColumnIndex(ByVal sh As ISheet, ByVal name As String) As Integer
            Dim header As IRow = sh.GetRow(0)
            For c As Integer = 0 To header.LastCellNum - 1
                If String.Equals(header.GetCell(c).StringCellValue, name, StringComparison.OrdinalIgnoreCase) Then Return c
            Next
            Throw New ArgumentException("The column '" & name & "' is not in " & sh.SheetName)
        End Function

        ' 'quoted text' (with '' for a quote) is text; anything else is a number.
        Private Function ParseValues(ByVal text As String) As List(Of Object)
            Dim values As New List(Of Object)
            For Each m As Match In Regex.Matches(text, "\s*(?:'((?:[^']|'')*)'|([^,]+?))\s*(?:,|$)")
                If m.Groups(1).Success Then
                    values.Add(m.Groups(1).Value.Replace("''", "'"))
                ElseIf m.Groups(2).Success Then
                    values.Add(Double.Parse(m.Groups(2).Value, CultureInfo.InvariantCulture))
                End If
                If m.Index + m.Length >= text.Length Then Exit For
            Next
            Return values
        End Function
    End Class
End Namespace
