' Fetches Dutch teletext pages over HTTP and reduces each to the Contents string drawn by the base
' class. LoadPage calls Retrieve, ignores its result and always draws white text on black.
' Retrieve clears the navigation fields and downloads the page. It then reads the current and
' total sub-page from the first two lines, drops the last line, and turns FONT tags into |color|
' markers.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Dutch_NOS
    Inherits TeletekstProvider

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "NOS Text (Dutch)"
        End Get
    End Property

    Public Sub New()
        Me.ScreenSize = New Size(SCREEN_WIDTH, 269)
    End Sub

    Public Overrides Function LoadPage() As Bitmap
        ' The result is not used, so the not-found text is drawn in the same colors as a real
        ' page.
        Retrieve()

        Me.BackgroundColor = New SolidBrush(Color.Black)
        Me.ForegroundColor = New SolidBrush(Color.White)
        Me.DefaultTextColor = New SolidBrush(Color.White)
        Me.SolidColorChar = "*"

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
                ' Page and sub-page are zero-padded to three and two digits, so page 101 sub-page
                ' 1 is requested as 101-01.html.
                Dim strURL As String = "http://teletekst.nos.nl/tekst/" & Page.ToString("000") & _
                         "-" & SubPage.ToString("00") & ".html"

                Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(strURL)

                myHttpWebRequest.Accept = "*/*"
                myHttpWebRequest.Referer = strURL
                myHttpWebRequest.UserAgent = _
                   "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.1.4322)"
                myHttpWebRequest.Headers.Set("Accept-Language", "nl")

                response = myHttpWebRequest.GetResponse
                ' The body is decoded with the Windows-1252 code page.
                Dim teletextStream As StreamReader = New StreamReader(response.GetResponseStream, Encoding.GetEncoding("windows-1252"))

                Dim pagebuffer(1024) As Char
                Dim charsread As Integer = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                While charsread > 0
                    html += New String(pagebuffer, 0, charsread)
                    charsread = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                End While
                response.Close()

                Dim oRegex As Regex

                oRegex = New Regex("<PRE>(?<tt>.+)</PRE>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                Dim oMatches As MatchCollection = oRegex.Matches(html)

                If oMatches.Count = 1 Then
                    html = oMatches(0).Groups("tt").ToString
                Else
                    Throw New InvalidOperationException("Invalid page contents.")
                End If

                oRegex = New Regex(" (?<cursubpage>\d+)/(?<totalsubpages>\d+) ", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                ' Only the text up to the second line feed is searched for a ' cur/total ' marker.
                ' With fewer than two line feeds, Substring gets -1 and throws, which ends in the
                ' not-found page.
                oMatches = oRegex.Matches(html.Substring(0, html.IndexOf(Chr(10), html.IndexOf(Chr(10)) + 1)))

                ' The neighbouring sub-pages come from the page's own marker, not from SubPage. A
                ' marker of 2/5 gives Next 3 and Previous 1, and 5/5 gives Next 0. If several
                ' markers appear, the last one sets the values.
                For Each oMatch As Match In oMatches
                    Dim cursubpage As String = oMatch.Groups("cursubpage").Value
                    Dim maxsubpage As String = oMatch.Groups("totalsubpages").Value

                    If cursubpage.Equals(maxsubpage) Then
                        NextSubPage = 0
                    Else
                        NextSubPage = CInt(cursubpage) + 1
                    End If

                    PreviousSubPage = IIf(CInt(cursubpage) > 1, CInt(cursubpage) - 1, 0)
                Next

                ' Drops the final line together with the line breaks around it, so A, B, C each
                ' followed by a line feed becomes A and B with one line feed between them. Text
                ' without a trailing line break is left unchanged.
                html = Regex.Replace(html, "(.+)[\n\r]+[^\n\r]+[\n\r]+$", "$1", RegexOptions.Singleline)
                ' Entities become apostrophes, links are unwrapped, and named FONT colors become
                ' |color| markers with the closing tags dropped.
                html = Regex.Replace(html, "&\w*;", "'", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</?A[^>]*?>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "<FONT color=(\w+)>", "|$1|", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</FONT>", "", RegexOptions.IgnoreCase)
                Contents = html
            Catch ex As Exception
                ' Every exception ends here, including a missing PRE block or a short header.
                Contents = getPageNotFoundText(Page, SubPage)
                bResult = False
            Finally
                If Not response Is Nothing Then response.Close()
            End Try
            Return bResult
        End If
    End Function
End Class
