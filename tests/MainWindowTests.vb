''' <summary>The main window's own jobs: start, exit, Help and Info.</summary>
Public Class MainWindowTests
    ''' <summary>
    ''' files.ini in the program folder keeps the four paths, one per line, in the order TextBox1 to
    ''' TextBox4.
    ''' </summary>
    Private ReadOnly ini As String = apath() & "files.ini"

    <Fact>
    Public Sub StartShowsTheTextsOfTheLanguageAndThePathsKeptInFilesIni()
        ' The file is written before start, so the new window loads these paths into its boxes.
        File.WriteAllLines(ini, {"/d/a.xml", "/d/a.cdb", "/d/b.cdb", "/d/b.csv"})
        Using window = StartForm1()
            Assert.Equal("Access Converter.Net", window.Text)
            Assert.Equal("Convert to .CDB", window.Button2.Text)
            Assert.Equal({"/d/a.xml", "/d/a.cdb", "/d/b.cdb", "/d/b.csv"}, {window.TextBox1.Text, window.TextBox2.Text, window.TextBox3.Text, window.TextBox4.Text})
        End Using
        ' Under de-DE the window shows its German texts.
        Using window = StartForm1("de-DE")
            Assert.Equal("zu .CDB konvertieren", window.Button2.Text)
            Assert.Equal("Beenden", window.MenuItem1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheWindowAndKeepsTheFourPaths()
        ' No Using here: MenuItem1 itself must close and dispose the window.
        Dim window = StartForm1()
        window.TextBox1.Text = "/e/1.txt"
        window.TextBox2.Text = "/e/2.cdb"
        window.TextBox3.Text = "/e/3.cdb"
        window.TextBox4.Text = "/e/4.csv"
        window.MenuItem1.PerformClick()
        Assert.True(window.IsDisposed)
        ' On exit files.ini is rewritten with the four box texts in order.
        Assert.Equal({"/e/1.txt", "/e/2.cdb", "/e/3.cdb", "/e/4.csv"}, File.ReadAllLines(ini))
    End Sub

    <Fact>
    Public Sub HelpShowsTheHelpFileOfTheLanguage()
        Using window = StartForm1()
            Dim shown = CloseMessageBox(Sub() window.MenuItem3.PerformClick())
            Assert.StartsWith("Help...", shown)
            ' The help text is read from help.txt, or from hilfe.txt under German, in the program
            ' folder.
            Assert.Contains(File.ReadAllText(apath() & "help.txt").Trim(), shown)
        End Using
        Using window = StartForm1("de-DE")
            Dim shown = CloseMessageBox(Sub() window.MenuItem3.PerformClick())
            Assert.StartsWith("Hilfe...", shown)
            Assert.Contains(File.ReadAllText(apath() & "hilfe.txt").Trim(), shown)
        End Using
    End Sub

    <Fact>
    Public Sub InfoShowsNameAndVersion()
        Using window = StartForm1()
            Dim shown = CloseMessageBox(Sub() window.MenuItem4.PerformClick())
            Assert.StartsWith("Access Converter.Net", shown)
            ' The version shown is 1.5.
            Assert.Contains("1.5", shown)
        End Using
    End Sub
End Class
