Partial Class Keywordfrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Keywordfrm))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame11 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Period6 = New System.Windows.Forms.RadioButton
        Me.Period5 = New System.Windows.Forms.RadioButton
        Me.Period4 = New System.Windows.Forms.RadioButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Period0 = New System.Windows.Forms.RadioButton
        Me.Period3 = New System.Windows.Forms.RadioButton
        Me.Period2 = New System.Windows.Forms.RadioButton
        Me.Period1 = New System.Windows.Forms.RadioButton
        Me.ToDate = New AxMSComCtl2.AxDTPicker
        Me.FromDate = New AxMSComCtl2.AxDTPicker
        Me._Option1_1 = New System.Windows.Forms.RadioButton
        Me._Option1_0 = New System.Windows.Forms.RadioButton
        Me.Command1 = New System.Windows.Forms.Button
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.Combo1 = New System.Windows.Forms.ComboBox
        Me.Word1 = New System.Windows.Forms.TextBox
        Me.Option1 = New Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray(Me.components)
        Me.Frame2 = New System.Windows.Forms.GroupBox
        Me.Radio1N = New System.Windows.Forms.RadioButton
        Me.Radio1O = New System.Windows.Forms.RadioButton
        Me.Radio1A = New System.Windows.Forms.RadioButton
        Me.Combo2 = New System.Windows.Forms.ComboBox
        Me.Word2 = New System.Windows.Forms.TextBox
        Me.Frame3 = New System.Windows.Forms.GroupBox
        Me.Radio2N = New System.Windows.Forms.RadioButton
        Me.Radio2O = New System.Windows.Forms.RadioButton
        Me.Radio2A = New System.Windows.Forms.RadioButton
        Me.Combo3 = New System.Windows.Forms.ComboBox
        Me.Word3 = New System.Windows.Forms.TextBox
        Me.Frame4 = New System.Windows.Forms.GroupBox
        Me.Radio3N = New System.Windows.Forms.RadioButton
        Me.Radio3O = New System.Windows.Forms.RadioButton
        Me.Radio3A = New System.Windows.Forms.RadioButton
        Me.Combo4 = New System.Windows.Forms.ComboBox
        Me.Word4 = New System.Windows.Forms.TextBox
        Me.Frame5 = New System.Windows.Forms.GroupBox
        Me.Radio4N = New System.Windows.Forms.RadioButton
        Me.Radio4O = New System.Windows.Forms.RadioButton
        Me.Radio4A = New System.Windows.Forms.RadioButton
        Me.Combo5 = New System.Windows.Forms.ComboBox
        Me.Word5 = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboAge = New System.Windows.Forms.ComboBox
        Me.ComboSub = New System.Windows.Forms.ComboBox
        Me.ComboHu = New System.Windows.Forms.ComboBox
        Me.ComboGender = New System.Windows.Forms.ComboBox
        Me.ComboTypes = New System.Windows.Forms.ComboBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Frame11.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ToDate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FromDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame1.SuspendLayout()
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame2.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame11
        '
        Me.Frame11.BackColor = System.Drawing.SystemColors.Control
        Me.Frame11.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox2, Me._Option1_1, Me._Option1_0})
        Me.Frame11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame11.Location = New System.Drawing.Point(312, 0)
        Me.Frame11.Name = "Frame11"
        Me.Frame11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame11.Size = New System.Drawing.Size(136, 336)
        Me.Frame11.TabIndex = 5
        Me.Frame11.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.Period6, Me.Period5, Me.Period4, Me.Label2, Me.Label1, Me.Period0, Me.Period3, Me.Period2, Me.Period1, Me.ToDate, Me.FromDate})
        Me.GroupBox2.Enabled = False
        Me.GroupBox2.Location = New System.Drawing.Point(8, 64)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(120, 264)
        Me.GroupBox2.TabIndex = 11
        Me.GroupBox2.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(20, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "recent-days"
        '
        'Period6
        '
        Me.Period6.Location = New System.Drawing.Point(16, 232)
        Me.Period6.Name = "Period6"
        Me.Period6.Size = New System.Drawing.Size(80, 24)
        Me.Period6.TabIndex = 18
        Me.Period6.Text = "360 days"
        '
        'Period5
        '
        Me.Period5.Location = New System.Drawing.Point(16, 216)
        Me.Period5.Name = "Period5"
        Me.Period5.Size = New System.Drawing.Size(80, 24)
        Me.Period5.TabIndex = 17
        Me.Period5.Text = "180 days"
        '
        'Period4
        '
        Me.Period4.Location = New System.Drawing.Point(16, 200)
        Me.Period4.Name = "Period4"
        Me.Period4.Size = New System.Drawing.Size(80, 24)
        Me.Period4.TabIndex = 16
        Me.Period4.Text = "90 days"
        '
        'Label2
        '
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(16, 64)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 8)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "to"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "from"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Period0
        '
        Me.Period0.Checked = True
        Me.Period0.Location = New System.Drawing.Point(16, 104)
        Me.Period0.Name = "Period0"
        Me.Period0.Size = New System.Drawing.Size(88, 16)
        Me.Period0.TabIndex = 13
        Me.Period0.TabStop = True
        Me.Period0.Text = "manual"
        '
        'Period3
        '
        Me.Period3.Location = New System.Drawing.Point(16, 184)
        Me.Period3.Name = "Period3"
        Me.Period3.Size = New System.Drawing.Size(80, 24)
        Me.Period3.TabIndex = 12
        Me.Period3.Text = "30 days"
        '
        'Period2
        '
        Me.Period2.Location = New System.Drawing.Point(16, 168)
        Me.Period2.Name = "Period2"
        Me.Period2.Size = New System.Drawing.Size(80, 24)
        Me.Period2.TabIndex = 11
        Me.Period2.Text = "2 weeks"
        '
        'Period1
        '
        Me.Period1.Location = New System.Drawing.Point(16, 155)
        Me.Period1.Name = "Period1"
        Me.Period1.Size = New System.Drawing.Size(72, 16)
        Me.Period1.TabIndex = 10
        Me.Period1.Text = "1 week"
        '
        'ToDate
        '
        Me.ToDate.ContainingControl = Me
        Me.ToDate.Location = New System.Drawing.Point(16, 72)
        Me.ToDate.Name = "ToDate"
        Me.ToDate.OcxState = CType(resources.GetObject("ToDate.OcxState"), System.Windows.Forms.AxHost.State)
        Me.ToDate.Size = New System.Drawing.Size(89, 17)
        Me.ToDate.TabIndex = 7
        '
        'FromDate
        '
        Me.FromDate.ContainingControl = Me
        Me.FromDate.Location = New System.Drawing.Point(16, 32)
        Me.FromDate.Name = "FromDate"
        Me.FromDate.OcxState = CType(resources.GetObject("FromDate.OcxState"), System.Windows.Forms.AxHost.State)
        Me.FromDate.Size = New System.Drawing.Size(89, 17)
        Me.FromDate.TabIndex = 6
        '
        '_Option1_1
        '
        Me._Option1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.SetIndex(Me._Option1_1, CType(1, Short))
        Me._Option1_1.Location = New System.Drawing.Point(16, 40)
        Me._Option1_1.Name = "_Option1_1"
        Me._Option1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_1.Size = New System.Drawing.Size(112, 17)
        Me._Option1_1.TabIndex = 9
        Me._Option1_1.TabStop = True
        Me._Option1_1.Text = "Entrez Date"
        '
        '_Option1_0
        '
        Me._Option1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Option1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Option1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.SetIndex(Me._Option1_0, CType(0, Short))
        Me._Option1_0.Location = New System.Drawing.Point(16, 16)
        Me._Option1_0.Name = "_Option1_0"
        Me._Option1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Option1_0.Size = New System.Drawing.Size(112, 17)
        Me._Option1_0.TabIndex = 8
        Me._Option1_0.TabStop = True
        Me._Option1_0.Text = "Publication Date"
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Location = New System.Drawing.Point(464, 304)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(160, 33)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "OK"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Combo1, Me.Word1})
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(304, 49)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        '
        'Combo1
        '
        Me.Combo1.BackColor = System.Drawing.SystemColors.Window
        Me.Combo1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo1.Items.AddRange(New Object() {"All Fields", "Title", "Title/Abstract", "Author", "Journal", "UID"})
        Me.Combo1.Location = New System.Drawing.Point(192, 16)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo1.Size = New System.Drawing.Size(105, 20)
        Me.Combo1.TabIndex = 4
        Me.Combo1.Text = "All Fields"
        '
        'Word1
        '
        Me.Word1.AcceptsReturn = True
        Me.Word1.AutoSize = False
        Me.Word1.BackColor = System.Drawing.SystemColors.Window
        Me.Word1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Word1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Word1.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Word1.Location = New System.Drawing.Point(8, 16)
        Me.Word1.MaxLength = 0
        Me.Word1.Name = "Word1"
        Me.Word1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Word1.Size = New System.Drawing.Size(176, 18)
        Me.Word1.TabIndex = 3
        Me.Word1.Text = ""
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Radio1N, Me.Radio1O, Me.Radio1A, Me.Combo2, Me.Word2})
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(0, 48)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(304, 72)
        Me.Frame2.TabIndex = 6
        Me.Frame2.TabStop = False
        '
        'Radio1N
        '
        Me.Radio1N.Location = New System.Drawing.Point(224, 16)
        Me.Radio1N.Name = "Radio1N"
        Me.Radio1N.Size = New System.Drawing.Size(56, 16)
        Me.Radio1N.TabIndex = 7
        Me.Radio1N.Text = "NOT"
        '
        'Radio1O
        '
        Me.Radio1O.Location = New System.Drawing.Point(120, 16)
        Me.Radio1O.Name = "Radio1O"
        Me.Radio1O.Size = New System.Drawing.Size(56, 16)
        Me.Radio1O.TabIndex = 6
        Me.Radio1O.Text = "OR"
        '
        'Radio1A
        '
        Me.Radio1A.Checked = True
        Me.Radio1A.Location = New System.Drawing.Point(16, 16)
        Me.Radio1A.Name = "Radio1A"
        Me.Radio1A.Size = New System.Drawing.Size(56, 16)
        Me.Radio1A.TabIndex = 5
        Me.Radio1A.TabStop = True
        Me.Radio1A.Text = "AND"
        '
        'Combo2
        '
        Me.Combo2.BackColor = System.Drawing.SystemColors.Window
        Me.Combo2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo2.Items.AddRange(New Object() {"All Fields", "Title", "Title/Abstract", "Author", "Journal", "UID"})
        Me.Combo2.Location = New System.Drawing.Point(192, 40)
        Me.Combo2.Name = "Combo2"
        Me.Combo2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo2.Size = New System.Drawing.Size(105, 20)
        Me.Combo2.TabIndex = 4
        Me.Combo2.Text = "All Fields"
        '
        'Word2
        '
        Me.Word2.AcceptsReturn = True
        Me.Word2.AutoSize = False
        Me.Word2.BackColor = System.Drawing.SystemColors.Window
        Me.Word2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Word2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Word2.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Word2.Location = New System.Drawing.Point(8, 40)
        Me.Word2.MaxLength = 0
        Me.Word2.Name = "Word2"
        Me.Word2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Word2.Size = New System.Drawing.Size(176, 18)
        Me.Word2.TabIndex = 3
        Me.Word2.Text = ""
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Radio2N, Me.Radio2O, Me.Radio2A, Me.Combo3, Me.Word3})
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(0, 120)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(304, 72)
        Me.Frame3.TabIndex = 7
        Me.Frame3.TabStop = False
        '
        'Radio2N
        '
        Me.Radio2N.Location = New System.Drawing.Point(224, 16)
        Me.Radio2N.Name = "Radio2N"
        Me.Radio2N.Size = New System.Drawing.Size(56, 16)
        Me.Radio2N.TabIndex = 7
        Me.Radio2N.Text = "NOT"
        '
        'Radio2O
        '
        Me.Radio2O.Location = New System.Drawing.Point(120, 16)
        Me.Radio2O.Name = "Radio2O"
        Me.Radio2O.Size = New System.Drawing.Size(56, 16)
        Me.Radio2O.TabIndex = 6
        Me.Radio2O.Text = "OR"
        '
        'Radio2A
        '
        Me.Radio2A.Checked = True
        Me.Radio2A.Location = New System.Drawing.Point(16, 16)
        Me.Radio2A.Name = "Radio2A"
        Me.Radio2A.Size = New System.Drawing.Size(56, 16)
        Me.Radio2A.TabIndex = 5
        Me.Radio2A.TabStop = True
        Me.Radio2A.Text = "AND"
        '
        'Combo3
        '
        Me.Combo3.BackColor = System.Drawing.SystemColors.Window
        Me.Combo3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo3.Items.AddRange(New Object() {"All Fields", "Title", "Title/Abstract", "Author", "Journal", "UID"})
        Me.Combo3.Location = New System.Drawing.Point(192, 40)
        Me.Combo3.Name = "Combo3"
        Me.Combo3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo3.Size = New System.Drawing.Size(105, 20)
        Me.Combo3.TabIndex = 4
        Me.Combo3.Text = "All Fields"
        '
        'Word3
        '
        Me.Word3.AcceptsReturn = True
        Me.Word3.AutoSize = False
        Me.Word3.BackColor = System.Drawing.SystemColors.Window
        Me.Word3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Word3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Word3.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Word3.Location = New System.Drawing.Point(8, 40)
        Me.Word3.MaxLength = 0
        Me.Word3.Name = "Word3"
        Me.Word3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Word3.Size = New System.Drawing.Size(176, 18)
        Me.Word3.TabIndex = 3
        Me.Word3.Text = ""
        '
        'Frame4
        '
        Me.Frame4.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4.Controls.AddRange(New System.Windows.Forms.Control() {Me.Radio3N, Me.Radio3O, Me.Radio3A, Me.Combo4, Me.Word4})
        Me.Frame4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4.Location = New System.Drawing.Point(0, 192)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4.Size = New System.Drawing.Size(304, 72)
        Me.Frame4.TabIndex = 8
        Me.Frame4.TabStop = False
        '
        'Radio3N
        '
        Me.Radio3N.Location = New System.Drawing.Point(224, 16)
        Me.Radio3N.Name = "Radio3N"
        Me.Radio3N.Size = New System.Drawing.Size(56, 16)
        Me.Radio3N.TabIndex = 7
        Me.Radio3N.Text = "NOT"
        '
        'Radio3O
        '
        Me.Radio3O.Location = New System.Drawing.Point(120, 16)
        Me.Radio3O.Name = "Radio3O"
        Me.Radio3O.Size = New System.Drawing.Size(56, 16)
        Me.Radio3O.TabIndex = 6
        Me.Radio3O.Text = "OR"
        '
        'Radio3A
        '
        Me.Radio3A.Checked = True
        Me.Radio3A.Location = New System.Drawing.Point(16, 16)
        Me.Radio3A.Name = "Radio3A"
        Me.Radio3A.Size = New System.Drawing.Size(56, 16)
        Me.Radio3A.TabIndex = 5
        Me.Radio3A.TabStop = True
        Me.Radio3A.Text = "AND"
        '
        'Combo4
        '
        Me.Combo4.BackColor = System.Drawing.SystemColors.Window
        Me.Combo4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo4.Items.AddRange(New Object() {"All Fields", "Title", "Title/Abstract", "Author", "Journal", "UID"})
        Me.Combo4.Location = New System.Drawing.Point(192, 40)
        Me.Combo4.Name = "Combo4"
        Me.Combo4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo4.Size = New System.Drawing.Size(105, 20)
        Me.Combo4.TabIndex = 4
        Me.Combo4.Text = "All Fields"
        '
        'Word4
        '
        Me.Word4.AcceptsReturn = True
        Me.Word4.AutoSize = False
        Me.Word4.BackColor = System.Drawing.SystemColors.Window
        Me.Word4.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Word4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Word4.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Word4.Location = New System.Drawing.Point(8, 40)
        Me.Word4.MaxLength = 0
        Me.Word4.Name = "Word4"
        Me.Word4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Word4.Size = New System.Drawing.Size(176, 18)
        Me.Word4.TabIndex = 3
        Me.Word4.Text = ""
        '
        'Frame5
        '
        Me.Frame5.BackColor = System.Drawing.SystemColors.Control
        Me.Frame5.Controls.AddRange(New System.Windows.Forms.Control() {Me.Radio4N, Me.Radio4O, Me.Radio4A, Me.Combo5, Me.Word5})
        Me.Frame5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame5.Location = New System.Drawing.Point(0, 264)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame5.Size = New System.Drawing.Size(304, 72)
        Me.Frame5.TabIndex = 9
        Me.Frame5.TabStop = False
        '
        'Radio4N
        '
        Me.Radio4N.Location = New System.Drawing.Point(224, 16)
        Me.Radio4N.Name = "Radio4N"
        Me.Radio4N.Size = New System.Drawing.Size(56, 16)
        Me.Radio4N.TabIndex = 7
        Me.Radio4N.Text = "NOT"
        '
        'Radio4O
        '
        Me.Radio4O.Location = New System.Drawing.Point(120, 16)
        Me.Radio4O.Name = "Radio4O"
        Me.Radio4O.Size = New System.Drawing.Size(56, 16)
        Me.Radio4O.TabIndex = 6
        Me.Radio4O.Text = "OR"
        '
        'Radio4A
        '
        Me.Radio4A.Checked = True
        Me.Radio4A.Location = New System.Drawing.Point(16, 16)
        Me.Radio4A.Name = "Radio4A"
        Me.Radio4A.Size = New System.Drawing.Size(56, 16)
        Me.Radio4A.TabIndex = 5
        Me.Radio4A.TabStop = True
        Me.Radio4A.Text = "AND"
        '
        'Combo5
        '
        Me.Combo5.BackColor = System.Drawing.SystemColors.Window
        Me.Combo5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Combo5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Combo5.Items.AddRange(New Object() {"All Fields", "Title", "Title/Abstract", "Author", "Journal", "UID"})
        Me.Combo5.Location = New System.Drawing.Point(192, 40)
        Me.Combo5.Name = "Combo5"
        Me.Combo5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Combo5.Size = New System.Drawing.Size(105, 20)
        Me.Combo5.TabIndex = 4
        Me.Combo5.Text = "All Fields"
        '
        'Word5
        '
        Me.Word5.AcceptsReturn = True
        Me.Word5.AutoSize = False
        Me.Word5.BackColor = System.Drawing.SystemColors.Window
        Me.Word5.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Word5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Word5.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Word5.Location = New System.Drawing.Point(8, 40)
        Me.Word5.MaxLength = 0
        Me.Word5.Name = "Word5"
        Me.Word5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Word5.Size = New System.Drawing.Size(176, 18)
        Me.Word5.TabIndex = 3
        Me.Word5.Text = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.ComboAge, Me.ComboSub, Me.ComboHu, Me.ComboGender, Me.ComboTypes})
        Me.GroupBox1.Location = New System.Drawing.Point(456, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(168, 176)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'ComboAge
        '
        Me.ComboAge.Items.AddRange(New Object() {"Ages", "All Infant: birth-23 months", "All Child: 0-18 years", "All Adults: 19+ years", "Newborn: birth-1 month", "Infant: 1-23 months", "Preschool Child: 2-5 years", "Child: 6-12 years", "Adolescent: 13- 18 years", "Adult: 19-44 years", "Middle Aged: 45-64 years", "Aged: 65+ years", "80 and over: 80+ years"})
        Me.ComboAge.Location = New System.Drawing.Point(8, 144)
        Me.ComboAge.Name = "ComboAge"
        Me.ComboAge.Size = New System.Drawing.Size(152, 20)
        Me.ComboAge.TabIndex = 4
        Me.ComboAge.Text = "Ages"
        '
        'ComboSub
        '
        Me.ComboSub.Items.AddRange(New Object() {"Subsets", "AIDS", "Bioethics", "Complementary Medicine", "Core clinical journals", "Dental journals", "History of Medicine", "MEDLINE", "Nursing journals", "In process", "Publisher", "PubMed Central", "Space Life Sciences", "Toxicology"})
        Me.ComboSub.Location = New System.Drawing.Point(8, 48)
        Me.ComboSub.Name = "ComboSub"
        Me.ComboSub.Size = New System.Drawing.Size(152, 20)
        Me.ComboSub.TabIndex = 3
        Me.ComboSub.Text = "Subsets"
        '
        'ComboHu
        '
        Me.ComboHu.Items.AddRange(New Object() {"Human or Animal", "Human", "Animal"})
        Me.ComboHu.Location = New System.Drawing.Point(8, 80)
        Me.ComboHu.Name = "ComboHu"
        Me.ComboHu.Size = New System.Drawing.Size(152, 20)
        Me.ComboHu.TabIndex = 2
        Me.ComboHu.Text = "Human or Animal"
        '
        'ComboGender
        '
        Me.ComboGender.Items.AddRange(New Object() {"Gender", "Male", "Female"})
        Me.ComboGender.Location = New System.Drawing.Point(8, 112)
        Me.ComboGender.Name = "ComboGender"
        Me.ComboGender.Size = New System.Drawing.Size(152, 20)
        Me.ComboGender.TabIndex = 1
        Me.ComboGender.Text = "Gender"
        '
        'ComboTypes
        '
        Me.ComboTypes.Items.AddRange(New Object() {"Publication Types", "Clinical Trial", "Editorial", "Letter", "Meta-Analysis", "Practice Guideline", "Randomized Controlled Trial", "Review"})
        Me.ComboTypes.Location = New System.Drawing.Point(8, 16)
        Me.ComboTypes.Name = "ComboTypes"
        Me.ComboTypes.Size = New System.Drawing.Size(152, 20)
        Me.ComboTypes.TabIndex = 0
        Me.ComboTypes.Text = "Publication Types"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(48, 384)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(280, 19)
        Me.TextBox1.TabIndex = 11
        Me.TextBox1.Text = "TextBox1"
        '
        'Keywordfrm
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(632, 341)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TextBox1, Me.GroupBox1, Me.Frame5, Me.Frame4, Me.Frame3, Me.Frame2, Me.Frame11, Me.Command1, Me.Frame1})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Keywordfrm"
        Me.Text = "EasyQueryGenerator"
        Me.Frame11.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.ToDate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FromDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame1.ResumeLayout(False)
        CType(Me.Option1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame2.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame4.ResumeLayout(False)
        Me.Frame5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboHu As System.Windows.Forms.ComboBox
    Friend WithEvents ComboGender As System.Windows.Forms.ComboBox
    Friend WithEvents ComboSub As System.Windows.Forms.ComboBox
    Friend WithEvents ComboAge As System.Windows.Forms.ComboBox
    Friend WithEvents Period5 As System.Windows.Forms.RadioButton
    Friend WithEvents Period6 As System.Windows.Forms.RadioButton
    Friend WithEvents Period4 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Period0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Period3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Period2 As System.Windows.Forms.RadioButton
    Friend WithEvents Period1 As System.Windows.Forms.RadioButton
    Public WithEvents _Option1_1 As System.Windows.Forms.RadioButton
    Public WithEvents _Option1_0 As System.Windows.Forms.RadioButton
    Public WithEvents FromDate As AxMSComCtl2.AxDTPicker
    Public WithEvents ToDate As AxMSComCtl2.AxDTPicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents Word1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Option1 As Microsoft.VisualBasic.Compatibility.VB6.RadioButtonArray
    Public WithEvents Frame11 As System.Windows.Forms.GroupBox
    Friend WithEvents ComboTypes As System.Windows.Forms.ComboBox
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents Combo2 As System.Windows.Forms.ComboBox
    Public WithEvents Word2 As System.Windows.Forms.TextBox
    Public WithEvents Word5 As System.Windows.Forms.TextBox
    Friend WithEvents Radio1A As System.Windows.Forms.RadioButton
    Friend WithEvents Radio1O As System.Windows.Forms.RadioButton
    Friend WithEvents Radio1N As System.Windows.Forms.RadioButton
    Public WithEvents Frame3 As System.Windows.Forms.GroupBox
    Public WithEvents Combo5 As System.Windows.Forms.ComboBox
    Friend WithEvents Radio2O As System.Windows.Forms.RadioButton
    Friend WithEvents Radio2A As System.Windows.Forms.RadioButton
    Friend WithEvents Radio2N As System.Windows.Forms.RadioButton
    Friend WithEvents Radio4A As System.Windows.Forms.RadioButton
    Public WithEvents Combo3 As System.Windows.Forms.ComboBox
    Public WithEvents Word3 As System.Windows.Forms.TextBox
    Friend WithEvents Radio4O As System.Windows.Forms.RadioButton
    Public WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Radio3N As System.Windows.Forms.RadioButton
    Friend WithEvents Radio3O As System.Windows.Forms.RadioButton
    Friend WithEvents Radio4N As System.Windows.Forms.RadioButton
    Friend WithEvents Radio3A As System.Windows.Forms.RadioButton
    Public WithEvents Combo4 As System.Windows.Forms.ComboBox
    Public WithEvents Frame5 As System.Windows.Forms.GroupBox
    Public WithEvents Word4 As System.Windows.Forms.TextBox
End Class
