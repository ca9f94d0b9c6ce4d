' Stand-in for Excel's Range and its parts (Areas, Font, Interior, Border): see Application.vb.
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    ''' <summary>
    ''' Count is capped at Integer.MaxValue here, where Excel's Count raises an overflow error for a
    ''' range this large.
    ''' </summary>
    Public Class Range
        ' Past this many cells an area is walked through the cells it holds, not cell by cell.
        Private Const WalkLimit As Long = 100000

        Friend Enum ItemKind
            Cells
            Rows
            Columns
        End Enum

        Friend ReadOnly Sheet As Worksheet
        ' Each area as {Row1, Column1, Row2, Column2}.
        Friend ReadOnly Rects As New List(Of Integer())
        Private ReadOnly Kind As ItemKind

        Friend Sub New(Sheet As Worksheet, ParamArray Rects As Integer()())
            Me.New(Sheet, ItemKind.Cells, Rects)
        End Sub

        Friend Sub New(Sheet As Worksheet, Kind As ItemKind, Rects As IEnumerable(Of Integer()))
            Me.Sheet = Sheet
            Me.Kind = Kind
            Me.Rects.AddRange(Rects)
        End Sub

        Private Function WithRects(Kind As ItemKind, Map As Func(Of Integer(), Integer())) As Range
            Return New Range(Sheet, Kind, Rects.ConvertAll(Function(R) Map(R)))
        End Function

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Rects(0)(0)
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Rects(0)(1)
            End Get
        End Property

        ' Rows and columns count in the first area, cells in every area.
        Public ReadOnly Property Count As Integer
            Get
                Dim R() As Integer = Rects(0)
                If Kind = ItemKind.Rows Then Return R(2) - R(0) + 1
                If Kind = ItemKind.Columns Then Return R(3) - R(1) + 1
                Dim Total As Long = 0
                For Each Area In Rects
                    Total += CLng(Area(2) - Area(0) + 1) * (Area(3) - Area(1) + 1)
                Next
                Return CInt(Math.Min(Total, Integer.MaxValue))
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return WithRects(ItemKind.Rows, Function(R) R)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return WithRects(ItemKind.Columns, Function(R) R)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return WithRects(ItemKind.Rows, Function(R) New Integer() {R(0), 1, R(2), MaxColumn})
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return WithRects(ItemKind.Columns, Function(R) New Integer() {1, R(1), MaxRow, R(3)})
            End Get
        End Property

        Public ReadOnly Property Areas As Areas
            Get
                Return New Areas(Rects.ConvertAll(Function(R) New Range(Sheet, R)))
            End Get
        End Property

        ' One index counts rows of a Rows range, columns of a Columns range, else cells row by row.
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                ' Column letters such as "B" fail in CInt here, though Excel accepts them for
                ' ColumnIndex and as an index into Columns.
                Dim R() As Integer = Rects(0), Index As Integer = CInt(RowIndex) - 1
                If ColumnIndex IsNot Nothing Then Return Sheet.Cells(R(0) + Index, R(1) + CInt(ColumnIndex) - 1)
                If Kind = ItemKind.Rows Then Return New Range(Sheet, {R(0) + Index, R(1), R(0) + Index, R(3)})
                If Kind = ItemKind.Columns Then Return New Range(Sheet, {R(0), R(1) + Index, R(2), R(1) + Index})
                Dim Width As Integer = R(3) - R(1) + 1
                Return Sheet.Cells(R(0) + Index \ Width, R(1) + Index Mod Width)
            End Get
        End Property

        ' Absolute A1 address: "$B$3", "$B$3:$F$9", "$5:$5" for whole rows, "$C:$C" for whole columns.
        Public Function Address() As String
            Dim Parts As New List(Of String)
            For Each R In Rects
                If R(1) = 1 AndAlso R(3) = MaxColumn Then
                    Parts.Add("$" & R(0) & ":$" & R(2))
                ElseIf R(0) = 1 AndAlso R(2) = MaxRow Then
                    Parts.Add("$" & ColumnLetters(R(1)) & ":$" & ColumnLetters(R(3)))
                Else
                    Dim First As String = "$" & ColumnLetters(R(1)) & "$" & R(0)
                    Parts.Add(If(R(0) = R(2) AndAlso R(1) = R(3), First, First & ":$" & ColumnLetters(R(3)) & "$" & R(2)))
                End If
            Next
            Return String.Join(",", Parts)
        End Function

        ' Calls Action with each cell of the range and its row and column. Without Create only the
        ' cells that exist are visited; a whole row or column is always walked that way.
        Friend Sub ForEachCell(Create As Boolean, Action As Action(Of Cell, Integer, Integer))
            For Each R In Rects
                ' Past WalkLimit a write reaches only cells that already exist, so a value set on
                ' a whole column leaves its empty cells empty, where Excel fills each one.
                If CLng(R(2) - R(0) + 1) * (R(3) - R(1) + 1) > WalkLimit OrElse Not Create Then
                    For Each Entry In New List(Of KeyValuePair(Of Long, Cell))(Sheet.CellMap)
                        Dim CellRow As Integer = CInt(Entry.Key >> 15), CellColumn As Integer = CInt(Entry.Key And &H7FFF)
                        If CellRow >= R(0) AndAlso CellRow <= R(2) AndAlso CellColumn >= R(1) AndAlso CellColumn <= R(3) Then Action(Entry.Value, CellRow, CellColumn)
                    Next
                Else
                    For CellRow As Integer = R(0) To R(2)
                        For CellColumn As Integer = R(1) To R(3)
                            Action(Sheet.GetCell(CellRow, CellColumn, True), CellRow, CellColumn)
                        Next
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' The getters built on this read the first cell alone, where Excel gives Null when the
        ''' cells of the range differ.
        ''' </summary>
        Friend Function FirstCell() As Cell
            Return If(Sheet.GetCell(Row, Column, False), New Cell)
        End Function

        ' A leading apostrophe is Excel's text prefix and not part of the value; "" empties the cell.
        Public Property Value As Object
            Get
                ' A range of several cells gives this one value, not the two-dimensional array
                ' Excel returns.
                Return FirstCell().Value
            End Get
            Set(value As Object)
                If TypeOf value Is String AndAlso CStr(value).StartsWith("'") Then value = CStr(value).Substring(1)
                If TypeOf value Is String AndAlso CStr(value) = "" Then value = Nothing
                ' An array is stored whole in every cell, where Excel spreads its elements over
                ' the cells.
                ForEachCell(True, Sub(C, R, K) C.Value = value)
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, Index)
            End Get
        End Property

        Public Property WrapText As Object
            Get
                Return FirstCell().WrapText
            End Get
            Set(value As Object)
                ForEachCell(True, Sub(C, R, K) C.WrapText = CBool(value))
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return FirstCell().VerticalAlignment
            End Get
            Set(value As Object)
                ForEachCell(True, Sub(C, R, K) C.VerticalAlignment = CInt(value))
            End Set
        End Property

        ' Character widths; a column never set has Excel's standard 8.43, and 255 is the most.
        Public Property ColumnWidth As Object
            Get
                ' Only the first column is read, where Excel gives Null when the columns of the
                ' range differ in width.
                Dim Width As Double = 8.43
                Sheet.Widths.TryGetValue(Column, Width)
                Return Width
            End Get
            Set(value As Object)
                If CDbl(value) < 0 OrElse CDbl(value) > 255 Then Throw New COMException("Unable to set the ColumnWidth property of the Range class")
                For Each R In Rects
                    For Index As Integer = R(1) To R(3)
                        Sheet.Widths(Index) = CDbl(value)
                    Next
                Next
            End Set
        End Property

        ' Fits each column to its longest text line, one character of margin added.
        Public Sub AutoFit()
            ' This counts characters, where Excel measures the text in its font. It also runs on
            ' any range, where Excel accepts only rows or columns.
            Dim Longest As New Dictionary(Of Integer, Integer)
            ForEachCell(False, Sub(C, R, K)
                                   If C.Value Is Nothing Then Exit Sub
                                   For Each Line As String In CStr(C.Value).Split(ChrW(10))
                                       If Not Longest.ContainsKey(K) OrElse Longest(K) < Line.Length Then Longest(K) = Line.Length
                                   Next
                               End Sub)
            For Each Entry In Longest
                Sheet.Widths(Entry.Key) = Math.Min(255, Entry.Value + 1)
            Next
        End Sub

        Private Function IsWholeRows() As Boolean
            Return Rects.TrueForAll(Function(R) R(1) = 1 AndAlso R(3) = MaxColumn)
        End Function

        Private Function IsWholeColumns() As Boolean
            Return Rects.TrueForAll(Function(R) R(0) = 1 AndAlso R(2) = MaxRow)
        End Function

        ' Whole rows push the rows below down; whole columns push the columns right.
        Public Sub Insert()
            Dim R() As Integer = Rects(0)
            If IsWholeRows() Then
                Sheet.Shift(R(0), R(2) - R(0) + 1, False)
            ElseIf IsWholeColumns() Then
                Sheet.Shift(R(1), R(3) - R(1) + 1, True)
            Else
                Throw New NotSupportedException("The stand-in inserts whole rows or columns only.")
            End If
        End Sub

        Public Sub Delete()
            Dim Ordered As List(Of Integer()) = Rects.ConvertAll(Function(R) R)
            If IsWholeRows() Then
                Ordered.Sort(Function(A, B) B(0).CompareTo(A(0)))
                Ordered.ForEach(Sub(R) Sheet.Shift(R(0), -(R(2) - R(0) + 1), False))
            ElseIf IsWholeColumns() Then
                Ordered.Sort(Function(A, B) B(1).CompareTo(A(1)))
                Ordered.ForEach(Sub(R) Sheet.Shift(R(1), -(R(3) - R(1) + 1), True))
            Else
                Throw New NotSupportedException("The stand-in deletes whole rows or columns only.")
            End If
        End Sub

        ' Removes values and formats.
        Public Sub Clear()
            ForEachCell(False, Sub(C, R, K) Sheet.CellMap.Remove(Key(R, K)))
        End Sub

        ' Only the cells of this sheet's active window can be selected.
        Public Sub [Select]()
            Sheet.SetSelection(New Range(Sheet, ItemKind.Cells, Rects))
        End Sub

        Public Sub Copy()
            ' Only the first area's values are kept, on the Application rather than the clipboard
            ' and without formats, unlike Excel's Copy.
            Dim R() As Integer = Rects(0)
            Dim Values(R(2) - R(0), R(3) - R(1)) As Object
            For CellRow As Integer = R(0) To R(2)
                For CellColumn As Integer = R(1) To R(3)
                    Values(CellRow - R(0), CellColumn - R(1)) = Sheet.GetCell(CellRow, CellColumn, False)?.Value
                Next
            Next
            Sheet.Book.App.CopiedValues = Values
        End Sub

        ' Writes the copied values from this range's first cell on.
        Public Sub PasteSpecial(Paste As XlPasteType)
            ' Paste is ignored, so values are always written whatever XlPasteType asks for, where
            ' Excel pastes formats, formulas and so on as the type says.
            Dim Values(,) As Object = Sheet.Book.App.CopiedValues
            If Values Is Nothing Then Throw New COMException("PasteSpecial method of Range class failed")
            For RowOffset As Integer = 0 To Values.GetUpperBound(0)
                For ColumnOffset As Integer = 0 To Values.GetUpperBound(1)
                    Dim Target As Cell = Sheet.GetCell(Row + RowOffset, Column + ColumnOffset, Values(RowOffset, ColumnOffset) IsNot Nothing)
                    If Target IsNot Nothing Then Target.Value = Values(RowOffset, ColumnOffset)
                Next
            Next
        End Sub
    End Class

    Public Class Areas
        Private ReadOnly Items As List(Of Range)

        Friend Sub New(Items As List(Of Range))
            Me.Items = Items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Integer) As Range
            Get
                Return Items(Index - 1)
            End Get
        End Property
    End Class

    Public Class Font
        Private ReadOnly Target As Range

        Friend Sub New(Target As Range)
            Me.Target = Target
        End Sub

        Public Property Bold As Object
            Get
                Return Target.FirstCell().Bold
            End Get
            Set(value As Object)
                Target.ForEachCell(True, Sub(C, R, K) C.Bold = CBool(value))
            End Set
        End Property
    End Class

    Public Class Interior
        Private ReadOnly Target As Range

        Friend Sub New(Target As Range)
            Me.Target = Target
        End Sub

        ' A BGR number; 16777215 (white) where no fill was set.
        Public Property Color As Object
            Get
                Return Target.FirstCell().Color
            End Get
            Set(value As Object)
                Target.ForEachCell(True, Sub(C, R, K) C.Color = CDbl(value))
            End Set
        End Property
    End Class

    ' One border of a range: an outer edge, or the lines between its cells.
    Public Class Border
        Private ReadOnly Target As Range
        Private ReadOnly Index As XlBordersIndex

        Friend Sub New(Target As Range, Index As XlBordersIndex)
            Me.Target = Target
            Me.Index = Index
        End Sub

        ' The cell edges (xlEdgeLeft to xlEdgeRight) this border draws for the cell at Row, Column.
        Private Function EdgesOf(Row As Integer, Column As Integer) As List(Of Integer)
            ' The edges come from the first area only, where Excel sets the border on every area.
            Dim R() As Integer = Target.Rects(0), Edges As New List(Of Integer)
            Select Case Index
                Case XlBordersIndex.xlEdgeLeft : If Column = R(1) Then Edges.Add(7)
                Case XlBordersIndex.xlEdgeTop : If Row = R(0) Then Edges.Add(8)
                Case XlBordersIndex.xlEdgeBottom : If Row = R(2) Then Edges.Add(9)
                Case XlBordersIndex.xlEdgeRight : If Column = R(3) Then Edges.Add(10)
                Case XlBordersIndex.xlInsideVertical
                    If Column > R(1) Then Edges.Add(7)
                    If Column < R(3) Then Edges.Add(10)
                Case XlBordersIndex.xlInsideHorizontal
                    If Row > R(0) Then Edges.Add(8)
                    If Row < R(2) Then Edges.Add(9)
            End Select
            Return Edges
        End Function

        Private Function GetPart(Part As Integer) As Object
            ' A border never set gives Nothing here, where Excel reports xlNone for its LineStyle.
            Dim Result As Object = Nothing
            Target.ForEachCell(False, Sub(C, R, K)
                                          For Each Edge In EdgesOf(R, K)
                                              If Result Is Nothing AndAlso C.Edges.ContainsKey(Edge) Then Result = C.Edges(Edge)(Part)
                                          Next
                                      End Sub)
            Return Result
        End Function

        Private Sub SetPart(Part As Integer, value As Object)
            Target.ForEachCell(True, Sub(C, R, K)
                                         For Each Edge In EdgesOf(R, K)
                                             If Not C.Edges.ContainsKey(Edge) Then C.Edges(Edge) = New Object(2) {}
                                             C.Edges(Edge)(Part) = value
                                         Next
                                     End Sub)
        End Sub

        Public Property LineStyle As Object
            Get
                Return GetPart(0)
            End Get
            Set(value As Object)
                SetPart(0, value)
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return GetPart(1)
            End Get
            Set(value As Object)
                SetPart(1, value)
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return GetPart(2)
            End Get
            Set(value As Object)
                SetPart(2, value)
            End Set
        End Property
    End Class

End Namespace
