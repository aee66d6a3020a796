' Stand-in for Excel's "Excel.Application" automation object, which ExportToExcel in src/Form1.vb
' makes with CreateObject and drives late-bound. It holds only the members that ExportToExcel
' calls, keeps the cells in memory and hands the writing of the workbook on to NPOI.
Imports System.IO
Imports System.Runtime.InteropServices
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel
Imports NPOI.XSSF.UserModel

<ProgId("Excel.Application")>
Public Class Application

    Friend ActiveSheet As Worksheet
    Friend Sheets As New List(Of Worksheet)

    Public Property SheetsInNewWorkbook As Integer = 1

    Public ReadOnly Property Workbooks As New Workbooks(Me)

    Public ReadOnly Property Worksheets(Index As Integer) As Worksheet
        Get
            Return Sheets(Index - 1)
        End Get
    End Property

    Public ReadOnly Property Cells(RowIndex As Integer, ColumnIndex As Integer) As Range
        Get
            Return New Range(ActiveSheet, RowIndex, ColumnIndex)
        End Get
    End Property

    Public ReadOnly Property ActiveCell As Range
        Get
            ' A fixed cell A1 in this stub, whatever was selected; in Excel, ActiveCell is the
            ' active cell of the active window.
            Return New Range(ActiveSheet, 1, 1)
        End Get
    End Property
End Class

Public Class Workbooks

    Private ReadOnly mApplication As Application

    Friend Sub New(application As Application)
        mApplication = application
    End Sub

    ''' <summary>Starts a new workbook of SheetsInNewWorkbook sheets, the first one active.</summary>
    Public Sub Add()
        Dim book As New List(Of Worksheet)
        For i = 1 To mApplication.SheetsInNewWorkbook
            book.Add(New Worksheet(mApplication, book, "Sheet" & i))
        Next
        ' This replaces the open sheets, while Excel's Workbooks.Add opens another workbook
        ' alongside those already open.
        mApplication.Sheets = book
        mApplication.ActiveSheet = book(0)
    End Sub
End Class

Public Class Worksheet

    Private ReadOnly mApplication As Application
    Private ReadOnly mBook As List(Of Worksheet)
    Private ReadOnly mName As String
    Friend ReadOnly Values As New Dictionary(Of Integer, Dictionary(Of Integer, Object))
    Friend ReadOnly BoldRows As New HashSet(Of Integer)

    Friend Sub New(application As Application, book As List(Of Worksheet), name As String)
        mApplication = application
        mBook = book
        mName = name
    End Sub

    Public Sub [Select]()
        mApplication.ActiveSheet = Me
    End Sub

    ''' <summary>Writes the whole workbook: .xls for FileFormat 56 (xlExcel8), else .xlsx, as with
    ''' 51 (xlOpenXMLWorkbook), which is also Excel's default when no FileFormat is given.</summary>
    Public Sub SaveAs(Filename As String, Optional FileFormat As Integer = 51)
        Dim workbook As IWorkbook = If(FileFormat = 56, New HSSFWorkbook(), CType(New XSSFWorkbook(), IWorkbook))
        Dim boldStyle = workbook.CreateCellStyle()
        Dim boldFont = workbook.CreateFont()
        boldFont.IsBold = True
        boldStyle.SetFont(boldFont)
        For Each sheet In mBook
            Dim target = workbook.CreateSheet(sheet.mName)
            For Each row In sheet.Values
                Dim targetRow = target.CreateRow(row.Key - 1)
                For Each cell In row.Value
                    Dim targetCell = targetRow.CreateCell(cell.Key - 1)
                    ' Every value is stored as text here, numbers included, whereas Excel keeps a
                    ' number assigned to Value as a number.
                    If Not IsDBNull(cell.Value) Then targetCell.SetCellValue(CStr(cell.Value))
                    If sheet.BoldRows.Contains(row.Key) Then targetCell.CellStyle = boldStyle
                Next
            Next
        Next
        Using stream As New FileStream(Filename, FileMode.Create, FileAccess.Write)
            workbook.Write(stream)
        End Using
    End Sub
End Class

Public Class Range

    Private ReadOnly mSheet As Worksheet
    Private ReadOnly mRow As Integer
    Private ReadOnly mColumn As Integer

    Friend Sub New(sheet As Worksheet, row As Integer, column As Integer)
        mSheet = sheet
        mRow = row
        mColumn = column
    End Sub

    ''' <summary>
    ''' Write-only in this stub; Excel's Range.Value can also be read.
    ''' </summary>
    Public WriteOnly Property Value As Object
        Set(value As Object)
            If Not mSheet.Values.ContainsKey(mRow) Then mSheet.Values(mRow) = New Dictionary(Of Integer, Object)
            mSheet.Values(mRow)(mColumn) = value
        End Set
    End Property

    Public ReadOnly Property EntireRow As Range
        Get
            Return New Range(mSheet, mRow, 0)
        End Get
    End Property

    ''' <summary>The font of the range's row: ExportToExcel reaches it only through EntireRow.</summary>
    Public ReadOnly Property Font As Font
        Get
            Return New Font(mSheet, mRow)
        End Get
    End Property

    Public ReadOnly Property Worksheet As Worksheet
        Get
            Return mSheet
        End Get
    End Property
End Class

Public Class Font

    Private ReadOnly mSheet As Worksheet
    Private ReadOnly mRow As Integer

    Friend Sub New(sheet As Worksheet, row As Integer)
        mSheet = sheet
        mRow = row
    End Sub

    Public WriteOnly Property Bold As Boolean
        Set(value As Boolean)
            If value Then mSheet.BoldRows.Add(mRow) Else mSheet.BoldRows.Remove(mRow)
        End Set
    End Property
End Class
