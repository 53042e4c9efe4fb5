' Runs PubMed searches by hand-writing HTTP POST requests over a Winsock control, then scrapes the
' HTML reply into a six-column grid, with page jumps, a saved list of routine queries run one
' after another, browser opening of result links and export to an Excel file. A search handler
' builds the request in strParam, starts the connect and a timeout timer, and then returns.
' ConnectEvent sends the request, DataArrival appends each chunk to tmpHtmTxt, and CloseEvent uses
' the RoutineChk and FirstChk flags to pick FirstParam, SecondParam or RoutParam. Those parsers
' read the item range, page count and WebEnv token, then Display or Display2 split the reply into
' items, and SelectTxt or SelectTxt2 fill one grid row each. Window size, paging settings and
' routine queries are loaded through RegRead in Form1_Load and saved through RegWrite when the
' form closes.
Option Explicit On
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Diagnostics
Imports System.IO
Imports System.Data
Imports System.Text
Imports System.Windows.Forms

Friend Class Form1

    ''' <summary>
    ''' Decides whether this new form becomes the shared default instance before building its
    ''' controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' The instance is claimed either when DefInstance is constructing it or when it is the
        ' entry point's own form type, which is what Main creates; a reflection failure only
        ' leaves the default unset.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                Try
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        InitializeComponent()
        ' Wired in code, so Enter in the query box runs the same path as the Search button.
        AddHandler Query.KeyDown, AddressOf Query_KeyDown
    End Sub

    ''' <summary>
    ''' The single-threaded apartment is required for the ActiveX controls and COM objects this form
    ''' hosts.
    ''' </summary>
    <System.STAThread()> Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Private Shared m_vb6FormDefInstance As Form1
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' Lazily recreates the form when none exists or the last one was disposed; the initializing
    ''' flag lets the constructor take the new instance as the default.
    ''' </summary>
    Public Shared Property DefInstance() As Form1
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Form1
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As Form1)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' tmpHtmTxt is the whole raw reply, HTTP headers included, cleared before each connect and
    ''' appended by DataArrival; WebEnv is the session value cut from that reply and sent back on
    ''' page jumps.
    ''' </summary>
    Dim tmpHtmTxt, WebEnv As String
    ''' <summary>
    ''' Set when a request is built and read by CloseEvent to choose the parser: RoutineChk for a
    ''' routine batch, otherwise FirstChk for a new query versus a page jump.
    ''' </summary>
    Dim FirstChk, RoutineChk As Boolean
    ''' <summary>
    ''' Complete HTTP request text, sent by ConnectEvent once the socket connects.
    ''' </summary>
    Dim strParam As String
    ''' <summary>
    ''' Grid row count before Display2 grows it; SelectTxt2 offsets its target rows by this value.
    ''' </summary>
    Dim tmpRows As Integer
    ''' <summary>
    ''' Indexed by grid row, so a double-click on row n opens Url(n); entries have "&amp;amp;"
    ''' already turned back into "&amp;".
    ''' </summary>
    Dim Url() As String
    Dim Related() As String
    ''' <summary>
    ''' Highest page number of the current result, used to clamp the page box before a page jump.
    ''' </summary>
    Dim MaxPage As Integer
    ''' <summary>
    ''' Query text of the previous search; sending the same text again is treated as a page jump.
    ''' </summary>
    Dim StrKey As String
    Dim BatchCount As Integer
    ''' <summary>
    ''' Index of the next routine query to send; it is always one ahead of the query whose reply is
    ''' awaited.
    ''' </summary>
    Dim NextQuery As Integer = 0
    ''' <summary>
    ''' Routine queries parsed from the saved setting, numR of them.
    ''' </summary>
    Dim Queries() As String
    Dim numR As Integer = 0
    ''' <summary>
    ''' TickCount when the connect started and whether Timer1 gave up; a failed connect stops
    ''' CloseEvent from parsing.
    ''' </summary>
    Dim ConnectStart As Integer
    Dim ConnectFail As Boolean
    Dim objInetExp As Object

    ''' <summary>
    ''' Splits a fresh single-query reply into items and fills rows 1 to Rcount, resizing the grid
    ''' and the link arrays to match.
    ''' </summary>
    Private Sub Display()
        Dim SP As Short
        Dim EP As Short
        Dim Rcount As Short
        Dim CopyCount As Integer
        Dim Tmp9, RestTxt As String
        Dim ItemTxt As String
        Dim ItemNo As Short

        Dim PostTxt As String

        Tmp9 = PosLabel.Text
        PostTxt = "<table cellpadding=""0"" cellspacing=""0"" width=""100%"">"
        ' For a range label such as "Items 1-20 of 345", SP is read from position 7 to before the
        ' "-" (1), and EP from after the "-" up to two characters before the first "o" (20), so
        ' Rcount is 20.
        SP = CShort(Mid(Tmp9, 7, InStr(Tmp9, "-") - 7))
        EP = CShort(Mid(Tmp9, InStr(Tmp9, "-") + 1, InStr(Tmp9, "o") - InStr(Tmp9, "-") - 2))
        Rcount = CShort(EP - SP + 1)
        ' With Rcount as the upper bound, indices 1 to Rcount line up with the grid rows; index 0
        ' is the header row and stays empty.
        ReDim Url(Rcount)
        ReDim Related(Rcount)
        Tmp9 = "<table cellpadding=""0"" cellspacing=""0"" width=""100%""><tr><td nowrap valign=""top"">"
        ' One header row plus one row per item.
        Grid1.Rows = Rcount + 1


        ' State 0 is the closed socket; CloseEvent closes it before any parser calls this.
        If Winsock1.CtlState = 0 Then
            RestTxt = tmpHtmTxt
            ' Each item begins with the same table-and-cell marker; the text from just after one
            ' marker to the next is one item.
            For ItemNo = 1 To Rcount
                If ItemNo <> Rcount Then
                    CopyCount = InStr(RestTxt, Tmp9)
                    ' Keeps only the text after the end of the marker: for a marker found at 100
                    ' with a length of 70, everything through position 169 is dropped.
                    RestTxt = VB.Right(RestTxt, Len(RestTxt) - CopyCount - Len(Tmp9) + 1)
                    CopyCount = InStr(RestTxt, Tmp9)
                    ItemTxt = Microsoft.VisualBasic.Left(RestTxt, CopyCount - 1)
                Else
                    CopyCount = InStr(RestTxt, Tmp9)
                    RestTxt = VB.Right(RestTxt, Len(RestTxt) - CopyCount - Len(Tmp9) + 1)
                    ' The last item has no following marker, so it ends at the next bare table
                    ' opener instead.
                    CopyCount = InStr(RestTxt, PostTxt)
                    ItemTxt = Microsoft.VisualBasic.Left(RestTxt, CopyCount - 1)
                End If
                SelectTxt(ItemTxt, ItemNo)
            Next
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        End If
    End Sub


    ''' <summary>
    ''' Same splitting as Display, but appends rows after the existing ones for a routine batch and
    ''' leaves the link arrays as Button1_Click sized them.
    ''' </summary>
    Private Sub Display2()
        Dim SP As Short
        Dim EP As Short
        Dim Rcount As Short
        Dim CopyCount As Integer
        Dim Tmp9, RestTxt As String
        Dim ItemTxt As String
        Dim ItemNo As Short
        Dim PostTxt As String

        Tmp9 = PosLabel.Text
        PostTxt = "<table cellpadding=""0"" cellspacing=""0"" width=""100%"">"
        SP = CShort(Mid(Tmp9, 7, InStr(Tmp9, "-") - 7))
        EP = CShort(Mid(Tmp9, InStr(Tmp9, "-") + 1, InStr(Tmp9, "o") - InStr(Tmp9, "-") - 2))
        Rcount = CShort(EP - SP + 1)
        Tmp9 = "<table cellpadding=""0"" cellspacing=""0"" width=""100%""><tr><td nowrap valign=""top"">"
        ' With two rows and 20 items the grid grows to 22 and rows 1 to 20 are filled, leaving the
        ' last row blank; the next query of 20 starts from 22 rows, fills rows 21 to 40 and again
        ' leaves one blank, which CloseEvent removes at the end.
        tmpRows = Grid1.Rows
        Grid1.Rows = tmpRows + Rcount


        If Winsock1.CtlState = 0 Then
            RestTxt = tmpHtmTxt
            For ItemNo = 1 To Rcount
                If ItemNo <> Rcount Then
                    CopyCount = InStr(RestTxt, Tmp9)
                    RestTxt = VB.Right(RestTxt, Len(RestTxt) - CopyCount - Len(Tmp9) + 1)
                    CopyCount = InStr(RestTxt, Tmp9)
                    ItemTxt = Microsoft.VisualBasic.Left(RestTxt, CopyCount - 1)
                Else
                    CopyCount = InStr(RestTxt, Tmp9)
                    RestTxt = VB.Right(RestTxt, Len(RestTxt) - CopyCount - Len(Tmp9) + 1)
                    CopyCount = InStr(RestTxt, PostTxt)
                    ItemTxt = Microsoft.VisualBasic.Left(RestTxt, CopyCount - 1)
                End If
                SelectTxt2(ItemTxt, ItemNo)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Fills columns 0-5 of row Rw from one result item. ItemTxt is ByRef and is cut down as
    ''' the author and journal fields are consumed.
    ''' </summary>
    Private Sub SelectTxt(ByRef ItemTxt As String, ByRef Rw As Short)
        Dim CopyCount1, CopyCount2 As Short
        Dim Tmp9 As String
        Dim CellTxt As String
        ' The number cell takes characters from the fourth through the first colon inclusive.
        CopyCount1 = CShort(InStr(ItemTxt, ":"))
        Grid1.Col = 0
        Grid1.Row = Rw
        Grid1.Text = Mid(ItemTxt, 4, CopyCount1 - 3)
        CopyCount1 = CShort(InStr(ItemTxt, "<a href=" & Chr(34)))
        CopyCount2 = CopyCount1

        ' Scans forward from the link start until the two characters are a quote followed by ">",
        ' leaving CopyCount2 on the ">".
        Do
            Tmp9 = Mid(ItemTxt, CopyCount2, 2)
            CopyCount2 = CopyCount2 + 1
        Loop Until Tmp9 = Chr(34) & ">"
        ' The nine characters of the opening link tag are skipped: for a tag at 1 whose text is
        ' x/y at 10 to 12, the quote is at 13, CopyCount2 ends at 14 and the length is 14 - 1 - 10
        ' = 3.
        Url(Rw) = Mid(ItemTxt, CopyCount1 + 9, CopyCount2 - CopyCount1 - 10)

        Url(Rw) = Replace(Url(Rw), "&amp;", "&")

        ' Finds the first closing tag after the link; the title is the text between the ">" and
        ' that tag.
        Do
            CopyCount1 = CShort(CopyCount1 + 1)
            Tmp9 = Mid(ItemTxt, CopyCount1, 4)
        Loop Until Tmp9 = "</a>"
        CellTxt = Mid(ItemTxt, CopyCount2 + 1, CopyCount1 - CopyCount2 - 1)
        Grid1.Col = 2
        Grid1.Row = Rw
        Grid1.Text = CellTxt
        ' The related-articles link exists only for some items; without it Related stays empty and
        ' column 1 stays blank.
        If InStr(ItemTxt, "<a CLASS=") <> 0 Then
            CopyCount1 = CShort(InStr(ItemTxt, "<a CLASS=" & Chr(34) & "dblinks" & Chr(34)))
            CopyCount2 = CopyCount1

            Do
                Tmp9 = Mid(ItemTxt, CopyCount2, 2)
                CopyCount2 = CopyCount2 + 1
            Loop Until Tmp9 = Chr(34) & ">"
            ' The address starts 25 characters after the tag start, and subtracting 26 stops it
            ' before the closing quote.
            Related(Rw) = Mid(ItemTxt, CopyCount1 + 25, CopyCount2 - CopyCount1 - 26)
            Related(Rw) = Replace(Related(Rw), "&amp;", "&")
            Grid1.Col = 1
            Grid1.Row = Rw
            Grid1.Text = "yes"
        End If

        ' The opening font cell is 20 characters long, so the author text runs from just after it
        ' to the first "<br>".
        CopyCount1 = CShort(InStr(ItemTxt, "<dd><font size=" & Chr(34) & "-1" & Chr(34) & ">"))
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        CellTxt = Mid(ItemTxt, CopyCount1 + 20, CopyCount2 - CopyCount1 - 20)
        Grid1.Col = 3
        Grid1.Row = Rw
        Grid1.Text = CellTxt
        ' Drops everything through the end of that "<br>", so the next search for "<br>" finds the
        ' one after the journal text.
        ItemTxt = VB.Right(ItemTxt, Len(ItemTxt) - CopyCount2 - 3)
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        CellTxt = Microsoft.VisualBasic.Left(ItemTxt, CopyCount2 - 1)
        Grid1.Col = 4
        Grid1.Row = Rw
        Grid1.Text = CellTxt
        ItemTxt = VB.Right(ItemTxt, Len(ItemTxt) - CopyCount2 - 3)
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        ' Text up to the third "<br>" goes into column 5.
        CellTxt = Microsoft.VisualBasic.Left(ItemTxt, CopyCount2 - 1)
        Grid1.Col = 5
        Grid1.Row = Rw
        Grid1.Text = CellTxt
    End Sub

    ''' <summary>
    ''' Same parsing as SelectTxt, but writes to row Rw + tmpRows - 2 so a routine batch appends
    ''' after earlier queries; with tmpRows 22, item 1 lands on row 21.
    ''' </summary>
    Private Sub SelectTxt2(ByRef ItemTxt As String, ByRef Rw As Short)
        Dim CopyCount1, CopyCount2 As Short
        Dim Tmp9 As String
        Dim CellTxt As String
        CopyCount1 = CShort(InStr(ItemTxt, ":"))
        Grid1.Col = 0
        Grid1.Row = Rw + tmpRows - 2
        Grid1.Text = Mid(ItemTxt, 4, CopyCount1 - 3)
        CopyCount1 = CShort(InStr(ItemTxt, "<a href=" & Chr(34)))
        CopyCount2 = CopyCount1

        Do
            Tmp9 = Mid(ItemTxt, CopyCount2, 2)
            CopyCount2 = CopyCount2 + 1
        Loop Until Tmp9 = Chr(34) & ">"
        Url(Rw + tmpRows - 2) = Mid(ItemTxt, CopyCount1 + 9, CopyCount2 - CopyCount1 - 10)
        Url(Rw + tmpRows - 2) = Replace(Url(Rw + tmpRows - 2), "&amp;", "&")

        Do
            CopyCount1 = CShort(CopyCount1 + 1)
            Tmp9 = Mid(ItemTxt, CopyCount1, 4)
        Loop Until Tmp9 = "</a>"
        CellTxt = Mid(ItemTxt, CopyCount2 + 1, CopyCount1 - CopyCount2 - 1)
        Grid1.Col = 2
        Grid1.Row = Rw + tmpRows - 2
        Grid1.Text = CellTxt
        If InStr(ItemTxt, "<a CLASS=") <> 0 Then
            CopyCount1 = CShort(InStr(ItemTxt, "<a CLASS=" & Chr(34) & "dblinks" & Chr(34)))
            CopyCount2 = CopyCount1

            Do
                Tmp9 = Mid(ItemTxt, CopyCount2, 2)
                CopyCount2 = CopyCount2 + 1
            Loop Until Tmp9 = Chr(34) & ">"
            Related(Rw + tmpRows - 2) = Mid(ItemTxt, CopyCount1 + 25, CopyCount2 - CopyCount1 - 26)
            Related(Rw + tmpRows - 2) = Replace(Related(Rw + tmpRows - 2), "&amp;", "&")

            Grid1.Col = 1
            Grid1.Row = Rw + tmpRows - 2
            Grid1.Text = "yes"
        End If
        CopyCount1 = CShort(InStr(ItemTxt, "<dd><font size=" & Chr(34) & "-1" & Chr(34) & ">"))
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        CellTxt = Mid(ItemTxt, CopyCount1 + 20, CopyCount2 - CopyCount1 - 20)
        Grid1.Col = 3
        Grid1.Row = Rw + tmpRows - 2
        Grid1.Text = CellTxt
        ItemTxt = VB.Right(ItemTxt, Len(ItemTxt) - CopyCount2 - 3)
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        CellTxt = Microsoft.VisualBasic.Left(ItemTxt, CopyCount2 - 1)
        Grid1.Col = 4
        Grid1.Row = Rw + tmpRows - 2
        Grid1.Text = CellTxt
        ItemTxt = VB.Right(ItemTxt, Len(ItemTxt) - CopyCount2 - 3)
        CopyCount2 = CShort(InStr(ItemTxt, "<br>"))
        CellTxt = Microsoft.VisualBasic.Left(ItemTxt, CopyCount2 - 1)
        Grid1.Col = 5
        Grid1.Row = Rw + tmpRows - 2
        Grid1.Text = CellTxt

    End Sub

    ''' <summary>
    ''' Restores the Search button's background to the form colour.
    ''' </summary>
    Private Sub Button_Over(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Command3.BackColor = Me.BackColor
    End Sub

    ''' <summary>
    ''' Builds a search or page-jump request and starts the asynchronous connect; the reply is
    ''' handled in CloseEvent.
    ''' </summary>
    Private Sub Command3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click
        Dim FirstParam As String

        PosLabel.Text = ""
        Keywords = Query.Text
        If InStr(Keywords, Environment.NewLine) <> 0 Then
            Keywords = Keywords.Replace(Environment.NewLine, "")
        End If

        ' The query passes through RecentDate and then ChgTxt; the empty check comes after both,
        ' so a query they reduce to nothing is rejected too.
        Keywords = RecentDate(Keywords)
        Keywords = ChgTxt(Keywords)
        If Keywords = "" Then
            MsgBox("Input your query.")
            Return
        End If

        RoutineChk = False
        ' The same text as the previous search means the page box is used rather than a fresh
        ' search.
        If Keywords = StrKey Then
            FirstChk = False

        Else
            FirstChk = True

        End If
        StrKey = Keywords
        If FirstChk Then

            ' A new search sends an empty WebEnv, so the reply carries a new session value.
            FirstParam = "db=PubMed&orig_db=PubMed&term=" & Keywords & "&showndispmax=" & MaxNum.Text & "&sort=&cmd=Search" & "&WebEnv="

            ' Content-Length is the character count of the body; "Connection: close" makes the
            ' server close after replying, and that close is what triggers parsing.
            strParam = "POST /entrez/queryd.fcgi?SUBMIT=y HTTP/1.1" & vbCrLf & "Content-Type: application/x-www-form-urlencoded" & vbCrLf & "Host: www.ncbi.nlm.nih.gov" & vbCrLf & "User-Agent: Bririno EasyPubMed" & vbCrLf & "Content-Length: " & CStr(Len(FirstParam)) & vbCrLf & "Connection: close" & vbCrLf & "Cache-Control: no-cache" & vbCrLf & vbCrLf & FirstParam
        Else

            FirstChk = False
            ' A page past the last known page is clamped to MaxPage, so entering 50 with 12 pages
            ' requests page 12.
            If CInt(PageTx.Text) >= MaxPage Then
                PageTx.Text = MaxPage.ToString
            End If
            Dim SecondParam As String
            ' The page request reuses WebEnv from the previous reply so the server can resolve the
            ' page number against that search.
            SecondParam = "qd_key=1&db=PubMed&orig_db=PubMed&term=" & Keywords & _
            "&qd_page_no=" & PageTx.Text & _
            "&cmd=GoTo+Page&CrntRpt=DocSum" & _
            "&showndispmax=" & MaxNum.Text & _
            "&page=1&qd_page_no=2&qd_page_no=2&query_key=1" & _
            "&WebEnv=" & WebEnv
            strParam = "POST /entrez/queryd.fcgi?SUBMIT=y HTTP/1.1" & vbCrLf & "Content-Type: application/x-www-form-urlencoded" & vbCrLf & "Host: www.ncbi.nlm.nih.gov" & vbCrLf & "User-Agent: Bririno EasyPubMed" & vbCrLf & "Content-Length: " & CStr(Len(SecondParam)) & vbCrLf & "Connection: close" & vbCrLf & "Cache-Control: no-cache" & vbCrLf & vbCrLf & SecondParam
        End If
        ' Both buttons stay disabled until CloseEvent or Timer1 re-enables them, so no second
        ' request can overwrite strParam or tmpHtmTxt mid-reply.
        Command3.Enabled = False
        Button1.Enabled = False
        tmpHtmTxt = ""
        Winsock1.RemoteHost = "www.ncbi.nlm.nih.gov"
        ConnectStart = Environment.TickCount
        Timer1.Enabled = True
        ConnectFail = False
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Winsock1.Connect()   '接続
    End Sub
    ''' <summary>
    ''' Enter in the Query box searches, as the Search button does.
    ''' </summary>
    Private Sub Query_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            Command3.PerformClick()
        End If
    End Sub
    ''' <summary>
    ''' Parses one reply of a routine batch; it reads the range and page count but no WebEnv, and
    ''' appends rows through Display2.
    ''' </summary>
    Private Sub RoutParam()
        Dim SP As Short
        Dim EP As Short
        Dim Pos As Object
        ' With no items it returns before Display2, so tmpRows and the grid keep their size and
        ' the batch goes on.
        If InStr(tmpHtmTxt, "No items found.") <> 0 Then
            PageLabel.Text = "No items found."
            PosLabel.Text = "0 Page"
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return
        End If

        ' The range label runs from "Items" to the next "<"; Display2 reads its numbers.
        SP = CShort(InStr(tmpHtmTxt, "Items"))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 1)
        Loop Until Pos = "<"
        PosLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)

        ' Get the page number
        SP = CShort(InStr(tmpHtmTxt, "Page 1"))
        If SP <> 0 Then
            EP = SP
            Do
                EP = CShort(EP + 1)
                Pos = Mid(tmpHtmTxt, EP, 1)
            Loop Until Pos = "<"
            PageLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)
            ' The page label holds "Page 1" followed by the total; "Page 1 of 18" puts the total
            ' at position 11, giving 18.
            MaxPage = CInt(Mid(PageLabel.Text, 11, Len(PageLabel.Text) - 10))
        Else
            PageLabel.Text = "Page 1"
            MaxPage = 1
        End If
        Display2()

    End Sub
    ''' <summary>
    ''' Parses a new search's reply: range, page count and the WebEnv session value, then fills the
    ''' grid through Display.
    ''' </summary>
    Private Sub FirstParam()
        Dim SP As Short
        Dim EP As Short
        Dim Pos As Object
        If InStr(tmpHtmTxt, "No items found.") <> 0 Then
            PageLabel.Text = "No items found."
            PosLabel.Text = "0 Page"
            ' The session token of the last search belongs to another query; a page jump must not send it.
            WebEnv = ""
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return
        End If

        SP = CShort(InStr(tmpHtmTxt, "Items"))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 1)
        Loop Until Pos = "<"
        PosLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)

        ' Get the page number
        SP = CShort(InStr(tmpHtmTxt, "Page 1"))
        If SP <> 0 Then
            EP = SP
            Do
                EP = CShort(EP + 1)
                Pos = Mid(tmpHtmTxt, EP, 1)
            Loop Until Pos = "<"
            PageLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)
            MaxPage = CInt(Mid(PageLabel.Text, 11, Len(PageLabel.Text) - 10))
        Else
            PageLabel.Text = "Page 1"
            MaxPage = 1
        End If

        ' The token is cut from "WebEnv=" up to "; domain": for "WebEnv=abc; domain" at position
        ' 1, the ";" is at 11, so the value starts at 8 and is 11 - 1 - 7 = 3 characters long.
        SP = CShort(InStr(tmpHtmTxt, "WebEnv"))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 8)
        Loop Until Pos = "; domain"
        ' WebEnvに格納
        WebEnv = Mid(tmpHtmTxt, SP + 7, EP - SP - 7)
        WebEnv = ChgTxt(WebEnv)
        Display()
    End Sub
    ''' <summary>
    ''' Parses a page-jump reply like FirstParam, but takes the page label from the first "Page "
    ''' and leaves MaxPage unchanged.
    ''' </summary>
    Private Sub SecondParam()
        Dim SP As Short
        Dim EP As Short
        Dim Pos As Object

        If InStr(tmpHtmTxt, "No items found.") <> 0 Then
            PageLabel.Text = "No items found."
            PosLabel.Text = "0 Page"
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Return
        End If

        SP = CShort(InStr(tmpHtmTxt, "Items"))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 1)
        Loop Until Pos = "<"
        PosLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)

        ' Get the page number
        SP = CShort(InStr(tmpHtmTxt, "Page "))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 1)
        Loop Until Pos = "<"
        PageLabel.Text = Mid(tmpHtmTxt, SP, EP - SP)

        SP = CShort(InStr(tmpHtmTxt, "WebEnv"))
        EP = SP
        Do
            EP = CShort(EP + 1)
            Pos = Mid(tmpHtmTxt, EP, 8)
        Loop Until Pos = "; domain"
        ' WebEnvに格納
        WebEnv = Mid(tmpHtmTxt, SP + 7, EP - SP - 7)
        WebEnv = ChgTxt(WebEnv)
        Display()
    End Sub

    ''' <summary>
    ''' Restores saved window size, position and paging settings with minimums, sets up the grid,
    ''' loads routine queries and chooses the language.
    ''' </summary>
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim IniPath As String
        ' Widths under 640 fall back to 800 and heights under 480 to 600; Top and Left outside 1
        ' to 1000 fall back to 0.
        If CInt(RegRead("Width")) < 640 Then
            Me.Width = 800
        Else
            Me.Width = CInt(RegRead("Width"))
        End If

        If CInt(RegRead("Height")) < 480 Then
            Me.Height = 600
        Else
            Me.Height = CInt(RegRead("Height"))
        End If

        If CInt(RegRead("Top")) < 1 Or CInt(RegRead("Top")) > 1000 Then
            Me.Top = 0
        Else
            Me.Top = CInt(RegRead("Top"))
        End If

        If CInt(RegRead("Left")) < 1 Or CInt(RegRead("Left")) > 1000 Then
            Me.Left = 0
        Else
            Me.Left = CInt(RegRead("Left"))
        End If

        If CInt(RegRead("Page")) < 1 Then
            PageTx.Text = "1"
        Else
            PageTx.Text = RegRead("Page")
        End If

        ' The results-per-page setting is never below 20.
        If CInt(RegRead("Show")) < 20 Then
            MaxNum.Text = "20"
        Else
            MaxNum.Text = RegRead("Show")
        End If

        ' Column widths for number, related link, title, authors, journal and the fifth text
        ' column.
        Grid1.ColWidth(0, 0) = 700
        Grid1.ColWidth(1, 0) = 1550
        Grid1.ColWidth(2, 0) = 6000
        Grid1.ColWidth(3, 0) = 2000
        Grid1.ColWidth(4, 0) = 4000
        Grid1.ColWidth(5, 0) = 4000
        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.Text = "Number"
        Grid1.Col = 1
        Grid1.Text = "Related Articles"
        Grid1.Col = 2
        Grid1.Text = "Titles"
        Grid1.Col = 3
        Grid1.Text = "Authors"
        Grid1.Col = 4
        Grid1.Text = "Journal"

        ' Routine queries are kept as one string; RoutineInit splits it and RegistRoutine fills
        ' the combo box.
        Routines = RegRead("RoutineSearch")
        RoutineInit(Routines)
        RegistRoutine()
        IniPath = System.Windows.Forms.Application.StartupPath
        Try
            ' The second line of language.ini gives the language mode; a missing file or a
            ' non-numeric value leaves mode 1.
            Dim objSR As StreamReader = New StreamReader(IniPath & "\language.ini", Encoding.Default)
            Dim strRecData As String
            strRecData = objSR.ReadLine
            strRecData = objSR.ReadLine
            objSR.Close()
            objSR = Nothing
            LangMode = CShort(strRecData)
        Catch
            LangMode = 1
        End Try
        If LangMode = 2 Then
            LangChange()
        End If
    End Sub

    ''' <summary>
    ''' Replaces the grid headers and control captions with Japanese text for language mode 2.
    ''' </summary>
    Private Sub LangChange()
        Grid1.Row = 0
        Grid1.Col = 0
        Grid1.Text = "No."
        Grid1.Col = 1
        Grid1.Text = "関連する論文"
        Grid1.Col = 2
        Grid1.Text = "タイトル"
        Grid1.Col = 3
        Grid1.Text = "著者名"
        Grid1.Col = 4
        Grid1.Text = "ジャーナル"
        Grid1.Col = 5
        Grid1.Text = "PubMed ID:"
        KeyWord.Text = "クエリー作成"
        AddTx.Text = "ルーチンに追加"
        DelTx.Text = "ルーチンから削除"
        ExcelBut.Text = "ｴｸｾﾙﾌｧｲﾙ作成"
        ComboRoutine1.Text = "ルーチンリスト"
        LinkLabel1.Text = "最新版はこちらから"
        Me.Text = "Bririno Melveto --EasyPubMed--"

    End Sub
    ''' <summary>
    ''' Adds the numR parsed queries to the combo box; with numR 0 the loop does not run.
    ''' </summary>
    Private Sub RegistRoutine()
        Dim i As Integer = 0
        For i = 0 To numR - 1
            ComboRoutine1.Items.Add(Queries(i))
        Next i
    End Sub

    ''' <summary>
    ''' Splits the saved string, in which each query ends with "||": "a||b||" counts two separators,
    ''' so Queries becomes "a" and "b". A string with no "||" leaves numR at 0.
    ''' </summary>
    Private Sub RoutineInit(ByVal TxtR As String)
        Dim j, i As Integer
        Dim RTxtR As String

        numR = 0
        If InStr(TxtR, Chr(124) & Chr(124)) = 0 Then
        Else

            RTxtR = TxtR
            Do
                If InStr(RTxtR, Chr(124) & Chr(124)) <> 0 Then
                    j = InStr(RTxtR, Chr(124) & Chr(124))
                    ' Substring is zero-based while InStr is one-based, so Substring(j + 1) starts
                    ' just after both bars.
                    RTxtR = RTxtR.Substring(j + 1)
                    numR = numR + 1
                End If
            Loop Until InStr(RTxtR, Chr(124) & Chr(124)) = 0
            RTxtR = TxtR
            ReDim Queries(numR - 1)
            i = 0
            For i = 0 To numR - 1
                j = InStr(RTxtR, Chr(124) & Chr(124))
                Queries(i) = RTxtR.Substring(0, j - 1)
                RTxtR = RTxtR.Substring(j + 1)
            Next i
        End If
    End Sub

    ''' <summary>
    ''' Writes every combo item back followed by "||", the format RoutineInit reads, then saves
    ''' window and paging settings.
    ''' </summary>
    Private Sub Form1_Unload(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        Dim ItmCnt, i As Integer
        ItmCnt = ComboRoutine1.Items.Count
        Routines = ""
        If ItmCnt <> 0 Then
            For i = 0 To ItmCnt - 1
                Routines = Routines + (ComboRoutine1.Items(i) & Chr(124) & Chr(124))
            Next i
        End If
        RegWrite("RoutineSearch", Routines)
        RegWrite("Width", CStr(Me.Width))
        RegWrite("Height", CStr(Me.Height))
        RegWrite("Left", CStr(Me.Left))
        RegWrite("Top", CStr(Me.Top))
        RegWrite("Page", PageTx.Text)
        RegWrite("Show", MaxNum.Text)
    End Sub

    ''' <summary>
    ''' Keeps the grid, group box and combo box sized to the form with fixed margins.
    ''' </summary>
    Private Sub Form1_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Grid1.Height = Me.Height - 157
        GroupBox2.Width = Me.Width - 525
        ComboRoutine1.Width = Me.Width - 250
    End Sub

    ''' <summary>
    ''' Opens the clicked row's related link when column 1 is clicked, otherwise its article link,
    ''' in a new browser window.
    ''' </summary>
    Private Sub Grid1_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Grid1.DblClick
        objInetExp = CreateObject("InternetExplorer.application")
        objInetExp.FullScreen = False
        objInetExp.ToolBar = True
        objInetExp.MenuBar = True
        If Grid1.Col <> 1 Then
            If Url Is Nothing OrElse (Url(Grid1.Row) = "http:///" Or (Url(Grid1.Row) = "")) Then
                objInetExp.Quit()
                Exit Sub
            Else
                objInetExp.Navigate(Url(Grid1.Row))
            End If
        Else
            If Related Is Nothing OrElse (Related(Grid1.Row) = "http:///" Or (Related(Grid1.Row) = "")) Then
                objInetExp.Quit()
                Exit Sub
            Else
                objInetExp.Navigate(Related(Grid1.Row))
            End If
        End If
        ' Waits until navigation finishes before showing the window.
        Do While objInetExp.Busy
        Loop
        objInetExp.Visible = True
    End Sub
    ''' <summary>
    ''' Re-enables both search buttons and shows the query-builder form.
    ''' </summary>
    Private Sub KwyWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeyWord.Click
        Command3.Enabled = True
        Button1.Enabled = True
        Keywordfrm.DefInstance.Show()

    End Sub

    ''' <summary>
    ''' The connect succeeded, so the request is sent and the timeout is cancelled.
    ''' </summary>
    Private Sub Winsock1_ConnectEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles Winsock1.ConnectEvent
        Winsock1.SendData(strParam)
        Timer1.Enabled = False
    End Sub
    ''' <summary>
    ''' Runs once the server has closed the connection, so tmpHtmTxt holds the whole reply; a
    ''' timed-out connect is ignored.
    ''' </summary>
    Private Sub Winsock1_CloseEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Winsock1.CloseEvent
        Winsock1.Close()
        If ConnectFail = False Then
            If RoutineChk Then
                RoutParam()
                ' Starts the next routine query, or finishes the batch once every query has been
                ' answered.
                If NextQuery < BatchCount Then
                    Search1(NextQuery)
                    NextQuery = NextQuery + 1
                Else
                    ' Drops the trailing blank row left by Display2; with 41 rows after removal,
                    ' 40 items are reported.
                    Grid1.Rows = Grid1.Rows - 1
                    PageLabel.Text = "Toral Items: " & CStr(Grid1.Rows - 1)
                    PosLabel.Text = ""
                    System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
                    Button1.Enabled = True
                    Command3.Enabled = True
                End If
            ElseIf FirstChk Then
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                FirstParam()

                Command3.Enabled = True
                Button1.Enabled = True
            Else
                System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
                Command3.Enabled = True
                Button1.Enabled = True
                SecondParam()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Replies arrive in several pieces, so each piece is appended rather than replacing the
    ''' buffer.
    ''' </summary>
    Private Sub Winsock1_DataArrival(ByVal eventSender As System.Object, ByVal eventArgs As AxMSWinsockLib.DMSWinsockControlEvents_DataArrivalEvent) Handles Winsock1.DataArrival
        Dim strData As String
        Winsock1.GetData(strData, vbString)
        tmpHtmTxt = tmpHtmTxt & strData
    End Sub


    ''' <summary>
    ''' Adds the query text to the routine list with line breaks removed; an empty box adds nothing.
    ''' </summary>
    Private Sub AddTx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddTx.Click
        Keywords = Query.Text
        If Keywords = "" Then
            Return
        End If
        If InStr(Keywords, Environment.NewLine) <> 0 Then
            Keywords = Keywords.Replace(Environment.NewLine, "")
        End If

        ComboRoutine1.Items.Add(Keywords)
    End Sub

    ''' <summary>
    ''' Removes the selected routine query; nothing happens when none is selected.
    ''' </summary>
    Private Sub DelTx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelTx.Click
        If ComboRoutine1.SelectedIndex = -1 Then
            Return
        End If
        ComboRoutine1.Items.RemoveAt(ComboRoutine1.SelectedIndex)
    End Sub
    ''' <summary>
    ''' Runs every routine query in turn, appending all results to one grid.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        PosLabel.Text = ""
        If ComboRoutine1.Items.Count = 0 Then
            MsgBox("You have no routine queries.")
            Return
        End If
        ' Header plus one blank row; Display2 builds on this spare row.
        Grid1.Rows = 2

        With Grid1
            .Col = 0
            .Text = ""
            .Col = 1
            .Text = ""
            .Col = 2
            .Text = ""
            .Col = 3
            .Text = ""
            .Col = 4
            .Text = ""
            .Col = 5
            .Text = ""
        End With

        RoutineChk = True
        NextQuery = 0
        BatchCount = ComboRoutine1.Items.Count
        ' Sized for the full page size of every query, since SelectTxt2 writes links at their
        ' final row numbers.
        ReDim Url(CInt(MaxNum.Text) * BatchCount)
        ReDim Related(CInt(MaxNum.Text) * BatchCount)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Connect is asynchronous, so setting NextQuery to 1 afterwards still happens before
        ' CloseEvent reads it.
        Search1(0)
        NextQuery = NextQuery + 1
    End Sub
    ''' <summary>
    ''' Builds and sends a new-search request for routine query j, with the same body as a new
    ''' search from Command3_Click.
    ''' </summary>
    Private Sub Search1(ByVal j As Integer)
        Dim FirstParam As String
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        Button1.Enabled = False
        Command3.Enabled = False
        Keywords = RecentDate(CStr(ComboRoutine1.Items(j)))
        Keywords = ChgTxt(Keywords)
        FirstParam = "db=PubMed&orig_db=PubMed&term=" & Keywords & "&showndispmax=" & MaxNum.Text & "&sort=&cmd=Search" & "&WebEnv="
        strParam = "POST /entrez/queryd.fcgi?SUBMIT=y HTTP/1.1" & vbCrLf & "Content-Type: application/x-www-form-urlencoded" & vbCrLf & "Host: www.ncbi.nlm.nih.gov" & vbCrLf & "User-Agent: Bririno EasyPubMed" & vbCrLf & "Content-Length: " & CStr(Len(FirstParam)) & vbCrLf & "Connection: close" & vbCrLf & "Cache-Control: no-cache" & vbCrLf & vbCrLf & FirstParam
        tmpHtmTxt = ""
        Winsock1.RemoteHost = "www.ncbi.nlm.nih.gov"
        ConnectStart = Environment.TickCount
        Timer1.Enabled = True
        ConnectFail = False
        Winsock1.Connect()   '接続

    End Sub

    ''' <summary>
    ''' Copies the chosen routine query into the query box.
    ''' </summary>
    Private Sub ComboRoutine1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboRoutine1.SelectedIndexChanged
        Query.Text = CStr(ComboRoutine1.SelectedItem)
    End Sub

    ''' <summary>
    ''' Opens the Japanese or English site depending on language mode.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.LinkVisited = True
        If LangMode = 2 Then
            System.Diagnostics.Process.Start("http://melveto.example")
        Else
            System.Diagnostics.Process.Start("http://melveto.example/en/")
        End If
    End Sub

    ''' <summary>
    ''' Exports columns 2 to 5 of every result row to a new .xls file in the startup folder, then
    ''' closes the Excel processes it started.
    ''' </summary>
    Private Sub ExcelBut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExcelBut.Click
        Dim IniPath As String
        Dim tmpCnt As String
        Dim tmpTxt As String
        IniPath = System.Windows.Forms.Application.StartupPath
        Dim XL_App As Excel.Application
        Dim XL_Book As Excel.Workbook
        Dim XL_Sheet As Excel.Worksheet
        ' Excel processes already running are the user's own, and are not terminated below.
        Dim objWMI As Object = GetObject("winmgmts:{impersonationLevel=impersonate}")
        ' Keyed by process id text so Contains can test each id later.
        Dim OpenExcel As New Collection
        Dim q As Object
        For Each q In objWMI.ExecQuery("select * from Win32_Process where Name='excel.exe'")
            OpenExcel.Add(q.ProcessId, CStr(q.ProcessId))
        Next

        Try
            XL_App = CType(CreateObject("Excel.Application"), Excel.Application)
            XL_Book = XL_App.Workbooks.Add

            XL_Sheet = CType(XL_Book.Worksheets(1), Excel.Worksheet)
            XL_Sheet.Application.ScreenUpdating = False
            XL_Sheet.Application.Visible = False
        Catch
            If LangMode = 1 Then
                MsgBox("Please comfirm that Excel is installed.")
            Else
                MsgBox("エクセルがインストール済みか確認してください。")
            End If
            Return
        End Try
        ' This header row becomes the field names that the recordset below writes to, so the two
        ' sets of names must match.
        XL_Sheet.Cells(1, 1) = "Title:"
        XL_Sheet.Cells(1, 2) = "Authors:"
        XL_Sheet.Cells(1, 3) = "Journal:"
        XL_Sheet.Cells(1, 4) = "PMID / status:"
        tmpTxt = Day_folder2()
        tmpCnt = Time_Folder()
        ' The file name comes from Day_folder2 and Time_Folder joined with "_".
        tmpTxt = IniPath & "\" & tmpTxt & "_" & tmpCnt & ".xls"
        XL_Sheet.SaveAs(tmpTxt)
        XL_App.Workbooks.Close()
        XL_App.Quit()
        XL_Sheet = Nothing
        XL_Book = Nothing
        XL_App = Nothing
        ' The saved workbook is reopened through the Jet provider, so Sheet1 can be filled as a
        ' table, one record per grid row.
        Dim ExcelConnect As New ADODB.Connection
        ExcelConnect.Provider = "Microsoft.Jet.OLEDB.4.0"
        ExcelConnect.Properties("Extended Properties").Value = "Excel 8.0"
        ExcelConnect.Properties("Data Source").Value = tmpTxt
        ExcelConnect.Open()

        Dim my_rs2 As New ADODB.Recordset
        my_rs2.Source = "Sheet1$"   'table or range
        my_rs2.ActiveConnection = ExcelConnect
        my_rs2.CursorType = ADODB.CursorTypeEnum.adOpenDynamic
        my_rs2.LockType = ADODB.LockTypeEnum.adLockOptimistic
        my_rs2.Open(Options:=ADODB.CommandTypeEnum.adCmdTableDirect)

        Dim GridRow, EndRow As Integer
        EndRow = Grid1.Rows
        ' Row 0 is the header, so copying starts at row 1.
        For GridRow = 1 To EndRow - 1

            Grid1.Row = GridRow
            With my_rs2
                .AddNew()
                Grid1.Col = 2
                .Fields("Title:").Value = Grid1.Text
                Grid1.Col = 3
                .Fields("Authors:").Value = Grid1.Text
                Grid1.Col = 4
                .Fields("Journal:").Value = Grid1.Text
                Grid1.Col = 5
                .Fields("PMID / status:").Value = Grid1.Text
                .Update()
                .MoveLast()
            End With
        Next
        my_rs2.Close()
        ExcelConnect.Close()
        Dim p As Object
        For Each p In objWMI.ExecQuery("select * from Win32_Process where Name='excel.exe'")
            If Not OpenExcel.Contains(CStr(p.ProcessId)) Then p.Terminate()
        Next

        If LangMode = 1 Then
            MsgBox("excel file was created.")
        Else
            MsgBox("エクセルファイルが作成されました。")
        End If
        Return
    End Sub

    ''' <summary>
    ''' Runs while a connect is pending; ConnectEvent disables it on success.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' TickCount is in milliseconds, so this is a 3-second connect limit.
        If Environment.TickCount - ConnectStart > 3000 Then
            ' Setting ConnectFail before closing stops CloseEvent from parsing a partial buffer.
            ConnectFail = True
            Timer1.Enabled = False
            Winsock1.Close()
            MsgBox("connection failed.")
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Command3.Enabled = True
            Button1.Enabled = True

        End If

    End Sub
End Class
