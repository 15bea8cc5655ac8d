' Stand-in for VistaDB (embedded database engine): data reader. Values come typed from the declared column types
' (BIT as Boolean, DATETIME as DateTime, INT as Int32 ...), as VistaDB gives them.
Imports System.Collections
Imports System.Data.Common

Namespace VistaDB.Provider
    Public Class VistaDBDataReader
        Inherits DbDataReader

        Private ReadOnly mInner As DbDataReader
        Private ReadOnly mOwner As IDisposable
        Private ReadOnly mTyped As Boolean
        Private ReadOnly mRecords As Integer
        Private mClosed As Boolean
        Friend CloseWith As VistaDBConnection

        ' typed: the inner reader is SQLite's, whose INTEGER columns are widened to Int64.
        Friend Sub New(inner As DbDataReader, owner As IDisposable, typed As Boolean, records As Integer)
            mInner = inner
            mOwner = owner
            mTyped = typed
            mRecords = records
        End Sub

        Private Function IsIntColumn(i As Integer) As Boolean
            Dim decl = mInner.GetDataTypeName(i).ToUpperInvariant
            Return decl = "INT" OrElse decl = "INTEGER"
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Dim t = mInner.GetFieldType(ordinal)
            If mTyped AndAlso t Is GetType(Long) AndAlso IsIntColumn(ordinal) Then Return GetType(Integer)
            Return t
        End Function

        ' A stored value that does not fit its declared type (e.g. '' in a DATETIME column) reads as DBNull.
        Public Overrides Function GetValue(ordinal As Integer) As Object
            Dim v As Object
            Try
                v = mInner.GetValue(ordinal)
            Catch ex As FormatException
                Return DBNull.Value
            End Try
            If mTyped AndAlso TypeOf v Is Long AndAlso IsIntColumn(ordinal) Then Return CInt(v)
            Return v
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n = Math.Min(values.Length, FieldCount)
            For i = 0 To n - 1
                values(i) = GetValue(i)
            Next
            Return n
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Private Function NotNull(ordinal As Integer) As Object
            Dim v = GetValue(ordinal)
            If v Is DBNull.Value Then Throw New InvalidCastException("The value of column " & GetName(ordinal) & " is Null.")
            Return v
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Convert.ToBoolean(NotNull(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(NotNull(ordinal))
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Convert.ToChar(NotNull(ordinal))
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Convert.ToDateTime(NotNull(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(NotNull(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(NotNull(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(NotNull(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Dim v = NotNull(ordinal)
            Return If(TypeOf v Is Guid, CType(v, Guid), New Guid(v.ToString))
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(NotNull(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(NotNull(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(NotNull(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            Return Convert.ToString(NotNull(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            Dim data = CType(NotNull(ordinal), Byte())
            If buffer Is Nothing Then Return data.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Dim data = GetString(ordinal).ToCharArray
            If buffer Is Nothing Then Return data.Length
            Dim n = CInt(Math.Max(0, Math.Min(length, data.Length - dataOffset)))
            Array.Copy(data, dataOffset, buffer, bufferOffset, n)
            Return n
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return GetValue(ordinal) Is DBNull.Value
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            Return mInner.GetDataTypeName(ordinal)
        End Function

        Public Overrides Function GetName(ordinal As Integer) As String
            Return mInner.GetName(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Return mInner.GetOrdinal(name)
        End Function

        Public Overrides Function GetSchemaTable() As DataTable
            Return mInner.GetSchemaTable()
        End Function

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return mInner.FieldCount
            End Get
        End Property

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return mInner.HasRows
            End Get
        End Property

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return mClosed
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return If(mRecords >= 0, mRecords, mInner.RecordsAffected)
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return mInner.Read()
        End Function

        Public Overrides Function NextResult() As Boolean
            Return mInner.NextResult()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Sub Close()
            If mClosed Then Return
            mClosed = True
            mInner.Close()
            If mOwner IsNot Nothing Then mOwner.Dispose()
            If CloseWith IsNot Nothing Then CloseWith.Close()
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then Close()
            MyBase.Dispose(disposing)
        End Sub
    End Class
End Namespace
