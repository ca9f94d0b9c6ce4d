' Stand-in for Microsoft.Office.Interop.Excel, which needs Excel and COM and cannot run here.
' A plain in-memory workbook model with only the members the add-in and the host example call:
' it keeps cell values and formats, sheets, the active sheet and the selection, and raises the
' Application events the add-in hooks. No rendering, no formulas.
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.InteropServices

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlPasteType
        xlPasteValues = -4163
    End Enum

    Public Enum XlBordersIndex
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlLineStyle
        xlContinuous = 1
    End Enum

    Public Enum XlBorderWeight
        xlThin = 2
    End Enum

    Public Enum Constants
        xlAutomatic = -4105
        xlTop = -4160
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Class Application
        Public Event SheetSelectionChange(Sh As Object, Target As Range)
        Public Event SheetActivate(Sh As Object)
        Public Event WorkbookActivate(Wb As Workbook)
        Public Event NewWorkbook(Wb As Workbook)
        Public Event WorkbookBeforeClose(Wb As Workbook, ByRef Cancel As Boolean)

        Public ReadOnly Property Workbooks As Workbooks
        Public Property DisplayAlerts As Boolean = True
        ''' <summary>
        ''' Only stored here, since this stub draws nothing; in Excel, turning it off stops the
        ''' screen from redrawing until it is set back to True.
        ''' </summary>
        Public Property ScreenUpdating As Boolean = True
        Public Property SheetsInNewWorkbook As Integer = 1
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        ''' <summary>
        ''' Always "16.0" in this stub, whatever is installed; Excel reports the version of the
        ''' running application.
        ''' </summary>
        Public ReadOnly Property Version As String = "16.0"
        Public ReadOnly Property CommandBars As New List(Of Microsoft.Office.Core.CommandBar)
        ' The values Range.Copy took, until CutCopyMode is set to False.
        Friend CopiedValues As Object(,)

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>
        ''' Reads only True or False here. Excel's CutCopyMode reads False or an XlCutCopyMode value
        ''' (copy or cut), so code that compares it with those values sees other results in this
        ''' stub. Setting True does nothing.
        ''' </summary>
        Public Property CutCopyMode As Boolean
            Get
                Return CopiedValues IsNot Nothing
            End Get
            Set(value As Boolean)
                If Not value Then CopiedValues = Nothing
            End Set
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return ActiveWorkbook?.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Object
            Get
                Return ActiveWorkbook?.Window
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Return ActiveWorkbook?.ActiveSheet.Selection
            End Get
        End Property

        Public ReadOnly Property Sheets As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Sheets
            End Get
        End Property

        Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Cells(RowIndex, ColumnIndex)
            End Get
        End Property

        Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Rows(Index)
            End Get
        End Property

        Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Columns(Index)
            End Get
        End Property

        Friend Sub OnSelectionChange(Sheet As Worksheet, Target As Range)
            RaiseEvent SheetSelectionChange(Sheet, Target)
        End Sub

        Friend Sub OnSheetActivate(Sheet As Worksheet)
            RaiseEvent SheetActivate(Sheet)
        End Sub

        Friend Sub OnWorkbookActivate(Book As Workbook, IsNew As Boolean)
            If IsNew Then RaiseEvent NewWorkbook(Book)
            RaiseEvent WorkbookActivate(Book)
        End Sub

        Friend Function OnWorkbookBeforeClose(Book As Workbook) As Boolean
            Dim Cancel As Boolean = False
            RaiseEvent WorkbookBeforeClose(Book, Cancel)
            Return Cancel
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly App As Application
        Private ReadOnly Books As New List(Of Workbook)
        Private Created As Integer
        Friend Active As Workbook

        Friend Sub New(App As Application)
            Me.App = App
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Books.Count
            End Get
        End Property

        Public Function Add() As Workbook
            Created += 1
            Active = New Workbook(App, "Book" & Created, App.SheetsInNewWorkbook)
            Books.Add(Active)
            App.OnWorkbookActivate(Active, True)
            Return Active
        End Function

        Friend Sub Remove(Book As Workbook)
            Books.Remove(Book)
            If Active Is Book Then
                Active = If(Books.Count = 0, Nothing, Books(Books.Count - 1))
                If Active IsNot Nothing Then App.OnWorkbookActivate(Active, False)
            End If
        End Sub
    End Class

    Public Interface _Workbook
        ReadOnly Property Name As String
        ReadOnly Property Path As String
        ReadOnly Property FullName As String
        ReadOnly Property Sheets As Sheets
    End Interface

    Public Class Workbook
        Implements _Workbook
        Friend ReadOnly App As Application
        Friend ReadOnly Window As Window
        Friend ActiveSheet As Worksheet
        Friend SheetsCreated As Integer

        Friend Sub New(App As Application, Name As String, SheetCount As Integer)
            Me.App = App
            Me.Name = Name
            Sheets = New Sheets(Me)
            Window = New Window(Me)
            For i As Integer = 1 To Math.Max(1, SheetCount)
                Sheets.Add()
            Next
            ActiveSheet = Sheets.List(0)
        End Sub

        Public ReadOnly Property Name As String Implements _Workbook.Name
        Public ReadOnly Property Sheets As Sheets Implements _Workbook.Sheets

        ' A workbook that was never saved has no folder, and its full name is its name.
        Public ReadOnly Property Path As String Implements _Workbook.Path
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property FullName As String Implements _Workbook.FullName
            Get
                Return Name
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return Sheets
            End Get
        End Property

        ''' <summary>
        ''' Closes at once unless a WorkbookBeforeClose handler cancels. With DisplayAlerts True,
        ''' Excel would first ask whether to save changes; this stub never asks.
        ''' </summary>
        Public Sub Close()
            If Not App.OnWorkbookBeforeClose(Me) Then App.Workbooks.Remove(Me)
        End Sub

        Friend Sub Activate(Sheet As Worksheet)
            If ActiveSheet Is Sheet Then Exit Sub
            ActiveSheet = Sheet
            If App.ActiveWorkbook Is Me Then App.OnSheetActivate(Sheet)
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly Book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(Book As Workbook)
            Me.Book = Book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ' A name is found without regard to case, a number counts from 1, as in Excel.
        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    For Each Sheet As Worksheet In List
                        If String.Equals(Sheet.Name, CStr(Index), StringComparison.OrdinalIgnoreCase) Then Return Sheet
                    Next
                ElseIf CInt(Index) >= 1 AndAlso CInt(Index) <= List.Count Then
                    Return List(CInt(Index) - 1)
                End If
                Throw New COMException("Invalid index.", &H8002000B)
            End Get
        End Property

        ' The new sheet goes before the active one and becomes active.
        Public Function Add() As Object
            Dim NewName As String
            Do
                Book.SheetsCreated += 1
                NewName = "Sheet" & Book.SheetsCreated
            Loop While List.Exists(Function(S) String.Equals(S.Name, NewName, StringComparison.OrdinalIgnoreCase))
            Dim Sheet As New Worksheet(Book, NewName)
            List.Insert(Math.Max(0, List.IndexOf(Book.ActiveSheet)), Sheet)
            If Book.ActiveSheet IsNot Nothing Then Book.Activate(Sheet)
            Return Sheet
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray().GetEnumerator()
        End Function
    End Class

    Public Class Window
        Private ReadOnly Book As Workbook

        Friend Sub New(Book As Workbook)
            Me.Book = Book
        End Sub

        ' Panes freeze above and left of the active cell, and each sheet keeps its own state.
        Public Property FreezePanes As Boolean
            Get
                Return Book.ActiveSheet.FrozenAt IsNot Nothing
            End Get
            Set(value As Boolean)
                Dim Sheet As Worksheet = Book.ActiveSheet
                Sheet.FrozenAt = If(value, Sheet.Cells(Sheet.Selection.Row, Sheet.Selection.Column).Address(), Nothing)
            End Set
        End Property
    End Class

    Public Class Worksheet
        Friend ReadOnly Book As Workbook
        Friend ReadOnly CellMap As New Dictionary(Of Long, Cell)
        Friend ReadOnly Widths As New Dictionary(Of Integer, Double)
        Friend FrozenAt As String
        Private _Name As String
        Private _Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Private _Selection As Range

        Friend Sub New(Book As Workbook, Name As String)
            Me.Book = Book
            _Name = Name
            _Selection = Cells(1, 1)
        End Sub

        ' Excel refuses an empty, too long, duplicate (without regard to case) or malformed name.
        Public Property Name As String
            Get
                Return _Name
            End Get
            Set(value As String)
                ' Excel also refuses a name that begins or ends with an apostrophe; this check
                ' lets such a name through.
                If String.IsNullOrEmpty(value) OrElse value.Length > 31 OrElse value.IndexOfAny("\/?*[]:".ToCharArray()) >= 0 OrElse
                   Book.Sheets.List.Exists(Function(S) S IsNot Me AndAlso String.Equals(S.Name, value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New COMException("Cannot rename a sheet to '" & value & "'.")
                End If
                _Name = value
            End Set
        End Property

        ' Hiding the active sheet activates the next visible one.
        Public Property Visible As XlSheetVisibility
            Get
                Return _Visible
            End Get
            Set(value As XlSheetVisibility)
                If value <> XlSheetVisibility.xlSheetVisible AndAlso Book.ActiveSheet Is Me Then
                    Dim Other As Worksheet = NextVisible()
                    If Other Is Nothing Then Throw New COMException("A workbook must contain at least one visible worksheet.")
                    _Visible = value
                    Book.Activate(Other)
                End If
                _Visible = value
            End Set
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Return _Selection
            End Get
        End Property

        Public ReadOnly Property Cells(Optional RowIndex As Object = Nothing, Optional ColumnIndex As Object = Nothing) As Range
            Get
                If RowIndex Is Nothing Then Return New Range(Me, {1, 1, MaxRow, MaxColumn})
                Return New Range(Me, {CInt(RowIndex), CInt(ColumnIndex), CInt(RowIndex), CInt(ColumnIndex)})
            End Get
        End Property

        Public ReadOnly Property Rows(Optional Index As Object = Nothing) As Range
            Get
                If Index Is Nothing Then Return Cells().Rows
                If TypeOf Index Is String Then Return Range(Index).Rows
                Return New Range(Me, {CInt(Index), 1, CInt(Index), MaxColumn}).Rows
            End Get
        End Property

        Public ReadOnly Property Columns(Optional Index As Object = Nothing) As Range
            Get
                If Index Is Nothing Then Return Cells().Columns
                If TypeOf Index Is String Then Return Range(Index).Columns
                Return New Range(Me, {1, CInt(Index), MaxRow, CInt(Index)}).Columns
            End Get
        End Property

        ' A1 references: "B3", "B3:F9", "C:C", "5:7", and several areas joined by commas.
        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                Dim Reference As String = CStr(Cell1) & If(Cell2 Is Nothing, "", ":" & CStr(Cell2))
                Dim Result As New Range(Me)
                For Each Part As String In Reference.Replace("$", "").ToUpperInvariant().Split(","c)
                    Dim Ends() As String = Part.Trim().Split(":"c)
                    Dim First() As Integer = ParseEnd(Ends(0), True), Last() As Integer = ParseEnd(Ends(Ends.Length - 1), False)
                    If Ends.Length > 2 OrElse First Is Nothing OrElse Last Is Nothing Then Throw New COMException("Method 'Range' of object '_Worksheet' failed")
                    Result.Rects.Add({Math.Min(First(0), Last(0)), Math.Min(First(1), Last(1)), Math.Max(First(2), Last(2)), Math.Max(First(3), Last(3))})
                Next
                Return Result
            End Get
        End Property

        ' One end of a reference as {Row1, Column1, Row2, Column2}: a cell, a column or a row.
        Private Shared Function ParseEnd(Text As String, IsFirst As Boolean) As Integer()
            Dim Letters As Integer = 0
            While Letters < Text.Length AndAlso Char.IsLetter(Text(Letters))
                Letters += 1
            End While
            Dim RowNumber As Integer = 0
            If Letters < Text.Length AndAlso Not Integer.TryParse(Text.Substring(Letters), RowNumber) Then Return Nothing
            If Letters = 0 AndAlso RowNumber = 0 Then Return Nothing
            Dim ColumnNumber As Integer = 0
            For Each Letter As Char In Text.Substring(0, Letters)
                ColumnNumber = ColumnNumber * 26 + AscW(Letter) - 64
            Next
            If RowNumber < 0 OrElse RowNumber > MaxRow OrElse ColumnNumber > MaxColumn Then Return Nothing
            If Letters = 0 Then Return {RowNumber, 1, RowNumber, MaxColumn}
            If RowNumber = 0 Then Return {1, ColumnNumber, MaxRow, ColumnNumber}
            Return {RowNumber, ColumnNumber, RowNumber, ColumnNumber}
        End Function

        ' The block from A1 to the last cell that holds a value.
        Public ReadOnly Property UsedRange As Range
            Get
                ' Only cells that hold a value count, and the block always starts at A1. Excel's
                ' UsedRange also counts cells that are only formatted, and it can start below or
                ' to the right of A1.
                Dim LastRow As Integer = 1, LastColumn As Integer = 1
                For Each Entry In CellMap
                    If Entry.Value.Value IsNot Nothing Then
                        LastRow = Math.Max(LastRow, CInt(Entry.Key >> 15))
                        LastColumn = Math.Max(LastColumn, CInt(Entry.Key And &H7FFF))
                    End If
                Next
                Return New Range(Me, {1, 1, LastRow, LastColumn})
            End Get
        End Property

        Public Sub [Select]()
            Activate()
        End Sub

        Public Sub Activate()
            If _Visible <> XlSheetVisibility.xlSheetVisible Then Throw New COMException("Select method of Worksheet class failed")
            Book.Activate(Me)
        End Sub

        ''' <summary>
        ''' Deletes without asking. With DisplayAlerts True, Excel may ask for confirmation first.
        ''' </summary>
        Public Sub Delete()
            Dim Other As Worksheet = NextVisible()
            If Other Is Nothing AndAlso _Visible = XlSheetVisibility.xlSheetVisible Then Throw New COMException("A workbook must contain at least one visible worksheet.")
            If Book.ActiveSheet Is Me Then Book.Activate(Other)
            Book.Sheets.List.Remove(Me)
        End Sub

        Private Function NextVisible() As Worksheet
            Dim Index As Integer = Book.Sheets.List.IndexOf(Me)
            Dim Candidates = Book.Sheets.List.FindAll(Function(S) S IsNot Me AndAlso S.Visible = XlSheetVisibility.xlSheetVisible)
            Dim After As Worksheet = Candidates.Find(Function(S) Book.Sheets.List.IndexOf(S) > Index)
            Return If(After, Candidates.FindLast(Function(S) True))
        End Function

        Friend Sub SetSelection(Target As Range)
            If Book.App.ActiveWorkbook IsNot Book OrElse Book.ActiveSheet IsNot Me Then Throw New COMException("Select method of Range class failed")
            _Selection = Target
            Book.App.OnSelectionChange(Me, Target)
        End Sub

        Friend Function GetCell(Row As Integer, Column As Integer, Create As Boolean) As Cell
            Dim Found As Cell = Nothing
            If Not CellMap.TryGetValue(Key(Row, Column), Found) AndAlso Create Then
                Found = New Cell
                CellMap(Key(Row, Column)) = Found
            End If
            Return Found
        End Function

        ' Moves every cell at or past From (a row, or a column when ByColumn) by Count; a negative
        ' Count first drops the cells it covers. New rows or columns take the format of the one
        ' before them, as Excel's insert does.
        Friend Sub Shift(From As Integer, Count As Integer, ByColumn As Boolean)
            Dim Moved As New Dictionary(Of Long, Cell)
            For Each Entry In CellMap
                Dim Row As Integer = CInt(Entry.Key >> 15), Column As Integer = CInt(Entry.Key And &H7FFF)
                Dim Position As Integer = If(ByColumn, Column, Row)
                If Position >= From Then
                    If Position < From - Count Then Continue For
                    Position += Count
                End If
                If Position > If(ByColumn, MaxColumn, MaxRow) Then Continue For
                Moved(If(ByColumn, Key(Row, Position), Key(Position, Column))) = Entry.Value
            Next
            CellMap.Clear()
            For Each Entry In Moved
                CellMap(Entry.Key) = Entry.Value
            Next
            If ByColumn Then
                Dim MovedWidths As New Dictionary(Of Integer, Double)
                For Each Entry In Widths
                    If Entry.Key < From Then
                        MovedWidths(Entry.Key) = Entry.Value
                    ElseIf Entry.Key >= From - Count Then
                        MovedWidths(Entry.Key + Count) = Entry.Value
                    End If
                Next
                Widths.Clear()
                For Each Entry In MovedWidths
                    Widths(Entry.Key) = Entry.Value
                Next
            End If
            If Count <= 0 OrElse From <= 1 Then Exit Sub
            For Each Entry In New List(Of KeyValuePair(Of Long, Cell))(CellMap)
                Dim Row As Integer = CInt(Entry.Key >> 15), Column As Integer = CInt(Entry.Key And &H7FFF)
                If If(ByColumn, Column, Row) <> From - 1 Then Continue For
                For Offset As Integer = 0 To Count - 1
                    CellMap(If(ByColumn, Key(Row, From + Offset), Key(From + Offset, Column))) = Entry.Value.FormatCopy()
                Next
            Next
            If ByColumn AndAlso Widths.ContainsKey(From - 1) Then
                For Offset As Integer = 0 To Count - 1
                    Widths(From + Offset) = Widths(From - 1)
                Next
            End If
        End Sub
    End Class

    Friend Module Grid
        Public Const MaxRow As Integer = 1048576
        Public Const MaxColumn As Integer = 16384

        ' A cell's place in a sheet's map: the row above bit 15, the column below.
        Public Function Key(Row As Integer, Column As Integer) As Long
            Return (CLng(Row) << 15) Or Column
        End Function

        Public Function ColumnLetters(Column As Integer) As String
            Dim Letters As String = ""
            Do
                Column -= 1
                Letters = ChrW(65 + Column Mod 26) & Letters
                Column \= 26
            Loop While Column > 0
            Return Letters
        End Function
    End Module

    ' One cell's value and format.
    Friend Class Cell
        Public Value As Object
        Public Bold As Boolean
        Public Color As Double = 16777215
        Public WrapText As Boolean
        Public VerticalAlignment As Integer = -4107
        ' Edge index (xlEdgeLeft to xlEdgeRight) to {LineStyle, Weight, ColorIndex}.
        Public Edges As New Dictionary(Of Integer, Object())

        Public Function FormatCopy() As Cell
            Dim Copy As Cell = DirectCast(MemberwiseClone(), Cell)
            Copy.Value = Nothing
            Copy.Edges = New Dictionary(Of Integer, Object())
            For Each Entry In Edges
                Copy.Edges(Entry.Key) = DirectCast(Entry.Value.Clone(), Object())
            Next
            Return Copy
        End Function
    End Class

End Namespace
