' Stand-in for the five broadcasters' teletext web sites (NOS, SVT, YLE, RAI and Czech TV), which
' can't be reached from here. The program reaches it as its HTTP proxy (http_proxy), so every
' request names the broadcaster's own URL; the page is answered from pages\PPP.txt in the form
' that the broadcaster's provider parses, and any page or subpage not held answers 404.
' A page file holds its subpages one after another, SUBPAGE_ROWS rows each; the header row with the
' page number and the subpage counter is added here. {name} in a row changes the colour.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Public Module Server

    Const SUBPAGE_ROWS As Integer = 23
    Const PAGE_WIDTH As Integer = 40

    ''' <summary>
    ''' Each broadcaster's requests as host and path: group 1 is the page, group 2 the subpage
    ''' (empty for the first, a letter from B for the Czech ones).
    ''' </summary>
    Private ReadOnly Sources As String(,) = {
        {"NOS", "^teletekst\.nos\.nl/tekst/(\d{3})-(\d{2})\.html$"},
        {"SVT", "^svt\.se/svttext/web/pages/(\d{3})\.html()$"},
        {"YLE", "^www\.yle\.fi/cgi-bin/tekstitv/ttv\.cgi/txt\?PAGE=(\d{3})()$"},
        {"YLE", "^www\.yle\.fi/tekstitv/txt/P(\d{3})_(\d{2})\.html$"},
        {"RAI", "^www\.televideo\.rai\.it/televideo/pub/solotesto\.jsp\?pagina=(\d{3})(?:&sottopagina=(\d{2}))?$"},
        {"Czech", "^www\.ceskatelevize\.cz/teletext/index\.php\?channel=0&page=(\d{3})([B-Z]?)&ver=TXT$"}}

    ''' <summary>
    ''' The colour names of the page files, as FONT names, SVT classes and YLE hex.
    ''' </summary>
    Private ReadOnly Colours As New Dictionary(Of String, String()) From {
        {"red", {"red", "R", "FF0000"}},
        {"yellow", {"yellow", "Y", "FFFF00"}},
        {"aqua", {"aqua", "C", "00FFFF"}},
        {"fuchsia", {"fuchsia", "M", "FF00FF"}},
        {"blue", {"blue", "B", "0000FF"}}}

    Private ReadOnly PagesFolder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "pages")

    Public Sub Main(ByVal args As String())
        Start(CInt(args(0)))
        Console.WriteLine("Teletext stand-in on port " & args(0))
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub

    ''' <summary>
    ''' Answers on the port from a background thread, one request at a time.
    ''' </summary>
    Public Sub Start(ByVal Port As Integer)
        Dim listener As New HttpListener
        ' "+" takes every Host, since each request names the broadcaster's.
        listener.Prefixes.Add("http://+:" & Port & "/")
        listener.Start()
        Dim thread As New Threading.Thread(Sub()
                                               While True
                                                   Answer(listener.GetContext())
                                               End While
                                           End Sub)
        thread.IsBackground = True
        thread.Start()
    End Sub

    Private Sub Answer(ByVal Context As HttpListenerContext)
        Dim strRequest As String = Context.Request.Url.Host & Context.Request.Url.PathAndQuery
        Dim bytes As Byte() = Nothing
        For i As Integer = 0 To Sources.GetLength(0) - 1
            Dim m As Match = Regex.Match(strRequest, Sources(i, 1))
            If m.Success Then bytes = Render(Sources(i, 0), CInt(m.Groups(1).Value), SubPageOf(m.Groups(2).Value))
        Next
        If bytes Is Nothing Then
            Context.Response.StatusCode = 404
        Else
            Context.Response.ContentType = "text/html"
            Context.Response.OutputStream.Write(bytes, 0, bytes.Length)
        End If
        Context.Response.Close()
    End Sub

    Private Function SubPageOf(ByVal Text As String) As Integer
        If Text = "" Then Return 1
        If Char.IsLetter(Text(0)) Then Return Asc(Text(0)) - 64
        Return CInt(Text)
    End Function

    ''' <summary>
    ''' The page as the source's web site gives it, or Nothing when it is not held.
    ''' </summary>
    Private Function Render(ByVal Source As String, ByVal Page As Integer, ByVal SubPage As Integer) As Byte()
        Dim strFile As String = Path.Combine(PagesFolder, Page.ToString("000") & ".txt")
        If Not File.Exists(strFile) Then Return Nothing
        Dim astrRows As String() = File.ReadAllLines(strFile)
        Dim intCount As Integer = (astrRows.Length + SUBPAGE_ROWS - 1) \ SUBPAGE_ROWS

        If Source = "SVT" Then
            ' All subpages in one document, an empty line between them. Each header row starts with
            ' the page number, as SVT's does; every other line comes after one space.
            Dim sb As New StringBuilder("<html><body><pre class=""root"">")
            For n As Integer = 1 To intCount
                If n > 1 Then sb.Append(vbLf)
                sb.Append(String.Format("{0}   {1}/{2} ", Page, n, intCount).PadRight(PAGE_WIDTH) & vbLf)
                For Each strRow As String In SubPageRows(astrRows, Page, n, intCount).Skip(1)
                    sb.Append(" " & Coloured(strRow, "<span class=""{0}"">", "</span>", 1) & vbLf)
                Next
            Next
            Return Encoding.GetEncoding(1252).GetBytes(sb.ToString & "</pre></body></html>")
        End If

        If SubPage < 1 OrElse SubPage > intCount Then Return Nothing
        Dim strText As String = ""
        For Each strRow As String In SubPageRows(astrRows, Page, SubPage, intCount)
            strText &= Coloured(strRow, IIf(Source = "YLE", "<FONT COLOR=""#{0}"">", "<FONT color={0}>"), "</FONT>", IIf(Source = "YLE", 2, 0)) & vbLf
        Next

        Select Case Source
            Case "NOS"
                ' NOS ends with a navigation line, which its provider drops.
                Return Encoding.GetEncoding(1252).GetBytes("<html><body><PRE>" & strText & " 100 Index" & vbLf & "</PRE></body></html>")
            Case "YLE"
                Return Encoding.GetEncoding(1252).GetBytes("<html><body><PRE>" & strText & "</PRE></body></html>")
            Case "RAI"
                Return Encoding.UTF8.GetBytes("<html><body><pre style='font-family:Courier; font-size:12pt'>" & strText & "</pre></body></html>")
            Case Else
                ' Czech TV lists a link for each subpage.
                Dim strLinks As String = ""
                For n As Integer = 1 To intCount
                    strLinks &= String.Format("<a href='index.php?channel=0&page={0}{1}&ver=TXT'>{2}</a> ", Page, IIf(n > 1, Chr(64 + n), ""), n)
                Next
                Return Encoding.GetEncoding(1250).GetBytes("<html><body><p>další podstránky <strong> " & strLinks & "</strong></p><PRE>" & strText & "</PRE></body></html>")
        End Select
    End Function

    ''' <summary>
    ''' The header row and the rows of subpage n of Count, padded with spaces to the full width of a
    ''' teletext page.
    ''' </summary>
    Private Function SubPageRows(ByVal Rows As String(), ByVal Page As Integer, ByVal n As Integer, ByVal Count As Integer) As List(Of String)
        Dim lst As New List(Of String)
        lst.Add(String.Format(" {0}  {1}/{2} ", Page, n, Count).PadRight(PAGE_WIDTH))
        For Each strRow As String In Rows.Skip((n - 1) * SUBPAGE_ROWS).Take(SUBPAGE_ROWS)
            lst.Add(strRow & Space(PAGE_WIDTH - Regex.Replace(strRow, "\{\w+\}", "").Length))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' Each {name} of the row as the source's colour tag, which is closed at the next one or at
    ''' the end of the row; Column picks the tag's value from Colours.
    ''' </summary>
    Private Function Coloured(ByVal Row As String, ByVal Tag As String, ByVal EndTag As String, ByVal Column As Integer) As String
        ' Split keeps the captured names at the odd indexes.
        Dim astrParts As String() = Regex.Split(Row, "\{(\w+)\}")
        Dim strResult As String = astrParts(0)
        For i As Integer = 1 To astrParts.Length - 1 Step 2
            strResult &= String.Format(Tag, Colours(astrParts(i))(Column)) & astrParts(i + 1) & EndTag
        Next
        Return strResult
    End Function

End Module
