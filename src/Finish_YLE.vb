' Fetches Finnish teletext pages over HTTP and converts them to the Contents string drawn by the
' base class. LoadPage runs Retrieve, picks a white scheme on success and a black one otherwise,
' and then sets the default text color to black. Retrieve clears navigation and uses different
' addresses for the first and later sub-pages. It reads a ' cur/total ' marker from the header,
' rewrites hex FONT colors and closing tags into |color| markers, and strips layout tags.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Finish_YLE
    Inherits TeletekstProvider

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "YLE Text (Finish)"
        End Get
    End Property

    Public Sub New()
        Me.ScreenSize = New Size(SCREEN_WIDTH, 269)
    End Sub

    Public Overrides Function LoadPage() As Bitmap
        ' The blank and welcome pages reach the end of Retrieve without a Return, so they yield
        ' False and get the black scheme.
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

        Contents = ""
        NextPage = 0
        PreviousPage = 0
        NextSubPage = 0
        PreviousSubPage = 0
        If Page = 0 AndAlso SubPage = 0 Then
            Contents = "|black|"
        ElseIf Page > 899 Then
            Contents = WelcomeText
        Else
            Dim response As WebResponse = Nothing
            Try
                Dim html As String = ""
                Dim strURL As String

                ' Sub-pages 0 and 1 use the CGI query with only the page number. Later sub-pages
                ' use a static file named P, the three-digit page, an underscore and the two-digit
                ' sub-page, for example P100_02.html.
                If SubPage < 2 Then
                    strURL = "http://www.yle.fi/cgi-bin/tekstitv/ttv.cgi/txt?PAGE=" & _
                                 Page.ToString("000")
                Else
                    strURL = "http://www.yle.fi/tekstitv/txt/P" & Page.ToString("000") & _
                         "_" & SubPage.ToString("00") & ".html"
                End If

                Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(strURL)

                myHttpWebRequest.Accept = "*/*"
                myHttpWebRequest.Referer = strURL
                myHttpWebRequest.UserAgent = _
                   "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.1.4322)"
                myHttpWebRequest.Headers.Set("Accept-Language", "nl")

                response = myHttpWebRequest.GetResponse
                Dim teletextStream As StreamReader = New StreamReader(response.GetResponseStream, Encoding.GetEncoding("windows-1252"))

                Dim pagebuffer(1024) As Char
                Dim charsread As Integer = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                While charsread > 0
                    html += New String(pagebuffer, 0, charsread)
                    charsread = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                End While
                response.Close()

                Dim oRegex As Regex

                ' Being greedy and Singleline, this spans from the first <PRE> to the last </PRE>,
                ' so there is at most one match. Any inner PRE tags stay in the capture and are
                ' removed further down.
                oRegex = New Regex("<PRE>(?<tt>.+)</PRE>", RegexOptions.Singleline Or RegexOptions.IgnoreCase Or RegexOptions.Multiline Or RegexOptions.CultureInvariant)
                Dim oMatches As MatchCollection = oRegex.Matches(html)

                If oMatches.Count = 1 Then
                    html = oMatches(0).Groups("tt").ToString
                Else
                    Throw New InvalidOperationException("Invalid page contents.")
                End If

                oRegex = New Regex(" (?<cursubpage>\d+)/(?<totalsubpages>\d+) ", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                ' The header search covers the first two lines. With fewer than two line feeds,
                ' Substring throws and the not-found page is shown.
                oMatches = oRegex.Matches(html.Substring(0, html.IndexOf(Chr(10), html.IndexOf(Chr(10)) + 1)))

                For Each oMatch As Match In oMatches
                    Dim cursubpage As String = oMatch.Groups("cursubpage").Value
                    Dim maxsubpage As String = oMatch.Groups("totalsubpages").Value

                    If cursubpage.Equals(maxsubpage) Then
                        NextSubPage = 0
                    Else
                        ' VB converts the captured digits for the addition, so 2 gives 3. The last
                        ' marker found sets both fields; for example, 3/3 gives Next 0 and
                        ' Previous 2.
                        NextSubPage = cursubpage + 1
                    End If

                    PreviousSubPage = IIf(CInt(cursubpage) > 1, CInt(cursubpage) - 1, 0)
                Next

                html = Regex.Replace(html, "&\w*;", "'", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</?A[^>]*?>", "", RegexOptions.IgnoreCase)
                ' Hex colors lose their '#', so a FONT COLOR of "#00FF00" becomes |00FF00|.
                html = Regex.Replace(html, "<FONT COLOR=\""\#(\w+)\"">", "|$1|", RegexOptions.IgnoreCase)
                ' Each closing tag switches back to the default text color as a marker.
                ' DefaultTextColor is read as it stands when Retrieve runs, because LoadPage
                ' assigns it only after Retrieve returns.
                html = Regex.Replace(html, "</FONT>", "|" + ColorToString(Me.DefaultTextColor.Color) + "|", RegexOptions.IgnoreCase)
                ' Unwraps <BIG> spans whose text holds only word characters, spaces and the listed
                ' punctuation; other BIG spans keep their tags.
                html = Regex.Replace(html, "(?ims:<BIG>([\w -.,/:\\\""\']*)</BIG>)", "$1".ToUpper, RegexOptions.IgnoreCase)
                ' Runs after the color rewrite and removes PRE tags left inside the greedy
                ' capture, along with CENTER tags.
                html = Regex.Replace(html, "<PRE>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</PRE>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "<CENTER>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</CENTER>", "", RegexOptions.IgnoreCase)
                Contents = html
            Catch ex As Exception
                ' Any exception ends here with the not-found text and a False result.
                Contents = getPageNotFoundText(Page, SubPage)
                bResult = False
            Finally
                If Not response Is Nothing Then response.Close()
            End Try
            Return bResult
        End If
    End Function
End Class
