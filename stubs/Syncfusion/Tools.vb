' Stand-in for Syncfusion Windows Forms Tools (Syncfusion.Windows.Forms.Tools, .Tools.XPMenus): each control is the
' closest WinForms control with the members the program uses; theme and touch properties are plain properties.
Imports System.ComponentModel
Imports System.Drawing.Text
Imports Syncfusion.Windows.Forms.Grid

Namespace Syncfusion.Windows.Forms.Tools
    Public Enum AutoLabelPosition
        Left
    End Enum

    Public Enum TabSizeMode
        Fixed
    End Enum

    ''' <summary>A combo box bound to a table; its drop-down shows the table's columns that ListBox's grid does not hide.</summary>
    Public Class MultiColumnComboBox
        Inherits ComboBox
        Implements ISupportInitialize
        Public ReadOnly Property ListBox As GridListControl
        Public Property AllowFiltering As Boolean
        Public Property AlphaBlendSelectionColor As Color
        Public Property BeforeTouchSize As Size
        Public Property EnableTouchMode As Boolean
        Public Property Filter As Object
        Public Property MetroColor As Color
        Public Property ScrollMetroColorTable As MetroColorTable
        Public Property Style As VisualStyle
        Public Property ThemeName As String

        Public Sub New()
            ListBox = New GridListControl(Me)
            DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        End Sub

        Private Function VisibleCols() As List(Of Integer)
            Dim model = ListBox.Grid.Model
            Return Enumerable.Range(1, model.ColCount).Where(Function(c) Not model.Cols.Hidden(c)).ToList()
        End Function

        Protected Overrides Sub OnDropDown(e As EventArgs)
            DropDownWidth = Math.Max(Width, 110 * VisibleCols().Count)
            MyBase.OnDropDown(e)
        End Sub

        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index >= 0 AndAlso e.Index < Items.Count Then
                Dim color = If((e.State And DrawItemState.Selected) <> 0, SystemColors.HighlightText, ForeColor)
                If (e.State And DrawItemState.ComboBoxEdit) <> 0 OrElse TypeOf Items(e.Index) IsNot DataRowView Then
                    TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), Font, e.Bounds, color, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
                Else
                    Dim cols = VisibleCols(), w = e.Bounds.Width \ Math.Max(cols.Count, 1)
                    For i = 0 To cols.Count - 1
                        Dim cell As New Rectangle(e.Bounds.X + i * w, e.Bounds.Y, w, e.Bounds.Height)
                        TextRenderer.DrawText(e.Graphics, CStr(ListBox.Grid.Model(e.Index + 1, cols(i)).CellValue & ""), Font, cell, color,
                                              TextFormatFlags.Left Or TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                    Next
                End If
            End If
            e.DrawFocusRectangle()
            MyBase.OnDrawItem(e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    Public Class ComboBoxAdv
        Inherits ComboBox
        Implements ISupportInitialize
        Public Property BeforeTouchSize As Size
        Public Property EnableTouchMode As Boolean
        Public Property Style As VisualStyle
        Public Property ThemeName As String

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    ''' <summary>A label that keeps itself at DX, DY from its LabeledControl's top-left corner.</summary>
    Public Class AutoLabel
        Inherits Label
        Private labeled As Control
        Private dxValue, dyValue As Integer
        Public Property Position As AutoLabelPosition

        Public Property DX As Integer
            Get
                Return dxValue
            End Get
            Set(value As Integer)
                dxValue = value
                Follow()
            End Set
        End Property

        Public Property DY As Integer
            Get
                Return dyValue
            End Get
            Set(value As Integer)
                dyValue = value
                Follow()
            End Set
        End Property

        Public Property LabeledControl As Control
            Get
                Return labeled
            End Get
            Set(value As Control)
                If labeled IsNot Nothing Then
                    RemoveHandler labeled.LocationChanged, AddressOf OnLabeledMoved
                    RemoveHandler labeled.SizeChanged, AddressOf OnLabeledMoved
                End If
                labeled = value
                If labeled IsNot Nothing Then
                    AddHandler labeled.LocationChanged, AddressOf OnLabeledMoved
                    AddHandler labeled.SizeChanged, AddressOf OnLabeledMoved
                End If
                Follow()
            End Set
        End Property

        Private Sub OnLabeledMoved(sender As Object, e As EventArgs)
            Follow()
        End Sub

        Protected Overrides Sub OnSizeChanged(e As EventArgs)
            MyBase.OnSizeChanged(e)
            Follow()
        End Sub

        Private Sub Follow()
            If labeled IsNot Nothing AndAlso labeled.Parent Is Parent Then Location = New Point(labeled.Left + dxValue, labeled.Top + dyValue)
        End Sub
    End Class

    Public Class TabControlAdv
        Inherits TabControl
        Implements ISupportInitialize
        Public Property ActiveTabColor As Color
        Public Property InactiveTabColor As Color
        Public Property BeforeTouchSize As Size
        Public Property BorderStyle As BorderStyle
        Public Property EnableTouchMode As Boolean
        Public Property FocusOnTabClick As Boolean = True
        Public Property MultilineText As Boolean
        Public Property RotateTextWhenVertical As Boolean
        Public Property TabStyle As Type
        Public Property ThemeName As String

        Private sizeModeValue As TabSizeMode

        Public Shadows Property SizeMode As TabSizeMode
            Get
                Return sizeModeValue
            End Get
            Set(value As TabSizeMode)
                sizeModeValue = value
                MyBase.SizeMode = CType([Enum].Parse(GetType(System.Windows.Forms.TabSizeMode), value.ToString()), System.Windows.Forms.TabSizeMode)
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    Public Class TabPageAdv
        Inherits TabPage
        ''' <summary>
        ''' Image and ShowCloseButton are only stored, so the tab shows neither. Syncfusion's
        ''' TabPageAdv can draw an image and a close button on its tab.
        ''' </summary>
        Public Property Image As Image
        Public Property ImageSize As Size
        Public Property ShowCloseButton As Boolean
        Public Property ThemesEnabled As Boolean
    End Class

    ''' <summary>The tab renderer named by TabControlAdv.TabStyle; tabs draw as plain WinForms tabs.</summary>
    Public Class TabRenderer2D
    End Class

    Public Class TrackBarEx
        Inherits TrackBar

        Public Enum Theme
            Office2007
        End Enum

        Public Property BeforeTouchSize As Size
        Public Property ChannelHeight As Integer
        Public Property DecreaseButtonSize As Size
        Public Property EnableTouchMode As Boolean
        Public Property IncreaseButtonSize As Size
        Public Property SliderSize As Size
        Public Property Style As Theme
        Public Property ThemeName As String
        Public Property TimerInterval As Integer

        Public Sub New(minimum As Integer, maximum As Integer)
            SetRange(minimum, maximum)
        End Sub
    End Class

    Public Class RadioButtonAdv
        Inherits RadioButton
        Implements ISupportInitialize
        Public Property BeforeTouchSize As Size
        Public Property Border3DStyle As Border3DStyle
        Public Property GradientEnd As Color
        Public Property GradientStart As Color
        Public Property MetroColor As Color
        Public Property ThemesEnabled As Boolean

        Public Property UseGDITextRendering As Boolean
            Get
                Return Not UseCompatibleTextRendering
            End Get
            Set(value As Boolean)
                UseCompatibleTextRendering = Not value
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
            SuspendLayout()
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ResumeLayout()
        End Sub
    End Class

    ''' <summary>A combo box listing the installed font families by name.</summary>
    Public Class FontComboBox
        Inherits ComboBox
        Public Property ShowSymbolFontPreview As Boolean
        Public ReadOnly Property ThemeStyle As New FontComboBoxThemeStyle

        Public Sub New()
            Using installed As New InstalledFontCollection
                Items.AddRange(installed.Families.Select(Function(f) f.Name).ToArray())
            End Using
        End Sub

        Public Property UseAutoComplete As Boolean
            Get
                Return AutoCompleteMode <> AutoCompleteMode.None
            End Get
            Set(value As Boolean)
                AutoCompleteSource = AutoCompleteSource.ListItems
                AutoCompleteMode = If(value, AutoCompleteMode.SuggestAppend, AutoCompleteMode.None)
            End Set
        End Property

        Public Class FontComboBoxThemeStyle
            Public ReadOnly Property ScrollBarStyle As New ScrollBarColors
        End Class

        Public Class ScrollBarColors
            Public Property ArrowButtonBackColor As Color
            Public Property ArrowButtonBorderColor As Color
            Public Property ArrowButtonDisabledBackColor As Color
            Public Property ArrowButtonDisabledBorderColor As Color
            Public Property ArrowButtonHoverBackColor As Color
            Public Property ArrowButtonHoverBorderColor As Color
            Public Property ArrowButtonPressedBackColor As Color
            Public Property ArrowButtonPressedBorderColor As Color
            Public Property ScrollBarBackColor As Color
            Public Property ThumbBorderColor As Color
            Public Property ThumbColor As Color
            Public Property ThumbDisabledBorderColor As Color
            Public Property ThumbDisabledColor As Color
            Public Property ThumbHoverBorderColor As Color
            Public Property ThumbHoverColor As Color
            Public Property ThumbPressedBorderColor As Color
            Public Property ThumbPressedColor As Color
        End Class
    End Class
End Namespace

Namespace Syncfusion.Windows.Forms.Tools.XPMenus
    ''' <summary>The form's popup-menu manager; the program only names its form.</summary>
    Public Class PopupMenusManager
        Inherits Component
        Public Property ParentForm As Form

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub
    End Class

    Public Class ParentBarItem
        Inherits Component
        Public Property BarName As String
        Public Property MetroColor As Color
        Public Property ShowToolTipInPopUp As Boolean
        Public Property SizeToFit As Boolean
        Public Property WrapLength As Integer
    End Class
End Namespace
