Imports KamuMap

Public Class FormTests
    ''' <summary>
    ''' This is the VB settings section where these tests keep their list entries. Each test tries
    ''' to delete it before it starts and deletes it again at the end.
    ''' </summary>
    Private Const Application As String = "KamuMapTests"

    ''' <summary>
    ''' Gives the item texts in menu order. A separator shows up as an empty string.
    ''' </summary>
    Private Shared Function Names(menu As ToolStripMenuItem) As String()
        Return menu.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text).ToArray()
    End Function

    <Fact>
    Public Sub MruListKeepsTheNewestFilesFirstAndOpensAClickedOne()
        ' DeleteSetting throws ArgumentException when the section does not exist yet, as on a
        ' first run, so that case is ignored.
        Try
            DeleteSetting(Application)
        Catch ex As ArgumentException
        End Try
        Dim file As New ToolStripMenuItem("Dosya")
        file.DropDownItems.Add("Aç")
        Dim mru As New MruList(file, Application, "MRU", 3)
        Dim opened As New List(Of String)
        AddHandler mru.OpenFile, Sub(name) opened.Add(name)

        ' With room for three, the list goes a; b a; c b a; d c b (a drops out); then b moves back
        ' to the top, giving b d c.
        For Each name As String In {"a.xml", "b.xml", "c.xml", "d.xml", "b.xml"}
            mru.Add(Application, "MRU", file, name, 3)
        Next

        ' The test expects the existing "Aç" item to stay first, then a separator, then the
        ' numbered entries with access keys.
        Assert.Equal({"Aç", "", "&1 b.xml", "&2 d.xml", "&3 c.xml"}, Names(file))
        Assert.Equal("b.xml", GetSetting(Application, "MRU", "FileName1"))
        ' The entry is found by its Name, which the test expects to be the bare file name, while
        ' its Text carries the "&n " prefix.
        file.DropDownItems("d.xml").PerformClick()
        Assert.Equal({"d.xml"}, opened)

        mru.Remove(Application, "MRU", file, "d.xml", 3)
        ' Removing a name that is not listed is expected to change nothing. The freed third slot
        ' is expected to read back as empty.
        mru.Remove(Application, "MRU", file, "yok.xml", 3)
        Assert.Equal({"Aç", "", "&1 b.xml", "&2 c.xml"}, Names(file))
        Assert.Equal("", GetSetting(Application, "MRU", "FileName3"))

        Dim reopened As New ToolStripMenuItem("Dosya")
        ' A new list built on an empty menu is expected to rebuild its entries from the stored
        ' settings, so there is no "Aç" item ahead of the separator.
        Dim again As New MruList(reopened, Application, "MRU", 3)
        Assert.Equal({"", "&1 b.xml", "&2 c.xml"}, Names(reopened))
        ' A name already listed in another letter case moves up in its new spelling.
        again.Add(Application, "MRU", reopened, "C.xml", 3)
        Assert.Equal({"", "&1 C.xml", "&2 b.xml"}, Names(reopened))
        DeleteSetting(Application)
    End Sub

    <Fact>
    Public Sub MruListOpensEntriesPastTheNinth()
        Try
            DeleteSetting(Application)
        Catch ex As ArgumentException
        End Try
        Dim file As New ToolStripMenuItem("Dosya")
        Dim mru As New MruList(file, Application, "MRU", 10)
        Dim opened As New List(Of String)
        AddHandler mru.OpenFile, Sub(name) opened.Add(name)
        ' Adding d10 down to d1 leaves d1 newest and d10 tenth. Clicking both checks that a
        ' two-digit position still opens its full path.
        For i As Integer = 10 To 1 Step -1
            mru.Add(Application, "MRU", file, "/p/d" & i & ".kmp", 10)
        Next

        file.DropDownItems("/p/d10.kmp").PerformClick()
        file.DropDownItems("/p/d1.kmp").PerformClick()
        Assert.Equal({"/p/d10.kmp", "/p/d1.kmp"}, opened)
        DeleteSetting(Application)
    End Sub

    <Fact>
    Public Sub SplashScreenShowsTheAssemblyInformation()
        Using splash As New SplashScreen1
            splash.Show()

            Assert.Equal("KamuMap", splash.Controls.Find("ApplicationTitle", True)(0).Text)
            Assert.Equal("Version 1.00", splash.Controls.Find("Version", True)(0).Text)
            Assert.Equal("Copyright © Kamu", splash.Controls.Find("Copyright", True)(0).Text)
        End Using
    End Sub
End Class
