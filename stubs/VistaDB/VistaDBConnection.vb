' Stand-in for VistaDB (embedded database engine): connection and transaction. The database file is an SQLite
' file opened through Mono.Data.Sqlite; all commands on a connection share its open transaction. While a connection
' holds a transaction, the other connections of its thread to the same file run their commands on its SQLite
' connection, inside that transaction (as on VistaDB's one in-process engine), instead of waiting for its lock.
Imports System.Data.Common
Imports System.IO
Imports System.Threading
Imports Mono.Data.Sqlite
Imports VistaDB.Diagnostic

Namespace VistaDB.Provider
    ''' <summary>
    ''' Open reads the last Data Source entry of the connection string and resolves it through
    ''' FilePath. It opens the SQLite file read-only when the open mode asks for it, never creates a
    ''' missing file, and wraps any failure in a VistaDBException with code 1. A connection is
    ''' registered as holder of its file, keyed by full path, only if no holder exists yet. Commit,
    ''' Rollback and Close each remove that entry. A transaction can finish only once. Disposing an
    ''' unfinished transaction rolls it back, but only while its connection is still open.
    ''' </summary>
    Public Class VistaDBConnection
        Inherits DbConnection

        Private mConString As String = ""
        Friend Inner As SqliteConnection
        Friend CurrentTransaction As VistaDBTransaction
        Private Shared ReadOnly Holders As New Dictionary(Of String, VistaDBConnection)
        Private mHolderKey As String
        Private mHolderThread As Integer

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            mConString = connectionString
        End Sub

        Public Shared Sub ClearAllPools()
            SqliteConnection.ClearAllPools()
        End Sub

        Public Overrides Property ConnectionString As String
            Get
                Return mConString
            End Get
            Set(value As String)
                mConString = value
            End Set
        End Property

        ' "Data Source=<file>[;open mode=nonexclusivereadonly]"; |DataDirectory| and Windows separators are resolved.
        Public Overrides ReadOnly Property DataSource As String
            Get
                Dim path As String = ""
                For Each part In mConString.Split(";"c)
                    Dim kv = part.Split(New Char() {"="c}, 2)
                    If kv.Length = 2 AndAlso kv(0).Replace(" ", "").Trim.ToLowerInvariant = "datasource" Then path = kv(1).Trim
                Next
                Return FilePath(path)
            End Get
        End Property

        Friend Shared Function FilePath(path As String) As String
            Dim dataDir = TryCast(AppDomain.CurrentDomain.GetData("DataDirectory"), String)
            If dataDir IsNot Nothing Then path = path.Replace("|DataDirectory|", dataDir & "\")
            If IO.Path.DirectorySeparatorChar <> "\"c Then path = path.Replace("\", "/").Replace("//", "/")
            Return path
        End Function

        Private ReadOnly Property IsReadOnlyMode As Boolean
            Get
                Return mConString.ToLowerInvariant.Replace(" ", "").Contains("openmode=nonexclusivereadonly")
            End Get
        End Property

        Public Overrides ReadOnly Property Database As String
            Get
                Return DataSource
            End Get
        End Property

        Public Overrides ReadOnly Property ServerVersion As String
            Get
                Return SqliteConnection.SQLiteVersion
            End Get
        End Property

        Public Overrides ReadOnly Property State As ConnectionState
            Get
                Return If(Inner Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Friend Shared Function OpenFile(file As String, readOnlyMode As Boolean) As SqliteConnection
            Dim sb As New SqliteConnectionStringBuilder With {.DataSource = file, .FailIfMissing = True, .ReadOnly = readOnlyMode, .Enlist = False, .DefaultTimeout = 5}
            Dim c As New SqliteConnection(sb.ConnectionString)
            Try
                c.Open()
            Catch ex As Exception
                c.Dispose()
                Throw New VistaDBException("Cannot open database " & file & ": " & ex.Message, 1, ex)
            End Try
            Return c
        End Function

        ' The SQLite connection this connection's commands run on: that of the connection of this thread holding a
        ' transaction on the same file, else its own.
        Friend ReadOnly Property Engine As SqliteConnection
            Get
                Dim holder As VistaDBConnection = Nothing
                SyncLock Holders
                    If Inner IsNot Nothing AndAlso Holders.TryGetValue(IO.Path.GetFullPath(DataSource), holder) AndAlso holder.mHolderThread = Thread.CurrentThread.ManagedThreadId Then Return holder.Inner
                End SyncLock
                Return Inner
            End Get
        End Property

        Friend Sub ReleaseHolder()
            SyncLock Holders
                If mHolderKey IsNot Nothing Then Holders.Remove(mHolderKey)
                mHolderKey = Nothing
            End SyncLock
        End Sub

        Public Overrides Sub Open()
            If Inner IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Inner = OpenFile(DataSource, IsReadOnlyMode)
            OnStateChange(New StateChangeEventArgs(ConnectionState.Closed, ConnectionState.Open))
        End Sub

        Public Overrides Sub Close()
            If Inner Is Nothing Then Return
            ReleaseHolder()
            Inner.Dispose()
            Inner = Nothing
            CurrentTransaction = Nothing
            OnStateChange(New StateChangeEventArgs(ConnectionState.Open, ConnectionState.Closed))
        End Sub

        ' A disposed connection keeps its connection string and may be opened again.
        Protected Overrides Sub Dispose(disposing As Boolean)
            Close()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides Sub ChangeDatabase(databaseName As String)
            Throw New NotSupportedException("ChangeDatabase")
        End Sub

        Public Shadows Function BeginTransaction() As VistaDBTransaction
            Return CType(BeginDbTransaction(IsolationLevel.Unspecified), VistaDBTransaction)
        End Function

        Protected Overrides Function BeginDbTransaction(isolationLevel As IsolationLevel) As DbTransaction
            If Inner Is Nothing Then Throw New InvalidOperationException("The connection is not open.")
            CurrentTransaction = New VistaDBTransaction(Me, Inner.BeginTransaction())
            Dim key = IO.Path.GetFullPath(DataSource)
            SyncLock Holders
                If Not Holders.ContainsKey(key) Then
                    Holders(key) = Me
                    mHolderKey = key
                    mHolderThread = Thread.CurrentThread.ManagedThreadId
                End If
            End SyncLock
            Return CurrentTransaction
        End Function

        Public Shadows Function CreateCommand() As VistaDBCommand
            Return New VistaDBCommand("", Me)
        End Function

        Protected Overrides Function CreateDbCommand() As DbCommand
            Return CreateCommand()
        End Function
    End Class

    Public Class VistaDBTransaction
        Inherits DbTransaction

        Private ReadOnly mConnection As VistaDBConnection
        Private mInner As SqliteTransaction

        Friend Sub New(connection As VistaDBConnection, inner As SqliteTransaction)
            mConnection = connection
            mInner = inner
        End Sub

        Public Shadows ReadOnly Property Connection As VistaDBConnection
            Get
                Return mConnection
            End Get
        End Property

        Protected Overrides ReadOnly Property DbConnection As DbConnection
            Get
                Return mConnection
            End Get
        End Property

        Public Overrides ReadOnly Property IsolationLevel As IsolationLevel
            Get
                Return IsolationLevel.Serializable
            End Get
        End Property

        Private Sub Finish(commit As Boolean)
            If mInner Is Nothing Then Throw New InvalidOperationException("The transaction has already been committed or rolled back.")
            If commit Then mInner.Commit() Else mInner.Rollback()
            mInner = Nothing
            mConnection.ReleaseHolder()
            If mConnection.CurrentTransaction Is Me Then mConnection.CurrentTransaction = Nothing
        End Sub

        Public Overrides Sub Commit()
            Finish(True)
        End Sub

        Public Overrides Sub Rollback()
            Finish(False)
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If mInner IsNot Nothing AndAlso mConnection.Inner IsNot Nothing Then Finish(False)
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
