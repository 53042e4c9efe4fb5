' Stand-in for Excel (ProgId Excel.Application), a host program not to be had here. The
' workbook is a real Excel 97 workbook made with NPOI; SaveAs writes it as an .xls file.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace Excel
    <System.Runtime.InteropServices.ProgId("Excel.Application")>
    Public Class Application
        Public ReadOnly Property Workbooks As New Workbooks(Me)
        Public Property ScreenUpdating As Boolean = True
        Public Property Visible As Boolean

        Public Sub Quit()
        End Sub
    End Class

    Public Class Workbooks
        Private ReadOnly Owner As Application

        Public Sub New(ByVal owner As Application)
            Me.Owner = owner
        End Sub

        ''' <summary>A new workbook holding one empty sheet, Sheet1.</summary>
        Public Function Add() As Workbook
            Return New Workbook(Owner)
        End Function

        Public Sub Close()
        End Sub
    End Class

    Public Class Workbook
        Private ReadOnly Book As New HSSFWorkbook()
        Private ReadOnly Sheets As New List(Of Worksheet)

        Public Sub New(ByVal owner As Application)
            Sheets.Add(New Worksheet(owner, Book, Book.CreateSheet("Sheet1")))
        End Sub

        ''' <summary>The sheet at a 1-based index.</summary>
        Public ReadOnly Property Worksheets(ByVal index As Integer) As Object
            Get
                Return Sheets(index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Public ReadOnly Property Application As Application
        Private ReadOnly Book As HSSFWorkbook
        Private ReadOnly Sheet As ISheet

        Public Sub New(ByVal application As Application, ByVal book As HSSFWorkbook, ByVal sheet As ISheet)
            Me.Application = application
            Me.Book = book
            Me.Sheet = sheet
        End Sub

        ''' <summary>The value of the cell at a 1-based row and column.</summary>
        Public Property Cells(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Object
            Get
                Dim row As IRow = Sheet.GetRow(rowIndex - 1)
                If row Is Nothing OrElse row.GetCell(columnIndex - 1) Is Nothing Then Return Nothing
                Return row.GetCell(columnIndex - 1).ToString()
            End Get
            Set(ByVal value As Object)
                Dim row As IRow = If(Sheet.GetRow(rowIndex - 1), Sheet.CreateRow(rowIndex - 1))
                row.CreateCell(columnIndex - 1).SetCellValue(CStr(value))
            End Set
        End Property

        ''' <summary>Writes the whole workbook to the file as an Excel 97 .xls.</summary>
        Public Sub SaveAs(ByVal filename As String)
            Using file As New IO.FileStream(filename, IO.FileMode.Create)
                Book.Write(file)
            End Using
        End Sub
    End Class
End Namespace
