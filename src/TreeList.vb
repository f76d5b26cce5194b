' Runs a file open/save dialog that shows one folder at a time: a first row holding ".." or, at
' the root, the device name, then the subfolders, then the files that match the pattern in
' TextBox1. On activation it reads the last folder from dir.ini, picks a filter from opensave and
' TT, and calls LoadTree, which uses Dirx to fill startfolder and maxx and readFiles to add the
' file rows. Clicking a folder row moves lastdir down or up and rebuilds the list, while clicking
' a file row copies its name into TextBox2. Button1 joins lastdir with that name into dropfile,
' writes the folder back to dir.ini, fills T1/T2 or T3/T4 and hides the form.
Imports System.IO

Public Class TreeList

    ''' <summary>
    ''' Subfolder paths filled by Dirx from index 1 to maxx; slot 0 is never filled, and LoadTree
    ''' reads only 1 to maxx.
    ''' </summary>
    Public startfolder() As Object
    ''' <summary>
    ''' Count of valid entries in startfolder, set to 0 when the folder is missing.
    ''' </summary>
    Public maxx
    Public Geraet
    Public targetDirectory
    Public fullX
    Public fullY(10)
    Public rootNode As New ListViewItem
    ''' <summary>
    ''' Folder currently shown, and the base that folder clicks and Button1 build paths from.
    ''' </summary>
    Public lastdir As String
    Public olddir As String
    ''' <summary>
    ''' Set False while LoadTree rebuilds the list so that the selection events fired by clearing
    ''' and adding rows are ignored.
    ''' </summary>
    Public powerTree As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private Sub TreeList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        initLanguage()
        display()
        Me.Refresh()
        ComboBox1.Items.Add("*.*")
        ComboBox1.Items.Add("*.cdb")
        ComboBox1.Items.Add("*.xml")
        ComboBox1.Items.Add("*.csv")

        If Sprache = 0 Then
            If opensave = 1 Then Me.Text = "Datei öffnen..."
            If opensave = 2 Then Me.Text = "Datei speichern..."
        Else
            If opensave = 1 Then Me.Text = "File open..."
            If opensave = 2 Then Me.Text = "File save..."
        End If
    End Sub

    Sub display()
        ' resize listview on startup
        ListView1.Height = Me.Height - ListView1.Top
        ListView1.Width = Me.Width
    End Sub

    ''' <summary>
    ''' Returns the first line of dir.ini in the apath folder; an empty line, or a folder that no
    ''' longer exists, gives the root "\" so that LoadTree has a folder to show.
    ''' </summary>
    Function lesenDIR()
        On Error Resume Next
        Pfad = apath()
        Dim filepfad = Pfad & "dir.ini"
        Dim objReader As StreamReader
        objReader = File.OpenText(filepfad)
        Dim dirx = objReader.ReadLine()
        objReader.Close()
        If dirx = "" Then dirx = "\"
        If Not Directory.Exists(dirx) Then dirx = "\"
        Return dirx
    End Function

    ''' <summary>
    ''' Overwrites dir.ini with one line holding dirx, for lesenDIR to read on the next activation;
    ''' any error is passed over.
    ''' </summary>
    Sub speichernDIR(ByVal dirx)
        On Error Resume Next
        Pfad = apath()
        Dim filepfad = Pfad & "dir.ini"
        Dim objWriter As StreamWriter
        objWriter = File.CreateText(filepfad)
        objWriter.WriteLine(dirx)
        objWriter.Flush()
        objWriter.Close()
    End Sub

    Sub initLanguage()
        readSprache()
        If Sprache = 0 Then
            Me.Button2.Text = "Abbr."
            Me.Label1.Text = "Dateiname:"
            ListView1.Columns(0).Text = "Ordner/Datei"
            ListView1.Columns(1).Text = "Größe"
            ListView1.Columns(2).Text = "Datum"
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the whole list for targetDirectory: the first row, then folders with image 2 or 0,
    ''' then files with image 5 or 6, so that any image index below 5 marks a folder row.
    ''' </summary>
    Sub LoadTree()
        On Error Resume Next
        mouse(11)
        powerTree = False
        Me.ListView1.Items.Clear()
        lastdir = targetDirectory
        Dirx(lastdir)
        ' The first column header shows the current folder name in place of a fixed title.
        ListView1.Columns(0).Text = verz11(lastdir)
        If lastdir <> "\" Then
            Dim rootNode As New ListViewItem
            rootNode.Text = ".."
            rootNode.ImageIndex = 4
            ListView1.Items.Add(rootNode)
        Else
            Dim rootNode As New ListViewItem
            rootNode.Text = Geraet
            rootNode.ImageIndex = 4
            ListView1.Items.Add(rootNode)
        End If

        For i = 1 To maxx
            Dim changex
            If DriveExist(startfolder(i)) Then
                changex = 2
            Else
                changex = 0
            End If
            Dim subNode As New ListViewItem
            ' verz11 keeps the folder's own name, also where Mono gives the root's folders as "\/etc".
            subNode.Text = verz11(startfolder(i))
            subNode.ImageIndex = changex
            ListView1.Items.Add(subNode)
        Next
        readFiles(lastdir)
        mouse(0)
        powerTree = True
    End Sub

    ''' <summary>
    ''' True only when the attributes of the path equal exactly 272; LoadTree uses this to choose
    ''' image 2 over image 0.
    ''' </summary>
    Function DriveExist(ByVal verzeichnis) As Boolean
        On Error Resume Next
        Dim getX, scanflag
        getX = GetFileAttributes(verzeichnis)
        If getX = 272 Then
            scanflag = True
        Else
            scanflag = False
        End If
        Return scanflag
    End Function

    ''' <summary>
    ''' A trailing backslash is cut except on the root, so "\A\" is scanned as "\A" and "\" stays as
    ''' it is.
    ''' </summary>
    Sub Dirx(ByVal pathx As String)
        If pathx <> "\" Then
            If Mid(pathx, Len(pathx), 1) = "\" Then
                pathx = Mid(pathx, 1, Len(pathx) - 1)
            End If
        End If
        Dim apath As String
        Dim bpath() As String
        Dim adir
        Dim maxy
        adir = Directory.Exists(pathx)

        If adir = False Then
            maxx = 0
        Else
            ' The previous startfolder contents are kept when no subfolders are found, but maxx is
            ' set to 0, so LoadTree shows none of them.
            bpath = Directory.GetDirectories(pathx, "*.*")
            maxy = 0
            For Each apath In bpath
                maxy = maxy + 1
                ReDim Preserve startfolder(maxy)
                ' Keeps characters 2 to 256 of each returned path.
                startfolder(maxy) = Mid(apath, 2, 255)
            Next
            Array.Sort(startfolder)
            maxx = maxy
        End If
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs)
        targetDirectory = "\" & Trim(Mid(e.Node.FullPath, Len(Geraet) + 2, 255))
        readFiles(targetDirectory)
    End Sub

    ''' <summary>
    ''' A missing folder falls back to the root and also resets targetDirectory, so the header and
    ''' the file rows agree.
    ''' </summary>
    Sub readFiles(ByVal target As String)
        On Error Resume Next
        If Not Directory.Exists(target) Then
            target = "\"
            targetDirectory = "\"
        End If
        Me.Refresh()
        mouse(11)
        Dim di As New DirectoryInfo(target)
        ' TextBox1 holds the wildcard pattern, such as "*.cdb", so changing the filter changes
        ' which files are listed.
        Dim fi() As FileInfo = di.GetFiles(TextBox1.Text)
        Dim nameComparer As New FileNameComparer()
        Array.Sort(fi, 0, fi.Length, nameComparer)

        For Each item As FileInfo In fi
            Dim item2 As New ListViewItem
            ListView1.Items.Add(item2)
            ' Image 5 marks .cdb files in any letter case and image 6 every other file; the
            ' selection handler treats both as files because they are 5 or more.
            If LCase(datei3(item.FullName)) = "cdb" Then
                item2.ImageIndex = 5
            Else
                item2.ImageIndex = 6
            End If
            item2.Text = item.Name
            item2.SubItems.Add(fileLen(item.FullName))
            item2.SubItems.Add(FormatDateTime(File.GetLastWriteTime(item.FullName), Microsoft.VisualBasic.DateFormat.ShortDate))
        Next item
        mouse(0)
    End Sub

    ''' <summary>
    ''' Builds file rows like readFiles but without sorting, and adds size and date only to the
    ''' first 50 files; the local maxx hides the field of the same name.
    ''' </summary>
    Sub readFilesbak(ByVal target As String)
        If Not Directory.Exists(target) Then
            target = "\"
            targetDirectory = "\"
        End If
        Me.Refresh()

        mouse(11)
        Dim eintrag
        Dim apath() As String = Directory.GetFiles(target, TextBox1.Text)
        Dim maxx = 0

        For Each eintrag In apath
            maxx = maxx + 1
            Dim subNode As New ListViewItem
            ListView1.Items.Add(subNode)
            If LCase(datei3(eintrag)) = "cdb" Then
                subNode.ImageIndex = 5
            Else
                subNode.ImageIndex = 6
            End If
            subNode.Text = datei12(eintrag)
            If maxx <= 50 Then
                subNode.SubItems.Add(fileLen(eintrag))
                subNode.SubItems.Add(FormatDateTime(File.GetLastWriteTime(eintrag), Microsoft.VisualBasic.DateFormat.ShortDate))
            End If
        Next eintrag
        mouse(0)
    End Sub

    ''' <summary>
    ''' Opens the file only to read its length. Worked numbers: 500 bytes gives "500 B"; 1500 gives
    ''' 1500/1024 = 1.46, shown as "1 K"; 2,000,000 gives 1953.1 after the first step and then 1.95
    ''' after dividing by 1000, shown as "2 M".
    ''' </summary>
    Function fileLen(ByVal Dateiname As String) As String
        Dim objFS As New FileStream(Dateiname, FileMode.Open, FileAccess.Read)
        Dim objBr As New IO.BinaryReader(objFS)
        Dim lengthx As Double
        lengthx = objBr.BaseStream.Length
        objBr.Close()
        Dim einheit = " B"
        If lengthx > 1000 Then
            lengthx = lengthx / 1024
            einheit = " K"
        End If
        If lengthx > 1000 Then
            lengthx = lengthx / 1000
            einheit = " M"
        End If
        Return CInt(lengthx) & einheit
    End Function

    ''' <summary>
    ''' Cancel hides the form and leaves dropfile and the target text boxes unchanged.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        InputPanel1.Enabled = False
        Me.Hide()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        TextBox1.Text = ComboBox1.Text
    End Sub

    ''' <summary>
    ''' With opensave 1 the chosen file goes to T1 or T3, and a name in the same folder with .cdb or
    ''' .csv goes to T2 or T4; with opensave 2 ".cdb" is added when the name lacks it, and the path
    ''' goes to T2 or T4.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        On Error Resume Next
        InputPanel1.Enabled = False
        If Err.Number = 0 Then
            ' dropVerz makes sure that a backslash separates the folder from the name, so "\Docs"
            ' and "a.cdb" give "\Docs\a.cdb".
            dropfile = dropVerz(lastdir) & TextBox2.Text
            speichernDIR(dropVerz(lastdir))
            Me.Hide()
            If opensave = 1 Then
                If TT = False Then
                    T1.Text = dropfile
                    T2.Text = verz12(dropfile) & datei8(dropfile) & ".cdb"
                Else
                    T3.Text = dropfile
                    T4.Text = verz12(dropfile) & datei8(dropfile) & ".csv"
                End If
            End If
            If opensave = 2 Then
                If LCase(datei3(dropfile)) <> "cdb" Then dropfile = dropfile & ".cdb"
                If TT = False Then T2.Text = dropfile Else T4.Text = dropfile
            End If
            Me.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Adds a trailing backslash when the last character is not one: "\A" gives "\A\", while "\"
    ''' and "\A\" are returned unchanged.
    ''' </summary>
    Function dropVerz(ByVal pfad)
        If Mid(pfad, Len(pfad)) <> "\" Then
            dropVerz = pfad & "\"
        Else
            dropVerz = pfad
        End If
    End Function

    Private Sub ListView1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.SelectedIndexChanged
        On Error Resume Next
        If powerTree = False Then Exit Sub
        Dim auswahl
        Dim so
        ' With no row selected this index access fails, and the error check two lines down then
        ' leaves the handler.
        so = ListView1.SelectedIndices(0)
        auswahl = ListView1.Items.Item(so).Text
        If Err.Number <> 0 Then Exit Sub
        ' At the root the first row holds the device name and leads nowhere, so clicking it does
        ' nothing.
        If auswahl = Geraet Then Exit Sub
        If ListView1.Items.Item(so).ImageIndex >= 5 Then
            TextBox2.Text = auswahl
            Exit Sub
        End If
        powerTree = False
        mouse(11)
        Select Case auswahl
            Case ".."
                ' verz10 gives the parent folder, and dropVerz adds the trailing backslash that
                ' the later path joins rely on.
                olddir = dropVerz(verz10(lastdir))
                lastdir = olddir
            Case Else
                olddir = dropVerz(lastdir)
                lastdir = dropVerz(lastdir) & auswahl
        End Select
        targetDirectory = lastdir
        LoadTree()
        powerTree = True
    End Sub

    Function verz10(ByVal dateipfad As String) As String
        On Error Resume Next
        Dim ai, x
        Dim dpfad
        x = 0
        dpfad = "\"

        ' Worked example: "\A\B" loses its last character and becomes "\A\". The backward scan
        ' finds the backslash at position 1 and returns "\A". A folder just below the root, as
        ' "\A\", gives the root "\".
        dateipfad = Mid(dateipfad, 1, Len(dateipfad) - 1)
        For zaehler = Len(dateipfad) - 2 To 1 Step -1
            If (Mid(dateipfad, zaehler, 1)) = "\" Then
                x = x + 1
                ai = InStr(zaehler + 1, dateipfad, "\")
                dpfad = Mid(dateipfad, 1, ai - 1)
                If x = 2 Then Return dpfad
            End If
        Next zaehler
        Return dpfad
    End Function

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        targetDirectory = "\"
        LoadTree()
    End Sub

    ''' <summary>
    ''' Every change to the pattern rebuilds the whole list, because readFiles takes its filter from
    ''' this box.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        LoadTree()
    End Sub

    Private Sub InputPanel1_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged
        If InputPanel1.Enabled Then
            ' While the input panel is shown, the list is made 80 pixels shorter so that its lower
            ' rows stay above the panel.
            ListView1.Height = Me.Height - ListView1.Top + 1 - 80
        Else
            ListView1.Height = Me.Height - ListView1.Top + 1
        End If
    End Sub

    Private Sub TextBox2_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.GotFocus
        InputPanel1.Enabled = True
    End Sub

    Private Sub InputPanel1_EnabledChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputPanel1.EnabledChanged

    End Sub

    ''' <summary>
    ''' Runs each time the form is shown: it chooses the default filter from the opensave and TT
    ''' pair, builds the device label from the registry "\Ident" Name value, and reloads the folder
    ''' saved last time.
    ''' </summary>
    Private Sub TreeList_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If opensave = 1 And TT = False Then ComboBox1.Text = "*.xml"
        If opensave = 2 And TT = False Then ComboBox1.Text = "*.cdb"
        If opensave = 1 And TT = True Then ComboBox1.Text = "*.cdb"
        If opensave = 2 And TT = True Then ComboBox1.Text = "*.csv"
        Dim gg
        If Sprache = 0 Then
            gg = "Mein "
        Else
            gg = "My "
        End If
        Geraet = gg & Trim(GetRegKeyX(Microsoft.Win32.RegistryHive.LocalMachine, "\Ident", "Name"))
        TextBox2.Text = datei12(dropfile)
        targetDirectory = lesenDIR()
        LoadTree()
    End Sub

    Private Sub TreeList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        display()
    End Sub
End Class
