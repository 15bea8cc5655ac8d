' Stand-in for VistaDB (embedded database engine): direct data access (DDA) that creates tables, indexes and
' defaults in the SQLite database file, and packs it (VACUUM).
Imports Mono.Data.Sqlite
Imports VistaDB.Provider

Namespace VistaDB.DDA
    Public Interface IVistaDBDDA
        Function OpenDatabase(fileName As String, mode As VistaDBDatabaseOpenMode, password As String) As IVistaDBDatabase
        Sub PackDatabase(fileName As String, encryptionKey As String, backup As Boolean, callback As Object)
    End Interface

    Public Interface IVistaDBDatabase
        Inherits IDisposable
        Function NewTable(name As String) As IVistaDBTableSchema
        Function CreateTable(schema As IVistaDBTableSchema, temporary As Boolean, inMemory As Boolean) As IVistaDBTable
    End Interface

    Public Interface IVistaDBTableSchema
        Inherits IDisposable
        Sub AddColumn(name As String, type As VistaDBType)
        Sub AddColumn(name As String, type As VistaDBType, size As Integer)
        Sub DefineColumnAttributes(name As String, allowNull As Boolean, [readOnly] As Boolean, encrypted As Boolean, packed As Boolean, description As String)
        Sub DefineIdentity(name As String, seed As String, [step] As String)
    End Interface

    Public Interface IVistaDBTable
        Inherits IDisposable
        Sub CreateIndex(name As String, keyExpression As String, primary As Boolean, unique As Boolean)
        Sub CreateDefaultValue(columnName As String, expression As String, useInUpdate As Boolean, description As String)
    End Interface

    Public NotInheritable Class VistaDBEngine
        Implements IVistaDBDDA

        Public Shared ReadOnly Property Connections As New VistaDBEngine

        Public Function OpenDDA() As IVistaDBDDA
            Return Me
        End Function

        ''' <summary>
        ''' The mode and password are ignored and the file is opened as it is, whereas VistaDB opens
        ''' it in the given mode and uses the password for the encrypted file.
        ''' </summary>
        Public Function OpenDatabase(fileName As String, mode As VistaDBDatabaseOpenMode, password As String) As IVistaDBDatabase Implements IVistaDBDDA.OpenDatabase
            Return New DdaDatabase(VistaDBConnection.OpenFile(VistaDBConnection.FilePath(fileName), False))
        End Function

        ''' <summary>
        ''' Only a VACUUM runs here, and the encryption key, backup flag and callback are ignored.
        ''' VistaDB keeps a backup copy when backup is True.
        ''' </summary>
        Public Sub PackDatabase(fileName As String, encryptionKey As String, backup As Boolean, callback As Object) Implements IVistaDBDDA.PackDatabase
            Using c = VistaDBConnection.OpenFile(VistaDBConnection.FilePath(fileName), False)
                DdaDatabase.Exec(c, "VACUUM")
            End Using
        End Sub
    End Class

    Friend Class DdaDatabase
        Implements IVistaDBDatabase

        Private ReadOnly mCon As SqliteConnection

        Friend Sub New(con As SqliteConnection)
            mCon = con
        End Sub

        Friend Shared Sub Exec(con As SqliteConnection, sql As String)
            Using c As New SqliteCommand(sql, con)
                c.ExecuteNonQuery()
            End Using
        End Sub

        Public Function NewTable(name As String) As IVistaDBTableSchema Implements IVistaDBDatabase.NewTable
            Return New DdaTable(mCon, name)
        End Function

        ''' <summary>
        ''' Temporary and inMemory are ignored, so each table is created as an ordinary table in the
        ''' file, unlike in VistaDB.
        ''' </summary>
        Public Function CreateTable(schema As IVistaDBTableSchema, temporary As Boolean, inMemory As Boolean) As IVistaDBTable Implements IVistaDBDatabase.CreateTable
            Dim t = CType(schema, DdaTable)
            t.Build(False)
            Return t
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            mCon.Dispose()
        End Sub
    End Class

    ' One object is both the schema being defined and, once created, the table.
    Friend Class DdaTable
        Implements IVistaDBTableSchema, IVistaDBTable

        Private ReadOnly mCon As SqliteConnection
        Private ReadOnly mName As String
        Private ReadOnly mColumns As New List(Of String)
        Private ReadOnly mTypes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mNotNull As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mDefaults As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly mIndexes As New List(Of String)
        Private mIdentity As String
        Private mSeed As Long = 1

        Friend Sub New(con As SqliteConnection, name As String)
            mCon = con
            mName = name
        End Sub

        Private Shared Function Quote(name As String) As String
            Return """" & name.Replace("""", """""") & """"
        End Function

        Public Sub AddColumn(name As String, type As VistaDBType) Implements IVistaDBTableSchema.AddColumn
            AddColumn(name, type, 0)
        End Sub

        Public Sub AddColumn(name As String, type As VistaDBType, size As Integer) Implements IVistaDBTableSchema.AddColumn
            Dim decl = type.ToString.ToUpperInvariant
            If type = VistaDBType.Memo Then decl = "NTEXT"
            If size > 0 AndAlso (type = VistaDBType.NVarChar OrElse type = VistaDBType.VarChar OrElse type = VistaDBType.Char) Then decl &= "(" & size & ")"
            If type = VistaDBType.NVarChar OrElse type = VistaDBType.VarChar OrElse type = VistaDBType.Char OrElse type = VistaDBType.NText OrElse type = VistaDBType.Text OrElse type = VistaDBType.Memo Then decl &= " COLLATE NOCASE"
            mColumns.Add(name)
            mTypes(name) = decl
        End Sub

        ''' <summary>
        ''' Only allowNull is kept. The read-only, encryption, packing and description settings,
        ''' which VistaDB applies to the column, are dropped.
        ''' </summary>
        Public Sub DefineColumnAttributes(name As String, allowNull As Boolean, [readOnly] As Boolean, encrypted As Boolean, packed As Boolean, description As String) Implements IVistaDBTableSchema.DefineColumnAttributes
            If allowNull Then mNotNull.Remove(name) Else mNotNull.Add(name)
        End Sub

        ''' <summary>
        ''' The step is ignored, and new rows take SQLite's next rowid, whereas VistaDB advances the
        ''' identity by the given step.
        ''' </summary>
        Public Sub DefineIdentity(name As String, seed As String, [step] As String) Implements IVistaDBTableSchema.DefineIdentity
            mIdentity = name
            mSeed = CLng(seed)
        End Sub

        ' (Re)creates the table from its definition, keeping any rows, indexes and the identity seed.
        Friend Sub Build(keepRows As Boolean)
            Dim defs = mColumns.Select(Function(c) Quote(c) & " " & If(c = mIdentity, "INTEGER PRIMARY KEY", mTypes(c) & If(mNotNull.Contains(c), " NOT NULL", "") & If(mDefaults.ContainsKey(c), " DEFAULT (" & mDefaults(c) & ")", "")))
            If keepRows Then DdaDatabase.Exec(mCon, "ALTER TABLE " & Quote(mName) & " RENAME TO vdb_old")
            DdaDatabase.Exec(mCon, "CREATE TABLE " & Quote(mName) & " (" & String.Join(", ", defs) & ")")
            If keepRows Then
                DdaDatabase.Exec(mCon, "INSERT INTO " & Quote(mName) & " SELECT * FROM vdb_old")
                DdaDatabase.Exec(mCon, "DROP TABLE vdb_old")
                For Each indexSql In mIndexes
                    DdaDatabase.Exec(mCon, indexSql)
                Next
            End If
            ' SQLite numbers the first row 1; another seed is given to the first row after it is inserted.
            If mIdentity IsNot Nothing AndAlso mSeed <> 1 Then
                DdaDatabase.Exec(mCon, "CREATE TRIGGER " & Quote(mName & "_seed") & " AFTER INSERT ON " & Quote(mName) & " WHEN NEW." & Quote(mIdentity) & " = 1 AND (SELECT count(*) FROM " & Quote(mName) & ") = 1 BEGIN UPDATE " & Quote(mName) & " SET " & Quote(mIdentity) & " = " & mSeed & "; END")
            End If
        End Sub

        ' keyExpression names the columns, separated by ';'. A primary key on the identity column is the rowid already.
        Public Sub CreateIndex(name As String, keyExpression As String, primary As Boolean, unique As Boolean) Implements IVistaDBTable.CreateIndex
            Dim cols = keyExpression.Split(";"c).Select(Function(c) c.Trim).ToArray
            If primary AndAlso cols.Length = 1 AndAlso String.Equals(cols(0), mIdentity, StringComparison.OrdinalIgnoreCase) Then Return
            Dim indexSql = "CREATE " & If(unique OrElse primary, "UNIQUE ", "") & "INDEX " & Quote(mName & "_" & name) & " ON " & Quote(mName) & " (" & String.Join(", ", cols.Select(AddressOf Quote)) & ")"
            DdaDatabase.Exec(mCon, indexSql)
            mIndexes.Add(indexSql)
        End Sub

        Public Sub CreateDefaultValue(columnName As String, expression As String, useInUpdate As Boolean, description As String) Implements IVistaDBTable.CreateDefaultValue
            mDefaults(columnName) = expression
            Build(True)
        End Sub

        ' Nothing to release: the database object holds the connection.
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class
End Namespace
