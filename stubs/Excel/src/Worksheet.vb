' Stands in for Microsoft Excel's Worksheet and Range automation objects: a sheet keeps its cell
' values in memory, so what the program writes can be read back.
Imports System.Text.RegularExpressions

Namespace Microsoft.Office.Interop.Excel

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxColumns As Integer = 16384
        Private Shared ReadOnly AddressPattern As New Regex("^\$?([A-Za-z]{1,3})\$?(\d+)(?::\$?([A-Za-z]{1,3})\$?(\d+))?$")
        Private ReadOnly m_cells As New Dictionary(Of Long, Object)

        Friend Sub New(ByVal name As String)
            Me.Name = name
        End Sub

        Public Property Name As String

        ''' <summary>
        ''' Every cell of the sheet; Cells(row, column) is one cell, both counted from 1.
        ''' </summary>
        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>
        ''' The cells of an address such as "A1:E20", or the smallest block holding both ranges.
        ''' </summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object, Optional ByVal Cell2 As Object = Nothing) As Range
            Get
                Dim first As Range = If(TypeOf Cell1 Is Range, DirectCast(Cell1, Range), ParseAddress(CStr(Cell1)))
                If first Is Nothing Then Throw New ArgumentException("Not a cell reference: " & CStr(Cell1))
                If Cell2 Is Nothing Then Return first
                Dim second As Range = If(TypeOf Cell2 Is Range, DirectCast(Cell2, Range), ParseAddress(CStr(Cell2)))
                If second Is Nothing Then Throw New ArgumentException("Not a cell reference: " & CStr(Cell2))
                Return New Range(Me, Math.Min(first.Row, second.Row), Math.Min(first.Column, second.Column),
                                 Math.Max(first.LastRow, second.LastRow), Math.Max(first.LastColumn, second.LastColumn))
            End Get
        End Property

        ''' <summary>
        ''' From A1 to the last row and column that hold a value.
        ''' </summary>
        Friend ReadOnly Property UsedRange As Range
            Get
                ' The range always starts at A1, and an empty sheet gives A1 alone; Excel's
                ' UsedRange starts at the top left cell that is in use instead.
                Dim lastRow As Integer = 1, lastColumn As Integer = 1
                For Each key As Long In m_cells.Keys
                    lastRow = Math.Max(lastRow, CInt(key \ (MaxColumns + 1)))
                    lastColumn = Math.Max(lastColumn, CInt(key Mod (MaxColumns + 1)))
                Next
                Return New Range(Me, 1, 1, lastRow, lastColumn)
            End Get
        End Property

        ''' <summary>
        ''' "A1", "$A$1:$E$20" or "Sheet1!A1:E20" on this sheet; Nothing when the text is no such
        ''' reference.
        ''' </summary>
        Friend Function ParseAddress(ByVal address As String) As Range
            address = address.Trim()
            Dim bang As Integer = address.LastIndexOf("!"c)
            If bang >= 0 Then
                If Not String.Equals(address.Substring(0, bang).Trim("'"c, "="c), Name, StringComparison.OrdinalIgnoreCase) Then Return Nothing
                address = address.Substring(bang + 1)
            End If
            Dim m As Match = AddressPattern.Match(address.TrimStart("="c))
            If Not m.Success Then Return Nothing
            Dim r1 As Integer = CInt(m.Groups(2).Value), c1 As Integer = ColumnNumber(m.Groups(1).Value)
            Dim r2 As Integer = r1, c2 As Integer = c1
            If m.Groups(3).Success Then
                r2 = CInt(m.Groups(4).Value)
                c2 = ColumnNumber(m.Groups(3).Value)
            End If
            If Math.Min(r1, r2) < 1 OrElse Math.Max(r1, r2) > MaxRows OrElse Math.Max(c1, c2) > MaxColumns Then Return Nothing
            Return New Range(Me, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
        End Function

        Friend Shared Function ColumnNumber(ByVal letters As String) As Integer
            Dim n As Integer = 0
            For Each ch As Char In letters.ToUpperInvariant()
                n = n * 26 + (AscW(ch) - AscW("A"c) + 1)
            Next
            Return n
        End Function

        Friend Shared Function ColumnLetters(ByVal column As Integer) As String
            Dim s As String = ""
            Do While column > 0
                s = ChrW(AscW("A"c) + (column - 1) Mod 26) & s
                column = (column - 1) \ 26
            Loop
            Return s
        End Function

        Friend Function GetCell(ByVal row As Integer, ByVal column As Integer) As Object
            Dim value As Object = Nothing
            m_cells.TryGetValue(CLng(row) * (MaxColumns + 1) + column, value)
            Return value
        End Function

        Friend Sub SetCell(ByVal row As Integer, ByVal column As Integer, ByVal value As Object)
            Dim key As Long = CLng(row) * (MaxColumns + 1) + column
            If value Is Nothing OrElse (TypeOf value Is String AndAlso CStr(value) = "") Then
                m_cells.Remove(key)
            Else
                m_cells(key) = value
            End If
        End Sub
    End Class

    Public Class Range
        Private Enum CountBy
            Cells
            Rows
            Columns
        End Enum

        Private ReadOnly m_sheet As Worksheet
        Private ReadOnly m_row, m_column, m_lastRow, m_lastColumn As Integer
        Private ReadOnly m_countBy As CountBy

        Friend Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer)
            Me.New(sheet, row, column, lastRow, lastColumn, CountBy.Cells)
        End Sub

        Private Sub New(ByVal sheet As Worksheet, ByVal row As Integer, ByVal column As Integer, ByVal lastRow As Integer, ByVal lastColumn As Integer, ByVal countBy As CountBy)
            m_sheet = sheet
            m_row = row
            m_column = column
            m_lastRow = lastRow
            m_lastColumn = lastColumn
            m_countBy = countBy
        End Sub

        ''' <summary>
        ''' The cell at (RowIndex, ColumnIndex) counted from this range's top left cell, both from
        ''' 1. Assigning to it sets that cell's value.
        ''' </summary>
        Default Public Property Item(ByVal RowIndex As Object, ByVal ColumnIndex As Object) As Object
            Get
                Dim r As Integer = m_row + CInt(RowIndex) - 1, c As Integer = m_column + CInt(ColumnIndex) - 1
                Return New Range(m_sheet, r, c, r, c)
            End Get
            Set(ByVal value As Object)
                DirectCast(Item(RowIndex, ColumnIndex), Range).Value = value
            End Set
        End Property

        ''' <summary>
        ''' One cell's value, or for a block a two-dimensional array of the values indexed from 1,
        ''' as (row, column). Setting it gives every cell of the block that value.
        ''' </summary>
        Public Property Value As Object
            Get
                If m_row = m_lastRow AndAlso m_column = m_lastColumn Then Return m_sheet.GetCell(m_row, m_column)
                Dim values As Array = Array.CreateInstance(GetType(Object), New Integer() {m_lastRow - m_row + 1, m_lastColumn - m_column + 1}, New Integer() {1, 1})
                For r As Integer = m_row To m_lastRow
                    For c As Integer = m_column To m_lastColumn
                        values.SetValue(m_sheet.GetCell(r, c), r - m_row + 1, c - m_column + 1)
                    Next
                Next
                Return values
            End Get
            Set(ByVal value As Object)
                ' A value set on a block of several cells is stored whole in every cell, an array
                ' included; Excel instead spreads an array of matching shape over the cells, one
                ' element per cell.
                For r As Integer = m_row To m_lastRow
                    For c As Integer = m_column To m_lastColumn
                        m_sheet.SetCell(r, c, value)
                    Next
                Next
            End Set
        End Property

        ''' <summary>
        ''' The same-sized block moved down RowOffset rows and right ColumnOffset columns.
        ''' </summary>
        Public ReadOnly Property Offset(Optional ByVal RowOffset As Object = 0, Optional ByVal ColumnOffset As Object = 0) As Range
            Get
                Dim dr As Integer = CInt(RowOffset), dc As Integer = CInt(ColumnOffset)
                ' Nothing checks the bounds here, so an offset that leaves the sheet gives a range
                ' whose rows or columns fall below 1 or past the sheet's limits; Excel raises an
                ' error for such an offset.
                Return New Range(m_sheet, m_row + dr, m_column + dc, m_lastRow + dr, m_lastColumn + dc, m_countBy)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return m_row
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return m_column
            End Get
        End Property

        ''' <summary>
        ''' The same cells, counted by rows.
        ''' </summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(m_sheet, m_row, m_column, m_lastRow, m_lastColumn, CountBy.Rows)
            End Get
        End Property

        ''' <summary>
        ''' The same cells, counted by columns.
        ''' </summary>
        Public ReadOnly Property Columns As Range
            Get
                Return New Range(m_sheet, m_row, m_column, m_lastRow, m_lastColumn, CountBy.Columns)
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Select Case m_countBy
                    Case CountBy.Rows
                        Return m_lastRow - m_row + 1
                    Case CountBy.Columns
                        Return m_lastColumn - m_column + 1
                    Case Else
                        Return (m_lastRow - m_row + 1) * (m_lastColumn - m_column + 1)
                End Select
            End Get
        End Property

        Friend ReadOnly Property LastRow As Integer
            Get
                Return m_lastRow
            End Get
        End Property

        Friend ReadOnly Property LastColumn As Integer
            Get
                Return m_lastColumn
            End Get
        End Property

        Friend ReadOnly Property Address As String
            Get
                Dim first As String = "$" & Worksheet.ColumnLetters(m_column) & "$" & m_row
                If m_row = m_lastRow AndAlso m_column = m_lastColumn Then Return first
                Return first & ":$" & Worksheet.ColumnLetters(m_lastColumn) & "$" & m_lastRow
            End Get
        End Property
    End Class

End Namespace
