' Stand-in for VistaDB (embedded database engine): data adapter and command builder. The builder makes the
' INSERT/UPDATE/DELETE commands of an adapter from its SELECT, through the ADO.NET DbCommandBuilder.
Imports System.Data.Common

Namespace VistaDB.Provider
    Public Class VistaDBDataAdapter
        Inherits DbDataAdapter

        Public Event RowUpdating As EventHandler(Of RowUpdatingEventArgs)

        Public Sub New()
        End Sub

        Public Sub New(selectCommand As VistaDBCommand)
            Me.SelectCommand = selectCommand
        End Sub

        Public Sub New(selectCommandText As String, connection As VistaDBConnection)
            Me.SelectCommand = New VistaDBCommand(selectCommandText, connection)
        End Sub

        Public Shadows Property SelectCommand As VistaDBCommand
            Get
                Return CType(MyBase.SelectCommand, VistaDBCommand)
            End Get
            Set(value As VistaDBCommand)
                MyBase.SelectCommand = value
            End Set
        End Property

        Public Shadows Property InsertCommand As VistaDBCommand
            Get
                Return CType(MyBase.InsertCommand, VistaDBCommand)
            End Get
            Set(value As VistaDBCommand)
                MyBase.InsertCommand = value
            End Set
        End Property

        Public Shadows Property UpdateCommand As VistaDBCommand
            Get
                Return CType(MyBase.UpdateCommand, VistaDBCommand)
            End Get
            Set(value As VistaDBCommand)
                MyBase.UpdateCommand = value
            End Set
        End Property

        Public Shadows Property DeleteCommand As VistaDBCommand
            Get
                Return CType(MyBase.DeleteCommand, VistaDBCommand)
            End Get
            Set(value As VistaDBCommand)
                MyBase.DeleteCommand = value
            End Set
        End Property

        Protected Overrides Sub OnRowUpdating(value As RowUpdatingEventArgs)
            RaiseEvent RowUpdating(Me, value)
        End Sub
    End Class

    Public Class VistaDBCommandBuilder
        Inherits DbCommandBuilder

        Public Sub New(adapter As VistaDBDataAdapter)
            QuotePrefix = "["
            QuoteSuffix = "]"
            DataAdapter = adapter
        End Sub

        Private Sub OnRowUpdating(sender As Object, e As RowUpdatingEventArgs)
            RowUpdatingHandler(e)
        End Sub

        Protected Overrides Sub SetRowUpdatingHandler(adapter As DbDataAdapter)
            Dim a = CType(adapter, VistaDBDataAdapter)
            If adapter Is DataAdapter Then
                RemoveHandler a.RowUpdating, AddressOf OnRowUpdating
            Else
                AddHandler a.RowUpdating, AddressOf OnRowUpdating
            End If
        End Sub

        Protected Overrides Sub ApplyParameterInfo(parameter As DbParameter, row As DataRow, statementType As StatementType, whereClause As Boolean)
            If TypeOf row(SchemaTableColumn.ProviderType) Is Integer Then parameter.DbType = CType(row(SchemaTableColumn.ProviderType), DbType)
        End Sub

        Protected Overrides Function GetParameterName(parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal
        End Function

        Protected Overrides Function GetParameterName(parameterName As String) As String
            Return "@" & parameterName
        End Function

        Protected Overrides Function GetParameterPlaceholder(parameterOrdinal As Integer) As String
            Return "@p" & parameterOrdinal
        End Function
    End Class
End Namespace
