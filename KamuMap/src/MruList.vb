Imports System.Windows.Forms
Imports System.Linq

''' <summary>
''' Holds no list state: every public call rereads the registry, so callers must pass the same
''' application name, section and entry count each time.
''' </summary>
Public Class MruList
    Event OpenFile(ByVal file_name As String)

    Public Sub New(ByVal file_menu As ToolStripMenuItem, ByVal application_name As String, ByVal m_Section As String, ByVal num_entries As Integer)
        Dim m_FileNames As Collection

        ' Make the initial MRU list.
        m_FileNames = CreateMruList(application_name, m_Section, num_entries)
        DisplayMruList(file_menu, m_FileNames)
    End Sub

    ' Copy the strings from the registry into the collection.
    Public Function CreateMruList(ByVal m_ApplicationName As String, ByVal m_Section As String, ByVal m_NumEntries As Integer) As Collection
        Dim m_FileNames As New Collection
        Dim i As Integer
        Dim value As String

        For i = 1 To m_NumEntries
            ' Values are read from keys FileName1 to FileNameN, and empty ones are skipped, so
            ' gaps in the numbering close up.
            value = GetSetting(m_ApplicationName, m_Section, "FileName" & i, "")

            If value.Length > 0 Then
                ' Each file name is also its key, so a name stored twice in the registry makes
                ' this Add throw.
                m_FileNames.Add(value, value)
            End If
        Next i

        Return m_FileNames
    End Function

    ' Remove the MRU list's menu items.
    Public Sub ClearMruList(ByVal file_menu As ToolStripMenuItem, _
        ByVal m_FileNames As Collection)

        For Each item_name As String In m_FileNames
            ' Menu items are named after their file names, so only the items of the list just read
            ' are removed.
            file_menu.DropDownItems.RemoveByKey(item_name)
        Next item_name

        ' This is the separator name set in DisplayMruList.
        file_menu.DropDownItems.RemoveByKey("sep")
    End Sub

    ' Display the MRU list, replacing the existing one, if any.
    Private Sub DisplayMruList(ByVal file_menu As ToolStripMenuItem, ByVal m_FileNames As Collection)
        Dim i As Integer

        If m_FileNames.Count > 0 Then

            'Add a separator.
            Dim separator As New ToolStripSeparator
            separator.Name = "sep"
            file_menu.DropDownItems.Add(separator)

            ' Display the filenames.
            For i = 1 To m_FileNames.Count
                Dim mnu As New ToolStripMenuItem
                mnu.Name = m_FileNames.Item(i).ToString
                ' MruItem_Click strips this prefix up to and including its space.
                mnu.Text = "&" & i & " " & m_FileNames.Item(i).ToString
                AddHandler mnu.Click, AddressOf MruItem_Click
                file_menu.DropDownItems.Add(mnu)
            Next i
        End If
    End Sub

    ' Save the collection in the registry.
    Private Sub SaveMruList(ByVal m_ApplicationName As String, ByVal m_Section As String, _
        ByVal m_FileNames As Collection)

        Dim i As Integer

        ' If there are any items in the registry,
        ' delete them.
        If GetSetting(m_ApplicationName, m_Section, "FileName1", "").Length > 0 Then
            ' The whole section is deleted so that keys from a longer earlier list do not survive
            ' past the new count.
            DeleteSetting(m_ApplicationName, m_Section)
        End If

        ' Save the filenames.
        For i = 1 To m_FileNames.Count
            ' Numbering restarts at 1 in list order, so the newest file becomes FileName1.
            SaveSetting(m_ApplicationName, m_Section, "FileName" & i, m_FileNames.Item(i).ToString)
        Next i
    End Sub

    ' The user clicked an MRU item.
    Private Sub MruItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Get the filename.
        ' Remove the numeric prefix up to and including its space.
        Dim file_name As String = CType(sender, ToolStripMenuItem).Text.Split({" "c}, 2)(1)

        ' Raise an event to tell the appliation to open the file.
        RaiseEvent OpenFile(file_name)
    End Sub

    ' Add an item to the MRU list and update the menu.
    Public Sub Add(ByVal m_ApplicationName As String, ByVal m_Section As String, _
        ByVal file_menu As ToolStripMenuItem, ByVal file_name As String, _
        ByVal m_NumEntries As Integer)

        Dim m_FileNames As Collection

        ' Read the current MRU list.
        m_FileNames = CreateMruList(m_ApplicationName, m_Section, m_NumEntries)

        ' Remove its menu items.
        ClearMruList(file_menu, m_FileNames)

        ' If the item is already on the list, remove it.
        Dim item_position As Integer = FileNameIndex(file_name, m_FileNames)
        If item_position > 0 Then m_FileNames.Remove(item_position)

        ' If there is at least one item, insert the new one first.
        If m_FileNames.Count > 0 Then
            ' Before receives the first entry's string, which equals its key, so the new name goes
            ' to position 1.
            m_FileNames.Add(file_name, file_name, _
                 m_FileNames(1))

        Else
            ' With an empty collection there is no item to insert before.
            m_FileNames.Add(file_name, Nothing, Nothing, Nothing)

        End If

        ' Remove any excess entries.
        If m_FileNames.Count > m_NumEntries Then _
            m_FileNames.Remove(m_NumEntries + 1)

        ' Display the menu items.
        DisplayMruList(file_menu, m_FileNames)

        ' Save the list in the registry.
        SaveMruList(m_ApplicationName, m_Section, m_FileNames)
    End Sub


    ' Remove an item from the MRU list and update the menu.
    Public Sub Remove(ByVal m_ApplicationName As String, ByVal m_Section As String, _
        ByVal file_menu As ToolStripMenuItem, ByVal file_name As String, _
        ByVal m_NumEntries As Integer)

        Dim m_FileNames As Collection

        ' Read the current MRU list.
        m_FileNames = CreateMruList(m_ApplicationName, m_Section, m_NumEntries)

        ' Remove its menu items.
        ClearMruList(file_menu, m_FileNames)

        ' If the item is in the list, remove it.
        Dim item_position As Integer = FileNameIndex(file_name, m_FileNames)
        If item_position > 0 Then
            m_FileNames.Remove(item_position)

            ' Display the menu items.
            DisplayMruList(file_menu, m_FileNames)

            ' Save the list in the registry.
            SaveMruList(m_ApplicationName, m_Section, m_FileNames)
        Else
            ' The item was not found, so nothing is saved, but the cleared menu items still have
            ' to be rebuilt.
            DisplayMruList(file_menu, m_FileNames)
        End If
    End Sub


    ' Return the index of the indicated file in the collection.
    Private Function FileNameIndex(ByVal file_name As String, ByVal m_FileNames As Collection) As Integer
        ' Names are matched without regard to letter case, as the collection's keys are.
        For i As Integer = 1 To m_FileNames.Count
            If String.Equals(m_FileNames.Item(i).ToString, file_name, StringComparison.OrdinalIgnoreCase) Then Return i
        Next i
        ' Collection positions start at 1, so 0 can mean not found.
        Return 0    ' Not found.
    End Function

End Class
