' Holds a collection of backup image entries with a running total size and count, all set and read
' by callers.
Imports System.Collections.ObjectModel
Imports VistaDB
Imports VistaDB.Engine.SQL
Imports Syncfusion.WinForms.ListView

Public Class BackupImagesClass
    ''' <summary>
    ''' Starts as an empty Collection, so allImages returns an empty collection rather than Nothing
    ''' until a caller assigns something else.
    ''' </summary>
    Private pimages As New Collection
    ''' <summary>
    ''' totSize and totNumber are never computed from pimages here, so callers must keep them in
    ''' step with the collection.
    ''' </summary>
    Private ptotSize As Double
    Private ptotNumber As Integer
    Public Property allImages() As Collection
        Get
            Return pimages
        End Get
        Set(ByVal Value As Collection)
            pimages = Value
        End Set
    End Property
    Public Property totSize() As Double
        Get
            Return ptotSize
        End Get
        Set(ByVal Value As Double)
            ptotSize = Value
        End Set
    End Property
    Public Property totNumber() As Integer
        Get
            Return ptotNumber
        End Get
        Set(ByVal Value As Integer)
            ptotNumber = Value
        End Set
    End Property

End Class
