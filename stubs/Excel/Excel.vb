' Plain stand-in for Microsoft Excel, which can't be had here: only the members that Form1 calls
' late-bound after CreateObject("excel.application"). SaveAs writes a real .xls through NPOI.
<Runtime.InteropServices.ProgId("Excel.Application")>
Public Class Application
    Public Property ScreenUpdating As Boolean = True
    Public Property DisplayAlerts As Boolean = True
    Public ReadOnly Property Workbooks As New Workbooks()

    Public Sub Quit()
    End Sub
End Class

Public Class Workbooks
    Public Function Add() As Workbook
        Return New Workbook()
    End Function
End Class

Public Class Workbook
    Private ReadOnly book As New NPOI.HSSF.UserModel.HSSFWorkbook()
    Public ReadOnly Property Worksheets As Worksheets

    Public Sub New()
        book.CreateSheet("Foglio1")
        Worksheets = New Worksheets(book)
    End Sub

    Public Sub SaveAs(ByVal filename As String)
        Using file = IO.File.Create(filename)
            book.Write(file)
        End Using
    End Sub

    Public Sub Close(ByVal saveChanges As Boolean)
        book.Close()
    End Sub
End Class

' The workbook's sheets, indexed from 1.
Public Class Worksheets
    Private ReadOnly book As NPOI.SS.UserModel.IWorkbook

    Public Sub New(ByVal book As NPOI.SS.UserModel.IWorkbook)
        Me.book = book
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
        Get
            Return New Worksheet(book.GetSheetAt(index - 1))
        End Get
    End Property
End Class

Public Class Worksheet
    Private ReadOnly sheet As NPOI.SS.UserModel.ISheet

    Public Sub New(ByVal sheet As NPOI.SS.UserModel.ISheet)
        Me.sheet = sheet
    End Sub

    ' Rows and columns are numbered from 1, as in Excel.
    Public WriteOnly Property Cells(ByVal row As Integer, ByVal column As Integer) As Object
        Set(ByVal value As Object)
            Dim sheetRow = If(sheet.GetRow(row - 1), sheet.CreateRow(row - 1))
            sheetRow.CreateCell(column - 1).SetCellValue(CStr(value))
        End Set
    End Property
End Class
