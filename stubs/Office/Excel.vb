' Stand-in for Excel's object model (Microsoft.Office.Interop.Excel) and Microsoft.Office.Core: a real
' in-memory workbook with only the members that the add-in calls. ActiveSheet is Object, as in Excel,
' so that the add-in's late-bound calls go through it.
Namespace Microsoft.Office.Core
    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum
End Namespace

Namespace Microsoft.Office.Interop.Excel
    Public Class Application
        Public Property ActiveWorkbook As Workbook

        Public ReadOnly Property ActiveSheet As Object
            Get
                If ActiveWorkbook Is Nothing Then Return Nothing
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property
    End Class

    Public Class Workbook
        Public ReadOnly Property Worksheets As New Sheets(Me)
        Public Property ActiveSheet As Object
    End Class

    Public Class Sheets
        Private ReadOnly book As Workbook
        Private ReadOnly items As New List(Of Worksheet)

        Public Sub New(ByVal book As Workbook)
            Me.book = book
        End Sub

        ''' <summary>Adds an empty sheet and makes it the active one, as Excel does.</summary>
        Public Function Add() As Worksheet
            Dim sheet As New Worksheet With {.Name = "Sheet" & (items.Count + 1)}
            items.Add(sheet)
            book.ActiveSheet = sheet
            Return sheet
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Worksheet
            Get
                Return items(index - 1)
            End Get
        End Property
    End Class

    Public Class Worksheet
        Private ReadOnly cellValues As New Dictionary(Of Long, Object)
        Public Property Name As String
        ''' <summary>The range last selected; the host shows it.</summary>
        Public Property Selection As Range
        ''' <summary>Grows with every change, so that the host knows when to draw the sheet again.</summary>
        Public Property Version As Integer

        ''' <summary>An address such as "B2" or "AA10".</summary>
        Public Function Range(ByVal address As String) As Range
            Dim letters As String = address.TrimEnd("0123456789".ToCharArray())
            Dim row As Integer = CInt(address.Substring(letters.Length))
            Return New Range(Me, row, ColumnNumber(letters), row, ColumnNumber(letters))
        End Function

        ''' <summary>A whole column by its letters, such as "B".</summary>
        Public Function Columns(ByVal letters As String) As Range
            Return New Range(Me, 1, ColumnNumber(letters), 1048576, ColumnNumber(letters))
        End Function

        Public Function Cells(ByVal row As Integer, ByVal column As Integer) As Range
            Return New Range(Me, row, column, row, column)
        End Function

        ''' <summary>From the first used row and column to the last ones; A1 alone on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                If cellValues.Count = 0 Then Return Cells(1, 1)
                Dim rows = cellValues.Keys.Select(Function(k) CInt(k \ 100000))
                Dim cols = cellValues.Keys.Select(Function(k) CInt(k Mod 100000))
                Return New Range(Me, rows.Min(), cols.Min(), rows.Max(), cols.Max())
            End Get
        End Property

        Friend Property Cell(ByVal row As Integer, ByVal column As Integer) As Object
            Get
                Dim value As Object = Nothing
                cellValues.TryGetValue(row * 100000L + column, value)
                Return value
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse TypeOf value Is String AndAlso value = "" Then
                    cellValues.Remove(row * 100000L + column)
                Else
                    cellValues(row * 100000L + column) = value
                End If
                Version += 1
            End Set
        End Property

        Public Shared Function ColumnNumber(ByVal letters As String) As Integer
            Dim number As Integer = 0
            For Each c As Char In letters.ToUpperInvariant()
                number = number * 26 + AscW(c) - AscW("A"c) + 1
            Next
            Return number
        End Function

        Public Shared Function ColumnLetters(ByVal number As Integer) As String
            Dim letters As String = ""
            Do While number > 0
                letters = ChrW(AscW("A"c) + (number - 1) Mod 26) & letters
                number = (number - 1) \ 26
            Loop
            Return letters
        End Function
    End Class

    Public Class Range
        Private ReadOnly sheet As Worksheet
        Private ReadOnly countRows As Boolean
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public ReadOnly Property LastRow As Integer
        Public ReadOnly Property LastColumn As Integer

        Public Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer, Optional ByVal countRows As Boolean = False)
            Me.sheet = sheet
            Me.Row = row
            Me.Column = column
            Me.LastRow = lastRow
            Me.LastColumn = lastColumn
            Me.countRows = countRows
        End Sub

        ''' <summary>The first cell's value; setting it fills every cell of the range.</summary>
        Public Property Value As Object
            Get
                Return sheet.Cell(Row, Column)
            End Get
            Set(ByVal value As Object)
                For r As Integer = Row To LastRow
                    For c As Integer = Column To LastColumn
                        sheet.Cell(r, c) = value
                    Next
                Next
            End Set
        End Property

        ''' <summary>The same cells, counted by rows.</summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(sheet, Row, Column, LastRow, LastColumn, True)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                If countRows Then Return LastRow - Row + 1
                Return (LastRow - Row + 1) * (LastColumn - Column + 1)
            End Get
        End Property

        Public Sub [Select]()
            sheet.Selection = Me
            sheet.Version += 1
        End Sub
    End Class
End Namespace
