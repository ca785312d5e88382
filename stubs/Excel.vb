' STAND-IN for Excel's interop (a host program that Linux lacks): the members pbRun_Click calls.
' Cells keep their values and bold flags in memory; SaveAs writes a real .xlsx through ClosedXML.
Imports System.Collections.Generic
Imports ClosedXML.Excel

Namespace Global.Microsoft.Office.Interop.Excel

    Public Class Font
        Public Property Bold As Boolean
    End Class

    ''' <summary>One cell: its value and font.</summary>
    Public Class Range
        Public Property Value As Object
        Public ReadOnly Property Font As New Font
    End Class

    ''' <summary>A sheet's cells, addressed (row, column) from 1.</summary>
    Public Class Cells
        Friend ReadOnly Items As New Dictionary(Of Tuple(Of Integer, Integer), Range)

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Dim key As Tuple(Of Integer, Integer) = Tuple.Create(row, col)
                If Not Items.ContainsKey(key) Then Items(key) = New Range
                Return Items(key)
            End Get
            Set(ByVal value As Object)
                CType(Item(row, col), Range).Value = value
            End Set
        End Property
    End Class

    Public Class Columns
        Friend AutoFitted As Boolean
        Public Sub AutoFit()
            AutoFitted = True
        End Sub
    End Class

    Public Class Worksheet
        Public Property Name As String = "Sheet1"
        Public ReadOnly Property Columns As New Columns
        Friend ReadOnly Cells As New Cells
    End Class

    Public Class Workbook
        ''' <summary>
        ''' Each workbook here has one sheet, whereas an Excel workbook can hold several and its
        ''' active sheet can change.
        ''' </summary>
        Public ReadOnly Property ActiveSheet As Object = New Worksheet

        Public Sub SaveAs(ByVal fileName As String)
            Dim sheet As Worksheet = CType(ActiveSheet, Worksheet)
            Using book As New XLWorkbook()
                Dim ws As IXLWorksheet = book.Worksheets.Add(sheet.Name)
                For Each cell As KeyValuePair(Of Tuple(Of Integer, Integer), Range) In sheet.Cells.Items
                    Dim xc As IXLCell = ws.Cell(cell.Key.Item1, cell.Key.Item2)
                    xc.Value = cell.Value.Value
                    xc.Style.Font.Bold = cell.Value.Font.Bold
                Next
                If sheet.Columns.AutoFitted Then ws.Columns().AdjustToContents()
                book.SaveAs(fileName)
            End Using
        End Sub

        ''' <summary>
        ''' Does nothing here, whereas Excel's Close closes the workbook.
        ''' </summary>
        Public Sub Close()
        End Sub
    End Class

    Public Class Workbooks
        Friend Owner As ApplicationClass

        Public Function Add() As Workbook
            Owner.ActiveWorkbook = New Workbook
            Return Owner.ActiveWorkbook
        End Function
    End Class

    ''' <summary>The application; Cells are those of the active workbook's active sheet.</summary>
    Public Class ApplicationClass
        Friend ActiveWorkbook As Workbook
        Public ReadOnly Property Workbooks As Workbooks

        Public Sub New()
            Workbooks = New Workbooks With {.Owner = Me}
        End Sub

        Public ReadOnly Property Cells As Cells
            Get
                Return CType(ActiveWorkbook.ActiveSheet, Worksheet).Cells
            End Get
        End Property

        ''' <summary>
        ''' Does nothing here, whereas Excel's Quit shuts down the Excel application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class
End Namespace
