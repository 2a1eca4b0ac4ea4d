' Stand-in for ADO (the Windows COM library ADODB), which cannot be had here: only the members
' that ITEM.Form1 and the OleDbDataAdapter stand-in call. The SQL, the reading and the writing are
' handed on to SQLite through Mono.Data.Sqlite, so the database file is in SQLite's format.
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenKeyset
        adOpenStatic
    End Enum

    Public Enum LockTypeEnum
        adLockPessimistic
        adLockOptimistic
    End Enum

    Public Class Connection
        Friend Database As SqliteConnection

        ' Opens the file named by "data Source", relative to the current directory; a missing
        ' file is an error, as it is with Jet.
        Public Sub Open(ByVal connectionString As String)
            Dim builder As New SqliteConnectionStringBuilder
            builder.FailIfMissing = True
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split("="c)
                If pair(0).Trim().Equals("data source", StringComparison.OrdinalIgnoreCase) Then builder.DataSource = pair(1).Trim()
            Next
            Database = New SqliteConnection(builder.ConnectionString)
            Database.Open()
        End Sub
    End Class

    Public Class Recordset
        Private adapter As SqliteDataAdapter
        Private table As DataTable
        Private position As Integer

        ' A SELECT gives its rows, on the first one; any other statement is carried out.
        Public Sub Open(ByVal source As String, ByVal activeConnection As Connection, ByVal cursorType As CursorTypeEnum, ByVal lockType As LockTypeEnum)
            Dim command As New SqliteCommand(source, activeConnection.Database)
            If Not source.TrimStart().StartsWith("select", StringComparison.OrdinalIgnoreCase) Then
                command.ExecuteNonQuery()
                Exit Sub
            End If
            adapter = New SqliteDataAdapter(command)
            Dim builder As New SqliteCommandBuilder(adapter)
            builder.ConflictOption = ConflictOption.OverwriteChanges
            table = New DataTable
            adapter.Fill(table)
            position = 0
        End Sub

        Public ReadOnly Property Fields() As Fields
            Get
                Return New Fields(Me, table.Columns)
            End Get
        End Property

        Public ReadOnly Property EOF() As Boolean
            Get
                Return position >= table.Rows.Count
            End Get
        End Property

        Public ReadOnly Property BOF() As Boolean
            Get
                Return position < 0 OrElse table.Rows.Count = 0
            End Get
        End Property

        Friend ReadOnly Property CurrentRow() As DataRow
            Get
                If BOF Or EOF Then Throw New InvalidOperationException("There is no current record.")
                Return table.Rows(position)
            End Get
        End Property

        Public Sub MoveFirst()
            If table.Rows.Count = 0 Then Throw New InvalidOperationException("The recordset is empty.")
            position = 0
        End Sub

        Public Sub MoveLast()
            If table.Rows.Count = 0 Then Throw New InvalidOperationException("The recordset is empty.")
            position = table.Rows.Count - 1
        End Sub

        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("The recordset is already past its last record.")
            position += 1
        End Sub

        Public Sub MovePrevious()
            If BOF Then Throw New InvalidOperationException("The recordset is already before its first record.")
            position -= 1
        End Sub

        Public Sub AddNew()
            table.Rows.Add(table.NewRow())
            position = table.Rows.Count - 1
        End Sub

        ' Writes the added and changed rows into the table in the database.
        Public Sub Update()
            adapter.Update(table)
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly recordset As Recordset
        Private ReadOnly columns As DataColumnCollection

        Friend Sub New(ByVal recordset As Recordset, ByVal columns As DataColumnCollection)
            Me.recordset = recordset
            Me.columns = columns
        End Sub

        ' By position, or by name in any case.
        Default Public ReadOnly Property Item(ByVal index As Object) As Field
            Get
                Return New Field(recordset, columns(index).ColumnName)
            End Get
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return columns.Count
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly recordset As Recordset
        Public ReadOnly Name As String

        Friend Sub New(ByVal recordset As Recordset, ByVal name As String)
            Me.recordset = recordset
            Me.Name = name
        End Sub

        ' Reads and writes the current row; text written into a number column is converted to
        ' the column's type.
        Public Property Value() As Object
            Get
                Return recordset.CurrentRow(Name)
            End Get
            Set(ByVal newValue As Object)
                recordset.CurrentRow(Name) = newValue
            End Set
        End Property
    End Class

End Namespace
