''' <summary>
''' Keeps a rich text box scrolled to the same place after its text is rebuilt.
''' </summary>
Public Module MoveDisplay
    Public iLine As Integer

    Public Function FirstVisibleLine(ByVal rtb As RichTextBox) As Integer
        Return rtb.GetLineFromCharIndex(rtb.GetCharIndexFromPosition(New Point(1, 1)))
    End Function

    ''' <summary>Scrolls by lines (down when positive), keeping the selection.</summary>
    Public Sub ScrollTo(ByVal rtb As RichTextBox, ByVal lines As Integer)
        Dim target As Integer = Math.Max(0, Math.Min(FirstVisibleLine(rtb) + lines, rtb.Lines.Length - 1))
        Dim selStart As Integer = rtb.SelectionStart, selLength As Integer = rtb.SelectionLength
        ' Going to the end first leaves the target line at the top when it is scrolled back into view.
        rtb.Select(rtb.TextLength, 0)
        rtb.ScrollToCaret()
        rtb.Select(Math.Max(0, rtb.GetFirstCharIndexFromLine(target)), 0)
        rtb.ScrollToCaret()
        rtb.Select(selStart, selLength)
    End Sub
End Module
