Imports System.Drawing.Printing
''' <summary>
''' A RichTextBox that prints its own text page by page. It draws through Graphics, so it needs
''' no EM_FORMATRANGE and prints under Mono as well.
''' </summary>
Public Class RichTextBoxPrintCtrl
    Inherits RichTextBox

    ''' <summary>Mono's RTF reader makes \page a line end; here it stays the form feed that RichEdit makes of it, which ends a printed page.</summary>
    Public Shadows Property Rtf As String
        Get
            Return MyBase.Rtf
        End Get
        Set(value As String)
            MyBase.Rtf = System.Text.RegularExpressions.Regex.Replace(value, "\\page(?![a-z]) ?", "\'0c")
        End Set
    End Property

    Private Shared Function isEnd(ch As Char) As Boolean
        Return ch = vbLf OrElse ch = vbCr OrElse ch = ChrW(12)
    End Function

    Private Function fontAt(i As Integer) As Font
        [Select](i, 1)
        Return If(SelectionFont, Font)
    End Function

    ''' <summary>
    ''' Draws the text from charFrom (to before charTo) into e.MarginBounds, each run in its own
    ''' font and colour, wrapping lines between words. A form feed ends the page. Returns the first
    ''' character not printed, which is charTo once everything is on paper.
    ''' </summary>
    Public Function Print(charFrom As Integer, charTo As Integer, e As PrintPageEventArgs) As Integer
        Dim txt As String = Text
        charTo = Math.Min(charTo, txt.Length)
        Dim area As Rectangle = e.MarginBounds
        Dim g As Graphics = e.Graphics
        Dim sf As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
        sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
        Dim oldStart As Integer = SelectionStart, oldLength As Integer = SelectionLength
        Dim pos As Integer = Math.Max(0, charFrom)
        Dim y As Single = area.Top
        Try
            While pos < charTo
                Dim pieces As New List(Of Tuple(Of String, Font, Color, Single))
                Dim x As Single = 0
                Dim lineH As Single = fontAt(Math.Min(pos, txt.Length - 1)).GetHeight(g)
                Dim p As Integer = pos
                While p < charTo AndAlso Not isEnd(txt(p))
                    ' A piece is one format run, ended before a word that follows a space.
                    Dim f As Font = fontAt(p)
                    Dim c As Color = SelectionColor
                    Dim q As Integer = p + 1
                    While q < charTo AndAlso Not isEnd(txt(q)) AndAlso Not (txt(q) <> " "c AndAlso txt(q - 1) = " "c) AndAlso fontAt(q).Equals(f) AndAlso SelectionColor = c
                        q += 1
                    End While
                    Dim piece As String = txt.Substring(p, q - p)
                    If x > 0 AndAlso x + g.MeasureString(piece.TrimEnd(), f, PointF.Empty, sf).Width > area.Width Then Exit While
                    pieces.Add(Tuple.Create(piece, f, c, x))
                    x += g.MeasureString(piece, f, PointF.Empty, sf).Width
                    lineH = Math.Max(lineH, f.GetHeight(g))
                    p = q
                End While
                If y + lineH > area.Bottom AndAlso y > area.Top Then Exit While
                For Each pc In pieces
                    If pc.Item1.Trim() <> "" Then
                        Using br As New SolidBrush(pc.Item3)
                            g.DrawString(pc.Item1, pc.Item2, br, area.Left + pc.Item4, y + lineH - pc.Item2.GetHeight(g), sf)
                        End Using
                    End If
                Next
                y += lineH
                pos = p
                If pos < charTo AndAlso txt(pos) = vbCr Then pos += 1
                If pos < charTo AndAlso txt(pos) = vbLf Then
                    pos += 1
                ElseIf pos < charTo AndAlso txt(pos) = ChrW(12) Then
                    pos += 1
                    Exit While
                End If
            End While
        Finally
            [Select](oldStart, oldLength)
        End Try
        Return If(pos >= charTo, charTo, pos)
    End Function
End Class
