' Stand-in for the Entrez query page (POST /entrez/queryd.fcgi), a server that cannot be had here.
' "EntrezServer.exe PORT" listens on 127.0.0.1:PORT and searches the made-up articles in
' articles.tsv beside it. cmd=Search runs the term and keeps the result under a new WebEnv;
' cmd=GoTo Page shows page qd_page_no of the result kept under WebEnv. Each reply is an HTML page in
' the shape the main window reads, and the connection closes after it.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Text.RegularExpressions

Module Program
    Class Article
        Public Pmid, Title, Authors, Journal As String
        Public PDat, EDat As Date
        Public Types, Mesh, Subsets, Related As String()
    End Class

    Private ReadOnly Articles As New List(Of Article)
    Private ReadOnly Results As New Dictionary(Of String, List(Of Article))
    Private Const Marker As String = "<table cellpadding=""0"" cellspacing=""0"" width=""100%"">"

    Sub Main(ByVal args As String())
        ' Columns: PMID, title, authors, journal, publication date, Entrez date, publication types,
        ' MeSH terms, subsets, related PMIDs; lists are separated by ";".
        For Each line As String In File.ReadAllLines(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "articles.tsv")).Skip(1)
            Dim f As String() = line.Split(ControlChars.Tab)
            Articles.Add(New Article With {.Pmid = f(0), .Title = f(1), .Authors = f(2), .Journal = f(3),
                .PDat = ParseDay(f(4)), .EDat = ParseDay(f(5)), .Types = f(6).Split(";"c), .Mesh = f(7).Split(";"c),
                .Subsets = f(8).Split(";"c), .Related = f(9).Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)})
        Next
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Entrez stand-in listening on 127.0.0.1:" & args(0))
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Try
                    Serve(client.GetStream())
                Catch ex As IOException
                End Try
            End Using
        Loop
    End Sub

    Private Function ParseDay(ByVal text As String) As Date
        Dim day As Date
        If Not Date.TryParse(text, CultureInfo.InvariantCulture, DateTimeStyles.None, day) Then day = Date.Parse(text)
        Return day.Date
    End Function

    ''' <summary>Reads one request (headers, then Content-Length bytes of form body) and answers it.</summary>
    Private Sub Serve(ByVal stream As NetworkStream)
        Dim request As New StringBuilder()
        Dim buffer(4095) As Byte, bodyAt As Integer = -1, length As Integer = 0
        Do While bodyAt < 0 OrElse request.Length < bodyAt + length
            Dim count As Integer = stream.Read(buffer, 0, buffer.Length)
            If count = 0 Then Exit Do
            request.Append(Encoding.ASCII.GetString(buffer, 0, count))
            If bodyAt < 0 AndAlso request.ToString().Contains(vbCrLf & vbCrLf) Then
                bodyAt = request.ToString().IndexOf(vbCrLf & vbCrLf) + 4
                Dim m As Match = Regex.Match(request.ToString(0, bodyAt), "Content-Length:\s*(\d+)", RegexOptions.IgnoreCase)
                If m.Success Then length = CInt(m.Groups(1).Value)
            End If
        Loop
        Dim form As New Dictionary(Of String, String)
        For Each pair As String In request.ToString().Substring(Math.Max(bodyAt, 0)).Split("&"c)
            Dim kv As String() = pair.Split(New Char() {"="c}, 2)
            If kv.Length = 2 AndAlso Not form.ContainsKey(kv(0)) Then form(kv(0)) = Uri.UnescapeDataString(kv(1).Replace("+", " "))
        Next
        Dim webEnv As String = If(form.ContainsKey("WebEnv"), form("WebEnv"), "")
        Dim page As Integer = 1
        If form.ContainsKey("cmd") AndAlso form("cmd") = "GoTo Page" Then
            page = CInt(form("qd_page_no"))
        Else
            webEnv = "NCID" & Guid.NewGuid().ToString("N")
            Results(webEnv) = Search(If(form.ContainsKey("term"), form("term"), ""))
        End If
        Dim found As List(Of Article) = If(Results.ContainsKey(webEnv), Results(webEnv), New List(Of Article))
        Dim body As String = Render(found, page, If(form.ContainsKey("showndispmax"), CInt(form("showndispmax")), 20))
        Dim reply As Byte() = Encoding.UTF8.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Set-Cookie: WebEnv=" & webEnv & "; domain=.nih.gov; path=/" & vbCrLf &
            "Content-Type: text/html; charset=utf-8" & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
        stream.Write(reply, 0, reply.Length)
    End Sub

    ''' <summary>One page of the result, or a page saying that nothing matched.</summary>
    Private Function Render(ByVal found As List(Of Article), ByVal page As Integer, ByVal perPage As Integer) As String
        If found.Count = 0 Then Return "<html><body><p>No items found.</p></body></html>"
        Dim pages As Integer = (found.Count + perPage - 1) \ perPage
        page = Math.Max(1, Math.Min(page, pages))
        Dim first As Integer = (page - 1) * perPage + 1, last As Integer = Math.Min(page * perPage, found.Count)
        Dim html As New StringBuilder("<html><body><div>Items " & first & "-" & last & " of " & found.Count & "</div><div>Page " & page & " of " & pages & "</div>" & vbCrLf)
        For n As Integer = first To last
            Dim a As Article = found(n - 1)
            html.Append(Marker & "<tr><td nowrap valign=""top""><b>" & n & ":</b></td><td>")
            html.Append("<a href=""http://www.ncbi.nlm.nih.gov/entrez/query.fcgi?cmd=Retrieve&amp;db=pubmed&amp;dopt=Abstract&amp;list_uids=" & a.Pmid & """>" & a.Title & "</a>")
            If a.Related.Length > 0 Then
                html.Append(" <a CLASS=""dblinks"" href=""http://www.ncbi.nlm.nih.gov/entrez/query.fcgi?cmd=Display&amp;db=pubmed&amp;dopt=pubmed_pubmed&amp;from_uid=" & a.Pmid & """>Related Articles</a>")
            End If
            html.Append("<dd><font size=""-1"">" & a.Authors & "<br>" & a.Journal & "<br>PMID: " & a.Pmid & "<br></font></dd></td></tr></table>" & vbCrLf)
        Next
        Return html.Append(Marker & "<tr><td></td></tr></table></body></html>").ToString()
    End Function

    ''' <summary>
    ''' Runs a term: clauses joined by AND, OR and NOT, read left to right; any white space parts
    ''' words, as a line break or tab in the term does on the real page. Quoted text is kept
    ''' whole and parentheses are dropped.
    ''' </summary>
    Function Search(ByVal term As String) As List(Of Article)
        Dim words As New List(Of String), word As New StringBuilder(), quoted As Boolean
        For Each c As Char In Regex.Replace(term, "\s", " ") & " "
            If c = """"c Then quoted = Not quoted
            If quoted OrElse (c <> " "c AndAlso c <> "("c AndAlso c <> ")"c) Then
                word.Append(c)
            ElseIf word.Length > 0 Then
                words.Add(word.ToString())
                word.Clear()
            End If
        Next
        Dim result As List(Of Article) = Nothing, op As String = "OR", clause As New List(Of String)
        For Each w As String In words.Concat({"AND"})
            If w = "AND" OrElse w = "OR" OrElse w = "NOT" Then
                If clause.Count > 0 Then
                    Dim hits As List(Of Article) = Articles.Where(Function(a) Matches(a, String.Join(" ", clause))).ToList()
                    If result Is Nothing Then
                        result = hits
                    ElseIf op = "AND" Then
                        result = result.Intersect(hits).ToList()
                    ElseIf op = "OR" Then
                        result = Articles.Where(Function(a) result.Contains(a) OrElse hits.Contains(a)).ToList()
                    Else
                        result = result.Except(hits).ToList()
                    End If
                    clause.Clear()
                End If
                op = w
            Else
                clause.Add(w)
            End If
        Next
        Return If(result, New List(Of Article))
    End Function

    ''' <summary>
    ''' One clause: "a"[PDat] : "b"[PDat] (or EDat), compared by day; value[Field]; or bare words,
    ''' each of which must stand in some field. Case is ignored.
    ''' </summary>
    Private Function Matches(ByVal a As Article, ByVal clause As String) As Boolean
        Dim range As Match = Regex.Match(clause, "^""?([^""\[]+)""?\[(PDat|EDat)\] : ""?([^""\[]+)""?\[(PDat|EDat)\]$", RegexOptions.IgnoreCase)
        If range.Success Then
            Dim day As Date = If(range.Groups(2).Value.ToUpper() = "PDAT", a.PDat, a.EDat)
            Return ParseDay(range.Groups(1).Value) <= day AndAlso day <= ParseDay(range.Groups(3).Value)
        End If
        Dim tagged As Match = Regex.Match(clause, "^(.*)\[([^\]]+)\]$")
        If Not tagged.Success Then Return clause.Split(" "c).All(Function(w) Matches(a, w & "[All Fields]"))
        Dim value As String = tagged.Groups(1).Value.Trim(""""c), field As String = tagged.Groups(2).Value.ToLowerInvariant()
        Dim has As Func(Of String, Boolean) = Function(text) text.IndexOf(value, StringComparison.OrdinalIgnoreCase) >= 0
        Dim holds As Func(Of String(), Boolean) = Function(list) list.Any(Function(x) String.Equals(x, value, StringComparison.OrdinalIgnoreCase))
        Select Case field
            Case "all fields"
                Return has(a.Title) OrElse has(a.Authors) OrElse has(a.Journal) OrElse a.Pmid = value OrElse
                    a.Types.Any(has) OrElse a.Mesh.Any(has) OrElse holds(a.Subsets)
            Case "title", "title/abstract"
                Return has(a.Title)
            Case "author"
                Return has(a.Authors)
            Case "journal"
                Return has(a.Journal)
            Case "uid"
                Return a.Pmid = value
            Case "ptyp"
                Return holds(a.Types)
            Case "mesh terms"
                ' A heading also finds the narrower headings named after it ("child, preschool").
                Return a.Mesh.Any(has)
            Case "mesh terms:noexp"
                Return holds(a.Mesh)
            Case "sb", "text", "filter"
                Return holds(a.Subsets)
        End Select
        Return False
    End Function
End Module
