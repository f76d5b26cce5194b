''' <summary>The file dialog, opened from the main window's "..." buttons, and the rules it rests on.</summary>
Public Class FileDialogTests
    Implements IDisposable
    ''' <summary>
    ''' Each instance has its own folder, deleted again by Dispose.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()
    ' The folder as the program writes paths: "\" separators, "\" the root.
    Private ReadOnly dosFolder As String = folder.Replace("/", "\")

    Public Sub New()
        ' The folder holds one .xml, one .txt and a subfolder with another .xml, so a test can
        ' check both the type filter and the folder entries.
        File.WriteAllText(Path.Combine(folder, "a.xml"), "<a/>")
        File.WriteAllText(Path.Combine(folder, "b.txt"), "b")
        Directory.CreateDirectory(Path.Combine(folder, "sub"))
        File.WriteAllText(Path.Combine(folder, "sub", "c.xml"), "<c/>")
        ' dir.ini in the program folder holds the folder the dialog starts in. It is written with
        ' "\" separators, as the program writes paths.
        File.WriteAllLines(apath() & "dir.ini", {dosFolder})
    End Sub

    ''' <summary>Clicks a "..." button and waits until the dialog it opens is activated and has filled its list.</summary>
    Private Function OpenDialog(ByVal button As Button) As TreeList
        button.PerformClick()
        ' Last picks the TreeList just opened, the newest in OpenForms.
        Dim dialog = Application.OpenForms.OfType(Of TreeList)().Last()
        Dim giveUp = DateTime.Now.AddSeconds(10)
        ' DoEvents lets the dialog's activation run until Geraet is set. The ten-second limit ends
        ' the wait if it never is.
        Do While dialog.Geraet Is Nothing AndAlso DateTime.Now < giveUp
            Application.DoEvents()
        Loop
        Return dialog
    End Function

    Private Function Items(ByVal dialog As TreeList) As String()
        Return dialog.ListView1.Items.Cast(Of ListViewItem)().Select(Function(item) item.Text).ToArray()
    End Function

    Private Sub Choose(ByVal dialog As TreeList, ByVal text As String)
        ' Selecting an item is what drives the dialog: a folder or ".." is entered as soon as it
        ' is selected.
        dialog.ListView1.Items.Cast(Of ListViewItem)().First(Function(item) item.Text = text).Selected = True
    End Sub

    <Fact>
    Public Sub OpenListsFoldersThenMatchingFilesAndOkFillsTheMainWindow()
        Using window = StartForm1(), dialog = OpenDialog(window.Button1)
            ' ".." comes first, then the folders, then only the files of the open type, so b.txt
            ' is not listed.
            Assert.Equal({"..", "sub", "a.xml"}, Items(dialog))
            Choose(dialog, "sub")
            Assert.Equal({"..", "c.xml"}, Items(dialog))
            Choose(dialog, "..")
            Assert.Equal({"..", "sub", "a.xml"}, Items(dialog))
            Choose(dialog, "a.xml")
            dialog.Button1.PerformClick()
            ' OK puts the chosen path into TextBox1 and the same name with .cdb into TextBox2.
            ' dir.ini then keeps the folder with a trailing "\".
            Assert.Equal(dosFolder & "\a.xml", window.TextBox1.Text)
            Assert.Equal(dosFolder & "\a.cdb", window.TextBox2.Text)
            Assert.Equal(dosFolder & "\", File.ReadAllText(apath() & "dir.ini").Trim())
        End Using
    End Sub

    <Fact>
    Public Sub FromTheRootItGoesIntoAFolder()
        File.WriteAllLines(apath() & "dir.ini", {"\"})
        ' Splitting the folder at "/" gives the top folder first, so from the root "\" choosing
        ' parts(0) must set lastdir to "\" & parts(0) and list parts(1).
        Dim parts = folder.Split({"/"c}, StringSplitOptions.RemoveEmptyEntries)
        Using window = StartForm1(), dialog = OpenDialog(window.Button1)
            Choose(dialog, parts(0))
            Assert.Equal("\" & parts(0), dialog.lastdir)
            Assert.Contains(parts(1), Items(dialog))
        End Using
    End Sub

    <Fact>
    Public Sub SaveAddsCdbAndCancelChangesNothing()
        Using window = StartForm1()
            window.TextBox4.Text = "/x/keep.csv"
            Using dialog = OpenDialog(window.Button4)
                ' Button4 opens the save dialog for TextBox2. A name typed without an extension
                ' gets ".cdb" added.
                dialog.TextBox2.Text = "ziel"
                dialog.Button1.PerformClick()
            End Using
            Assert.Equal(dosFolder & "\ziel.cdb", window.TextBox2.Text)
            Using dialog = OpenDialog(window.Button5)
                dialog.TextBox2.Text = "anders"
                ' Button2 cancels, so TextBox4 keeps the text it had.
                dialog.Button2.PerformClick()
            End Using
            Assert.Equal("/x/keep.csv", window.TextBox4.Text)
        End Using
    End Sub

    <Fact>
    Public Sub FileLenCountsBytesThenKThenM()
        Using dialog As New TreeList
            Dim sizes = {1000, 1500, 2000000}.Select(
                Function(size)
                    Dim sized = Path.Combine(folder, size & ".bin")
                    File.WriteAllBytes(sized, New Byte(size - 1) {})
                    Return dialog.fileLen(sized)
                End Function)
            ' 1000 bytes are shown as bytes, 1500 as "1 K" and 2000000 as "2 M".
            Assert.Equal({"1000 B", "1 K", "2 M"}, sizes)
        End Using
    End Sub

    <Fact>
    Public Sub DropVerzEndsAFolderWithOneBackslashAndVerz10GivesItsParent()
        Using dialog As New TreeList
            ' dropVerz adds a "\" only where one is missing, so "\Temp\" and "\" stay as they are.
            ' verz10 drops the last part and the trailing separator, and the parent of "\tmp\" is
            ' the root "\".
            Assert.Equal({"\Temp\", "\Temp\", "\"}, {"\Temp", "\Temp\", "\"}.Select(Function(p) CStr(dialog.dropVerz(p))))
            Assert.Equal("\tmp\data", dialog.verz10("\tmp\data\sub"))
            Assert.Equal("\tmp", dialog.verz10("\tmp\data\"))
            Assert.Equal("\", dialog.verz10("\tmp\"))
        End Using
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(folder, True)
    End Sub
End Class
