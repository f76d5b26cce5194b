' Converts delimited text or XML files into a database table, and exports a database table back to
' semicolon-separated text. An import reads column definitions from an .xsd schema, recreates the
' target table from its column types via convertTX, then appends rows from the text or XML data
' through a recordset. The four path boxes are written to files.ini by speichern on closing and
' restored by lesen on load. Filling TextBox3 also refreshes the table list that the export uses.
' Fields such as dropfile, cn, rs, Sprache and Pfad are assigned here and read across these
' methods.
Option Strict Off
Imports System.Data
Imports InTheHand.AdoceNet
Imports System.IO
Imports System.Text
Imports System.Xml
Public Class Form1

    ''' <summary>
    ''' Entry point: runs the message loop with a new Form1 as the main window.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Sets the names, reads the language and hands the four path boxes to database before showing
    ''' the form. The window is therefore drawn before lesen restores the saved paths, and restoring
    ''' TextBox3 can fire its TextChanged handler and fill the table list.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        app = "Access Konverter.Net"
        ver = "1.5"
        exe = "Access convert.exe"
        initsprache()
        Pfad = apath()
        database.T1 = TextBox1
        database.T2 = TextBox2
        database.T3 = TextBox3
        database.T4 = TextBox4

        Me.Show()
        Me.Refresh()
        lesen()
    End Sub

    ''' <summary>
    ''' Sprache 0 keeps the designer texts; any other value switches the captions to English.
    ''' </summary>
    Public Sub initsprache()
        readSprache()
        If Sprache = 0 Then
        Else
            app = "Access Converter.Net"
            Me.Text = app
            Label1.Text = app
            Button2.Text = "Convert to .CDB"
            Button3.Text = "Convert to .CSV"
            Label7.Text = "Table:"
            MenuItem1.Text = "Exit"
            MenuItem2.Text = "Help"
        End If
    End Sub

    ''' <summary>
    ''' Source-path button: opensave is 1 here and 2 for the database box (Button4), dropfile gets
    ''' the current path, and TT is set to 0 before a TreeList window opens.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        TT = 0
        opensave = 1
        dropfile = TextBox1.Text
        Dim tl As TreeList = New TreeList
        tl.Show()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        TT = 0
        opensave = 2
        dropfile = TextBox2.Text
        Dim tl As TreeList = New TreeList
        tl.Show()
    End Sub

    ''' <summary>
    ''' Chooses the importer from the lowercased datei3 result for the source path: txt and csv both
    ''' use convertTXT, xml uses convertXML, and any other value does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        Select Case LCase(datei3(TextBox1.Text))
            Case "txt"
                convertTXT()
            Case "csv"
                convertTXT()
            Case "xml"
                convertXML()
        End Select
    End Sub

    ''' <summary>
    ''' Imports a semicolon-separated text file into the database named in TextBox2, using column
    ''' definitions from an .xsd path built with verz12 and datei8 from the source path.
    ''' </summary>
    Public Sub convertTXT()

        Dim sr As System.IO.StreamReader

        Dim linecount As Integer
        Dim currentfield As String
        Dim rowArray As String()
        Dim i As Integer
        Dim ColCounter As Integer
        Dim fieldnum As String


        ' Any failing statement below is skipped and the next one runs, so the Drop Table on a
        ' database that lacks the table does not stop the import. Any other failure is kept in
        ' MeldungTXT and shown instead of the success message.
        On Error Resume Next
        ' Both paths are required; an empty one leaves without any message.
        If TextBox1.Text = "" Then Exit Sub
        If TextBox2.Text = "" Then Exit Sub

        dropfile = TextBox1.Text
        Dim DbFile As Object = TextBox2.Text

        mouse(11)

        Err.Clear()

        Dim tableName As String

        Dim sSQL3 As Object

        ' A missing database file is created first so that the later Open call finds a file.
        If System.IO.File.Exists(DbFile) = False Then

            rs3 = New Recordset
            rs3.Open("CREATE DATABASE '" & DbFile & "'")
            rs3.Close()
        End If

        Dim MeldungTXT As Object
        MeldungTXT = ""
        Dim strPfad As Object

        strPfad = verz12(dropfile) & datei8(dropfile) & ".xsd"
        Dim fileStream As FileStream = New FileStream(strPfad, FileMode.Open, FileAccess.Read)
        ' Only the first error is kept, because each later check fills MeldungTXT only while it is
        ' still empty.
        If Err.Number <> 0 Then MeldungTXT = Err.Description

        Dim ds1 As DataSet = New DataSet()
        Dim reader As XmlTextReader = New XmlTextReader(fileStream)
        ds1.ReadXmlSchema(reader)
        reader.Close()
        fileStream.Close()


        ' Index 1 is the second table of the schema dataset; its name becomes the target table
        ' name.
        tableName = ds1.Tables(1).TableName.ToString
        If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description

        Dim sSQL1 As String
        ' The loop stops at Count - 2, leaving out the last column. With 4 columns it emits
        ' columns 0 to 2, e.g. [A] int,[B] text,[C] float, with commas only between entries.
        For i = 0 To (ds1.Tables(1).Columns.Count - 2)
            sSQL1 = sSQL1 & "[" & ds1.Tables(1).Columns(i).ColumnName & "] " & convertTX(ds1.Tables(1).Columns(i).DataType.Name)
            If i < (ds1.Tables(1).Columns.Count - 2) Then sSQL1 = sSQL1 & ","
        Next
        sSQL3 = "create table [" & tableName & "] (" & sSQL1 & ")"

        cn = New Connection
        cn.Open(DbFile)
        Err.Clear()
        rs = New Recordset

        ' The table is dropped and recreated on every import, so earlier rows in it are discarded.
        ' Err is cleared in between so that a failed drop is not recorded as a failure.
        rs.Open("Drop Table [" & tableName & "]", cn)
        Err.Clear()
        rs.Open(sSQL3, cn)
        If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description


        Err.Clear()
        rs.Close()
        ' Reopens the recordset on the new, empty table so that AddNew can append rows.
        rs.Open("SELECT * FROM [" & tableName & "]", cn, LockType:=3)
        ' Encoding.Default reads the file in the system's ANSI code page.
        sr = New System.IO.StreamReader(dropfile, Encoding.Default)
        If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description
        i = 0

        Dim intzeichen As Object
        ' Without the schema, the table or the text file nothing is read.
        If MeldungTXT = "" Then
            ' The body runs at least once and stops when Peek returns -1, meaning no character
            ' follows the line just read.
            Do

                i = i + 1
                linecount = linecount + 1
                rs.AddNew()
                currentfield = sr.ReadLine
                intzeichen = sr.Peek

                ' Values map to fields by position, so the third value of a line goes to field 2;
                ' Update is called after every single field.
                rowArray = currentfield.Split(";")
                For ColCounter = 0 To rowArray.Length - 1
                    fieldnum = rowArray(ColCounter)
                    rs.Fields(ColCounter).Value = fieldnum
                    rs.Update()
                Next
                If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description

                If linecount >= 100 Then linecount = 1
                ProgressBar1.Value = linecount * 100 / 100

                noOff()
                Label8.Text = i
                Me.Refresh()
            Loop Until intzeichen = -1
        End If
        ' Cleanup runs whether or not an error was recorded.
        ProgressBar1.Value = 100
        sr.Close()
        mouse(0)
        rs.Close()
        cn.Close()

        ' Success requires no recorded error and an existing database file; a message appears only
        ' when Sprache is 0 or 1.
        If MeldungTXT = "" And System.IO.File.Exists(DbFile) = True Then
            If Sprache = 0 Then MsgBox("Datenbankerstellung erfolgreich.", MsgBoxStyle.Information)
            If Sprache = 1 Then MsgBox("Create database successful.", MsgBoxStyle.Information)
        Else
            If Sprache = 0 Then MsgBox("Datenbankerstellung fehlgeschlagen." & vbCrLf & MeldungTXT, MsgBoxStyle.Critical)
            If Sprache = 1 Then MsgBox("Create database failed." & vbCrLf & MeldungTXT, MsgBoxStyle.Critical)
        End If

    End Sub

    ''' <summary>
    ''' Imports an XML data file, typed by the matching .xsd schema, into the database table; the
    ''' steps mirror convertTXT.
    ''' </summary>
    Public Sub convertXML()

        Dim i As Integer
        Dim j As Integer

        On Error Resume Next
        If TextBox1.Text = "" Then Exit Sub
        If TextBox2.Text = "" Then Exit Sub

        dropfile = TextBox1.Text
        Dim DbFile As Object = TextBox2.Text

        mouse(11)

        Err.Clear()

        Dim tableName As String

        Dim sSQL3 As Object

        If System.IO.File.Exists(DbFile) = False Then

            rs3 = New Recordset
            rs3.Open("CREATE DATABASE '" & DbFile & "'")
            rs3.Close()
        End If


        Dim MeldungTXT As Object
        MeldungTXT = ""
        Dim strPfad As Object
        strPfad = dropfile
        Dim strPfad1 As Object


        strPfad1 = verz12(dropfile) & datei8(dropfile) & ".xsd"
        ' Two streams are opened: strPfad1 for the schema and strPfad for the data. ReadXml later
        ' reads the data by path, and fileStream is closed only afterwards.
        Dim fileStream As FileStream = New FileStream(strPfad, FileMode.Open, FileAccess.Read)
        Dim fileStream1 As FileStream = New FileStream(strPfad1, FileMode.Open, FileAccess.Read)
        If Err.Number <> 0 Then MeldungTXT = Err.Description

        Dim ds1 As DataSet = New DataSet()
        Dim reader As XmlTextReader = New XmlTextReader(fileStream1)
        ' Loading the schema before ReadXml fixes the tables and column types that the data is
        ' read into.
        ds1.ReadXmlSchema(reader)
        reader.Close()
        fileStream1.Close()

        ds1.ReadXml(dropfile)
        fileStream.Close()


        Dim dv As DataView = New DataView
        tableName = ds1.Tables(1).TableName.ToString
        If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description
        Dim tbl As System.Data.DataTable
        tbl = ds1.Tables(tableName)
        dv.Table = tbl
        ' Rows are sorted ascending by the first column, so they are inserted in that order rather
        ' than in file order.
        dv.Sort = ds1.Tables(1).Columns(0).ColumnName & " ASC"
        dv.AllowNew = True
        dv.AllowDelete = True

        Dim sSQL1 As String
        For i = 0 To (ds1.Tables(1).Columns.Count - 2)
            sSQL1 = sSQL1 & "[" & ds1.Tables(1).Columns(i).ColumnName & "] " & convertTX(ds1.Tables(1).Columns(i).DataType.Name)
            If i < (ds1.Tables(1).Columns.Count - 2) Then sSQL1 = sSQL1 & ","
        Next
        sSQL3 = "create table [" & tableName & "] (" & sSQL1 & ")"


        cn = New Connection
        cn.Open(DbFile)
        Err.Clear()
        rs = New Recordset

        rs.Open("Drop Table [" & tableName & "]", cn)
        Err.Clear()
        rs.Open(sSQL3, cn)
        If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description


        Dim rows As Object
        ' dv.Count is taken after sorting and drives both the row loop and the progress bar; with
        ' 0 rows nothing is inserted.
        rows = dv.Count

        Err.Clear()
        rs.Close()
        rs.Open("SELECT * FROM [" & tableName & "]", cn, LockType:=3)

        For i = 0 To (rows - 1)
            rs.AddNew()
            For j = 0 To (ds1.Tables(1).Columns.Count - 2)
                Dim temp As Object

                temp = dv.Item(i).Row(j)
                ' Single values are widened to Double before assignment, matching the float column
                ' type that convertTX gives them.
                If dv.Item(i).Row(j).GetType().Name = "Single" Then temp = CDbl(temp)

                rs.Fields(j).Value = temp
                rs.Update()

            Next
            If Err.Number <> 0 And MeldungTXT = "" Then MeldungTXT = Err.Description
            Label8.Text = i
            noOff()
            ' Progress is the share of rows done: with 4 rows the bar shows 25, 50, 75 and 100.
            ProgressBar1.Value = ((i + 1) * 100) / rows
        Next

        mouse(0)
        rs.Close()
        cn.Close()

        If MeldungTXT = "" And System.IO.File.Exists(DbFile) = True Then
            If Sprache = 0 Then MsgBox("Datenbankerstellung erfolgreich.", MsgBoxStyle.Information)
            If Sprache = 1 Then MsgBox("Create database successful.", MsgBoxStyle.Information)
        Else
            If Sprache = 0 Then MsgBox("Datenbankerstellung fehlgeschlagen." & vbCrLf & MeldungTXT, MsgBoxStyle.Critical)
            If Sprache = 1 Then MsgBox("Create database failed." & vbCrLf & MeldungTXT, MsgBoxStyle.Critical)
        End If


    End Sub
    ''' <summary>
    ''' Maps a .NET type name to a column type for CREATE TABLE. Double and Single become float,
    ''' Int, Int16 and Int32 become int, String becomes text, Boolean becomes bit, Byte[] becomes
    ''' long varbinary and DateTime becomes datetime. Any other name returns Nothing, so only the
    ''' column name appears in that definition.
    ''' </summary>
    Public Function convertTX(ByVal tx) As String
        Dim tz As String
        Select Case tx
            Case "Double"
                tz = "float"
            Case "Boolean"
                tz = "bit"
            Case "Byte[]"
                tz = "long varbinary"
            Case "Single"
                tz = "float"
            Case "Int"
                tz = "int"
            Case "Int16"
                tz = "int"
            Case "Int32"
                tz = "int"
            Case "String"
                tz = "text"
            Case "DateTime"
                tz = "datetime"
        End Select
        convertTX = tz
    End Function

    ''' <summary>
    ''' Saving the paths on closing is what lets lesen restore them at the next start.
    ''' </summary>
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        speichern()
    End Sub
    ''' <summary>
    ''' Writes the four path boxes, one per line, to files.ini under Pfad; CreateText replaces any
    ''' earlier file.
    ''' </summary>
    Sub speichern()
        On Error Resume Next
        Pfad = apath()
        Dim ff As Object
        ff = Pfad & "files.ini"
        Dim eingabe As StreamWriter = System.IO.File.CreateText(ff)
        eingabe.WriteLine(TextBox1.Text)
        eingabe.WriteLine(TextBox2.Text)
        eingabe.WriteLine(TextBox3.Text)
        eingabe.WriteLine(TextBox4.Text)
        eingabe.Flush()
        eingabe.Close()

    End Sub
    ''' <summary>
    ''' Reads files.ini in the same order that speichern writes it. If the file cannot be opened,
    ''' each failing read is skipped and the boxes keep their text.
    ''' </summary>
    Sub lesen()
        On Error Resume Next
        Pfad = apath()
        Dim ff As Object
        Dim eingabe As StreamReader
        ff = Pfad & "files.ini"
        eingabe = System.IO.File.OpenText(ff)
        TextBox1.Text = eingabe.ReadLine
        TextBox2.Text = eingabe.ReadLine
        TextBox3.Text = eingabe.ReadLine
        TextBox4.Text = eingabe.ReadLine
        eingabe.Close()

    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        TT = True
        opensave = 1
        dropfile = TextBox3.Text
        Dim tl As TreeList = New TreeList
        tl.Show()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        TT = True
        opensave = 2
        dropfile = TextBox4.Text
        Dim tl As TreeList = New TreeList
        tl.Show()
    End Sub

    ''' <summary>
    ''' Exports the table selected in ComboBox1 from the database in TextBox3 to the file in
    ''' TextBox4, overwriting that file.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim DbFile As Object
        Dim CsvFile As Object
        Dim fi As Integer
        Dim rw As Integer
        On Error Resume Next
        If TextBox3.Text = "" Then Exit Sub
        If TextBox4.Text = "" Then Exit Sub

        DbFile = TextBox3.Text
        CsvFile = TextBox4.Text
        mouse(11)

        cn = New Connection
        cn.Open(DbFile)
        Err.Clear()
        rs = New Recordset

        rs.Open("SELECT * FROM [" & ComboBox1.Text & "]", cn, LockType:=3)
        Dim numrs As Object
        numrs = rs.Count
        Dim DH As String
        Dim sr As System.IO.StreamWriter
        sr = New System.IO.StreamWriter(CsvFile, False, System.Text.Encoding.Default)
        ' Header line: every field name in double quotes, separated by semicolons.
        For fi = 0 To rs.Fields.Count - 1
            DH = DH & Chr(34) & rs.Fields(fi).Name & Chr(34)
            If fi < rs.Fields.Count - 1 Then DH = DH & ";"
        Next fi
        sr.WriteLine(DH)

        ' Rows are visited by setting AbsolutePosition from 1 up to the row count.
        For rw = 1 To numrs
            rs.AbsolutePosition = rw
            DH = ""
            For fi = 0 To rs.Fields.Count - 1
                ' Appending an empty string turns a null value into empty text, and embedded
                ' quotes are doubled, so He said "hi" is written as "He said ""hi""".
                DH = DH & Chr(34) & Replace(rs.Fields(fi).Value & "", Chr(34), Chr(34) & Chr(34)) & Chr(34)
                If fi < rs.Fields.Count - 1 Then DH = DH & ";"
            Next fi

            sr.WriteLine(DH)
            ' The bar shows the share of rows written; with 200 rows, row 50 sets it to 25.
            ProgressBar1.Value = (rw * 100) / numrs
        Next
        sr.Flush()
        sr.Close()
        rs.Close()
        cn.Close()
        mouse(0)

    End Sub

    ''' <summary>
    ''' Rebuilds the table list whenever the database path changes. Rows of MSysTables with
    ''' TableFlags 0 are listed by TableName, and the first is selected. Errors such as a path that
    ''' cannot be opened are skipped, which leaves the list empty.
    ''' </summary>
    Private Sub TextBox3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox3.TextChanged
        On Error Resume Next
        ComboBox1.Items.Clear()

        cn = New Connection
        cn.Open(TextBox3.Text)
        rsTables = New Recordset
        rsTables.Open("MSysTables", cn, LockType:=3)
        Dim n As FieldCollection
        Dim s As Object

        For Each n In rsTables
            If n("TableFlags").Value = 0 Then
                s = n("TableName").ToString
                ComboBox1.Items.Add(s)

            End If
        Next n
        ComboBox1.SelectedIndex = 0
        rsTables.Close()
        cn.Close()
        ' Keeps the caret at the end of the path, as the other path boxes do.
        TextBox3.SelectionStart = Len(TextBox3.Text)

    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click

    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        Me.Close()
    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        TextBox1.SelectionStart = Len(TextBox1.Text)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged
        TextBox2.SelectionStart = Len(TextBox2.Text)
    End Sub

    Private Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox4.TextChanged
        TextBox4.SelectionStart = Len(TextBox4.Text)
    End Sub

    ''' <summary>
    ''' Reads hilfe.txt or help.txt from Pfad according to Sprache and shows the whole text. With
    ''' any other Sprache value, HelpFile stays unset, the read fails and is skipped, and nothing is
    ''' shown.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        On Error Resume Next
        Pfad = apath()
        Dim HelpTxt As Object
        Dim HelpTXT1 As System.IO.StreamReader
        Dim HelpFile As String
        If Sprache = 0 Then HelpFile = Pfad & "hilfe.txt"
        If Sprache = 1 Then HelpFile = Pfad & "help.txt"
        HelpTXT1 = New System.IO.StreamReader(HelpFile, Encoding.Default)
        HelpTxt = HelpTXT1.ReadToEnd
        HelpTXT1.Close()
        If Sprache = 0 Then msgbox_bas.MsgBoxB(HelpTxt, MsgBoxStyle.Question, "Hilfe...")
        If Sprache = 1 Then msgbox_bas.MsgBoxB(HelpTxt, MsgBoxStyle.Question, "Help...")
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        Programminfo2()
    End Sub
End Class
