' Stand-in for Syncfusion Windows Forms (Syncfusion.Windows.Forms, Syncfusion.Windows.Forms.Grid): the popup container,
' the button and message box, the colour table and theme enums the designers set, and the grid model behind
' MultiColumnComboBox.ListBox. Theme properties are kept as plain properties.
Imports System.ComponentModel

Namespace Syncfusion.Windows.Forms
    ''' <summary>
    ''' Only Metro is defined in this stub, whereas Syncfusion's VisualStyle enum offers many more
    ''' styles.
    ''' </summary>
    Public Enum VisualStyle
        Metro
    End Enum

    Public Enum ButtonAppearance
        Office2010
    End Enum

    Public Enum ButtonAdvBorderStyle
        Office2010
    End Enum

    Public Enum Office2007Theme
        [Default]
    End Enum

    Public Class MetroColorTable
        Public Property ArrowNormalBackGround As Color
        Public Property ArrowPushedBackGround As Color
        Public Property ArrowPushedBorderColor As Color
        Public Property ThumbPushedBorder As Color
    End Class

    Public NotInheritable Class MessageBoxAdv
        ''' <summary>
        ''' This stub shows the plain Windows Forms message box, not Syncfusion's themed
        ''' MessageBoxAdv dialog.
        ''' </summary>
        Public Shared Function Show(text As String) As DialogResult
            Return MessageBox.Show(text)
        End Function
    End Class

    Public Class ButtonAdv
        Inherits Button
        Public Property Appearance As ButtonAppearance
        Public Property BorderStyleAdv As ButtonAdvBorderStyle
        Public Property ComboEditBackColor As Color
        Public Property KeepFocusRectangle As Boolean = True
        Public Property Office2007ColorScheme As Office2007Theme
        Public Property ThemeName As String
        Public Property BeforeTouchSize As Size

        Public Property UseVisualStyle As Boolean
            Get
                Return UseVisualStyleBackColor
            End Get
            Set(value As Boolean)
                UseVisualStyleBackColor = value
            End Set
        End Property

        Protected Overrides ReadOnly Property ShowFocusCues As Boolean
            Get
                Return KeepFocusRectangle AndAlso MyBase.ShowFocusCues
            End Get
        End Property
    End Class

    ''' <summary>A panel that shows as a drop-down popup at a screen point; it stays hidden on its form until then.</summary>
    Public Class PopupControlContainer
        Inherits Panel
        Private host As ToolStripDropDown
        Private item As ToolStripControlHost
        Public Property ParentControl As Control
        Public Property CloseOnTab As Boolean = True

        Public Sub New()
            Visible = False
            AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        End Sub

        Public Sub New(container As IContainer)
            Me.New()
            container.Add(Me)
        End Sub

        Public Overrides Property AutoSize As Boolean
            Get
                Return MyBase.AutoSize
            End Get
            Set(value As Boolean)
                MyBase.AutoSize = value
                If value Then
                    PerformLayout()
                    Size = PreferredSize
                End If
            End Set
        End Property

        ''' <summary>Keeps a tool strip's layout style when its Dock changes, as Windows does (Mono's Dock setter resets it).</summary>
        Protected Overrides Sub OnControlAdded(e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim strip = TryCast(e.Control, ToolStrip)
            If strip Is Nothing OrElse Type.GetType("Mono.Runtime") Is Nothing Then Return
            Dim kept = strip.LayoutStyle, docking = False
            AddHandler strip.DockChanged, Sub() docking = True
            AddHandler strip.LayoutStyleChanged, Sub()
                                                     If docking Then
                                                         docking = False
                                                         strip.LayoutStyle = kept
                                                     End If
                                                     kept = strip.LayoutStyle
                                                 End Sub
        End Sub

        Public Sub ShowPopup(location As Point)
            If host Is Nothing Then
                host = New ToolStripDropDown With {.Padding = Padding.Empty}
                item = New ToolStripControlHost(Me) With {.Margin = Padding.Empty, .Padding = Padding.Empty, .AutoSize = False, .ControlAlign = ContentAlignment.TopLeft}
                host.Items.Add(item)
            End If
            If AutoSize Then Size = PreferredSize
            Visible = True
            item.Size = Size
            host.Show(location)
        End Sub

        Public Sub HidePopup()
            If host IsNot Nothing Then host.Close()
        End Sub

        Public Shadows Sub Hide()
            HidePopup()
        End Sub

        Public Function IsShowing() As Boolean
            Return host IsNot Nothing AndAlso host.Visible
        End Function

        Protected Overrides Sub Dispose(disposing As Boolean)
            MyBase.Dispose(disposing)
            If disposing AndAlso host IsNot Nothing Then
                Dim h = host
                host = Nothing
                h.Dispose()
            End If
        End Sub
    End Class
End Namespace

Namespace Syncfusion.Windows.Forms.Grid
    ''' <summary>The grid view of a combo box's list: row 0 holds the column names, column 0 the row numbers, and
    ''' cell (r, c) the value of column c - 1 of list item r - 1.</summary>
    Public Class GridListControl
        Public ReadOnly Property Grid As GridControlBase

        Friend Sub New(owner As ComboBox)
            Grid = New GridControlBase(owner)
        End Sub
    End Class

    Public Class GridControlBase
        Public ReadOnly Property Model As GridModel

        Friend Sub New(owner As ComboBox)
            Model = New GridModel(owner)
        End Sub
    End Class

    Public Class GridModel
        Private ReadOnly owner As ComboBox
        Public ReadOnly Property Cols As New GridModelCols

        Friend Sub New(owner As ComboBox)
            Me.owner = owner
        End Sub

        ''' <summary>
        ''' Each call builds a new GridStyleInfo from the combo box's items. Setting CellValue on it
        ''' changes nothing in the list, unlike Syncfusion's grid model, where assigning a cell's
        ''' value writes the cell.
        ''' </summary>
        Default Public ReadOnly Property Item(row As Integer, col As Integer) As GridStyleInfo
            Get
                If col = 0 Then Return New GridStyleInfo With {.CellValue = row}
                Dim entry = owner.Items(Math.Max(row, 1) - 1)
                Dim view = TryCast(entry, DataRowView)
                If view Is Nothing Then Return New GridStyleInfo With {.CellValue = entry}
                Return New GridStyleInfo With {.CellValue = If(row = 0, CObj(view.Row.Table.Columns(col - 1).ColumnName), view(col - 1))}
            End Get
        End Property

        Friend ReadOnly Property ColCount As Integer
            Get
                Dim view = If(owner.Items.Count > 0, TryCast(owner.Items(0), DataRowView), Nothing)
                Return If(view Is Nothing, 1, view.Row.Table.Columns.Count)
            End Get
        End Property
    End Class

    Public Class GridModelCols
        Private ReadOnly hiddenCols As New HashSet(Of Integer)

        ''' <summary>
        ''' This stub only records the column number. Setting it does not itself hide the column on
        ''' screen, as Syncfusion's grid does.
        ''' </summary>
        Public Property Hidden(col As Integer) As Boolean
            Get
                Return hiddenCols.Contains(col)
            End Get
            Set(value As Boolean)
                If value Then hiddenCols.Add(col) Else hiddenCols.Remove(col)
            End Set
        End Property
    End Class

    Public Class GridStyleInfo
        Public Property CellValue As Object
    End Class
End Namespace
