' Stand-in for GdPicture14.ThumbnailEx and GdPicture14.BookmarksTree, controls of the GdPicture14 SDK (ORPALIS).
' ThumbnailEx is a ListView of page pictures (from files or GdPictureImaging handles) that can be reordered by
' dragging; BookmarksTree is a plain tree the program only places on a form.
Imports System.IO

Namespace GdPicture14

    Public Class ThumbnailEx
        Inherits ListView

        Public Shadows Event ItemSelectionChanged(ByVal Idx As Integer, ByVal Selected As Boolean)
        Public Event ItemMoved(ByVal srcIdx As Integer, ByVal dstIdx As Integer)

        Private ReadOnly pics As New ImageList With {.ColorDepth = ColorDepth.Depth32Bit, .ImageSize = New Size(64, 64)}
        Private nextKey As Integer

        ''' <summary>
        ''' Of the properties from here to ThumbnailSpacing, only AllowMoveItems,
        ''' DefaultItemCheckState, DefaultItemTextPrefix, ShowText and ThumbnailBackColor are read
        ''' in this stub. The rest are stored and change nothing, whereas the real GdPicture control
        ''' uses them for file dropping, text layout and thumbnail styling.
        ''' </summary>
        Public Property AllowDropFiles As Boolean
        Public Property AllowMoveItems As Boolean = True
        Public Property OwnDrop As Boolean
        Public Property CheckBoxesMarginLeft As Integer
        Public Property CheckBoxesMarginTop As Integer
        Public Property DefaultItemCheckState As Boolean
        Public Property DefaultItemTextPrefix As String = ""
        Public Property DisplayAnnotations As Boolean
        Public Property EnableDropShadow As Boolean
        Public Property HorizontalTextAlignment As TextAlignment
        Public Property VerticalTextAlignment As TextAlignment
        Public Property LockGdViewerEvents As Boolean
        Public Property PauseThumbsLoading As Boolean
        Public Property PdfIncreaseTextContrast As Boolean
        Public Property PreloadAllItems As Boolean
        Public Property RotateExif As Boolean
        Public Property SelectedThumbnailBackColor As Color
        Public Property SelectedThumbnailBackColorAlpha As Integer
        Public Property ShowText As Boolean = True
        Public Property TextMarginLeft As Integer
        Public Property TextMarginTop As Integer
        Public Property ThumbnailAlignment As ThumbnailAlignment
        Public Property ThumbnailBackColor As Color = Color.Gray
        Public Property ThumbnailBorder As Boolean
        Public Property ThumbnailForeColor As Color = Color.Black
        Public Property ThumbnailSpacing As Size

        Public Sub New()
            View = View.LargeIcon
            LargeImageList = pics
            HideSelection = False
        End Sub

        Public Property ThumbnailSize As Size
            Get
                Return pics.ImageSize
            End Get
            Set(ByVal value As Size)
                pics.ImageSize = value
            End Set
        End Property

        Public ReadOnly Property ItemCount As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>The picture scaled into the thumbnail square on ThumbnailBackColor.</summary>
        Private Function Thumb(ByVal img As Image) As Bitmap
            Dim sz As Size = pics.ImageSize
            Dim t As New Bitmap(sz.Width, sz.Height)
            Dim f As Double = Math.Min(sz.Width / img.Width, sz.Height / img.Height)
            Dim w As Integer = Math.Max(1, CInt(img.Width * f)), h As Integer = Math.Max(1, CInt(img.Height * f))
            Using g As Graphics = Graphics.FromImage(t)
                g.Clear(ThumbnailBackColor)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(img, (sz.Width - w) \ 2, (sz.Height - h) \ 2, w, h)
            End Using
            Return t
        End Function

        Private Function AddPicture(ByVal img As Image) As Boolean
            If img Is Nothing Then Return False
            nextKey += 1
            pics.Images.Add(nextKey.ToString(), Thumb(img))
            Dim it As ListViewItem = Items.Add(If(ShowText, DefaultItemTextPrefix & (Items.Count + 1).ToString(), ""), nextKey.ToString())
            it.Checked = DefaultItemCheckState
            Return True
        End Function

        Public Function AddItemFromGdPictureImage(ByVal ImageID As Integer) As Boolean
            Return AddPicture(ImageTable.Get(ImageID))
        End Function

        Public Function AddItemFromFile(ByVal FilePath As String) As Boolean
            Try
                Using bmp As Bitmap = ImageTable.LoadFile(FilePath)
                    Return AddPicture(bmp)
                End Using
            Catch
                Return False
            End Try
        End Function

        Public Function SetItemBitmap(ByVal ItemIdx As Integer, ByVal ImageID As Integer) As Boolean
            Dim bmp As Bitmap = ImageTable.Get(ImageID)
            If bmp Is Nothing Or ItemIdx < 0 Or ItemIdx >= Items.Count Then Return False
            Dim key As String = Items(ItemIdx).ImageKey
            pics.Images.RemoveByKey(key)
            pics.Images.Add(key, Thumb(bmp))
            Items(ItemIdx).ImageKey = key
            Return True
        End Function

        Public Sub SetItemText(ByVal ItemIdx As Integer, ByVal Text As String)
            Items(ItemIdx).Text = Text
        End Sub

        Public Sub SetItemTag(ByVal ItemIdx As Integer, ByVal Tag As String)
            Items(ItemIdx).Tag = Tag
        End Sub

        Public Function GetItemSelectState(ByVal ItemIdx As Integer) As Boolean
            Return ItemIdx >= 0 AndAlso ItemIdx < Items.Count AndAlso Items(ItemIdx).Selected
        End Function

        Public Sub SetItemSelectState(ByVal ItemIdx As Integer, ByVal Selected As Boolean)
            Items(ItemIdx).Selected = Selected
        End Sub

        Public Sub SelectItem(ByVal ItemIdx As Integer)
            If Not MultiSelect Then SelectedItems.Cast(Of ListViewItem).ToList().ForEach(Sub(i) i.Selected = i.Index = ItemIdx)
            Items(ItemIdx).Selected = True
            Items(ItemIdx).Focused = True
        End Sub

        Public Sub EnsureVisibleItem(ByVal ItemIdx As Integer)
            EnsureVisible(ItemIdx)
        End Sub

        Public Sub RemoveItem(ByVal ItemIdx As Integer)
            Dim key As String = Items(ItemIdx).ImageKey
            Items.RemoveAt(ItemIdx)
            pics.Images.RemoveByKey(key)
        End Sub

        Public Sub ClearAllItems()
            Items.Clear()
            pics.Images.Clear()
        End Sub

        Public Sub MoveItem(ByVal SrcIdx As Integer, ByVal DstIdx As Integer)
            If SrcIdx = DstIdx Then Return
            Dim it As ListViewItem = Items(SrcIdx)
            Items.RemoveAt(SrcIdx)
            Items.Insert(DstIdx, it)
            ArrangeIcons()
        End Sub

        Protected Overrides Sub OnItemSelectionChanged(ByVal e As ListViewItemSelectionChangedEventArgs)
            MyBase.OnItemSelectionChanged(e)
            RaiseEvent ItemSelectionChanged(e.ItemIndex, e.IsSelected)
        End Sub

        Protected Overrides Sub OnItemDrag(ByVal e As ItemDragEventArgs)
            MyBase.OnItemDrag(e)
            If AllowMoveItems Then DoDragDrop(e.Item, DragDropEffects.Move)
        End Sub

        Protected Overrides Sub OnDragOver(ByVal e As DragEventArgs)
            MyBase.OnDragOver(e)
            If AllowMoveItems AndAlso e.Data.GetDataPresent(GetType(ListViewItem)) Then e.Effect = DragDropEffects.Move
        End Sub

        Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
            MyBase.OnDragDrop(e)
            Dim it As ListViewItem = TryCast(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            If Not AllowMoveItems OrElse it Is Nothing OrElse it.ListView IsNot Me Then Return
            Dim target As ListViewItem = GetItemAt(PointToClient(New Point(e.X, e.Y)).X, PointToClient(New Point(e.X, e.Y)).Y)
            Dim src As Integer = it.Index, dst As Integer = If(target Is Nothing, Items.Count - 1, target.Index)
            If src = dst Then Return
            MoveItem(src, dst)
            RaiseEvent ItemMoved(src, dst)
        End Sub
    End Class

    Public Class BookmarksTree
        Inherits TreeView

        Public Property AutoGenerate As Boolean
        Public Property DisableZoomDestination As Boolean
        Public Property GdViewer As GdViewer

        Public Property FontName As String
            Get
                Return Font.Name
            End Get
            Set(ByVal value As String)
                Font = New Font(value, Font.Size)
            End Set
        End Property

        Public Property FontSize As Single
            Get
                Return Font.Size
            End Get
            Set(ByVal value As Single)
                Font = New Font(Font.FontFamily, value)
            End Set
        End Property
    End Class

End Namespace
