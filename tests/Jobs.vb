Imports NPOI.HSSF.UserModel

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>One test a job, through the main window as a user drives it.</summary>
Public Class Jobs
    Implements IDisposable, IClassFixture(Of EntrezStandIn)

    ''' <summary>
    ''' The open main window of the current test, or Nothing until one is opened; most tests assign
    ''' it, and Search and Build reuse or replace it.
    ''' </summary>
    Private Main As Form1

    ''' <summary>
    ''' Each test runs on a fresh instance of this class, so closing its window here keeps one
    ''' test's window from lasting into the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Main IsNot Nothing Then Run(Sub() Main.Close())
    End Sub

    ''' <summary>
    ''' Reads one grid cell by setting Row and Col, then Text. Setting Col first adds any missing
    ''' columns, and row 0 gives the header text, so Cell(0, c) returns column titles.
    ''' </summary>
    Private Function Cell(ByVal row As Integer, ByVal col As Integer) As String
        Return Run(Function()
                       Main.Grid1.Row = row
                       Main.Grid1.Col = col
                       Return Main.Grid1.Text
                   End Function)
    End Function

    ''' <summary>
    ''' Rows counts the fixed header row, so the data rows are 1 to Rows - 1; a grid with 6 rows
    ''' gives 5 values.
    ''' </summary>
    Private Function Column(ByVal col As Integer) As String()
        Return Enumerable.Range(1, Run(Function() Main.Grid1.Rows) - 1).Select(Function(r) Cell(r, col)).ToArray()
    End Function

    ''' <summary>Clicks a button and waits until both search buttons are usable again.</summary>
    Private Sub Click(ByVal button As Button)
        ' The click goes through Post. WaitFor then polls until Command3 and Button1 are both
        ' enabled again, and the assertion fails if it gives False.
        Post(Sub() button.PerformClick())
        Assert.True(WaitFor(Function() Main.Command3.Enabled AndAlso Main.Button1.Enabled))
    End Sub

    Private Sub Search(ByVal query As String)
        ' Successive searches in one test reuse the same window, so the second search in a test
        ' follows the first.
        Main = If(Main, OpenMain())
        Run(Sub()
                Main.Query.Text = query
                ' Five items a page: the 18 hits for "heart" make (18 + 5 - 1) \ 5 = 4 pages.
                Main.MaxNum.Text = "5"
            End Sub)
        Click(Main.Command3)
    End Sub

    <Fact>
    Public Sub StartRestoresTheSavedWindowOrDefaults()
        Main = OpenMain()
        ' Without kept settings the window starts at 800 by 600 at 0,0, on page 1, showing 20
        ' items a page.
        Assert.Equal({800, 600, 0, 0, 1, 20}, Run(Function() {Main.Width, Main.Height, Main.Left, Main.Top, CInt(Main.PageTx.Text), CInt(Main.MaxNum.Text)}))
        Assert.Equal({"Number", "Related Articles", "Titles", "Authors", "Journal"}, Enumerable.Range(0, 5).Select(Function(c) Cell(0, c)))
        Run(Sub() Main.Close())
        ' RoutineSearch holds the queries joined by "||"; the trailing separator adds no empty
        ' entry, so "q1||q2||" gives exactly q1 and q2.
        For Each setting As String() In {({"Width", "900"}), ({"Height", "700"}), ({"Left", "50"}), ({"Top", "60"}), ({"Page", "3"}), ({"Show", "25"}), ({"RoutineSearch", "q1||q2||"})}
            RegWrite(setting(0), setting(1))
        Next
        Main = OpenMain(keepSettings:=True)
        Assert.Equal({900, 700, 50, 60, 3, 25}, Run(Function() {Main.Width, Main.Height, Main.Left, Main.Top, CInt(Main.PageTx.Text), CInt(Main.MaxNum.Text)}))
        Assert.Equal({"q1", "q2"}, Run(Function() Main.ComboRoutine1.Items.Cast(Of String).ToArray()))
    End Sub

    <Fact>
    Public Sub SearchFillsTheGridWithTheFirstPage()
        Search("heart")
        Assert.Equal({"Items 1-5 of 18", "Page 1 of 4"}, Run(Function() {Main.PosLabel.Text, Main.PageLabel.Text}))
        ' Columns 0 to 5 are the item number, the related-articles mark, title, authors, journal
        ' and PMID.
        Assert.Equal({"1:", "yes", "Heart attack in young adults: a review of risk factors", "Smith J, Brown A", "Circulation. 2024 Jan;149(1):10-19.", "PMID: 30000001"},
                     Enumerable.Range(0, 6).Select(Function(c) Cell(1, c)))
        ' Column 1 is "yes" for every hit except the third, which has no Related Articles mark.
        Assert.Equal({"yes", "yes", "", "yes", "yes"}, Column(1))
    End Sub

    <Fact>
    Public Sub EnterInTheQueryBoxSearches()
        Main = OpenMain()
        Run(Sub() Main.Query.Text = "asthma")
        ' OnKeyDown is protected, so reflection is used to deliver an Enter key press to the query
        ' box.
        Post(Sub() GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Main.Query, {New KeyEventArgs(Keys.Enter)}))
        Assert.True(WaitFor(Function() Main.PosLabel.Text = "Items 1-2 of 2"))
        Assert.Equal({"PMID: 30000015", "PMID: 30000016"}, Column(5))
    End Sub

    <Fact>
    Public Sub AnEmptyQueryAsksForOne()
        Main = OpenMain()
        Post(Sub() Main.Command3.PerformClick())
        Assert.Equal("Input your query.", TakeMessage())
    End Sub

    <Fact>
    Public Sub SearchingAgainJumpsToThePageClampedToTheLast()
        Search("heart")
        ' After Enter the query box holds a line break, which must not make this a new search.
        Run(Sub()
                ' Line breaks in the term count as plain spaces, so this is the same query, and
                ' the second click becomes a jump to page 2 of the kept result.
                Main.Query.Text = "heart" & Environment.NewLine
                Main.PageTx.Text = "2"
            End Sub)
        Click(Main.Command3)
        Assert.Equal({"Items 6-10 of 18", "Page 2 of 4", "6:"}, {Run(Function() Main.PosLabel.Text), Run(Function() Main.PageLabel.Text), Cell(1, 0)})
        ' Page 9 is beyond the last page: it is clamped to min(9, 4) = 4, the page box is
        ' rewritten to "4", and items run from (4 - 1) * 5 + 1 = 16 to min(20, 18) = 18.
        Run(Sub() Main.PageTx.Text = "9")
        Click(Main.Command3)
        Assert.Equal({"4", "Items 16-18 of 18", "Page 4 of 4"}, Run(Function() {Main.PageTx.Text, Main.PosLabel.Text, Main.PageLabel.Text}))
        Assert.Equal({"16:", "17:", "18:"}, Column(0))
    End Sub

    <Fact>
    Public Sub ATermWithNoMatchSaysNoItemsFound()
        Search("heart")
        Search("zzzz")
        ' A search that finds nothing shows "No items found." in PageLabel and "0 Page" in
        ' PosLabel.
        Assert.Equal({"No items found.", "0 Page"}, Run(Function() {Main.PageLabel.Text, Main.PosLabel.Text}))
        ' The same query again is sent as a page jump, which must find no items and not the last search's.
        Click(Main.Command3)
        Assert.Equal({"No items found.", "0 Page"}, Run(Function() {Main.PageLabel.Text, Main.PosLabel.Text}))
    End Sub

    <Fact>
    Public Sub RoutineListAddsLoadsAndDeletesQueries()
        Main = OpenMain()
        Run(Sub()
                ' The line break is dropped when the query is added, so the stored query is
                ' "heart[Title]".
                Main.Query.Text = "heart" & Environment.NewLine & "[Title]"
                Main.AddTx.PerformClick()
                Main.Query.Text = "asthma"
                Main.AddTx.PerformClick()
                Main.ComboRoutine1.SelectedIndex = 0
            End Sub)
        Assert.Equal("heart[Title]", Run(Function() Main.Query.Text))
        Run(Sub()
                ' With nothing selected, Delete removes nothing and both queries stay.
                Main.ComboRoutine1.SelectedIndex = -1
                Main.DelTx.PerformClick()
            End Sub)
        Assert.Equal(2, Run(Function() Main.ComboRoutine1.Items.Count))
        Run(Sub()
                Main.ComboRoutine1.SelectedIndex = 0
                Main.DelTx.PerformClick()
            End Sub)
        Assert.Equal({"asthma"}, Run(Function() Main.ComboRoutine1.Items.Cast(Of String).ToArray()))
    End Sub

    <Fact>
    Public Sub RoutineSearchStacksEveryQuerysResults()
        Main = OpenMain()
        Post(Sub() Main.Button1.PerformClick())
        ' The routine search starts no query when the list is empty and says so.
        Assert.Equal("You have no routine queries.", TakeMessage())
        Dim enabledAt As New List(Of String)
        Run(Sub()
                ' "asthma" finds 30000015 and 30000016, and "diabetes[Title]" finds 30000017 and
                ' 30000018, so the batch totals 4; "Toral" is spelled as the window shows it.
                Main.ComboRoutine1.Items.AddRange({"asthma", "diabetes[Title]"})
                ' Records PageLabel each time Button1 becomes enabled, to prove that it comes back
                ' only once, after the total is shown.
                AddHandler Main.Button1.EnabledChanged, Sub() If Main.Button1.Enabled Then enabledAt.Add(Main.PageLabel.Text)
            End Sub)
        Click(Main.Button1)
        Assert.True(WaitFor(Function() Main.PageLabel.Text = "Toral Items: 4"))
        ' The search buttons come back only when the last query of the batch is done.
        Assert.Equal({"Toral Items: 4"}, enabledAt)
        Assert.Equal({"PMID: 30000015", "PMID: 30000016", "PMID: 30000017", "PMID: 30000018"}, Column(5))
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsForTheNextStart()
        Main = OpenMain()
        Run(Sub()
                Main.ComboRoutine1.Items.AddRange({"q1", "q2"})
                ' SetBounds takes left, top, width and height, which are saved as Left 70, Top 80,
                ' Width 850 and Height 650.
                Main.SetBounds(70, 80, 850, 650)
                Main.PageTx.Text = "2"
                Main.MaxNum.Text = "30"
                Main.Close()
            End Sub)
        Assert.Equal({"q1||q2||", "850", "650", "70", "80", "2", "30"}, {"RoutineSearch", "Width", "Height", "Left", "Top", "Page", "Show"}.Select(Function(name) RegRead(name)))
        Main = OpenMain(keepSettings:=True)
        Assert.Equal({"q1", "q2"}, Run(Function() Main.ComboRoutine1.Items.Cast(Of String).ToArray()))
        Assert.Equal(New Drawing.Rectangle(70, 80, 850, 650), Run(Function() Main.Bounds))
    End Sub

    ''' <summary>Opens the query builder from the main window, fills it in and presses OK.</summary>
    Private Function Build(ByVal fill As Action(Of Keywordfrm)) As String
        ' Every Build opens a new main window, so a test that builds twice must close the first
        ' window before the second Build.
        Main = OpenMain()
        Run(Sub() Main.KeyWord.PerformClick())
        ' The builder is the instance the KeyWord button opened, reached through DefInstance.
        Dim builder As Keywordfrm = Run(Function() Keywordfrm.DefInstance)
        Run(Sub()
                fill(builder)
                builder.Command1.PerformClick()
            End Sub)
        ' Pressing OK must close and dispose the builder before the query is read back from the
        ' main window.
        Assert.True(Run(Function() builder.IsDisposed))
        Return Run(Function() Main.Query.Text)
    End Function

    <Fact>
    Public Sub QueryDetailsWritesTheBuiltQueryIntoTheMainWindow()
        Assert.Equal("(""heart attack""[All Fields]) OR (smith[Author]) AND Review[ptyp] AND Male[MeSH Terms] AND Human[MeSH Terms] AND ""child""[MeSH Terms:noexp] AND medline[sb] AND ([EDat]Recent30)",
                     Build(Sub(b)
                               b.Word1.Text = "heart attack"
                               b.Word2.Text = "smith"
                               b.Combo2.SelectedIndex = 3
                               b.Radio1O.Checked = True
                               b.ComboTypes.SelectedIndex = 7
                               b.ComboGender.SelectedIndex = 1
                               b.ComboHu.SelectedIndex = 1
                               b.ComboAge.SelectedIndex = 7
                               b.ComboSub.SelectedIndex = 7
                               b.Option1(1).Checked = True
                               b.Period3.Checked = True
                           End Sub))
        Run(Sub() Main.Close())
        Assert.Equal(" AND (""2024/01/02""[PDat] : ""2024/03/04""[PDat])",
                     Build(Sub(b)
                               b.Option1(0).Checked = True
                               b.Period0.Checked = True
                               ' The picker's Value drops the time of day, so 10:00 AM on 2
                               ' January 2024 is written as "2024/01/02".
                               b.FromDate.Value = #1/2/2024 10:00:00 AM#
                               b.ToDate.Value = #3/4/2024#
                           End Sub))
    End Sub

    <Fact>
    Public Sub DoubleClickingAResultOpensItsPageInTheBrowser()
        ' A throwaway shell script appends its first argument to the record file; BROWSER points
        ' at it, so each URL the window hands to the browser ends up as a line in the record file.
        Dim record As String = IO.Path.GetTempFileName(), browser As String = record & ".sh"
        IO.File.WriteAllText(browser, "#!/bin/sh" & vbLf & "echo ""$1"" >> " & record & vbLf)
        Process.Start("chmod", "+x " & browser).WaitForExit()
        Environment.SetEnvironmentVariable("BROWSER", browser)
        Search("heart")
        ' The title at row 1 opens the abstract of 30000001, and the related cell at row 2 opens
        ' the related articles of 30000002. A double-click on the header row (row 0) must open
        ' nothing, which is why exactly two lines are expected.
        For Each place As Integer() In {({1, 2}), ({0, 2}), ({2, 1})}
            Run(Sub()
                    Main.Grid1.Row = place(0)
                    Main.Grid1.Col = place(1)
                    ' The DblClick event cannot be raised from outside the grid, so its private
                    ' delegate field is read by reflection and invoked.
                    CType(Main.Grid1.GetType().GetField("DblClickEvent", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Main.Grid1), EventHandler).Invoke(Main.Grid1, EventArgs.Empty)
                End Sub)
        Next
        Assert.True(WaitFor(Function() IO.File.ReadAllLines(record).Length = 2))
        ' The extra wait gives a stray third launch time to append a line, which the second read
        ' of the file would then catch.
        Threading.Thread.Sleep(1000)
        ' The launches may finish in either order, so the lines are sorted by length; the Retrieve
        ' URL is 3 characters shorter than the Display URL.
        Assert.Equal({"http://www.ncbi.nlm.nih.gov/entrez/query.fcgi?cmd=Retrieve&db=pubmed&dopt=Abstract&list_uids=30000001",
                      "http://www.ncbi.nlm.nih.gov/entrez/query.fcgi?cmd=Display&db=pubmed&dopt=pubmed_pubmed&from_uid=30000002"},
                     IO.File.ReadAllLines(record).OrderBy(Function(line) line.Length))
    End Sub

    <Fact>
    Public Sub OutputExcelWritesEveryRowToAnXlsBesideTheProgram()
        Search("heart")
        ' A spreadsheet program the user already has open.
        Dim userExcel As String = IO.Path.Combine(IO.Path.GetTempPath(), "excel")
        ' A copy of sleep named "excel" stands for the user's running spreadsheet program;
        ' exporting must leave it running.
        IO.File.Copy("/bin/sleep", userExcel, True)
        Dim running As Process = Process.Start(userExcel, "60")
        ' The one-second slack lets a file written in the same second as this reading still count
        ' as new.
        Dim folder As New IO.DirectoryInfo(Run(Function() Application.StartupPath)), before As Date = Now.AddSeconds(-1)
        Post(Sub() Main.ExcelBut.PerformClick())
        Assert.Equal("excel file was created.", TakeMessage())
        Assert.False(running.HasExited)
        running.Kill()
        ' Exactly one .xls in the program folder may be newer than the start of the export.
        Dim written As IO.FileInfo = folder.GetFiles("*.xls").Single(Function(f) f.LastWriteTime >= before)
        Assert.Matches("^\d{4}_\d{4}_\d{6}\.xls$", written.Name)
        Dim sheet = New HSSFWorkbook(written.OpenRead()).GetSheet("Sheet1")
        written.Delete()
        Dim rows = Enumerable.Range(0, sheet.LastRowNum + 1).Select(Function(r) sheet.GetRow(r).Cells.Select(Function(c) c.StringCellValue).ToArray()).ToArray()
        Assert.Equal({"Title:", "Authors:", "Journal:", "PMID / status:"}, rows(0))
        Assert.Equal({"Heart attack in young adults: a review of risk factors", "Smith J, Brown A", "Circulation. 2024 Jan;149(1):10-19.", "PMID: 30000001"}, rows(1))
        ' One row per hit shown, five with MaxNum at 5, each holding its PMID in column 3.
        Assert.Equal({"PMID: 30000001", "PMID: 30000002", "PMID: 30000003", "PMID: 30000004", "PMID: 30000005"}, rows.Skip(1).Select(Function(r) r(3)))
    End Sub

    <Fact>
    Public Sub LanguageIniSetToTwoShowsJapaneseLabels()
        Dim ini As String = IO.Path.Combine(Run(Function() Application.StartupPath), "language.ini")
        ' The file holds the key on one line and the value 2 on the next; the finally block
        ' deletes it so later tests see English labels.
        IO.File.WriteAllText(ini, "language" & vbCrLf & "2" & vbCrLf)
        Try
            Main = OpenMain()
            Assert.Equal({"クエリー作成", "ルーチンに追加", "タイトル"}, {Run(Function() Main.KeyWord.Text), Run(Function() Main.AddTx.Text), Cell(0, 2)})
        Finally
            IO.File.Delete(ini)
        End Try
    End Sub

    <Fact>
    Public Sub NoConnectionWithinThreeSecondsSaysConnectionFailed()
        Dim standIn As String = Environment.GetEnvironmentVariable("WINSOCK_REMOTE")
        ' Connect goes to WINSOCK_REMOTE in place of RemoteHost and RemotePort; here that is the
        ' loopback port FreePort returns, so no connection is made.
        Environment.SetEnvironmentVariable("WINSOCK_REMOTE", "127.0.0.1:" & FreePort())
        Try
            Main = OpenMain()
            Run(Sub() Main.Query.Text = "heart")
            Post(Sub() Main.Command3.PerformClick())
            Assert.Equal("connection failed.", TakeMessage())
            ' After the failure message both search buttons must be usable again.
            Assert.True(Run(Function() Main.Command3.Enabled AndAlso Main.Button1.Enabled))
        Finally
            Environment.SetEnvironmentVariable("WINSOCK_REMOTE", standIn)
        End Try
    End Sub
End Class
