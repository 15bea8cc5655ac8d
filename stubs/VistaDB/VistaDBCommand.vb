' Stand-in for VistaDB (embedded database engine): command and parameters. The command text (T-SQL as VistaDB
' takes it) or stored procedure is run by VistaDB.Engine.SQL.TSqlRunner against the connection's SQLite file.
Imports System.Collections
Imports System.Data.Common
Imports VistaDB.Engine.SQL

Namespace VistaDB.Provider
    ''' <summary>
    ''' Each execution finds its connection, its own or else its transaction's, checks that it is
    ''' open, and hands the command to a TSqlRunner built on that connection's Engine.
    ''' ExecuteNonQuery disposes the runner at once; ExecuteReader leaves it undisposed on success
    ''' and disposes it only if starting the reader throws, and with CloseConnection gives the
    ''' reader the connection to close. ExecuteScalar reads the first column of the first row, or
    ''' gives Nothing when there is no column or no row. Prepare only builds and disposes a runner,
    ''' so it does no more than check for an open connection. Parameters keep their insertion order,
    ''' and Add with a SqlDbType sets VistaType only when VistaDBType has a member of the same name,
    ''' ignoring case.
    ''' </summary>
    Public Class VistaDBCommand
        Inherits DbCommand

        Private mConnection As VistaDBConnection
        Private mTransaction As VistaDBTransaction
        Private ReadOnly mParameters As New VistaDBParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(commandText As String)
            Me.CommandText = commandText
        End Sub

        Public Sub New(commandText As String, connection As VistaDBConnection)
            Me.CommandText = commandText
            mConnection = connection
        End Sub

        Public Overrides Property CommandText As String = ""
        Public Overrides Property CommandTimeout As Integer = 5
        Public Overrides Property CommandType As CommandType = CommandType.Text
        Public Overrides Property DesignTimeVisible As Boolean
        Public Overrides Property UpdatedRowSource As UpdateRowSource = UpdateRowSource.None

        Public Shadows Property Connection As VistaDBConnection
            Get
                Return mConnection
            End Get
            Set(value As VistaDBConnection)
                mConnection = value
            End Set
        End Property

        Protected Overrides Property DbConnection As DbConnection
            Get
                Return mConnection
            End Get
            Set(value As DbConnection)
                mConnection = CType(value, VistaDBConnection)
            End Set
        End Property

        Public Shadows Property Transaction As VistaDBTransaction
            Get
                Return mTransaction
            End Get
            Set(value As VistaDBTransaction)
                mTransaction = value
            End Set
        End Property

        Protected Overrides Property DbTransaction As DbTransaction
            Get
                Return mTransaction
            End Get
            Set(value As DbTransaction)
                mTransaction = CType(value, VistaDBTransaction)
            End Set
        End Property

        Public Shadows ReadOnly Property Parameters As VistaDBParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        Protected Overrides ReadOnly Property DbParameterCollection As DbParameterCollection
            Get
                Return mParameters
            End Get
        End Property

        Protected Overrides Function CreateDbParameter() As DbParameter
            Return New VistaDBParameter
        End Function

        Public Overrides Sub Cancel()
            Throw New NotSupportedException("Cancel")
        End Sub

        Public Overrides Sub Prepare()
            OpenRunner().Dispose()
        End Sub

        ' Commands join the open transaction of their connection (SQLite transactions belong to the connection), or
        ' that of the connection of this thread holding one on the same file (VistaDBConnection.Engine).
        Private Function OpenConnection() As VistaDBConnection
            Dim con = If(mConnection, If(mTransaction IsNot Nothing, mTransaction.Connection, Nothing))
            If con Is Nothing OrElse con.Inner Is Nothing Then Throw New InvalidOperationException("The command needs an open connection.")
            Return con
        End Function

        Private Function OpenRunner() As TSqlRunner
            Return New TSqlRunner(OpenConnection().Engine, Me)
        End Function

        Public Overrides Function ExecuteNonQuery() As Integer
            Using r = OpenRunner()
                Return r.Execute(False)
            End Using
        End Function

        Public Overrides Function ExecuteScalar() As Object
            Using rd = ExecuteReader()
                If rd.FieldCount > 0 AndAlso rd.Read() Then Return rd.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Shadows Function ExecuteReader() As VistaDBDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Public Shadows Function ExecuteReader(behavior As CommandBehavior) As VistaDBDataReader
            Dim r = OpenRunner()
            Try
                Dim rd = r.ExecuteReader(behavior)
                If (behavior And CommandBehavior.CloseConnection) <> 0 Then rd.CloseWith = OpenConnection()
                Return rd
            Catch
                r.Dispose()
                Throw
            End Try
        End Function

        Protected Overrides Function ExecuteDbDataReader(behavior As CommandBehavior) As DbDataReader
            Return ExecuteReader(behavior)
        End Function
    End Class

    Public Class VistaDBParameter
        Inherits DbParameter

        Private mDbType As DbType = DbType.String
        Friend DbTypeSet As Boolean
        Friend VistaType As VistaDBType?

        Public Sub New()
        End Sub

        Friend Sub New(name As String, value As Object)
            ParameterName = name
            Me.Value = value
        End Sub

        Public Overrides Property DbType As DbType
            Get
                Return mDbType
            End Get
            Set(value As DbType)
                mDbType = value
                DbTypeSet = True
            End Set
        End Property

        Public Overrides Sub ResetDbType()
            mDbType = DbType.String
            DbTypeSet = False
            VistaType = Nothing
        End Sub

        Public Overrides Property Direction As ParameterDirection = ParameterDirection.Input
        Public Overrides Property IsNullable As Boolean
        Public Overrides Property ParameterName As String = ""
        Public Overrides Property Size As Integer
        Public Overrides Property SourceColumn As String = ""
        Public Overrides Property SourceColumnNullMapping As Boolean
        Public Overrides Property SourceVersion As DataRowVersion = DataRowVersion.Current
        Public Overrides Property Value As Object

        ' The parameter's name without its '@' marker.
        Friend ReadOnly Property BareName As String
            Get
                Return ParameterName.TrimStart("@"c, ":"c)
            End Get
        End Property
    End Class

    Public Class VistaDBParameterCollection
        Inherits DbParameterCollection

        Private ReadOnly mList As New List(Of VistaDBParameter)
        Private ReadOnly mSync As New Object

        Public Overloads Function Add(parameter As VistaDBParameter) As VistaDBParameter
            mList.Add(parameter)
            Return parameter
        End Function

        Public Overloads Function Add(name As String, type As VistaDBType) As VistaDBParameter
            Return Add(New VistaDBParameter With {.ParameterName = name, .VistaType = type})
        End Function

        Public Overloads Function Add(name As String, type As VistaDBType, size As Integer, sourceColumn As String) As VistaDBParameter
            Return Add(New VistaDBParameter With {.ParameterName = name, .VistaType = type, .Size = size, .SourceColumn = sourceColumn})
        End Function

        Public Overloads Function Add(name As String, type As SqlDbType) As VistaDBParameter
            Dim p As New VistaDBParameter With {.ParameterName = name}
            Dim vt As VistaDBType
            If [Enum].TryParse(type.ToString, True, vt) Then p.VistaType = vt
            Return Add(p)
        End Function

        Public Function AddWithValue(name As String, value As Object) As VistaDBParameter
            Return Add(New VistaDBParameter(name, value))
        End Function

        Public Overloads Overrides Function Add(value As Object) As Integer
            mList.Add(CType(value, VistaDBParameter))
            Return mList.Count - 1
        End Function

        Public Overrides Sub AddRange(values As Array)
            For Each v In values
                Add(v)
            Next
        End Sub

        Default Public Shadows Property Item(index As Integer) As VistaDBParameter
            Get
                Return mList(index)
            End Get
            Set(value As VistaDBParameter)
                mList(index) = value
            End Set
        End Property

        Default Public Shadows Property Item(name As String) As VistaDBParameter
            Get
                Dim i = IndexOf(name)
                If i < 0 Then Throw New IndexOutOfRangeException("No parameter named " & name)
                Return mList(i)
            End Get
            Set(value As VistaDBParameter)
                mList(IndexOf(name)) = value
            End Set
        End Property

        ' Names match without regard to case or to the '@' marker, as the callers spell them either way.
        Public Overrides Function IndexOf(parameterName As String) As Integer
            Dim bare = parameterName.TrimStart("@"c, ":"c)
            Return mList.FindIndex(Function(p) String.Equals(p.BareName, bare, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Overrides Function IndexOf(value As Object) As Integer
            Return mList.IndexOf(TryCast(value, VistaDBParameter))
        End Function

        Public Overrides Function Contains(value As String) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Function Contains(value As Object) As Boolean
            Return IndexOf(value) >= 0
        End Function

        Public Overrides Sub Clear()
            mList.Clear()
        End Sub

        Public Overrides Sub Insert(index As Integer, value As Object)
            mList.Insert(index, CType(value, VistaDBParameter))
        End Sub

        Public Overrides Sub Remove(value As Object)
            mList.Remove(CType(value, VistaDBParameter))
        End Sub

        Public Overrides Sub RemoveAt(index As Integer)
            mList.RemoveAt(index)
        End Sub

        Public Overrides Sub RemoveAt(parameterName As String)
            mList.RemoveAt(IndexOf(parameterName))
        End Sub

        Public Overrides ReadOnly Property Count As Integer
            Get
                Return mList.Count
            End Get
        End Property

        Public Overrides ReadOnly Property SyncRoot As Object
            Get
                Return mSync
            End Get
        End Property

        Public Overrides Sub CopyTo(array As Array, index As Integer)
            CType(mList, ICollection).CopyTo(array, index)
        End Sub

        Public Overrides Function GetEnumerator() As IEnumerator
            Return mList.GetEnumerator()
        End Function

        Protected Overrides Function GetParameter(index As Integer) As DbParameter
            Return mList(index)
        End Function

        Protected Overrides Function GetParameter(parameterName As String) As DbParameter
            Return Item(parameterName)
        End Function

        Protected Overrides Sub SetParameter(index As Integer, value As DbParameter)
            mList(index) = CType(value, VistaDBParameter)
        End Sub

        Protected Overrides Sub SetParameter(parameterName As String, value As DbParameter)
            Item(parameterName) = CType(value, VistaDBParameter)
        End Sub
    End Class
End Namespace
