' Fetches Italian teletext pages from a text-only web view and converts them to the Contents
' string drawn by the base class. LoadPage runs Retrieve and picks a white scheme on success and a
' black one otherwise. Retrieve clears navigation and builds the address from the page and an
' optional sub-page. It then takes the single styled PRE block, reads a ' cur/total ' marker from
' its first four lines, and turns FONT tags into |color| markers.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Class Italian_RAI
    Inherits TeletekstProvider

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "RAI Text (Italian)"
        End Get
    End Property

    Public Sub New()
        Me.ScreenSize = New Size(SCREEN_WIDTH, 269)
    End Sub

    Public Overrides Function LoadPage() As Bitmap
        ' The blank and welcome pages leave Retrieve without a Return, so they count as False and
        ' use the black scheme.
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
            ' Unlike the other providers, the blank-page marker here is |white|.
            Contents = "|white|"
        ElseIf Page > 899 Then
            Contents = WelcomeText
        Else
            Dim response As WebResponse = Nothing
            Try
                Dim html As String = ""
                Dim strURL As String
                Dim top As Integer

                ' The sub-page parameter is added only from sub-page 2 on, so page 5 sub-page 3 is
                ' requested with pagina=005 and sottopagina=03.
                If SubPage > 1 Then
                    strURL = "http://www.televideo.rai.it/televideo/pub/solotesto.jsp?pagina=" & Page.ToString("000") & _
                    "&sottopagina=" & SubPage.ToString("00")
                Else
                    strURL = "http://www.televideo.rai.it/televideo/pub/solotesto.jsp?pagina=" & Page.ToString("000")
                End If

                Dim myHttpWebRequest As HttpWebRequest = WebRequest.Create(strURL)

                myHttpWebRequest.Accept = "*/*"
                myHttpWebRequest.Referer = strURL
                myHttpWebRequest.UserAgent = _
                   "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.1.4322)"
                myHttpWebRequest.Headers.Set("Accept-Language", "nl")

                response = myHttpWebRequest.GetResponse
                ' The body is decoded as UTF-8, where the other providers use Windows code pages.
                Dim teletextStream As StreamReader = New StreamReader(response.GetResponseStream, Encoding.UTF8)

                Dim pagebuffer(1024) As Char
                Dim charsread As Integer = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                While charsread > 0
                    html += New String(pagebuffer, 0, charsread)
                    charsread = teletextStream.Read(pagebuffer, 0, pagebuffer.Length)
                End While
                response.Close()

                Dim oRegex As Regex

                ' The opening tag must match including its style attribute, with case ignored. Any
                ' other layout leaves no match and throws into the not-found path.
                oRegex = New Regex("<pre style='font-family:Courier; font-size:12pt'>(?<tt>.+)</pre>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                Dim oMatches As MatchCollection = oRegex.Matches(html)

                If oMatches.Count = 1 Then
                    html = oMatches(0).Groups("tt").ToString
                Else
                    Throw New InvalidOperationException("Invalid page contents.")
                End If

                ' top ends at the fourth line feed, so the header search covers the first four
                ' lines; with line feeds at 10, 20, 30 and 40, top is 40. With no line feed at
                ' all, top stays -1 and Substring throws, giving the not-found page.
                top = html.IndexOf(Chr(10))
                top = html.IndexOf(Chr(10), top + 1)
                top = html.IndexOf(Chr(10), top + 1)
                top = html.IndexOf(Chr(10), top + 1)

                oRegex = New Regex(" (?<cursubpage>\d+)/(?<totalsubpages>\d+) ", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
                oMatches = oRegex.Matches(html.Substring(0, top))

                ' The last marker found sets both fields. A marker of 1/4 gives Next 2 and
                ' Previous 0, and 4/4 gives Next 0 and Previous 3.
                For Each oMatch As Match In oMatches
                    Dim cursubpage As String = oMatch.Groups("cursubpage").Value
                    Dim maxsubpage As String = oMatch.Groups("totalsubpages").Value

                    If cursubpage.Equals(maxsubpage) Then
                        NextSubPage = 0
                    Else
                        NextSubPage = cursubpage + 1
                    End If

                    PreviousSubPage = IIf(CInt(cursubpage) > 1, CInt(cursubpage) - 1, 0)
                Next

                ' Entities become apostrophes, links are unwrapped, and named FONT colors become
                ' |color| markers with the closing tags dropped.
                html = Regex.Replace(html, "&\w*;", "'", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</?A[^>]*?>", "", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "<FONT color=(\w+)>", "|$1|", RegexOptions.IgnoreCase)
                html = Regex.Replace(html, "</FONT>", "", RegexOptions.IgnoreCase)
                Contents = html
            Catch ex As Exception
                ' Any exception ends here, including a PRE block with a different style, and
                ' Retrieve returns False.
                Contents = getPageNotFoundText(Page, SubPage)
                bResult = False
            Finally
                If Not response Is Nothing Then response.Close()
            End Try
            Return bResult
        End If
    End Function
End Class
