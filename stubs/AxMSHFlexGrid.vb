' Stand-in for the ActiveX MSHFlexGrid (AxMSHierarchicalFlexGridLib.AxMSHFlexGrid), which is
' Windows only. A DataGridView shows the cells; row 0 is the fixed header row and is shown as the
' column headers. Columns appear as Col or ColWidth first names them.
Namespace AxMSHierarchicalFlexGridLib
    Public Class AxMSHFlexGrid
        Inherits UserControl
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly View As New DataGridView()
        Private RowValue, ColValue As Integer
        Public Property DataSource As Object
        Public Property OcxState As AxHost.State
        Public Event DblClick As EventHandler

        Public Sub New()
            View.Dock = DockStyle.Fill
            View.ReadOnly = True
            View.RowHeadersVisible = False
            View.AllowUserToAddRows = False
            View.SelectionMode = DataGridViewSelectionMode.CellSelect
            Controls.Add(View)
            ' A new MSHFlexGrid has two rows and two columns.
            Rows = 2
            EnsureCols(2)
            ' A click on a cell or a header makes it the current cell.
            AddHandler View.MouseDown, Sub(s, e)
                                           Dim hit As DataGridView.HitTestInfo = View.HitTest(e.X, e.Y)
                                           If hit.ColumnIndex < 0 Then Return
                                           RowValue = hit.RowIndex + 1
                                           ColValue = hit.ColumnIndex
                                       End Sub
            AddHandler View.DoubleClick, Sub(s, e) RaiseEvent DblClick(Me, EventArgs.Empty)
        End Sub

        Private Sub EnsureCols(ByVal count As Integer)
            Do While View.Columns.Count < count
                View.Columns(View.Columns.Add("C" & View.Columns.Count, "")).SortMode = DataGridViewColumnSortMode.NotSortable
            Loop
        End Sub

        ''' <summary>All rows, the fixed header row included.</summary>
        Public Property Rows As Integer
            Get
                Return View.RowCount + 1
            End Get
            Set(ByVal value As Integer)
                EnsureCols(1)
                View.RowCount = value - 1
                RowValue = Math.Min(RowValue, value - 1)
            End Set
        End Property

        Public Property Row As Integer
            Get
                Return RowValue
            End Get
            Set(ByVal value As Integer)
                RowValue = value
            End Set
        End Property

        Public Property Col As Integer
            Get
                Return ColValue
            End Get
            Set(ByVal value As Integer)
                EnsureCols(value + 1)
                ColValue = value
            End Set
        End Property

        ''' <summary>The cell at Row and Col.</summary>
        Public Overrides Property Text As String
            Get
                If RowValue = 0 Then Return View.Columns(ColValue).HeaderText
                Return Convert.ToString(View.Rows(RowValue - 1).Cells(ColValue).Value)
            End Get
            Set(ByVal value As String)
                If RowValue = 0 Then
                    View.Columns(ColValue).HeaderText = value
                Else
                    View.Rows(RowValue - 1).Cells(ColValue).Value = value
                End If
            End Set
        End Property

        ''' <summary>Column width in twips, 15 to a pixel.</summary>
        Public Property ColWidth(ByVal index As Integer, Optional ByVal band As Integer = 0) As Integer
            Get
                EnsureCols(index + 1)
                Return View.Columns(index).Width * 15
            End Get
            Set(ByVal value As Integer)
                EnsureCols(index + 1)
                View.Columns(index).Width = value \ 15
            End Set
        End Property

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
