''' <summary>
''' The data jobs: XML > CDB, TXT > CDB, the table list and CDB > CSV, run through the main window.
''' A .cdb is read and written here in the stand-in's format, a DataSet with its schema.
''' </summary>
Public Class ConvertTests
    Implements IDisposable
    ''' <summary>
    ''' Each instance gets a fresh temporary folder from NewFolder, and Dispose deletes it with
    ''' everything in it, so the files one test writes never reach another test.
    ''' </summary>
    Private ReadOnly folder As String = NewFolder()

    ''' <summary>An XSD laid out as an Access export: a root element that holds the rows of Kunden.</summary>
    Private Sub WriteSchema(ByVal baseName As String, Optional ByVal preisType As String = "double")
        ' The schema sits next to the data file under the same base name, which is where the
        ' conversion looks for it. preisType lets a test give Preis a type that has no column
        ' mapping, such as decimal.
        File.WriteAllText(Path.Combine(folder, baseName & ".xsd"),
            "<xsd:schema xmlns:xsd='http://www.w3.org/2001/XMLSchema'>" &
            "<xsd:element name='dataroot'><xsd:complexType><xsd:sequence><xsd:element ref='Kunden' maxOccurs='unbounded'/></xsd:sequence></xsd:complexType></xsd:element>" &
            "<xsd:element name='Kunden'><xsd:complexType><xsd:sequence><xsd:element name='Nr' type='xsd:int'/><xsd:element name='Name' type='xsd:string'/><xsd:element name='Preis' type='xsd:" & preisType & "'/></xsd:sequence></xsd:complexType></xsd:element>" &
            "</xsd:schema>")
    End Sub

    Private Function WriteXml() As String
        WriteSchema("kunden")
        Dim xml = Path.Combine(folder, "kunden.xml")
        ' The two rows are written out of order, Nr 2 before Nr 1, so a test can tell whether the
        ' conversion reorders them.
        File.WriteAllText(xml, "<dataroot><Kunden><Nr>2</Nr><Name>Berg</Name><Preis>2.5</Preis></Kunden><Kunden><Nr>1</Nr><Name>Arp</Name><Preis>1.5</Preis></Kunden></dataroot>")
        Return xml
    End Function

    Private Function ReadCdb(ByVal cdb As String) As DataSet
        Dim tables As New DataSet
        ' ReadSchema keeps each column's type, which the type assertions rely on.
        tables.ReadXml(cdb, XmlReadMode.ReadSchema)
        Return tables
    End Function

    ''' <summary>Converts source into cdb through the main window, as a user does, and returns the message shown.</summary>
    Private Function RunConversion(ByVal source As String, ByVal cdb As String) As String
        Using window = StartForm1()
            window.TextBox1.Text = source
            window.TextBox2.Text = cdb
            ' The click waits on the message box the conversion shows. CloseMessageBox closes it
            ' from a timer and returns its title and texts, or Nothing where no box opened.
            Return CloseMessageBox(Sub() window.Button2.PerformClick())
        End Using
    End Function

    Private Function ConvertToCdb(ByVal source As String, ByVal cdb As String) As DataSet
        ' Contains is used rather than Equal because the returned text holds the title and every
        ' private string field of the box, not only the prompt.
        Assert.Contains("Create database successful.", RunConversion(source, cdb))
        Return ReadCdb(cdb)
    End Function

    Private Function Rows(ByVal table As DataTable) As String()
        ' Each row becomes its values joined by "|", so 1, "Arp", 1.5 gives "1|Arp|1.5". A DBNull
        ' value gives an empty part.
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>A .cdb with two tables, Alt with one row and Kunden with two.</summary>
    Private Function WriteCdb() As String
        ' Two tables let a test check that replacing Kunden leaves Alt as it was, and that the
        ' table list keeps the file's order.
        Dim tables As New DataSet("cdb")
        Dim alt = tables.Tables.Add("Alt")
        alt.Columns.Add("Wert", GetType(String))
        alt.Rows.Add("bleibt")
        Dim kunden = tables.Tables.Add("Kunden")
        kunden.Columns.Add("Nr", GetType(Integer))
        kunden.Columns.Add("Name", GetType(String))
        kunden.Rows.Add(7, "Sieben")
        ' Nothing is stored as DBNull, which gives the CSV export an empty field to write.
        kunden.Rows.Add(8, Nothing)
        Dim cdb = Path.Combine(folder, "alt.cdb")
        tables.WriteXml(cdb, XmlWriteMode.WriteSchema)
        Return cdb
    End Function

    <Fact>
    Public Sub XmlToCdbCreatesTheDatabaseWithTheRowsInTheOrderOfTheFirstColumn()
        Dim cdb = Path.Combine(folder, "neu.cdb")
        ' The XML has Nr 2 before Nr 1, but the expected rows come out 1 and then 2, ordered by
        ' the first column. The xsd types int, string and double become Integer, String and
        ' Double.
        Dim kunden = ConvertToCdb(WriteXml(), cdb).Tables("Kunden")
        Assert.Equal({GetType(Integer), GetType(String), GetType(Double)}, kunden.Columns.Cast(Of DataColumn)().Select(Function(c) c.DataType))
        Assert.Equal({"1|Arp|1.5", "2|Berg|2.5"}, Rows(kunden))
    End Sub

    <Fact>
    Public Sub TxtToCdbMakesEachLineARecordOfTheColumnsType()
        WriteSchema("liste")
        Dim txt = Path.Combine(folder, "liste.txt")
        ' Each line is split at ";" into the schema's fields in order. The expected rows keep the
        ' file's order of 2, 1, 3, unlike the XML import, and "3" comes back as the Double 3.
        File.WriteAllLines(txt, {"2;Berg;2.5", "1;Arp;1.5", "3;Cole;3"})
        Dim cdb = Path.Combine(folder, "liste.cdb")
        Dim kunden = ConvertToCdb(txt, cdb).Tables("Kunden")
        Assert.Equal({"2|Berg|2.5", "1|Arp|1.5", "3|Cole|3"}, Rows(kunden))
        ' Nr holds an Integer rather than the text of the line.
        Assert.IsType(Of Integer)(kunden.Rows(0)("Nr"))
    End Sub

    <Fact>
    Public Sub TheTableBoxListsTheTablesOfTheCdbWithTheFirstSelected()
        Using window = StartForm1()
            ' Setting TextBox3 alone fills ComboBox1, with no click needed.
            window.TextBox3.Text = WriteCdb()
            Assert.Equal({"Alt", "Kunden"}, window.ComboBox1.Items.Cast(Of String)())
            Assert.Equal("Alt", window.ComboBox1.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CdbToCsvWritesTheChosenTableQuotedAndSeparatedBySemicolons()
        Dim csv = Path.Combine(folder, "kunden.csv")
        Using window = StartForm1()
            window.TextBox3.Text = WriteCdb()
            window.TextBox4.Text = csv
            ' Index 1 is Kunden, the second table that WriteCdb writes.
            window.ComboBox1.SelectedIndex = 1
            window.Button3.PerformClick()
        End Using
        ' Every value, the header names included, is quoted and separated by ";". The DBNull Name
        ' of row 8 becomes an empty quoted field.
        Assert.Equal({"""Nr"";""Name""", """7"";""Sieben""", """8"";"""""}, File.ReadAllLines(csv))
    End Sub

    <Fact>
    Public Sub ConvertTxMapsTheTypeNamesOfTheSchema()
        Using window As New Form1
            ' Double and Single both give float, and Int16 and Int32 both give int. A type with no
            ' mapping, such as Decimal, gives Nothing.
            Assert.Equal({"float", "float", "bit", "long varbinary", "int", "int", "text", "datetime"},
                {"Double", "Single", "Boolean", "Byte[]", "Int16", "Int32", "String", "DateTime"}.Select(Function(t) window.convertTX(t)))
            Assert.Null(window.convertTX("Decimal"))
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyFieldInAPairDoesNothing()
        Dim cdb = Path.Combine(folder, "leer.cdb")
        Dim csv = Path.Combine(folder, "leer.csv")
        Using window = StartForm1()
            ' When either path of a pair is empty, the click opens no message box, so
            ' CloseMessageBox returns Nothing. Button3 writes no CSV, as the File.Exists checks at
            ' the end show.
            window.TextBox1.Text = ""
            window.TextBox2.Text = cdb
            Assert.Null(CloseMessageBox(Sub() window.Button2.PerformClick()))
            window.TextBox1.Text = WriteXml()
            window.TextBox2.Text = ""
            Assert.Null(CloseMessageBox(Sub() window.Button2.PerformClick()))
            window.TextBox3.Text = WriteCdb()
            window.TextBox4.Text = ""
            window.Button3.PerformClick()
            window.TextBox3.Text = ""
            window.TextBox4.Text = csv
            window.Button3.PerformClick()
        End Using
        Assert.False(File.Exists(cdb))
        Assert.False(File.Exists(csv))
    End Sub

    <Fact>
    Public Sub AFailedConversionShowsItsErrorInsteadOfSuccess()
        Dim cdb = Path.Combine(folder, "fehler.cdb")
        WriteSchema("ohnetext")
        ' ohnetext.txt is never written, so reading it fails and the message must name it. The
        ' .cdb still holds an empty Kunden table, so the table is created before any rows are
        ' read.
        Dim shown = RunConversion(Path.Combine(folder, "ohnetext.txt"), cdb)
        Assert.Contains("Create database failed.", shown)
        Assert.Contains("ohnetext.txt", shown)
        Assert.Empty(ReadCdb(cdb).Tables("Kunden").Rows)
        ' Here the .xsd is the missing file, and its name appears in the message.
        Assert.Contains("ohneschema.xsd", RunConversion(Path.Combine(folder, "ohneschema.xml"), cdb))
        WriteSchema("dezimal", "decimal")
        File.WriteAllText(Path.Combine(folder, "dezimal.xml"), "<dataroot><Kunden><Nr>1</Nr><Name>Arp</Name><Preis>1.5</Preis></Kunden></dataroot>")
        ' decimal has no mapping in convertTX, so the table cannot be created.
        Assert.Contains("Create database failed.", RunConversion(Path.Combine(folder, "dezimal.xml"), cdb))
        WriteSchema("wert")
        File.WriteAllLines(Path.Combine(folder, "wert.txt"), {"1;Arp;1.5", "zwei;Berg;2.5"})
        ' "zwei" cannot be stored in the Integer column Nr, so the second line fails after the
        ' first has been read.
        Assert.Contains("Create database failed.", RunConversion(Path.Combine(folder, "wert.txt"), cdb))
    End Sub

    <Fact>
    Public Sub AnExistingTableIsReplacedWhileTheOtherTablesStay()
        Dim cdb = WriteCdb()
        ' The existing Kunden, with only Nr and Name, is replaced by the XML's three columns and
        ' rows. Alt keeps its row "bleibt".
        Dim tables = ConvertToCdb(WriteXml(), cdb)
        Assert.Equal({"1|Arp|1.5", "2|Berg|2.5"}, Rows(tables.Tables("Kunden")))
        Assert.Equal({"bleibt"}, Rows(tables.Tables("Alt")))
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Deletes recursively, along with the .cdb and .csv files the tests wrote.
        Directory.Delete(folder, True)
    End Sub
End Class
