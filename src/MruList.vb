Option Compare Text

Public Class MruList
    Private m_ApplicationName As String
    Private m_FileMenu As Menu
    Private m_NumEntries As Integer
    Private m_FileNames As Collection
    Private m_MenuItems As Collection

    ' Event raised when the user picks
    ' a file from the MRU list.
    Public Event OpenFile(ByVal file_name As String)

    ' Initialize.
    Public Sub New(application_name As String, file_menu As Menu, num_entries As Integer)
        m_ApplicationName = application_name
        m_FileMenu = file_menu
        m_NumEntries = num_entries

        m_FileNames = New Collection
        m_MenuItems = New Collection

        LoadMruList()
        DisplayMruList()
    End Sub

    ' Load the file list from the settings file.
    Private Sub LoadMruList()
        Dim file_name As String

        For i As Integer = 1 To m_NumEntries
            file_name = NutsnBolts.nnbini.ReadString("mrulist_" & m_ApplicationName, "Filename" & i, "")
            ' Entries are keyed by name, so a file listed twice in the settings throws out of the
            ' constructor.
            If file_name.Length > 0 Then m_FileNames.Add(file_name, file_name)
        Next i
    End Sub

    ' Save the file list in the settings file.
    Private Sub SaveMruList()
        ' The old section is cleared so that entries beyond the new count vanish when the list
        ' shrinks.
        If NutsnBolts.nnbini.ReadString("mrulist_" & m_ApplicationName, "Filename1", "").Length > 0 Then
            NutsnBolts.nnbini.DeleteSection("mrulist_" & m_ApplicationName)
        End If

        For i As Integer = 1 To m_FileNames.Count
            NutsnBolts.nnbini.Write("mrulist_" & m_ApplicationName, "FileName" & i, m_FileNames(i).ToString)
        Next i
    End Sub

    Private Sub MruItem_Click(sender As System.Object, e As System.EventArgs)
        Dim menu_item As MenuItem

        menu_item = sender
        For i As Integer = 1 To m_FileNames.Count
            ' Menu item 1 is the separator, so file i sits at menu item i + 1.
            If m_MenuItems.Item(i + 1) Is menu_item Then
                RaiseEvent OpenFile(m_FileNames(i).ToString)
                Exit For
            End If
        Next i
    End Sub

    ' Display the current MRU list.
    Private Sub DisplayMruList()
        ' Remove the existing MRU menu items.
        For Each menu_item As MenuItem In m_MenuItems
            m_FileMenu.MenuItems.Remove(menu_item)
        Next menu_item

        If m_ApplicationName = "Projects" Then
            ' The Projects menu keeps its four fixed items (Open, Save, Import Profile, Close).
            ' Anything added after them is removed before the list is rebuilt.
            While m_FileMenu.MenuItems.Count > 4
                m_FileMenu.MenuItems.Remove(m_FileMenu.MenuItems.Item(m_FileMenu.MenuItems.Count - 1))
            End While
        End If


        ' Add the new menu items.
        Dim new_item As MenuItem

        m_MenuItems = New Collection
        ' The separator is added only when there are files to show.
        If m_FileNames.Count > 0 Then
            ' Add a separator.
            new_item = New MenuItem
            new_item.Text = "-"
            m_MenuItems.Add(new_item)
            m_FileMenu.MenuItems.Add(new_item)

            For i As Integer = 1 To m_FileNames.Count
                new_item = New MenuItem(
                    "&" & i & " " & FileTitle(m_FileNames(i).ToString),
                    New EventHandler(AddressOf MruItem_Click))
                m_MenuItems.Add(new_item)
                m_FileMenu.MenuItems.Add(new_item)
            Next i
        End If
    End Sub

    ' Return the file's title.
    Private Function FileTitle(file_name As String) As String
        Dim pos As Integer

        If file_name = Nothing Then Return ""

        pos = file_name.LastIndexOf("\")
        If pos >= 0 Then
            Return file_name.Substring(pos + 1)
        Else
            Return file_name
        End If
    End Function

    ' Add a file to the MRU list.
    Public Sub Add(file_name As String)
        Try
            ' See if the file is already in the list.
            Dim index As Integer = FileNameIndex(file_name)
            If index > 0 Then m_FileNames.Remove(index)

            ' Add the file name to the collection.
            If m_FileNames.Count > 0 Then
                ' Item 1 is always the most recent file, whether it was added by a load or a save.
                ' The key is the file name, so an existing entry must be removed first or Add
                ' would throw on the duplicate key.
                m_FileNames.Add(file_name, file_name, m_FileNames(1))
            Else
                m_FileNames.Add(file_name, file_name)
            End If

            ' Remove the entry from the bottom of the list.
            If m_FileNames.Count > m_NumEntries Then
                ' Collection is 1-based, so with 4 entries allowed a fifth addition drops index 5,
                ' the oldest.
                m_FileNames.Remove(m_NumEntries + 1)
            End If

            DisplayMruList()
            SaveMruList()
        Catch ex As System.Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ' Return the index of this file in the file list.
    Private Function FileNameIndex(file_name As String) As Integer
        For i As Integer = 1 To m_FileNames.Count
            If m_FileNames(i).ToString = file_name Then Return i
        Next i
        Return 0
    End Function
    ' Return the most recent file.
    Public Function LastSavedFile() As String
        If m_FileNames.Count > 0 Then Return m_FileNames(1)
        Return ""
    End Function
    ' Remove a file from the MRU list.
    Public Sub Remove(file_name As String)
        ' See if the file is already in the list.
        Dim index As Integer = FileNameIndex(file_name)

        ' If it is in the list, remove it.
        If index > 0 Then
            m_FileNames.Remove(index)
            DisplayMruList()
            SaveMruList()
        End If
    End Sub
End Class
