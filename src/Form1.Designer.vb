Partial Class Form1
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Grid1 As AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
    Public WithEvents Winsock1 As AxMSWinsockLib.AxWinsock
    Public WithEvents PosLabel As System.Windows.Forms.Label
    Public WithEvents PageLabel As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents MaxNum As System.Windows.Forms.TextBox
    Public WithEvents PageTx As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Query As System.Windows.Forms.TextBox
    Friend WithEvents ComboRoutine1 As System.Windows.Forms.ComboBox
    Public WithEvents KeyWord As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents AddTx As System.Windows.Forms.Button
    Friend WithEvents DelTx As System.Windows.Forms.Button
    Friend WithEvents ExcelBut As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Form1))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.KeyWord = New System.Windows.Forms.Button
        Me.Grid1 = New AxMSHierarchicalFlexGridLib.AxMSHFlexGrid
        Me.Winsock1 = New AxMSWinsockLib.AxWinsock
        Me.PosLabel = New System.Windows.Forms.Label
        Me.PageLabel = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.MaxNum = New System.Windows.Forms.TextBox
        Me.PageTx = New System.Windows.Forms.TextBox
        Me.Query = New System.Windows.Forms.TextBox
        Me.ComboRoutine1 = New System.Windows.Forms.ComboBox
        Me.AddTx = New System.Windows.Forms.Button
        Me.DelTx = New System.Windows.Forms.Button
        Me.ExcelBut = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Command3 = New System.Windows.Forms.Button
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Winsock1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'KeyWord
        '
        Me.KeyWord.BackColor = System.Drawing.SystemColors.Control
        Me.KeyWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyWord.ForeColor = System.Drawing.Color.Black
        Me.KeyWord.Location = New System.Drawing.Point(240, 32)
        Me.KeyWord.Name = "KeyWord"
        Me.KeyWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.KeyWord.Size = New System.Drawing.Size(128, 24)
        Me.KeyWord.TabIndex = 11
        Me.KeyWord.Text = "Query Details"
        '
        'Grid1
        '
        Me.Grid1.DataSource = Nothing
        Me.Grid1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Grid1.Location = New System.Drawing.Point(0, 133)
        Me.Grid1.Name = "Grid1"
        Me.Grid1.OcxState = CType(resources.GetObject("Grid1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Grid1.Size = New System.Drawing.Size(912, 352)
        Me.Grid1.TabIndex = 0
        '
        'Winsock1
        '
        Me.Winsock1.Enabled = True
        Me.Winsock1.Location = New System.Drawing.Point(160, 136)
        Me.Winsock1.Name = "Winsock1"
        Me.Winsock1.OcxState = CType(resources.GetObject("Winsock1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Winsock1.Size = New System.Drawing.Size(28, 28)
        Me.Winsock1.TabIndex = 12
        '
        'PosLabel
        '
        Me.PosLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PosLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.PosLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PosLabel.Location = New System.Drawing.Point(8, 104)
        Me.PosLabel.Name = "PosLabel"
        Me.PosLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PosLabel.Size = New System.Drawing.Size(224, 16)
        Me.PosLabel.TabIndex = 10
        '
        'PageLabel
        '
        Me.PageLabel.BackColor = System.Drawing.SystemColors.Control
        Me.PageLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.PageLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PageLabel.Location = New System.Drawing.Point(8, 88)
        Me.PageLabel.Name = "PageLabel"
        Me.PageLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PageLabel.Size = New System.Drawing.Size(224, 16)
        Me.PageLabel.TabIndex = 9
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label3, Me.Label2, Me.MaxNum, Me.PageTx})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 32)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(224, 40)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(120, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 16)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Show"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Page"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'MaxNum
        '
        Me.MaxNum.AcceptsReturn = True
        Me.MaxNum.AutoSize = False
        Me.MaxNum.BackColor = System.Drawing.SystemColors.Window
        Me.MaxNum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.MaxNum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.MaxNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.MaxNum.Location = New System.Drawing.Point(160, 16)
        Me.MaxNum.MaxLength = 0
        Me.MaxNum.Name = "MaxNum"
        Me.MaxNum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.MaxNum.Size = New System.Drawing.Size(57, 18)
        Me.MaxNum.TabIndex = 4
        Me.MaxNum.Text = "40"
        '
        'PageTx
        '
        Me.PageTx.AcceptsReturn = True
        Me.PageTx.AutoSize = False
        Me.PageTx.BackColor = System.Drawing.SystemColors.Window
        Me.PageTx.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.PageTx.ForeColor = System.Drawing.SystemColors.WindowText
        Me.PageTx.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.PageTx.Location = New System.Drawing.Point(48, 16)
        Me.PageTx.MaxLength = 0
        Me.PageTx.Name = "PageTx"
        Me.PageTx.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PageTx.Size = New System.Drawing.Size(57, 18)
        Me.PageTx.TabIndex = 3
        Me.PageTx.Text = "2"
        '
        'Query
        '
        Me.Query.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Query.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.Query.Location = New System.Drawing.Point(3, 15)
        Me.Query.Multiline = True
        Me.Query.Name = "Query"
        Me.Query.Size = New System.Drawing.Size(394, 78)
        Me.Query.TabIndex = 15
        Me.Query.Text = ""
        '
        'ComboRoutine1
        '
        Me.ComboRoutine1.Location = New System.Drawing.Point(240, 8)
        Me.ComboRoutine1.Name = "ComboRoutine1"
        Me.ComboRoutine1.Size = New System.Drawing.Size(672, 20)
        Me.ComboRoutine1.TabIndex = 16
        Me.ComboRoutine1.Text = "Routine List"
        '
        'AddTx
        '
        Me.AddTx.Location = New System.Drawing.Point(376, 32)
        Me.AddTx.Name = "AddTx"
        Me.AddTx.Size = New System.Drawing.Size(128, 24)
        Me.AddTx.TabIndex = 17
        Me.AddTx.Text = "Add to Routine"
        '
        'DelTx
        '
        Me.DelTx.Location = New System.Drawing.Point(376, 64)
        Me.DelTx.Name = "DelTx"
        Me.DelTx.Size = New System.Drawing.Size(128, 24)
        Me.DelTx.TabIndex = 18
        Me.DelTx.Text = "Delete from Routine"
        '
        'ExcelBut
        '
        Me.ExcelBut.Location = New System.Drawing.Point(240, 64)
        Me.ExcelBut.Name = "ExcelBut"
        Me.ExcelBut.Size = New System.Drawing.Size(128, 24)
        Me.ExcelBut.TabIndex = 19
        Me.ExcelBut.Text = "Output Excel"
        '
        'LinkLabel1
        '
        Me.LinkLabel1.Location = New System.Drawing.Point(240, 96)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(240, 16)
        Me.LinkLabel1.TabIndex = 20
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Check the latest version of EasyPubMed. "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Query})
        Me.GroupBox2.Location = New System.Drawing.Point(512, 32)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(400, 96)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Query"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightSkyBlue
        Me.Button1.Location = New System.Drawing.Point(128, 8)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(104, 24)
        Me.Button1.TabIndex = 22
        Me.Button1.Text = "Routine Search"
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.Color.SpringGreen
        Me.Command3.Location = New System.Drawing.Point(8, 8)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(112, 24)
        Me.Command3.TabIndex = 23
        Me.Command3.Text = "Search"
        '
        'Form1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(912, 485)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.Command3, Me.Button1, Me.GroupBox2, Me.LinkLabel1, Me.ExcelBut, Me.DelTx, Me.AddTx, Me.ComboRoutine1, Me.GroupBox1, Me.KeyWord, Me.Grid1, Me.Winsock1, Me.PosLabel, Me.PageLabel})
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "Form1"
        Me.Text = "Bririno Melveto -- EasyPubMed --"
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Winsock1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
