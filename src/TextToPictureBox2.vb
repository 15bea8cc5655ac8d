' Works out a font size and how many characters per line and lines per page fit a viewer area, by
' measuring a test string of "Wy" followed by W's on an off-screen bitmap. Setting vwidth or
' vheight stores the area and, on a change, runs calcshortest to find the line length that fits at
' UserMaxSize, which calcwidthlength uses as its floor. calcfsize shrinks MaxSize until the test
' line and one line's share of the height fit, while calcwidthlength steps the size up or down and
' refits both counts. The area must be set before measuring, since a bitmap of zero size throws.
Option Compare Text
Imports System.ComponentModel
Imports System.Drawing.Imaging
Public Class TextToPictureBox2
    Implements INotifyPropertyChanged
    ''' <summary>
    ''' Upper limit for calcwidthlength when growing and the size calcshortest measures at; MaxSize
    ''' starts equal to it.
    ''' </summary>
    Public UserMaxSize As Single
    Public PixelFormat As PixelFormat = PixelFormat.Format24bppRgb
    Public StringFormat As New StringFormat With {
        .Alignment = StringAlignment.Center,
        .LineAlignment = StringAlignment.[Far]
        }
    Public LayoutSizeF As SizeF
    Public X As Integer = 10
    Public Y As Integer = 10
    Public CentreScreen As Boolean
    Private ffam As FontFamily
    Private pbwidth As Integer
    Private pbheight As Integer
    Private fstyle As FontStyle = FontStyle.Regular
    ''' <summary>
    ''' Characters in the test line (longestline) and lines per page (longestpg); calcwidthlength
    ''' rewrites both.
    ''' </summary>
    Private plongestline As Integer
    Private plongestpg As Integer
    Private strtext As String
    Private pmaxsize As Single
    Private pminsize As Single
    ''' <summary>
    ''' Starting line length and page line count for calcwidthlength; intorigln also starts
    ''' calcshortest.
    ''' </summary>
    Private intorigln As Integer
    Private usermaxlines As Integer
    ''' <summary>
    ''' Floor for line length in calcwidthlength; calcshortest resets it to 3 and then sets it to
    ''' the fitted length.
    ''' </summary>
    Private pshortestline As Integer = 3
    ''' <summary>
    ''' Floor for the number of lines per page in calcwidthlength.
    ''' </summary>
    Private pshortestpage As Integer = 1
    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged
    Public Property ShortestLine As Integer
        Get
            Return pshortestline
        End Get
        Set
            pshortestline = Value
        End Set
    End Property
    Public Property ShortestPage As Integer
        Get
            Return pshortestpage
        End Get
        Set
            pshortestpage = Value
        End Set
    End Property
    Public Property fminsize As Single
        Get
            Return pminsize
        End Get
        Set(ByVal value As Single)
            pminsize = value
        End Set
    End Property
    Public Property vwidth As Integer
        Get
            Return pbwidth
        End Get
        Set(ByVal value As Integer)
            ' Sizes over 20 are stored less a 20-pixel margin, smaller ones unchanged: 500 stores
            ' 480, 15 stores 15; only a change to the stored value runs calcshortest.
            If value > 20 Then
                If pbwidth <> value - 20 Then
                    pbwidth = value - 20
                    OnPropertyChanged("vwidth")
                End If
            Else
                If pbwidth <> value Then
                    pbwidth = value
                    OnPropertyChanged("vwidth")
                End If
            End If
        End Set
    End Property
    Public Property vheight As Integer
        Get
            Return pbheight
        End Get
        Set(ByVal value As Integer)
            If value > 20 Then
                If pbheight <> value - 20 Then
                    pbheight = value - 20
                    OnPropertyChanged("vheight")
                End If
            Else
                If pbheight <> value Then
                    pbheight = value
                    OnPropertyChanged("vheight")
                End If
            End If
        End Set
    End Property
    Public Property MaxSize As Single
        Get
            Return pmaxsize
        End Get
        Set(ByVal value As Single)
            pmaxsize = value
        End Set
    End Property
    Public Property longestline As Integer
        Get
            Return plongestline
        End Get
        Set(ByVal value As Integer)
            plongestline = value
        End Set
    End Property
    Public Property longestpg As Integer
        Get
            Return plongestpg
        End Get
        Set(ByVal value As Integer)
            plongestpg = value
        End Set
    End Property
    Private Sub New()
    End Sub
    Public Sub New(ByVal maxfsize As Single, ByVal fFamily As FontFamily, ByVal intl As Integer, ByVal intp As Integer, ByVal intorig As Integer, ByVal intmaxlines As Integer)
        Me.New()
        LayoutSizeF = New SizeF(3000.0F, 3000.0F)
        MaxSize = maxfsize
        UserMaxSize = maxfsize
        ffam = fFamily
        plongestline = intl
        plongestpg = intp
        intorigln = intorig
        usermaxlines = intmaxlines
    End Sub
    ''' <summary>
    ''' Only the two size properties have follow-up work; other names do nothing.
    ''' </summary>
    Protected Sub OnPropertyChanged(ByVal propertyName As String)
        Select Case propertyName
            Case "vwidth", "vheight"
                calcshortest()
        End Select
    End Sub
    Private Sub calcshortest()
        Dim bmp As Bitmap = Nothing
        Dim grafx As Graphics = Nothing
        Dim fontStr As Font = Nothing
        Try
            ' Reset first so a failed measurement, such as a zero size making the bitmap throw,
            ' leaves the floor at 3.
            pshortestline = 3
            Dim intln As Integer = intorigln
            bmp = New Bitmap(pbwidth, pbheight, PixelFormat)
            grafx = Graphics.FromImage(bmp)
            Dim txtstring As String = "Wy"
            ' W is a wide glyph and y adds a descender, so the test line approximates a worst
            ' case; its length is longestline, or 2 when that is 2 or less.
            For intcharcount As Integer = 1 To plongestline - 2
                txtstring = txtstring & "W"
            Next
            fontStr = New Font(ffam, UserMaxSize, fstyle, GraphicsUnit.World)
            Dim rectF1 As SizeF = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
            ' Cuts the line one character at a time until it fits the width or reaches 3
            ' characters: with intorigln 30 and a line too wide until 13 characters, ShortestLine
            ' becomes 13.
            Do While rectF1.Width > pbwidth And intln > pshortestline
                intln -= 1
                txtstring = Mid(txtstring, 1, intln)
                fontStr.Dispose()
                fontStr = New Font(ffam, UserMaxSize, fstyle, GraphicsUnit.World)
                rectF1 = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
            Loop
            pshortestline = intln
            grafx.Dispose()
            bmp.Dispose()
        Catch ex As Exception
            Dim ErrTrap = ex
        Finally
            fontStr?.Dispose()
            grafx?.Dispose()
            bmp?.Dispose()
        End Try
    End Sub
    Public Sub calcfsize()
        ' Exceptions are swallowed; MaxSize keeps the last size reached.
        Try
            Dim bmp As New Bitmap(pbwidth, pbheight, PixelFormat)
            Dim grafx As Graphics = Graphics.FromImage(bmp)
            Dim txtstring As String = "Wy"
            For intcharcount As Integer = 1 To plongestline - 2
                txtstring = txtstring & "W"
            Next
            ' Starting from the current MaxSize, shrink one unit at a time until the test line
            ' fits the width.
            Dim fontStr As New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
            Dim rectF1 As SizeF = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
            While rectF1.Width > pbwidth
                pmaxsize -= 1
                fontStr.Dispose()
                fontStr = New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
                rectF1 = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
            End While
            ' Then shrink until one line's height fits its share of the page, rounded by CInt:
            ' pbheight 480 and longestpg 12 allow 40.
            While rectF1.Height > CInt(pbheight / plongestpg)
                pmaxsize -= 1
                fontStr.Dispose()
                fontStr = New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
                rectF1 = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
            End While
            fontStr.Dispose()
            grafx.Dispose()
            bmp.Dispose()
        Catch ex As Exception
            Dim ErrTrap = ex
        End Try
    End Sub
    ''' <summary>
    ''' Steps MaxSize by one per pass, toward UserMaxSize or downward, refitting line length and
    ''' lines per page at each size; it stops at the first size where either count differs from
    ''' longestline or longestpg, or at the size limit, and then stores the counts.
    ''' </summary>
    Public Sub calcwidthlength(bincrease As Boolean)
        ' bincrease is true if length increases, false if it decreases
        ' UserMaxSize is updated if user changes max font size or numerical settings
        If Not (bincrease And pmaxsize = UserMaxSize) Then
            Dim intln As Integer = intorigln
            Dim pln As Integer = usermaxlines
            Try
                Dim bmp As New Bitmap(pbwidth, pbheight, PixelFormat)
                Dim grafx As Graphics = Graphics.FromImage(bmp)
                Dim txtstring As String = "Wy"
                For intcharcount As Integer = 1 To intorigln - 2
                    txtstring = txtstring & "W"
                Next
                Try
                    Dim bLoop As Boolean = True
                    Do While bLoop
                        If bincrease Then
                            If pmaxsize >= UserMaxSize Then
                                bLoop = False
                            Else
                                pmaxsize += 1
                            End If
                        Else
                            ' Decreasing stops once the size is below 4.
                            If pmaxsize < 4 Then
                                bLoop = False
                            Else
                                pmaxsize -= 1
                            End If
                        End If
                        If bLoop Then
                            Dim fontStr As New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
                            Dim rectF1 As SizeF = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
                            ' intln, txtstring and pln carry over between sizes, so the cuts
                            ' accumulate instead of restarting from intorigln and usermaxlines.
                            Do While rectF1.Width > pbwidth And intln > pshortestline
                                intln -= 1
                                txtstring = Mid(txtstring, 1, intln)
                                fontStr.Dispose()
                                fontStr = New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
                                rectF1 = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
                            Loop
                            '  Check page length
                            Do While rectF1.Height > CInt(pbheight / pln) And pln > pshortestpage
                                pln -= 1
                                fontStr.Dispose()
                                fontStr = New Font(ffam, pmaxsize, fstyle, GraphicsUnit.World)
                                rectF1 = grafx.MeasureString(txtstring, fontStr, LayoutSizeF, StringFormat)
                            Loop
                            fontStr.Dispose()
                            ' A change in either count ends the search at this size.
                            If plongestline <> intln Or plongestpg <> pln Then
                                bLoop = False
                            End If
                        End If
                    Loop
                    ' Also reached when the size limit ends the loop, so the counts from the last
                    ' measured size, or the starting ones if none was measured, are stored.
                    plongestline = intln
                    plongestpg = pln
                Catch ex As Exception
                    Dim ErrTrap = ex
                End Try
                grafx.Dispose()
                bmp.Dispose()
            Catch ex As Exception
                Dim ErrTrap = ex
            End Try
        End If
    End Sub
End Class
