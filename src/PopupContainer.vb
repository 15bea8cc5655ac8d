''' <summary>
''' Shows a popup list of a caller-supplied Collection and returns the pick through gSelItem and
''' DialogResult. Load copies each item's string form into the inner list box and applies the
''' starting index. ItemSelected fills a new SelItem and returns OK, while CancelSelect or Escape
''' returns Cancel. Resize caps the form height once loading has finished.
''' </summary>
Public Class PopupContainer
    Private pcolItems As Collection
    Private pselItem As SelItem
    Private pindex As Integer
    Private pMaxHeight As Integer
    ''' <summary>
    ''' Stays False until Load adds the last item, so Resize ignores size changes made while the
    ''' list fills; an empty collection keeps it False.
    ''' </summary>
    Dim mbresize As Boolean = False
    Public Property gcolItems() As Collection
        Get
            Return pcolItems
        End Get
        Set(ByVal value As Collection)
            pcolItems = value
        End Set
    End Property
    Public Property gSelItem() As SelItem
        Get
            Return pselItem
        End Get
        Set(ByVal value As SelItem)
            pselItem = value
        End Set
    End Property

    Private Sub CtlList1_CancelSelect(ByVal sender As Object, ByVal e As EventArgs) Handles ctlItems.CancelSelect
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub CtlList1_ItemSelected(ByVal sender As Object, ByVal e As EventArgs) Handles ctlItems.ItemSelected
        pselItem = New SelItem
        With ctlItems
            pselItem.itemIndex = .lbCtl.SelectedIndex
            pselItem.itemText = .lbCtl.Text
            ' The Collection is 1-based and the list box 0-based, so list index 0 reads
            ' pcolItems(1); the key is that item's value as a string.
            pselItem.itemKey = CStr(pcolItems(.lbCtl.SelectedIndex + 1))
        End With
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub PopupContainer_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    Private Sub PopupContainer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim il As Integer
        mbresize = False
        For il = 1 To pcolItems.Count
            ctlItems.lbCtl.Items.Add(pcolItems(il).ToString())
            If il = pcolItems.Count Then mbresize = True
        Next
        ' A negative starting index leaves nothing selected; any other value must be below the
        ' item count.
        If pindex >= 0 Then
            ctlItems.lbCtl.SelectedIndex = pindex
        End If
        ctlItems.lbCtl.Focus()
    End Sub

    Public Sub New(ByVal col As Collection, ByVal fsize As Single, ByVal fcol As System.Drawing.Color, ByVal bcol As System.Drawing.Color, ByVal i As Integer, ByVal intMax As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' InitializeComponent has to run before this block, since it creates ctlItems, which is
        ' styled just below.
        pMaxHeight = intMax
        ' Add any initialization after the InitializeComponent() call.
        pcolItems = col
        With ctlItems
            .lbCtl.Font = New Font("Microsoft Sans Serif", fsize)
            .ctlBackColor = bcol
            .ctlForeColor = fcol
        End With
        pindex = i
    End Sub

    Private Sub PopupContainer_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        If mbresize = True Then
            ' Clamps only when the limit exceeds three item heights. With ItemHeight 13 and a
            ' limit of 200, a 250-pixel form becomes 200, while a limit of 30 is ignored. After
            ' the clamp the height no longer exceeds the limit, so the nested Resize does nothing.
            If Me.Height > pMaxHeight And pMaxHeight > (ctlItems.lbCtl.ItemHeight * 3) Then
                Me.Height = pMaxHeight
            End If

        End If
    End Sub
End Class
