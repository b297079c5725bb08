Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Text

''' <summary>
''' Fetches SVT text pages and turns them into plain text, with colour classes kept as |class|
''' markers and subpage navigation taken from the page header.
''' </summary>
Public Class Swedish_SVT
    Inherits TeletekstProvider

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "SVT Text (Swedish)"
        End Get
    End Property

    Sub New()
        ScreenSize = New Size(SCREEN_WIDTH, 269)

    End Sub

    Public Overrides Function LoadPage() As System.Drawing.Bitmap
        ' The colour scheme depends on whether the download succeeded. The not-found and welcome
        ' texts are drawn white on black.
        If Retrieve() Then
            BackgroundColor = New SolidBrush(Color.White)
            ForegroundColor = New SolidBrush(Color.Black)
            SolidColorChar = ""
        Else
            BackgroundColor = New SolidBrush(Color.Black)
            ForegroundColor = New SolidBrush(Color.White)
            SolidColorChar = "*"
        End If

        DefaultTextColor = New SolidBrush(Color.Black)

        Return MyBase.LoadPage()
    End Function

    ''' <summary>
    ''' Returns False whenever Contents holds fallback text instead of a fetched page.
    ''' </summary>
    Public Function Retrieve() As Boolean
        Dim response As WebResponse = Nothing, result As Boolean = True
        Contents = ""

        '' reset the next and previous page numbers
        NextPage = 0
        ' Reset first so that a failed page, or a page with a single subpage, leaves 0 for "no
        ' neighbour".
        PreviousPage = 0
        NextSubPage = 0
        PreviousSubPage = 0

        'begin rood of niet: "<b>SVT&nbsp;</b><hr /> 101 \n 01/    01            Svensk växellöpning med kommunsplittring.<br />
        '            All utdelning i Sirius Utveckling med mera. 05/09 10:16<br /><br /> <a href=Meny_100.html>Tillbaka till löp och V75</a><br /></pre>"

        If (Page = 0 And SubPage = 0) Then ' pagina is beginscherm!
            Contents = ("|B| ")
        Else
            If (Page > 899) Then
                'Pagina is boven 900
                Contents = (WelcomeText)
                ' Retrieve is never assigned, so Exit Function returns False and LoadPage uses the
                ' failure colours.
                Exit Function
            End If

            'Let's >BesitzNehmen< (take the page)
            'http://svt.se/svttext/web/pages/101.html

            Try
                Dim res As String = ""

                ' The page number is padded to three digits, so 5 requests 005.html. All subpages
                ' arrive in the same document.
                Dim req As HttpWebRequest = CType(WebRequest.Create("http://svt.se/svttext/web/pages/" & Page.ToString("000") & ".html"), HttpWebRequest)
                req.Accept = "*/*"
                req.Referer = "http://svt.se/svttext/web/pages/" & Page.ToString("000") & ".html"
                req.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; .NET CLR 1.1.4322)"
                req.Headers.Set("Accept-Language", "nl")
                response = req.GetResponse()

                ' Decoded as windows-1252 whatever the response header says.
                Dim sr As New StreamReader(response.GetResponseStream(), Encoding.GetEncoding("windows-1252"))
                Dim pagebuffer(1024) As [Char]
                Dim charsread As Integer = sr.Read(pagebuffer, 0, pagebuffer.Length)

                While charsread > 0
                    res += New [String](pagebuffer, 0, charsread)
                    charsread = sr.Read(pagebuffer, 0, pagebuffer.Length)
                End While

                response.Close()


                'Do some replaces
                Dim rg As Regex
                Dim m As MatchCollection

                Dim total As String
                Dim cur As String

                ' Singleline lets .+ span lines. Anything other than exactly one match is treated
                ' as an unreadable page.
                rg = New Regex("<pre class=""root"">(?<tt>.+)</pre>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                m = rg.Matches(res)

                If (m.Count = 1) Then
                    res = m(0).Groups("tt").ToString
                Else
                    Throw New InvalidOperationException("Invalid page contents.")
                End If

                Dim mtc As Match

                rg = New Regex(" (?<cursubpage>\d+)/(?<totalsubpages>\d+) ", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                ' Only the first two lines are searched, which is where the header lives. If a
                ' page has fewer than two line feeds, Substring throws and the not-found text is
                ' shown.
                m = rg.Matches(res.Substring(0, res.IndexOf(ChrW(10), res.IndexOf(ChrW(10)) + 1)))
                For Each mtc In m
                    cur = mtc.Groups("cursubpage").Value
                    total = mtc.Groups("totalsubpages").Value


                    ' Detect the current and total subpage numbers. 
                    ' If they are the same (one subpage), then there
                    ' are no further subpages.
                    '
                    ' The SVT page shows one subpage as
                    '
                    '	101	 01/01	 ...
                    '
                    ' When there are more subpages, it shows them as
                    '
                    '	102	 01/06	 ... Text for first subpage
                    '		 02/06	 ... Text on the second subpage
                    '				:
                    '		 06/06   ... Text on the last subpage
                    '
                    If (cur.Equals(total)) Then
                        NextSubPage = 0
                    Else
                        ' For example, "02/06" gives 3.
                        NextSubPage = CInt(cur) + 1
                    End If

                    ' For example, "01/06" gives 0 and "03/06" gives 2.
                    PreviousSubPage = IIf(CInt(cur) <= 1, 0, CInt(cur) - 1)
                Next

                'Replace &x(\w)*; ->'
                res = Regex.Replace(res, "&\w*;", "'", RegexOptions.IgnoreCase)

                'remove webpage code
                res = Regex.Replace(res, "</?A[^>]*?>", "", RegexOptions.IgnoreCase)

                'Replace Color
                res = Regex.Replace(res, "<span class=\""([\w\s]*)\"">", "|$1|", RegexOptions.IgnoreCase)
                res = Regex.Replace(res, "</span>", "", RegexOptions.IgnoreCase)


                res = Regex.Replace(res, "(^|[\n\r]+)([\|\w]+) ", "$1$2", RegexOptions.Singleline)
                'Remove extra lf at end
                res = Regex.Replace(res, "[\n\r]$", "")


                Dim arr As String() = res.Split(ChrW(10))

                Dim newS As String = ""

                For lineIndex As Integer = 0 To arr.Length - 1
                    Dim [line] As String = arr(lineIndex)

                    ' A line without any space, such as an empty one, is kept as it is.
                    Dim indexOfSpace As Integer = [line].IndexOf(" ")
                    Dim newLine As String = [line]
                    If indexOfSpace >= 0 Then newLine = [line].Substring(0, indexOfSpace) + [line].Substring(indexOfSpace + 1, [line].Length - indexOfSpace - 1)
                    newS = newS + newLine + ChrW(10)
                Next

                Contents = (newS)
            Catch err As Exception
                ' Any failure while fetching or parsing ends up here.
                Contents = (getPageNotFoundText(Page, SubPage))
                result = False
            Finally
                ' Also closes the response when an exception occurs between GetResponse and the
                ' earlier Close.
                If response IsNot Nothing Then
                    response.Close()
                End If
            End Try
        End If
        Return result
    End Function


End Class
