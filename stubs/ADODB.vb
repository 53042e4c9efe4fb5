' Stand-in for ADO (ADODB.Connection and Recordset) with the Jet provider on an Excel file, which
' are Windows only. The connection opens the .xls named by "Data Source" with NPOI; a recordset on
' "Sheet1$" takes the sheet's first row as its field names; Update appends the new record as a row,
' and closing the connection writes the file.
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace ADODB
    Public Enum CursorTypeEnum
        adOpenDynamic = 2
    End Enum

    Public Enum LockTypeEnum
        adLockOptimistic = 3
    End Enum

    Public Enum CommandTypeEnum
        adCmdTableDirect = 512
    End Enum

    Public Class [Property]
        Public Property Value As Object
    End Class

    Public Class Connection
        Public Property Provider As String
        Private ReadOnly Props As New Dictionary(Of String, [Property])(StringComparer.OrdinalIgnoreCase)
        Friend Book As HSSFWorkbook

        Public ReadOnly Property Properties(ByVal name As String) As [Property]
            Get
                If Not Props.ContainsKey(name) Then Props(name) = New [Property]()
                Return Props(name)
            End Get
        End Property

        Public Sub Open()
            Using file As New IO.FileStream(CStr(Properties("Data Source").Value), IO.FileMode.Open, IO.FileAccess.Read)
                Book = New HSSFWorkbook(file)
            End Using
        End Sub

        Public Sub Close()
            Using file As New IO.FileStream(CStr(Properties("Data Source").Value), IO.FileMode.Create)
                Book.Write(file)
            End Using
            Book = Nothing
        End Sub
    End Class

    Public Class Field
        Public Property Value As Object
    End Class

    Public Class Recordset
        Public Property Source As String
        Public Property ActiveConnection As Connection
        Public Property CursorType As CursorTypeEnum
        Public Property LockType As LockTypeEnum
        Private Sheet As ISheet
        Private ReadOnly Names As New List(Of String)
        Private Record As Field()

        ''' <summary>Opens the sheet named by Source ("Sheet1$"); its first row gives the field names.</summary>
        Public Sub Open(Optional ByVal Options As CommandTypeEnum = CommandTypeEnum.adCmdTableDirect)
            Sheet = ActiveConnection.Book.GetSheet(Source.TrimEnd("$"c))
            Names.Clear()
            For Each cell As ICell In Sheet.GetRow(0).Cells
                Names.Add(cell.StringCellValue)
            Next
        End Sub

        Public Sub AddNew()
            Record = New Field(Names.Count - 1) {}
            For i As Integer = 0 To Names.Count - 1
                Record(i) = New Field()
            Next
        End Sub

        Public ReadOnly Property Fields(ByVal name As String) As Field
            Get
                Dim i As Integer = Names.IndexOf(name)
                If i < 0 Then Throw New System.Runtime.InteropServices.COMException("Item cannot be found in the collection corresponding to the requested name or ordinal.", &H800A0CC1)
                Return Record(i)
            End Get
        End Property

        ''' <summary>Appends the record begun by AddNew below the last row.</summary>
        Public Sub Update()
            Dim row As IRow = Sheet.CreateRow(Sheet.LastRowNum + 1)
            For i As Integer = 0 To Names.Count - 1
                row.CreateCell(i).SetCellValue(CStr(Record(i).Value))
            Next
            Record = Nothing
        End Sub

        Public Sub MoveLast()
        End Sub

        Public Sub Close()
            Sheet = Nothing
        End Sub
    End Class
End Namespace
