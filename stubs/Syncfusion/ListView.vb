' Stand-in for Syncfusion.WinForms.ListView.SfComboBox (with its enums and Syncfusion.WinForms.Core.Enums): a WinForms
' ComboBox whose DropDownListView answers for the drop-down list (height, row count, scroll bar); Style is kept plain.
Imports System.ComponentModel

Namespace Syncfusion.WinForms.Core.Enums
    Public Enum PopupRelativeAlignment
        Bottom
    End Enum
End Namespace

Namespace Syncfusion.WinForms.ListView.Enums
    Public Enum DropDownStyle
        DropDownList
    End Enum

    Public Enum AutoFitMode
        Height
    End Enum
End Namespace

Namespace Syncfusion.WinForms.ListView
    Public Class SfComboBox
        Inherits ComboBox
        Implements ISupportInitialize
        ''' <summary>
        ''' Only stored; it does not move the drop-down list here, unlike in Syncfusion.
        ''' </summary>
        Public Property DropDownPosition As Syncfusion.WinForms.Core.Enums.PopupRelativeAlignment
        Public ReadOnly Property Style As New ComboStyle
        Public ReadOnly Property DropDownListView As DropDownList

        Public Sub New()
            DropDownListView = New DropDownList(Me)
        End Sub

        Private styleValue As Enums.DropDownStyle
        Private settingSource As Boolean

        ''' <summary>A new data source leaves no item selected, and raises no SelectedIndexChanged.</summary>
        Public Shadows Property DataSource As Object
            Get
                Return MyBase.DataSource
            End Get
            Set(value As Object)
                settingSource = True
                MyBase.DataSource = value
                MyBase.SelectedIndex = -1
                settingSource = False
            End Set
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
            If Not settingSource Then MyBase.OnSelectedIndexChanged(e)
        End Sub

        Public Shadows Property DropDownStyle As Enums.DropDownStyle
            Get
                Return styleValue
            End Get
            Set(value As Enums.DropDownStyle)
                styleValue = value
                MyBase.DropDownStyle = CType([Enum].Parse(GetType(ComboBoxStyle), value.ToString()), ComboBoxStyle)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub

        Public Class ComboStyle
            Public ReadOnly Property DropDownStyle As New PartStyle
            Public ReadOnly Property EditorStyle As New PartStyle
            Public ReadOnly Property ReadOnlyEditorStyle As New PartStyle
            Public ReadOnly Property TokenStyle As New PartStyle
        End Class

        Public Class PartStyle
            Public Property BackColor As Color
            Public Property BorderColor As Color
            Public Property FocusedBorderColor As Color
            Public Property CloseButtonBackColor As Color
            Public Property Font As Font
        End Class

        ''' <summary>The drop-down list of an SfComboBox: its rows are the combo's items.</summary>
        Public Class DropDownList
            Private ReadOnly owner As ComboBox
            ''' <summary>
            ''' Only stored: items keep the ComboBox's fixed item height, whereas Syncfusion's
            ''' Height mode sizes each item to its content.
            ''' </summary>
            Public Property AutoFitMode As Enums.AutoFitMode
            Public Property Visible As Boolean = True
            Public ReadOnly Property HorizontalScroll As New ScrollInfo

            Friend Sub New(owner As ComboBox)
                Me.owner = owner
            End Sub

            Public Property Height As Integer
                Get
                    Return owner.DropDownHeight
                End Get
                Set(value As Integer)
                    owner.DropDownHeight = value
                End Set
            End Property

            Public ReadOnly Property RowCount As Integer
                Get
                    Return owner.Items.Count
                End Get
            End Property
        End Class

        Public Class ScrollInfo
            Public ReadOnly Property ScrollBar As New HScrollBar
        End Class
    End Class
End Namespace
