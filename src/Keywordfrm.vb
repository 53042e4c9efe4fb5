''' <summary>
''' Builds a search query string from this form's controls and places it in Form1's Query text box.
''' MakeKeyword joins up to five search terms, each tagged with a field, using the AND, OR or NOT
''' operator chosen between each pair. The Command1 click handler clears the Tx fields, calls
''' MakeKeyword, and appends clauses built from the filter combo boxes and the date options. It then
''' writes the result and closes the form. DefInstance and the constructor keep a single default
''' instance that is created on demand, in the VB6 form style.
''' </summary>
Friend Class Keywordfrm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' The default instance that DefInstance returns. It is recreated when it is Nothing or has
    ''' been disposed.
    ''' </summary>
    Private Shared m_vb6FormDefInstance As Keywordfrm
    ''' <summary>
    ''' This flag is True only while DefInstance runs New. It tells the constructor that this object
    ''' is meant to become the default instance.
    ''' </summary>
    Private Shared m_InitializingDefInstance As Boolean
    ''' <summary>
    ''' The Tx fields hold the pieces of the query. They are joined in Command1_Click, and that
    ''' handler clears them before each rebuild.
    ''' </summary>
    Dim TxDate As String
    Dim TxWord As String
    Dim TxType As String
    Dim TxGender As String
    Dim TxSubsets As String
    Dim TxHuman As String
    Dim TxAges As String

    Public Sub New()
        MyBase.New()
        ' An instance created outside DefInstance becomes the default only when this form's type
        ' declares the assembly entry point. That means it is the start-up form.
        If m_vb6FormDefInstance Is Nothing Then
            If m_InitializingDefInstance Then
                m_vb6FormDefInstance = Me
            Else
                ' The empty Catch swallows any exception from this check. For example, EntryPoint
                ' is Nothing when there is no entry method, and reading DeclaringType then throws.
                ' In that case the instance simply is not registered as the default.
                Try
                    'For the start-up form, the first instance created is the default instance.
                    If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
                        m_vb6FormDefInstance = Me
                    End If
                Catch
                End Try
            End If
        End If
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Shared Property DefInstance() As Keywordfrm
        Get
            If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
                ' Sets the flag around New so that the constructor takes the first branch and
                ' stores itself. The assignment on the next line then stores the same object
                ' again.
                m_InitializingDefInstance = True
                m_vb6FormDefInstance = New Keywordfrm()
                m_InitializingDefInstance = False
            End If
            DefInstance = m_vb6FormDefInstance
        End Get
        Set(ByVal Value As Keywordfrm)
            m_vb6FormDefInstance = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends the search terms to TxWord, so the caller must clear TxWord first. It stops at the
    ''' first empty Word box, so a filled Word4 is ignored when Word3 is empty. Combo index -1 (no
    ''' selection) quotes the term and tags it [All Fields]. Index 0 quotes the term and tags it
    ''' with that item. Any other index leaves the term unquoted. Example: Word1 "cancer" with no
    ''' selection, Word2 "therapy" at index 0, and Radio1A checked give ("cancer"[All Fields]) AND
    ''' ("therapy"[item 0]).
    ''' </summary>
    Private Sub MakeKeyword()
        If Word1.Text = "" Then Exit Sub
        Select Case Combo1.SelectedIndex
            Case -1
                TxWord = TxWord + "(" & Chr(34) & Word1.Text & Chr(34) & "[All Fields])"
            Case 0
                TxWord = TxWord + "(" & Chr(34) & Word1.Text & Chr(34) & "[" & Combo1.SelectedItem & "])"
            Case Else
                TxWord = TxWord + "(" & Word1.Text & "[" & Combo1.SelectedItem & "])"
        End Select
        ' Radio group k supplies the operator placed before Word k+1. If no radio in the group is
        ' checked, nothing is inserted and the two bracketed terms run together.
        If Word2.Text = "" Then Exit Sub
        If Radio1A.Checked = True Then
            TxWord = TxWord + " AND "
        ElseIf Radio1O.Checked = True Then
            TxWord = TxWord + " OR "
        ElseIf Radio1N.Checked = True Then
            TxWord = TxWord + " NOT "
        End If
        Select Case Combo2.SelectedIndex
            Case -1
                TxWord = TxWord + "(" & Chr(34) & Word2.Text & Chr(34) & "[All Fields])"
            Case 0
                TxWord = TxWord + "(" & Chr(34) & Word2.Text & Chr(34) & "[" & Combo2.SelectedItem & "])"
            Case Else
                TxWord = TxWord + "(" & Word2.Text & "[" & Combo2.SelectedItem & "])"
        End Select
        If Word3.Text = "" Then Exit Sub
        If Radio2A.Checked = True Then
            TxWord = TxWord + " AND "
        ElseIf Radio2O.Checked = True Then
            TxWord = TxWord + " OR "
        ElseIf Radio2N.Checked = True Then
            TxWord = TxWord + " NOT "
        End If
        Select Case Combo3.SelectedIndex
            Case -1
                TxWord = TxWord + "(" & Chr(34) & Word3.Text & Chr(34) & "[All Fields])"
            Case 0
                TxWord = TxWord + "(" & Chr(34) & Word3.Text & Chr(34) & "[" & Combo3.SelectedItem & "])"
            Case Else
                TxWord = TxWord + "(" & Word3.Text & "[" & Combo3.SelectedItem & "])"
        End Select
        If Word4.Text = "" Then Exit Sub
        If Radio3A.Checked = True Then
            TxWord = TxWord + " AND "
        ElseIf Radio3O.Checked = True Then
            TxWord = TxWord + " OR "
        ElseIf Radio3N.Checked = True Then
            TxWord = TxWord + " NOT "
        End If
        Select Case Combo4.SelectedIndex
            Case -1
                TxWord = TxWord + "(" & Chr(34) & Word4.Text & Chr(34) & "[All Fields])"
            Case 0
                TxWord = TxWord + "(" & Chr(34) & Word4.Text & Chr(34) & "[" & Combo4.SelectedItem & "])"
            Case Else
                TxWord = TxWord + "(" & Word4.Text & "[" & Combo4.SelectedItem & "])"
        End Select
        If Word5.Text = "" Then Exit Sub
        If Radio4A.Checked = True Then
            TxWord = TxWord + " AND "
        ElseIf Radio4O.Checked = True Then
            TxWord = TxWord + " OR "
        ElseIf Radio4N.Checked = True Then
            TxWord = TxWord + " NOT "
        End If
        Select Case Combo5.SelectedIndex
            Case -1
                TxWord = TxWord + "(" & Chr(34) & Word5.Text & Chr(34) & "[All Fields])"
            Case 0
                TxWord = TxWord + "(" & Chr(34) & Word5.Text & Chr(34) & "[" & Combo5.SelectedItem & "])"
            Case Else
                TxWord = TxWord + "(" & Word5.Text & "[" & Combo5.SelectedItem & "])"
        End Select
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        ' Every piece is reset here because the fields keep their values between clicks.
        ' MakeKeyword appends to TxWord, so without this reset a second click would repeat the
        ' terms.
        TxWord = ""
        TxDate = ""
        TxAges = ""
        TxHuman = ""
        TxSubsets = ""
        TxGender = ""
        TxType = ""
        MakeKeyword()
        ' Throughout this handler, index 0 of each filter combo means no filter. Only index 1 or
        ' higher adds a clause, and every clause starts with " AND ".
        If ComboTypes.SelectedIndex > 0 Then
            TxType = " AND " & ComboTypes.SelectedItem & "[ptyp]"
        End If
        If ComboGender.SelectedIndex > 0 Then
            TxGender = " AND " & ComboGender.SelectedItem & "[MeSH Terms]"
        End If
        If ComboHu.SelectedIndex > 0 Then
            TxHuman = " AND " & ComboHu.SelectedItem & "[MeSH Terms]"
        End If
        If ComboSub.SelectedIndex > 0 Then
            ' Maps the list position to a fixed tag, so the order of the ComboSub items must match
            ' these cases. An index above 13 leaves TxSubsets empty.
            Select Case ComboSub.SelectedIndex
                Case 1
                    TxSubsets = " AND AIDS[sb]"
                Case 2
                    TxSubsets = " AND bioethics[sb]"
                Case 3
                    TxSubsets = " AND cam[sb]"
                Case 4
                    TxSubsets = " AND jsubsetaim[text]"
                Case 5
                    TxSubsets = " AND jsubsetd[text]"
                Case 6
                    TxSubsets = " AND history[sb]"
                Case 7
                    TxSubsets = " AND medline[sb]"
                Case 8
                    TxSubsets = " AND jsubsetn[text]"
                Case 9
                    TxSubsets = " AND premedline[sb]"
                Case 10
                    TxSubsets = " AND publisher[sb]"
                Case 11
                    TxSubsets = " AND medline pmc[filter]"
                Case 12
                    TxSubsets = " AND space[sb]"
                Case 13
                    TxSubsets = " AND tox[sb]"
            End Select
        End If
        If ComboAge.SelectedIndex > 0 Then
            ' As with subsets, the clause depends on the list position and not on the item text.
            ' An index above 12 adds nothing.
            Select Case ComboAge.SelectedIndex
                Case 1
                    TxAges = " AND ""infant""[MeSH Terms]"
                Case 2
                    TxAges = " AND ""child""[MeSH Terms]"
                Case 3
                    TxAges = " AND ""adult""[MeSH Terms]"
                Case 4
                    TxAges = " AND ""newborn""[MeSH Terms]"
                Case 5
                    ' [MeSH Terms:noexp] matches only that heading, not its narrower ones. This is
                    ' what separates this case and cases 7 and 9 from the broader cases 1 to 3.
                    TxAges = " AND ""infant""[MeSH Terms:noexp]"
                Case 6
                    TxAges = " AND ""child, preschool""[MeSH Terms]"
                Case 7
                    TxAges = " AND ""child""[MeSH Terms:noexp]"
                Case 8
                    TxAges = " AND ""adolescence""[MeSH Terms]"
                Case 9
                    TxAges = " AND ""adult""[MeSH Terms:noexp]"
                Case 10
                    TxAges = " AND ""middle age""[MeSH Terms]"
                Case 11
                    TxAges = " AND ""aged""[MeSH Terms]"
                Case 12
                    TxAges = " AND ""aged, 80 and over""[MeSH Terms]"
            End Select
        End If
        ' Period0 selects an explicit range from FromDate to ToDate, each passed through DayText
        ' and quoted. Option1(0) chooses the [PDat] tag and Option1(1) chooses [EDat]. If neither
        ' option is checked, TxDate stays empty.
        If Period0.Checked = True Then
            If Option1(0).Checked = True Then
                TxDate = " AND (" & Chr(34) & DayText(FromDate.Value) & Chr(34) & "[PDat] : " & Chr(34) & DayText(ToDate.Value) & Chr(34) & "[PDat])"
            ElseIf Option1(1).Checked = True Then
                TxDate = " AND (" & Chr(34) & DayText(FromDate.Value) & Chr(34) & "[EDat] : " & Chr(34) & DayText(ToDate.Value) & Chr(34) & "[EDat])"
            End If
        Else
            ' When a relative period is used, Period1 to Period6 map to Recent7, 14, 30, 90, 180
            ' and 360 under the tag chosen by Option1. For example, Option1(1) with Period3 gives
            ' " AND ([EDat]Recent30)". If no period is checked, no date clause is added.
            If Option1(0).Checked = True Then
                If Period1.Checked = True Then
                    TxDate = " AND ([PDat]Recent7)"
                Else
                    If Period2.Checked = True Then
                        TxDate = " AND ([PDat]Recent14)"
                    Else
                        If Period3.Checked = True Then
                            TxDate = " AND ([PDat]Recent30)"
                        Else
                            If Period4.Checked = True Then
                                TxDate = " AND ([PDat]Recent90)"
                            Else
                                If Period5.Checked = True Then
                                    TxDate = " AND ([PDat]Recent180)"
                                Else
                                    If Period6.Checked = True Then
                                        TxDate = " AND ([PDat]Recent360)"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            ElseIf Option1(1).Checked = True Then
                If Period1.Checked = True Then
                    TxDate = " AND ([EDat]Recent7)"
                Else
                    If Period2.Checked = True Then
                        TxDate = " AND ([EDat]Recent14)"
                    Else
                        If Period3.Checked = True Then
                            TxDate = " AND ([EDat]Recent30)"
                        Else
                            If Period4.Checked = True Then
                                TxDate = " AND ([EDat]Recent90)"
                            Else
                                If Period5.Checked = True Then
                                    TxDate = " AND ([EDat]Recent180)"
                                Else
                                    If Period6.Checked = True Then
                                        TxDate = " AND ([EDat]Recent360)"
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
        ' The order of the clauses is fixed: search terms first, then type, gender, human, ages,
        ' subsets and date. If no terms were entered, the string begins with " AND ".
        Keywords = TxWord + TxType + TxGender + TxHuman + TxAges + TxSubsets + TxDate
        ' Writing through Form1.DefInstance creates a new Form1 if the default instance is Nothing
        ' or disposed.
        Form1.DefInstance.Query.Text = Keywords
        Me.Close()
    End Sub

    Private Sub Keywordfrm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Both pickers start at the current date and time, so an unchanged range covers only
        ' today.
        FromDate.Value = Now
        ToDate.Value = Now
        ' Opens this form at the main form's top-left corner.
        Me.Top = Form1.DefInstance.Top
        Me.Left = Form1.DefInstance.Left
    End Sub

    Private Sub Radio3N_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Radio3N.CheckedChanged

    End Sub

    ''' <summary>
    ''' A single handler serves all six relative-period buttons. The custom range pickers are
    ''' unusable while one of these buttons changes state.
    ''' </summary>
    Private Sub Period1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Period6.CheckedChanged, Period5.CheckedChanged, Period4.CheckedChanged, Period3.CheckedChanged, Period2.CheckedChanged, Period1.CheckedChanged
        FromDate.Enabled = False
        ToDate.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables the range pickers whenever the custom-range button changes state.
    ''' </summary>
    Private Sub Period0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Period0.CheckedChanged
        FromDate.Enabled = True
        ToDate.Enabled = True
    End Sub

    ''' <summary>
    ''' Either date-type option enables GroupBox2 when its state changes. Neither handler disables
    ''' it.
    ''' </summary>
    Private Sub _Option1_0_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option1_0.CheckedChanged
        GroupBox2.Enabled = True
    End Sub

    Private Sub _Option1_1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option1_1.CheckedChanged
        GroupBox2.Enabled = True
    End Sub

End Class
