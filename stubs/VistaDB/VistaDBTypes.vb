' Stand-in for VistaDB (embedded database engine): its type enums and exceptions.
Imports System.Data.Common

Namespace VistaDB
    Public Enum VistaDBType
        BigInt
        Bit
        [Char]
        [Date]
        DateTime
        Image
        Int
        Memo
        NText
        NVarChar
        SmallInt
        Text
        VarChar
    End Enum

    ''' <summary>
    ''' Only ExclusiveReadWrite is defined here, while VistaDB itself also offers read-only and
    ''' nonexclusive open modes.
    ''' </summary>
    Public Enum VistaDBDatabaseOpenMode
        ExclusiveReadWrite
    End Enum
End Namespace

Namespace VistaDB.Diagnostic
    Public Class VistaDBException
        Inherits DbException

        Public Sub New(message As String, errorId As Integer, Optional inner As Exception = Nothing)
            MyBase.New(message, inner)
            Me.ErrorId = errorId
        End Sub

        Public ReadOnly Property ErrorId As Integer
    End Class

    Public Class VistaDBSQLException
        Inherits VistaDBException

        Public Sub New(message As String, errorId As Integer, Optional inner As Exception = Nothing)
            MyBase.New(message, errorId, inner)
        End Sub
    End Class
End Namespace
