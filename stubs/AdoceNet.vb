' Stand-in for InTheHand.AdoceNet, the library through which the Pocket PC program reached the
' device's Pocket Access engine (.cdb files). Neither can be had here, so a .cdb is this stand-in's
' own format: its tables as a DataSet written with its schema. It holds only the members that
' Form1 calls, and it understands only the commands that Form1 gives.
Namespace InTheHand.AdoceNet

    ''' <summary>An open .cdb file: its tables, read when opened and written back by Save.</summary>
    Public Class Connection
        Friend FilePath As String
        Friend Data As New DataSet("cdb")

        Public Sub Open(ByVal path As String)
            Dim tables As New DataSet
            Using stream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read)
                tables.ReadXml(stream, XmlReadMode.ReadSchema)
            End Using
            FilePath = path
            Data = tables
        End Sub

        ''' <summary>Lets the file go: its tables are dropped from memory and nothing more is written.</summary>
        Public Sub Close()
            FilePath = Nothing
            Data = New DataSet("cdb")
        End Sub

        Friend Sub Save()
            Using stream As New IO.FileStream(FilePath, IO.FileMode.Create)
                Data.WriteXml(stream, XmlWriteMode.WriteSchema)
            End Using
        End Sub
    End Class

    ''' <summary>
    ''' Runs one command. A query keeps its records, of which one at a time is current; AddNew
    ''' starts a record that the next Update adds, and every Update is written to the file.
    ''' </summary>
    Public Class Recordset
        Implements IEnumerable

        Private conn As Connection
        Private table As DataTable
        Private current As DataRow

        Public Sub Open(ByVal Source As String, Optional ByVal ActiveConnection As Connection = Nothing, Optional ByVal LockType As Integer = 0)
            Dim sql As String = Source.Trim()
            conn = ActiveConnection
            Close()
            Dim created As Match = Regex.Match(sql, "^CREATE DATABASE '(.+)'$", RegexOptions.IgnoreCase)
            If created.Success Then
                conn = New Connection With {.FilePath = created.Groups(1).Value}
                conn.Save()
                Return
            End If
            If sql.Equals("MSysTables", StringComparison.OrdinalIgnoreCase) Then
                table = New DataTable("MSysTables")
                table.Columns.Add("TableName", GetType(String))
                table.Columns.Add("TableFlags", GetType(Integer))
                For Each userTable As DataTable In conn.Data.Tables
                    table.Rows.Add(userTable.TableName, 0)
                Next
                MoveFirst()
                Return
            End If
            Dim command As Match = Regex.Match(sql, "^(DROP TABLE|CREATE TABLE|SELECT \* FROM) \[([^\]]+)\]\s*(?:\((.*)\))?$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not command.Success Then Throw New ArgumentException("Unknown command: " & sql)
            Dim tableName As String = command.Groups(2).Value
            Select Case command.Groups(1).Value.ToUpperInvariant()
                Case "DROP TABLE"
                    conn.Data.Tables.Remove(tableName)
                    conn.Save()
                Case "CREATE TABLE"
                    conn.Data.Tables.Add(NewTable(tableName, command.Groups(3).Value))
                    conn.Save()
                Case Else
                    table = conn.Data.Tables(tableName)
                    If table Is Nothing Then Throw New ArgumentException("No table " & tableName)
                    MoveFirst()
            End Select
        End Sub

        Private Sub MoveFirst()
            If table.Rows.Count > 0 Then current = table.Rows(0)
        End Sub

        ''' <summary>The columns of a CREATE TABLE, "[name] type" separated by commas.</summary>
        Private Shared Function NewTable(ByVal tableName As String, ByVal columns As String) As DataTable
            Dim result As New DataTable(tableName)
            For Each column As Match In Regex.Matches(columns, "\[([^\]]+)\]\s*([^,]*)")
                result.Columns.Add(column.Groups(1).Value, ColumnType(column.Groups(2).Value.Trim()))
            Next
            Return result
        End Function

        Private Shared Function ColumnType(ByVal sqlType As String) As Type
            Select Case sqlType.ToLowerInvariant()
                Case "float"
                    Return GetType(Double)
                Case "bit"
                    Return GetType(Boolean)
                Case "long varbinary"
                    Return GetType(Byte())
                Case "int"
                    Return GetType(Integer)
                Case "text"
                    Return GetType(String)
                Case "datetime"
                    Return GetType(DateTime)
            End Select
            Throw New ArgumentException("Unknown column type: " & sqlType)
        End Function

        Public Sub AddNew()
            current = table.NewRow()
        End Sub

        Public Sub Update()
            If current.RowState = DataRowState.Detached Then table.Rows.Add(current)
            conn.Save()
        End Sub

        Public Sub Close()
            table = Nothing
            current = Nothing
        End Sub

        Public ReadOnly Property Fields() As FieldCollection
            Get
                Return New FieldCollection(table, current)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return table.Rows.Count
            End Get
        End Property

        ''' <summary>1-based: setting it makes that record current.</summary>
        Public WriteOnly Property AbsolutePosition() As Integer
            Set(ByVal value As Integer)
                current = table.Rows(value - 1)
            End Set
        End Property

        ''' <summary>The fields of each record in turn.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim records As New List(Of FieldCollection)
            For Each row As DataRow In table.Rows
                records.Add(New FieldCollection(table, row))
            Next
            Return records.GetEnumerator()
        End Function
    End Class

    ''' <summary>The fields of one record: the table's columns with that record's values.</summary>
    Public Class FieldCollection
        Private ReadOnly table As DataTable
        Private ReadOnly row As DataRow

        Friend Sub New(ByVal table As DataTable, ByVal row As DataRow)
            Me.table = table
            Me.row = row
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return table.Columns.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Field
            Get
                Return New Field(table.Columns(index), row)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return New Field(table.Columns(name), row)
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly column As DataColumn
        Private ReadOnly row As DataRow

        Friend Sub New(ByVal column As DataColumn, ByVal row As DataRow)
            Me.column = column
            Me.row = row
        End Sub

        Public ReadOnly Property Name() As String
            Get
                Return column.ColumnName
            End Get
        End Property

        ''' <summary>Set, the value takes the column's type: the text "3" goes into an int column as 3.</summary>
        Public Property Value() As Object
            Get
                Return row(column)
            End Get
            Set(ByVal value As Object)
                row(column) = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Return Convert.ToString(Value)
        End Function
    End Class
End Namespace
