' Base for teletext page sources: it holds the current page and sub-page, the neighbouring page
' numbers and the page text in Contents. It turns that text into a bitmap and turns mouse clicks
' into page jumps. Contents is a grid of characters split into rows on line feeds, with colour
' tags written between two '|' marks. LoadPage walks the text cell by cell, changes the shared
' foreground brush whenever a tag closes, and keeps the result in CachedBitmap. Click maps the
' pointer to a cell in the tag-free text, and if a three-digit number sits around that cell it
' sets Page and resets SubPage to 1.
Imports System.Text.RegularExpressions

Public MustInherit Class TeletekstProvider

    Private intPage As Integer
    Private intSubPage As Integer
    Private intNextPage As Integer = 0
    Private intPreviousPage As Integer = 0
    Private intNextSubPage As Integer = 0
    Private intPreviousSubPage As Integer = 0
    Public Const SCREEN_WIDTH As Integer = 240
    Public Const SCREEN_HEIGHT As Integer = 294
    ''' <summary>
    ''' PAGE_COLS is the row stride Click uses to turn a cell position into an index into the
    ''' tag-free text; CHAR_WIDTH and CHAR_HEIGHT are the pixel size of one cell.
    ''' </summary>
    Public Const PAGE_ROWS As Integer = 24
    Public Const PAGE_COLS As Integer = 39
    Public Const CHAR_WIDTH As Integer = 6
    Public Const CHAR_HEIGHT As Integer = 11

    Private szSize As Size
    Private bmCache As Bitmap
    Private strContents As String = ""
    Private fntFont As Font = New Font("Courier New", 9, FontStyle.Regular)
    Private brBackgroundColor As SolidBrush = New SolidBrush(Color.Black)
    Private brForegroundColor As SolidBrush = New SolidBrush(Color.White)
    Private brDefaultTextColor As SolidBrush = New SolidBrush(Color.Black)
    ''' <summary>
    ''' Characters equal to this one are drawn as a filled cell in the current colour instead of as
    ''' a glyph.
    ''' </summary>
    Private cSolidColorChar As Char = "*"c

    Public MustOverride ReadOnly Property Name() As String

    Property DefaultTextColor() As SolidBrush
        Get
            Return brDefaultTextColor
        End Get
        Set(ByVal Value As SolidBrush)
            brDefaultTextColor = Value
        End Set
    End Property

    Property SolidColorChar() As Char
        Get
            Return cSolidColorChar
        End Get
        Set(ByVal Value As Char)
            cSolidColorChar = Value
        End Set
    End Property

    Property ScreenSize() As Size
        Get
            Return szSize
        End Get
        Set(ByVal Value As Size)
            szSize = Value
        End Set
    End Property

    Property DrawFont() As Font
        Get
            Return fntFont
        End Get

        Set(ByVal Value As Font)
            fntFont = Value
        End Set
    End Property

    Property CachedBitmap() As Bitmap
        Get
            Return bmCache
        End Get

        Set(ByVal Value As Bitmap)
            bmCache = Value
        End Set
    End Property
    ''' <summary>
    ''' Raw page text with line feeds between rows and '|'-delimited colour tags; both LoadPage and
    ''' Click read it.
    ''' </summary>
    Property Contents() As String
        Get
            Return strContents
        End Get

        Set(ByVal Value As String)
            strContents = Value
        End Set
    End Property
    Public Property Page() As Integer
        Get
            Return intPage
        End Get
        Set(ByVal Value As Integer)
            intPage = Value
        End Set
    End Property
    Public Property SubPage() As Integer
        Get
            Return intSubPage
        End Get
        Set(ByVal Value As Integer)
            intSubPage = Value
        End Set
    End Property
    Public Property NextPage() As Integer
        Get
            Return intNextPage
        End Get
        Set(ByVal Value As Integer)
            intNextPage = Value
        End Set
    End Property
    Public Property PreviousPage() As Integer
        Get
            Return intPreviousPage
        End Get
        Set(ByVal Value As Integer)
            intPreviousPage = Value
        End Set
    End Property
    Public Property NextSubPage() As Integer
        Get
            Return intNextSubPage
        End Get
        Set(ByVal Value As Integer)
            intNextSubPage = Value
        End Set
    End Property
    Public Property PreviousSubPage() As Integer
        Get
            Return intPreviousSubPage
        End Get
        Set(ByVal Value As Integer)
            intPreviousSubPage = Value
        End Set
    End Property

    Public Property BackgroundColor() As SolidBrush
        Get
            Return brBackgroundColor
        End Get
        Set(ByVal Value As SolidBrush)
            brBackgroundColor = Value
        End Set
    End Property

    Public Property ForegroundColor() As SolidBrush
        Get
            Return brForegroundColor
        End Get
        Set(ByVal Value As SolidBrush)
            brForegroundColor = Value
        End Set
    End Property

    Sub New()

    End Sub
    ''' <summary>
    ''' Only stores the page and sub-page; Contents stays empty until it is set.
    ''' </summary>
    Sub New(ByVal Page As Integer, ByVal SubPage As Integer)
        MyBase.New()
        intPage = Page
        intSubPage = SubPage
    End Sub
    Public Overridable Function Click(ByRef picPage As PictureBox) As Boolean
        Dim intIndex As Integer
        Dim intChar, intLine As Integer
        Dim ptClick As Point = picPage.PointToClient(Control.MousePosition)

        ' The cell index is column plus row times PAGE_COLS. A click at (30, 25) gives column
        ' floor(30/6)=5, row floor(25/11)=2 and index 5 + 2*39 = 83. The index serves only as a
        ' check that the text reaches that far.
        intIndex = Convert.ToInt32(Decimal.Floor(CDec(ptClick.X / CHAR_WIDTH)) + Decimal.Floor(CDec(ptClick.Y / CHAR_HEIGHT)) * PAGE_COLS)
        Click = False

        ' Tags take no cells on screen, so they are stripped before the text is measured against
        ' cell positions.
        Dim str As String = FilterTags(Me.Contents)

        If str.Length > intIndex Then
            Dim strLine, strNumber As String
            Dim mtch As Match
            Dim rEx As Regex

            intLine = Convert.ToInt32(Decimal.Floor(CDec(ptClick.Y / CHAR_HEIGHT)))
            intChar = Convert.ToInt32(Decimal.Floor(CDec(ptClick.X / CHAR_WIDTH)))

            ' A tap below the last row finds an empty line, which holds no page number.
            Dim astrLine As String() = str.Split(vbLf)
            strLine = If(intLine < astrLine.Length, astrLine(intLine), "")

            If strLine.Length > intChar Then
                ' The search window is six characters starting three cells left of the click, so a
                ' click anywhere on a three-digit number still covers all of it; for column 5 that
                ' is columns 2 to 7. Near the left edge the window is the first six characters,
                ' and near the line end it runs to the end.
                If intChar > 3 Then
                    If strLine.Length > intChar + 3 Then
                        strNumber = strLine.Substring(intChar - 3, 6)
                    Else
                        strNumber = strLine.Substring(intChar - 3)
                    End If
                Else
                    strNumber = strLine.Substring(0, Math.Min(6, strLine.Length))
                End If

                ' Takes the first run of three digits in the window, so "p.101-" gives 101.
                rEx = New Regex("(\d{3})")
                mtch = rEx.Match(strNumber)

                If mtch.Success Then
                    picPage.Invalidate()
                    Me.Page = Convert.ToInt32(mtch.Groups.Item(1).Value)
                    Me.SubPage = 1
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function

    Public Overridable Function LoadPage() As Bitmap
        Dim gx As Graphics

        Dim rect As Rectangle

        Dim intColumn, intRow As Integer

        Dim blControlCode As Boolean
        Dim strColor As String

        rect = New Rectangle

        ' Each call makes a new bitmap sized by ScreenSize and keeps it in CachedBitmap, so
        ' ScreenSize must be set beforehand; a zero size makes the Bitmap constructor throw.
        CachedBitmap = New Bitmap(ScreenSize.Width, ScreenSize.Height)
        gx = Graphics.FromImage(CachedBitmap)
        strColor = ""
        blControlCode = False

        gx.FillRectangle(BackgroundColor, 0, 0, ScreenSize.Width, ScreenSize.Height)

        Dim strText, strRow As String

        Dim astrLine As String()
        astrLine = Contents.Split(vbLf)

        intRow = 0

        For Each strRow In astrLine
            intColumn = 0
            ' Tag state resets at the start of each row, so a tag left open is dropped at the line
            ' end, while the colour chosen so far carries into the next row.
            blControlCode = False

            For intChar As Integer = 0 To strRow.Length - 1
                strText = strRow.Chars(intChar).ToString

                If strText.Equals("|") Then
                    If blControlCode Then
                        ' This changes the Color of the shared ForegroundColor brush itself, so
                        ' the last colour of one page is still in force at the start of the next
                        ' LoadPage call.
                        ForegroundColor.Color = ColorFromName(strColor)
                        strColor = ""
                        blControlCode = False
                    Else
                        blControlCode = True
                    End If
                Else

                    If blControlCode Then
                        strColor = strColor & strText
                    Else
                        Dim intX, intY As Integer
                        ' Only characters outside tags advance intColumn, so tags take no space
                        ' and cell positions match the text that FilterTags leaves.
                        intX = intColumn * CHAR_WIDTH
                        intY = intRow * CHAR_HEIGHT

                        If strText.Equals(SolidColorChar) Then
                            ' The filled block is shifted 3 pixels right and down from the corner
                            ' of its cell.
                            rect = New Rectangle(intX + 3, intY + 3, CHAR_WIDTH, CHAR_HEIGHT)
                            gx.FillRectangle(ForegroundColor, rect)
                        Else
                            If Not strText.Equals(" ") Then
                                ' The glyph box is 9 by 14, larger than the 6 by 11 cell, so a
                                ' glyph can reach into the next cell instead of being clipped to
                                ' its own.
                                rect = New Rectangle(intX, intY, 9, 14)
                                gx.DrawString(strText, DrawFont, ForegroundColor, rect)
                            End If
                        End If

                        intColumn += 1
                    End If
                End If
            Next

            intRow += 1
        Next

        gx.DrawImage(CachedBitmap, 0, 0)
        gx.Dispose()
        Return CachedBitmap
    End Function

    ''' <summary>
    ''' Turns the text of a colour tag into a Color. It tries names, then letter codes, then
    ''' six-digit hex, then comma-separated values, then three-digit hex. If nothing matches it
    ''' falls back to the current foreground colour, so an unknown tag leaves the colour unchanged.
    ''' </summary>
    Function ColorFromName(ByVal FromName As String) As Color
        Dim rExHex As Regex
        Dim rExRGB As Regex
        Dim rExSimpleHex As Regex

        rExHex = New Regex("^([\da-f]){6}", RegexOptions.IgnoreCase)
        rExRGB = New Regex("[\da-f]{1,3},[\da-f]{1,3},[\da-f]{1,3}", RegexOptions.IgnoreCase)
        rExSimpleHex = New Regex("^([\da-f]){3}", RegexOptions.IgnoreCase)

        ' Only the text before the first space counts, so "red blink" is read as "red"; a leading
        ' space at index 0 leaves the string untouched.
        If FromName.IndexOf(" ") > 0 Then
            FromName = FromName.Substring(0, FromName.IndexOf(" "))
            FromName = FromName.Trim
        End If

        ' Name and letter-code comparisons are case-sensitive, so "Red" matches none of them.
        If FromName.Equals("black") Then Return Color.Black
        If FromName.Equals("maroon") Then Return Color.Maroon
        If FromName.Equals("green") Then Return Color.Green
        If FromName.Equals("olive") Then Return Color.Olive
        If FromName.Equals("navy") Then Return Color.Navy
        If FromName.Equals("purple") Then Return Color.Purple
        If FromName.Equals("teal") Then Return Color.Teal
        If FromName.Equals("silver") Then Return Color.Silver
        If FromName.Equals("red") Then Return Color.Red
        If FromName.Equals("lime") Then Return Color.Lime
        If FromName.Equals("yellow") Then Return Color.Yellow
        If FromName.Equals("gray") Then Return Color.Gray
        If FromName.Equals("blue") Then Return Color.Blue
        If FromName.Equals("fuchsia") Then Return Color.Fuchsia
        If FromName.Equals("aqua") Then Return Color.Aqua
        If FromName.Equals("white") Then Return Color.White

        If FromName.Equals("BK") Then Return Color.FromArgb(0, 0, 0)
        If FromName.Equals("C") Then Return Color.FromArgb(0, 102, 102)
        If FromName.Equals("M") Then Return Color.FromArgb(102, 0, 102)
        If FromName.Equals("R") Then Return Color.FromArgb(102, 0, 0)
        If FromName.Equals("Y") Then Return Color.FromArgb(102, 102, 0)
        If FromName.Equals("B") Then Return Color.FromArgb(51, 51, 102)

        ' The six-digit test is anchored only at the start and runs before the three-digit one,
        ' which would also match; "ff8000" gives 255, 128, 0.
        If rExHex.Match(FromName).Success Then
            Return Color.FromArgb(Convert.ToInt32(FromName.Substring(0, 2), 16), Convert.ToInt32(FromName.Substring(2, 2), 16), Convert.ToInt32(FromName.Substring(4, 2), 16))
        End If

        If rExRGB.Match(FromName).Success Then
            Dim strRGB As String() = FromName.Split(","c)
            ' Each part is parsed as a decimal number by CInt, so "255,128,0" gives 255, 128, 0.
            Return Color.FromArgb(CInt(strRGB(0)), CInt(strRGB(1)), CInt(strRGB(2)))
        End If

        If rExSimpleHex.Match(FromName).Success Then
            ' Each hex digit is used directly as a channel value from 0 to 15, so "f80" gives 15,
            ' 8, 0, a near-black colour.
            Return Color.FromArgb(Convert.ToInt32(FromName.Substring(0, 1), 16), Convert.ToInt32(FromName.Substring(1, 1), 16), Convert.ToInt32(FromName.Substring(2, 1), 16))
        End If

        Return ForegroundColor.Color
    End Function

    Public Function FilterTags(ByVal Text As String) As String
        ' Removes tags made of letters, digits, underscores, spaces and commas, so colour names and
        ' the r,g,b tags of ColorToString both go.
        Return Regex.Replace(Text, "\|[\w ,]*\|", "")
    End Function

End Class
