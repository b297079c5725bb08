' Fetches Czech teletext pages over HTTP and turns each into the Contents string that the
' inherited rendering draws. LoadPage calls Retrieve first and picks a color scheme from its
' result, then hands off to the base LoadPage. Retrieve clears the navigation fields, downloads
' and decodes the page, and works out neighbouring sub-pages from the page's sub-page link list.
' It then reduces the preformatted block to text with |color| markers. Click reads the same
' Contents to turn a clicked three-digit number into a new Page.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Czech
    Inherits TeletekstProvider

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "Czech"
        End Get
    End Property

    Public Sub New()
        Me.ScreenSize = New Size(SCREEN_WIDTH, 269)
    End Sub

    ''' <summary>
    ''' The click is mapped to a character cell 6 px wide and 11 px high, on rows of 39 cells.
    ''' Point (130, 50) is column 21, row 4, position 177.
    ''' </summary>
    Public Overrides Function Click(ByRef picPage As System.Windows.Forms.PictureBox) As Boolean
        Dim coorPoint As Point = picPage.PointToClient(Control.MousePosition)
        ' The cell index is counted row by row and serves only as a quick bound against the
        ' filtered text length; row and column are worked out separately below.
        Dim clickPosition As Integer = Convert.ToInt32(Math.Floor(CDec(coorPoint.X / CHAR_WIDTH)) + (Math.Floor(CDec(coorPoint.Y / CHAR_HEIGHT)) * PAGE_COLS))

        Dim ret As Boolean = False
        ' Positions are measured on the text returned by FilterTags, not on the raw Contents with
        ' its |color| markers.
        Dim strFilteredContents As String = FilterTags(Me.Contents)
        ' When the click lies beyond the filtered text this If is skipped and the function ends
        ' without Return, which yields the Boolean default False.
        If strFilteredContents.Length > clickPosition Then
            Dim y As Integer = Convert.ToInt32(Math.Floor(CDec(coorPoint.Y / CHAR_HEIGHT)))
            Dim x As Integer = Convert.ToInt32(Math.Floor(CDec(coorPoint.X / CHAR_WIDTH)))
            Dim astrRows As String() = strFilteredContents.Split(vbLf)
            ' A click below the last row or past the end of its row hits no page number.
            If y >= astrRows.Length OrElse x >= astrRows(y).Length Then Return False
            Dim strRow As String = astrRows(y)
            Dim surroundChars As String

            ' The search window runs from three columns left of the click to two columns right of
            ' it. For example, x = 21 on a 39-character row takes Substring(18, 6), columns 18 to
            ' 23. At the left edge (x ≤ 3) the first six characters are used, and at the right
            ' edge the window is cut at the row's end.
            If x > 3 Then
                If strRow.Length > (x + 3) Then
                    surroundChars = strRow.Substring(x - 3, 6)
                Else
                    surroundChars = strRow.Substring(x - 3)
                End If
            Else
                surroundChars = strRow.Substring(0, Math.Min(6, strRow.Length))
            End If

            ' The first run of three digits wins, so a window holding 1234 yields page 123.
            Dim oRegex As Regex = New Regex("(\d{3})")
            Dim oMatch As Match = oRegex.Match(surroundChars)
            If oMatch.Success Then
                ' On a hit the picture is invalidated for repaint, and navigation jumps to the
                ' first sub-page of the found page.
                picPage.Invalidate()
                Me.Page = Convert.ToInt32(oMatch.Groups(1).Value)
                Me.SubPage = 1
                Return True
            Else
                Return False
            End If
        End If
    End Function

    Public Overrides Function LoadPage() As Bitmap
        ' Retrieve runs as part of this condition. A successful fetch gets white paper, black text
        ' and no solid-block character. Failures and the two special pages get the black scheme
        ' with '*'.
        If Retrieve Then
            Me.BackgroundColor = New SolidBrush(Color.White)
            Me.ForegroundColor = New SolidBrush(Color.Black)
            Me.SolidColorChar = vbNullChar
        Else
            Me.BackgroundColor = New SolidBrush(Color.Black)
            Me.ForegroundColor = New SolidBrush(Color.White)
            Me.SolidColorChar = "*"
        End If

        Me.DefaultTextColor = New SolidBrush(Color.Black)
        Return MyBase.LoadPage()
    End Function

    Public Function Retrieve() As Boolean
        Dim bResult As Boolean = True

        ' The navigation fields are cleared before any branch, so a failed or special page never
        ' keeps the previous page's links.
        Contents = ""
        NextPage = 0
        PreviousPage = 0
        NextSubPage = 0
        PreviousSubPage = 0
        ' Page 0 with sub-page 0 gives a blank black page, and any page above 899 gives
        ' WelcomeText. Neither branch reaches a Return, so Retrieve yields False for both.
        If Page = 0 AndAlso SubPage = 0 Then
            Contents = "|black|"
        ElseIf Page > 899 Then
            Contents = WelcomeText
        Else
            Dim response As WebResponse = Nothing
            Try
                Dim html As String = ""
                Dim strURL As String

                ' Sub-pages after the first are addressed by a letter appended to the zero-padded
                ' page. SubPage 2 gives B, so page 100 sub-page 3 is requested as 100C.
                If SubPage > 1 Then
                    strURL = "http://www.ceskatelevize.cz/teletext/index.php?channel=0&page=" & Page.ToString("000") & Chr(65 + SubPage - 1).ToString() & "&ver=TXT"
                Else
                    strURL = "http://www.ceskatelevize.cz/teletext/index.php?channel=0&page=" & Page.ToString("000") & "&ver=TXT"
                End If

                Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(strURL)

                myHttpWebRequest.Accept = "*/*"
                myHttpWebRequest.Referer = strURL
                myHttpWebRequest.UserAgent = _
                   "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.1.4322)"
                myHttpWebRequest.Headers.Set("Accept-Language", "nl")

                response = myHttpWebRequest.GetResponse
                ' The body is decoded with the Windows-1250 code page so that Czech letters arrive
                ' as the right characters.
                Dim teletextStream As StreamReader = New StreamReader(response.GetResponseStream, Encoding.GetEncoding("windows-1250"))

                ' VB array bounds are inclusive, so the buffer holds 1025 characters. Reading
                ' repeats until Read returns 0 at the end of the stream.
                Dim pagebuffer(1024) As Char
                Dim charsread As Integer = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                While charsread > 0
                    html += New String(pagebuffer, 0, charsread)
                    charsread = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                End While
                response.Close()

                Dim oRegex As Regex

                Dim lastPage As String = "0"
                NextSubPage = 0
                PreviousSubPage = 0

                ' Captures the list that follows the sub-page label. The list may contain anchor
                ' tags, which are stripped before the numbers are read.
                oRegex = New Regex("další podstránky <strong> (?<pages>[\.\d\s\w\<\>\=\'\""\?\&\/]*)</strong>", RegexOptions.None)
                Dim oMatches As MatchCollection = oRegex.Matches(html)

                If oMatches.Count > 0 Then
                    Dim subPages = oMatches(0).Groups("pages").Value

                    subPages = subPages.Replace("</a>", "")
                    subPages = Regex.Replace(subPages, "<?a[^>]*?>", "")

                    oRegex = New Regex("(?<subpage>\d{1,2})", RegexOptions.None)

                    Dim oMatchesSub As MatchCollection = oRegex.Matches(subPages)

                    If oMatchesSub.Count > 0 Then
                        ' The last one- or two-digit number in the list is taken as the final
                        ' sub-page. With 1 2 3 and SubPage 3, NextSubPage becomes 0 and
                        ' PreviousSubPage 2. With SubPage 1 they become 2 and 0.
                        lastPage = oMatchesSub(oMatchesSub.Count - 1).Groups("subpage").Value

                        If SubPage.ToString.Equals(lastPage) Then
                            NextSubPage = 0
                        Else
                            NextSubPage = SubPage + 1
                        End If

                        PreviousSubPage = IIf(SubPage > 1, SubPage - 1, 0)
                    End If
                End If


                ' The greedy Singleline pattern runs from the first <PRE> to the last </PRE>, so
                ' it matches once when both tags exist and not at all otherwise. No match throws,
                ' and the Catch turns that into the not-found page.
                oRegex = New Regex("<PRE>(?<tt>.+)</PRE>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                oMatches = oRegex.Matches(html)

                If oMatches.Count = 1 Then
                    html = oMatches(0).Groups("tt").ToString
                Else
                    Throw New InvalidOperationException("Invalid page contents.")
                End If

                ' Every HTML entity becomes an apostrophe and links are unwrapped. <FONT
                ' color=name> becomes the |name| marker, the same form used for the blank page,
                ' and closing tags are dropped.
                html = Regex.Replace(html, "&\w*;", "'", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</?A[^>]*?>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "<FONT color=(\w+)>", "|$1|", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</FONT>", "", RegexOptions.IgnoreCase)
                Contents = html
            Catch ex As Exception
                Contents = getPageNotFoundText(Page, SubPage)
                bResult = False
            Finally
                ' Closes the response when an exception skipped the Close after reading.
                If Not response Is Nothing Then response.Close()
            End Try
            Return bResult
        End If
    End Function
End Class
