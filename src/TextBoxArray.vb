Public Class TextBoxArray
    ' Collection class who's items are rich text boxes.
    Inherits System.Collections.CollectionBase
    Private ReadOnly HostForm As FlowLayoutPanel
    ''' <summary>
    ''' Count is read after the add, so the first box gets Tag 1 and text "Rtb 1" while its list
    ''' index is 0.
    ''' </summary>
    Public Function AddNewRtb() As RichTextBoxPrintCtrl
        ' Dynamic create new instance rich text box
        Dim newTextbox As New RichTextBoxPrintCtrl
        ' Add new text box to collection
        List.Add(newTextbox)
        ' Add new text box to hosting form.
        HostForm.Controls.Add(newTextbox)
        ' Style the dynamic text box as required.
        newTextbox.Top = Count * 25
        newTextbox.Width = HostForm.Width - 50
        newTextbox.Left = 140
        newTextbox.Tag = Count
        newTextbox.Text = "Rtb " & Count.ToString()
        Return newTextbox
    End Function
    ' Constructor
    Public Sub New(host As FlowLayoutPanel)
        MyBase.New()
        HostForm = host
        ' Ensure dynamic text boxes will be visible by adding
        ' an initial text box.
        AddNewRtb()
    End Sub
    Default Public ReadOnly Property Item(Index As Integer) As RichTextBoxPrintCtrl
        Get
            Return CType(List(Index), RichTextBoxPrintCtrl)
        End Get
    End Property
    ''' <summary>
    ''' Item throws for an index out of range rather than returning Nothing. A removed box leaves
    ''' both the panel and the list.
    ''' </summary>
    Public Sub Remove(Index As Integer)
        If Item(Index) IsNot Nothing Then
            HostForm.Controls.Remove(Item(Index))
            List.RemoveAt(Index)
        End If
    End Sub
End Class
