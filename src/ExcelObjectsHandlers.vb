Imports System.Drawing
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Threading
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

''' <summary>
''' Wraps calls on ExcelApplication. Most members switch to en-US for the call and report failures
''' through HandleException, returning Nothing, -1, False or an empty Color instead of throwing.
''' </summary>
Friend Module ExcelObjectsHandlers
    ''' <summary>
    ''' Excel rows and columns are 1-based, so zero or negative locations are rejected without an
    ''' error.
    ''' </summary>
    Private Function ValidCellLoc(Row As Long, Column As Integer) As Boolean
        Return Row > 0 And Column > 0
    End Function

    Private Function ValidRowOrColumnLoc(Row As Long) As Boolean
        Return Row > 0
    End Function

    ''' <summary>
    ''' Switches the calling thread to en-US so numbers parsed here and exchanged with Excel use "."
    ''' decimals. Every caller pairs it with ResetCultureInfo in a Finally.
    ''' </summary>
    Private Sub SetUSCultureInfo()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
    End Sub

    ''' <summary>
    ''' Restores OriginalCultureInfo, not whatever culture was in force at the matching
    ''' SetUSCultureInfo. A helper called from inside another helper therefore ends the outer
    ''' helper's en-US period early.
    ''' </summary>
    Private Sub ResetCultureInfo()
        Thread.CurrentThread.CurrentCulture = OriginalCultureInfo
    End Sub

    'Gets selected row (first row if multiple rows selected, returns -1 for no valid selection)
    Public Function GetSelectedRow() As Long
        Try
            SetUSCultureInfo()
            Dim ExcelRange  As Excel.Range = ExcelApplication.Selection
            ' A whole-column selection has the same address as its EntireColumn and counts as no
            ' row selected. Otherwise Row is the top row of the first area.
            If (ExcelRange.Address() <> ExcelRange.EntireColumn.Address())
                Return ExcelRange.Row
            Else
                Return -1
            End If
        Catch ex as Exception
            ' When a shape or chart is selected, Selection is not a Range, so the assignment fails
            ' and lands here without an error message.
            Return -1
        finally
            resetCultureInfo()
        end try
    End Function

    'Gets selected column (first column if multiple columns selected, returns -1 for no valid selection)
    Public Function GetSelectedColumn() As Integer
        Dim ExcelRange As Excel.Range 

        Try
            SetUSCultureInfo()
            ExcelRange  = ExcelApplication.Selection
            ' A whole-row selection has the same address as its EntireRow and counts as no column
            ' selected. Otherwise Column is the leftmost column of the first area.
            If (ExcelRange.Address() <> ExcelRange.entirerow.Address())
                Return ExcelRange.Column
            Else
                Return -1
            End If
        Catch ex as Exception
            Return -1
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets selected rows (returns Nothing for no valid selection)
    Public Function GetSelectedRows() As Long()
        Dim i As integer
                        
        Try
            SetUSCultureInfo()
            Dim UserSelectedRows() As Long = Nothing
            Dim tempRowVal As Long
            Dim ExcelRange  As Excel.Range = ExcelApplication.Selection
            For i = 1 To ExcelRange.Areas.Count
                ' Whole-column areas are skipped, since they would walk every row of the sheet.
                ' Each area of a multi-area selection is walked separately, so a row covered by
                ' two areas is passed to AddToLongDynamicArray twice.
                If ExcelRange.Areas(i).Address() <> ExcelRange.Areas(i).EntireColumn.Address() Then
                For j As Integer = 1 To ExcelRange.Areas(i).Rows.Count
                    tempRowVal = ExcelRange.Areas(i).Rows.Item(j).Row
                        ' Keeps rows strictly after TPStartRow up to TPLastRow inclusive. Example:
                        ' with TPStartRow 5 and TPLastRow 20, a selection of rows 3 to 7 yields 6
                        ' and 7.
                        If (tempRowVal > TPStartRow) And (tempRowVal <= TPLastRow) Then AddToLongDynamicArray(tempRowVal, UserSelectedRows)
                    Next
                End If
            Next
            ' Stays Nothing when no row qualifies, so callers must check before indexing.
            Return UserSelectedRows
        Catch ex as Exception
            Return Nothing
        Finally
            ResetCultureInfo()
        End Try
    End Function
    
    'Gets selected columns (returns Nothing for no valid selection)
    Public Function GetSelectedColumns() As Integer()
        Dim i As integer
        
        Try
            SetUSCultureInfo()
            Dim ExcelRange As Excel.Range = CType(ExcelApplication.Selection, Excel.Range)
            Dim tempColVal As Integer
            Dim UserSelectedColumns() As Integer = Nothing
            For i = 1 To ExcelRange.Areas.Count
                ' Whole-row areas are skipped, since they would walk every column of the sheet.
                ' Overlapping areas pass a column more than once.
                If ExcelRange.Areas(i).Address() <> ExcelRange.Areas(i).EntireRow.Address() Then
                    ' Keeps columns greater than TPStartColumn + 1 up to TPLastColumn. With
                    ' TPStartColumn 1, the first accepted column is 3.
                    For j As Integer = 1 To ExcelRange.Areas(i).Columns.Count
                        tempColVal = ExcelRange.Areas(i).Columns.Item(j).Column
            'Because of the TestPlan:REQ hyperlink column, the range of selectable column values must be limited.
                If (tempColVal > TPStartColumn + 1) And (tempColVal <= TPLastColumn) Then AddToIntDynamicArray(tempColVal, UserSelectedColumns)
                    Next
                End If
            Next
            Return UserSelectedColumns
        Catch ex as Exception
            Return nothing
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the value of a cell (returns Nothing for error)
    Public Function GetCellValue(SheetName As String, Row As Long, Column As Integer) As String
        Try
            SetUSCultureInfo()

            If Not ValidCellLoc(Row, Column) Then 
                Return nothing
            End If

            ' VB treats Nothing and "" as equal here, so an empty name also returns Nothing.
            ' Unlike SetCellValue, there is no fallback to the active sheet. An empty cell also
            ' yields Nothing.
            If SheetName <> Nothing Then
                Return CType(ExcelApplication.Sheets(SheetName).Cells(Row, Column).Value, String)
            End If

            Return Nothing
            
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the current number of sheets in the active workbook (returns -1 if error)
    Public Function GetActiveWorkbookSheetCount() As Integer
        Try
            SetUSCultureInfo()
            ' Sheets counts chart sheets and hidden sheets as well as visible worksheets.
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).Sheets.Count
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return -1
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the sheet name (returns nothing for failure)
    Public Function GetSheetName(SheetNumber As Integer ) As String
        Try
            SetUSCultureInfo()
            ' SheetNumber is a 1-based position in Sheets, matching the count from
            ' GetActiveWorkbookSheetCount.
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).Sheets.Item(SheetNumber).Name
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function
    
    'Deletes a sheet without giving the confirmation dialog (DisplayAlerts is turned off and then back on after deleting the sheet). No error reported.
    Public Sub DeleteSheetSilently(SheetName As String)
        ' There is no Catch and no culture switch here, so a missing sheet raises to the caller,
        ' with the alerts turned back on. Only worksheets are searched, not chart sheets.
        ExcelApplication.DisplayAlerts = False
        Try
            ExcelApplication.Worksheets.Item(SheetName).Delete()
        Finally
            ExcelApplication.DisplayAlerts = True
        End Try
    End Sub

    'Sets a cell value (returns true for success)
    Public Function SetCellValue(SheetName As String, Row As Long, Column As Integer, Value As String) As Boolean
        Try
            SetUSCultureInfo()

            If Not ValidCellLoc(Row, Column) Then 
                Return False
            End If

            If SheetName <> Nothing Then
                ExcelApplication.Sheets(SheetName).Cells(Row, Column).Value = Value
            Else
                ' With no sheet name, the write goes to the active sheet.
                ExcelApplication.Cells(Row, Column).Value = Value
            End If

            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Selects a cell (no error is reported)
    Public Sub SelectCell(SheetName As String, Row As Long, Column As Integer)
        Try
            SetUSCultureInfo()

            If Not ValidCellLoc(Row, Column) Then Exit Sub 
            If SheetName <> Nothing Then
                ' Excel only selects cells on the active sheet, so selecting on another sheet
                ' raises, and that goes to HandleException.
                ExcelApplication.Sheets(SheetName).Cells(Row, Column).Select()
            End If

            Exit Sub
        Catch ex As Exception
            HandleException( ex, Nothing )
            Exit Sub

        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Selects a row (no error is reported)
    Public Sub SelectRow(SheetName As String, Row As Long)
        Try
            SetUSCultureInfo()

            If Not ValidRowOrColumnLoc(Row) Then Exit Sub 
            If SheetName <> Nothing Then
                ExcelApplication.Sheets(SheetName).Rows(Row).Select()
            End If

            Exit Sub
        Catch ex As Exception
            HandleException( ex, Nothing )
            Exit Sub

        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Selects a column (no error is reported)
    Public Sub SelectColumn(SheetName As String, Column As integer)
        Try
            SetUSCultureInfo()

            If Not ValidRowOrColumnLoc(Column) Then Exit Sub 
            If SheetName <> Nothing Then
                ExcelApplication.Sheets(SheetName).Columns(Column).Select()
            End If

            Exit Sub
        Catch ex As Exception
            HandleException( ex, Nothing )
            Exit Sub

        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Gets the active sheet name (returns nothing for failure)
    Public Function GetActiveSheetName() As String
        Try
            SetUSCultureInfo()
            Return ExcelApplication.ActiveSheet.Name
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
           
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Sets the active sheet name
    Public Sub SetActiveSheetName(NewActiveSheetName As String)
        Try
            SetUSCultureInfo()
            ExcelApplication.ActiveSheet.Name = NewActiveSheetName
        Catch ex As Exception
            HandleException( ex, Nothing )
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Inserts a row (returns true for success)
    Public Function InsertRow( SheetName As String, newRowLoc As Long) As Boolean
        Try
            SetUSCultureInfo()
            
            If Not ValidRowOrColumnLoc(newRowLoc) Then Return False

            If SheetName <> Nothing Then
                ' Builds a whole-row address, so 5 gives "5:5". Rows at and below it shift down.
                ExcelApplication.Sheets(SheetName).Rows(CStr(newRowLoc) & ":" & CStr(newRowLoc)).Insert()
            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Inserts a column (returns true for success)
    Public Function InsertColumn( SheetName As String, newColumnLoc As Long) As Boolean
        ' Maps a column number to its letters, so 3 gives "C:C" below and 28 gives "AB:AB". A
        ' number below 1 gives "--", which the location check below refuses.
        Dim newColumnLetters As String = TestplanSupport.GetColumnString(CInt(newColumnLoc))

        Try
            SetUSCultureInfo()

            If Not ValidRowOrColumnLoc(newColumnLoc) Then Return False

            If SheetName <> Nothing Then
                ExcelApplication.Sheets(SheetName).Columns(newColumnLetters & ":" & newColumnLetters).EntireColumn.Insert()
            Else
                Return False
            End If

            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the Excel selection (returns nothing for failure)
    Public Function GetSelection() As Excel.Range
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.Selection, Excel.Range)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets an area of the Excel selection (returns nothing for failure)
    Public Function GetSelectionArea( AreaNumber As Integer) As Excel.Range
        Try
            SetUSCultureInfo()

            ' Areas are 1-based. An out-of-range number returns Nothing without calling
            ' HandleException.
            If AreaNumber < 1 Or AreaNumber > ExcelApplication.Selection.Areas.Count Then
                Return Nothing
            End If

            Return CType(ExcelApplication.Selection.Areas(AreaNumber), Excel.Range)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Sets the width of a column (no error reporting)
    Public Sub SetColumnWidth(SheetName As String, ColumnNumber As Integer, NewWidth As Integer, Optional CheckCurrentWidth As Boolean = False)
        Try
            SetUSCultureInfo()

                ' When SheetName is empty, GetActiveSheetName restores the original culture in its
                ' own Finally, so the width check and assignment below run under the original
                ' culture rather than en-US.
                If SheetName = Nothing Then
                    SheetName = GetActiveSheetName()
                End If

            'Set maximum width (gets error otherwise)
                If NewWidth > 255 Then
                    NewWidth = 255
                End If
                
            'Optionally check existing column width versus requsted criteria 
                If CheckCurrentWidth And ExcelApplication.Sheets(SheetName).Columns(ColumnNumber).ColumnWidth > NewWidth Then Exit Sub
                
                ' Reached only when CheckCurrentWidth is False or the column is not wider than
                ' NewWidth. With the flag set, a column is widened but never narrowed.
                ExcelApplication.Sheets(SheetName).Columns(ColumnNumber).ColumnWidth() = NewWidth
        Catch ex As Exception
            HandleException( ex, Nothing )
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Sets the width of a column (no error reporting)
    Public Sub SetColumnWidth(ColumnNumber As Integer, NewWidth As Integer, Optional CheckCurrentWidth As Boolean = False)
        SetColumnWidth(Nothing, ColumnNumber, NewWidth, CheckCurrentWidth)
    End Sub

    'Gets the width of a column (returns -1 for error)
    Public Function GetColumnWidth(SheetName As String, ColumnNumber As Integer) As Integer
        Try
            SetUSCultureInfo()
            ' CInt rounds the fractional width, so 8.43 becomes 8. -1 marks failure.
            Return CInt(ExcelApplication.Sheets(SheetName).Columns(ColumnNumber).ColumnWidth())
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return -1
            
        Finally
            ResetCultureInfo()
        End Try
    End Function


    'Adds a sheet (no failure reporting)
    Public Sub AddSheet(SheetName As String, Optional Invisible As Boolean = False)
        Try
            SetUSCultureInfo()
            ' Sheets.Add inserts the new sheet before the active one and activates it, so
            ' ActiveSheet below is the new sheet.
            ExcelApplication.Sheets.Add()
            
            ' If the rename fails, for example on a duplicate name, the added sheet stays under
            ' its default name.
            If SheetName <> Nothing Then
                ExcelApplication.ActiveSheet.Name = SheetName
            End If
            
            If Invisible Then
                ' Very hidden sheets cannot be unhidden from Excel's menus, only from code. They
                ' still count in GetActiveWorkbookSheetCount.
                ExcelApplication.ActiveSheet.visible = Excel.XlSheetVisibility.xlSheetVeryHidden
            End If
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Gets the active workbook name (returns nothing for failure)
    Public Function GetActiveWorkbookName() As String
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).Name
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Delete a row (no error reporting)
    Public Sub DeleteRow(SheetName As String, RowNum As Integer)
        Try
            SetUSCultureInfo()
            ' An empty name does nothing rather than falling back to the active sheet.
            If SheetName = Nothing Then Exit Sub
            ExcelApplication.Sheets(SheetName).Rows(RowNum).EntireRow.Delete()
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Delete a row (no error reporting)
    Public Sub DeleteRow(RowNum As Integer)
        Try
            SetUSCultureInfo()
            ' Acts on the active sheet. Rows below shift up, so callers deleting several rows must
            ' go bottom-up or adjust indexes.
            ExcelApplication.Rows(RowNum).EntireRow.Delete()
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub
    
    'Deletes a column (no error reporting)
    Public Sub DeleteColumn(SheetName As String, ColumnNum As Integer)
        Try
            SetUSCultureInfo()
            ' An empty name does nothing rather than falling back to the active sheet.
            If SheetName = Nothing Then Exit Sub
            ExcelApplication.Sheets(SheetName).Columns(ColumnNum).EntireColumn.Delete()
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Deletes a column (no error reporting)
    Public Sub DeleteColumn(ColumnNum As Integer)
        Try
            SetUSCultureInfo()
            ' Acts on the active sheet. Columns to the right shift left.
            ExcelApplication.Columns(ColumnNum).EntireColumn.Delete()
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Gets the full active workbook name (returns nothing for failure)
    Public Function GetActiveWorkBookFullName() As String
        Try
            SetUSCultureInfo()
            ' FullName includes the path. Returns Nothing quietly when no workbook is open.
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).FullName
        Catch ex As Exception
            'Not valid if neither the requirements nor the test plan are open, so does not call the Handle Exception routine (no error message)
            Return Nothing
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the background color of a cell (returns empty color for unknown)
    Public Function GetCellColor(SheetName As String, Row As Long, Column As Integer) As Color
        Try
            SetUSCultureInfo()
            Return ExcelColor2DrawingColor(ExcelApplication.Sheets(SheetName).Cells(Row, Column).Interior.Color)
        Catch ex As Exception
            ' No HandleException call here, so a missing sheet or bad location fails silently.
            Return New Color
        Finally
            ResetCultureInfo()
        End Try
    End Function

    Public Sub SetCellColor(SheetName As String, Row As Long, Column As Integer)
        Try
            SetUSCultureInfo()
                ExcelColor2DrawingColor(ExcelApplication.Sheets(SheetName).Cells(Row, Column).Interior.Color)
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub
    
    'Checks if a sheet exists
    Public Function SheetExists(SheetName As String) As Boolean
        Try
            SetUSCultureInfo()
            For Each sheet As Excel.Worksheet In ExcelApplication.Worksheets
                ' Compared case-insensitively, as Excel sheet names are. Only worksheets are
                ' checked, not chart sheets.
                If LCase(sheet.Name) = LCase(SheetName) Then Return True
            Next
            Return False
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Checks if there is an active workbook
    Public Function IsThereAWorkBook() As Boolean
        ' There is no Try here. ActiveWorkbook is Nothing when no workbook is open, which gives
        ' False.
        IsThereAWorkBook = (ExcelApplication.ActiveWorkbook IsNot Nothing)
    End Function
    
    'Copies a range (returns true for success)
    Public Function CopyRange(SheetName As String, RangeString As String) As Boolean
        Try
            SetUSCultureInfo()
            ExcelApplication.Sheets(SheetName).Range(RangeString).Copy()
            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Pastes a range (returns true for success)
    Public Function PasteRange(SheetName As String, RowNum As Long, ColumnNum As Integer) As Boolean
        Try
            SetUSCultureInfo()
            ' Pastes values only, with no formulas or formats, from what CopyRange last copied. It
            ' must follow CopyRange with nothing in between that cancels Cut/Copy mode.
            ExcelApplication.Sheets(SheetName).Cells(RowNum, ColumnNum).PasteSpecial(XlPasteType.xlPasteValues)
            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Clears a range (returns true for success)
    Public Function ClearRange(SheetName As String, RangeString As String) As Boolean
        Try
            SetUSCultureInfo()
            ' Clear removes formats as well as contents.
            ExcelApplication.Sheets(SheetName).Range(RangeString).Clear()
            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False

        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Selects a sheet (error does not have a popup)
    Public Sub SelectSheet( SheetName As String)
        Try
            SetUSCultureInfo()
            ExcelApplication.Sheets(SheetName).Select()
            Exit Sub
            
        Catch ex As Exception
            HandleException( ex, MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.excel_Object_error, "Sheet Selection", Nothing, Nothing))
            Exit Sub
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Gets a row range (returns nothing for failure)
    Public Function GetRowRange(SheetName As String, RowNumber As Long) As Excel.Range
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.Sheets(SheetName).Rows(RowNumber), Excel.Range)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
           
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets a column  cell range (returns nothing for failure)
    Public Function GetColumnRange(SheetName As String, ColumnNumber As Long) As Excel.Range
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.Sheets(SheetName).Columns(ColumnNumber), Excel.Range)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
           
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets  columns cell range (returns nothing for failure)
    Public Function GetColumnsRange(SheetName As String, ColumnsRangeString As String) As Excel.Range
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.Sheets(SheetName).Columns(ColumnsRangeString), Excel.Range)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
           
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets a range defined by a range string (returns nothing for failure)
    Public Function GetRange(SheetName As String, RangeString As String) As Excel.Range
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.Sheets(SheetName).Range(RangeString), Excel.Range)
        Catch ex As Exception
            HandleException( ex, "Range String = " & RangeString )
            Return Nothing
           
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets the window freeze pane state
    Public Function GetFreezePane() As Boolean
        Try
            SetUSCultureInfo()
            ' Reads the active window, so the result belongs to whichever workbook is showing.
            Return CType(ExcelApplication.ActiveWindow, Excel.Window).FreezePanes
        Catch ex As Exception
            HandleException( ex, " retrieving window freeze pane")
            Return False
            
        Finally
            ResetCultureInfo()
        End Try
    End Function
    
    'Sets the window freeze pane state
    Public Sub SetFreezePane(NewValue As Boolean)

        Try
            SetUSCultureInfo()
            ' Acts on the active window, so it applies to whichever workbook is showing.
            CType(ExcelApplication.ActiveWindow, Excel.Window).FreezePanes = NewValue
        Catch ex As Exception
            HandleException( ex, " setting window freeze pane")
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Checks if font is bold (defaults to true if cell can not be found)
    Public Function IsCellFontBold(SheetName As String,Row As Long, Column As Integer) As Boolean
        Try
            SetUSCultureInfo()
            Return ExcelApplication.Sheets(SheetName).Cells(Row, Column).Font.Bold 
        Catch ex As Exception
            HandleException( ex, Nothing )
            ' A cell that cannot be read is treated as already bold.
            Return true
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Sets the bold font of a cell 
    Public Sub SetCellFontBold(SheetName As String, Row As Long, Column As Integer, Bold As Boolean)
        Try
            SetUSCultureInfo()
            ExcelApplication.Sheets(SheetName).Cells(Row, Column).Font.Bold = Bold
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Adds a new workbook with a specified single sheet
    Public Function AddNewWorkbookWithSingleSheet( SheetName As string ) As Boolean
        Dim OriginalSheetsInNewWorkbook As Integer
        Try
            SetUSCultureInfo()
            OriginalSheetsInNewWorkbook = ExcelApplication.SheetsInNewWorkbook
            ' Must be set before Workbooks.Add, which reads it when creating the workbook. The
            ' Finally puts the user's value back even if Add or the rename fails.
            ExcelApplication.SheetsInNewWorkbook = 1
            ExcelApplication.Workbooks.Add()
            ExcelApplication.ActiveSheet.Name = SheetName    'Sets sheet name to avoid possible confusion with a requirements workbook ("Sheet1")
            Return True
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return False
            
        Finally
            ExcelApplication.SheetsInNewWorkbook = OriginalSheetsInNewWorkbook
            ResetCultureInfo()
        End Try
    End Function

    'Sets a selected range to Autofit (cells expanded to max text in the column)
    Public Sub AutofitColumnRange(ByRef TargetRange As Excel.Range)
        Try
            SetUSCultureInfo()
            ' Widens whole columns to fit every cell in them, not only the cells in TargetRange.
            TargetRange.EntireColumn.AutoFit()
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
   End Sub

    'Sets a selected range to Thin black lines
    Public Sub SetRangeBorderStyle(ByRef TargetRange As Excel.Range)
        Try
            SetUSCultureInfo()

            ' Outer edges plus inside lines give every cell in the range a full grid.
            With TargetRange
                With .Borders(XlBordersIndex.xlEdgeLeft)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeTop)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeBottom)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(XlBordersIndex.xlEdgeRight)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(XlBordersIndex.xlInsideVertical)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
                With .Borders(XlBordersIndex.xlInsideHorizontal)
                    .LineStyle = XlLineStyle.xlContinuous
                    .Weight = XlBorderWeight.xlThin
                    .ColorIndex = Excel.Constants.xlAutomatic
                End With
            End With
           
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
   End Sub

    'Sets the interior color of a selection
    Public Sub SetRangeInteriorColor(ByRef TargetRange As Excel.Range, NewColor As Color)
        Try
            SetUSCultureInfo()
            ' ToOle yields the BGR integer Excel expects. For example, Color.Red (255,0,0) gives
            ' 255 and Color.Blue gives 16711680.
            TargetRange.Interior.color = ColorTranslator.ToOle(NewColor)
        Catch ex As Exception
            HandleException( ex, Nothing )
            Exit Sub
            
        Finally
            ResetCultureInfo()
        End Try
   End Sub

    'Sets the alignment of a selection
    Public Sub SetRangeVerticalAlignment(ByRef TargetRange As Excel.Range, AlignmentValue As Excel.Constants)
        Try
            SetUSCultureInfo()
            TargetRange.VerticalAlignment = AlignmentValue
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
   End Sub

    'Sets the wrap text of a selection
    Public Sub SetRangeWrapText(ByRef TargetRange As Excel.Range, NewWrapTextValue As Boolean)
        Try
            SetUSCultureInfo()
            TargetRange.WrapText = NewWrapTextValue
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
   End Sub
   
    'Gets the active workbook path (returns nothing for failure)
    Public Function GetActiveWorkbookPath() As String
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).Path
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Sets the cursor shape (no exceptions reported)
    Public Sub SetCursorShape(NewCursorShape As XlMousePointer)
        Try
            SetUSCultureInfo()
            ' Excel keeps this cursor until it is changed, so callers set xlDefault back when
            ' done.
            ExcelApplication.Cursor = NewCursorShape
        Catch ex As Exception
            HandleException( ex, Nothing )
            
        Finally
            ResetCultureInfo()
        End Try
    End Sub
    
    'Gets the active workbook count (returns 0 for failure)
    Public Function GetWorkbookCount() As Integer
        Try
            SetUSCultureInfo()
            Return ExcelApplication.Workbooks.Count
        Catch ex As Exception
            HandleException( ex, Nothing )
            Return 0
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Gets Excel version (-1 for error)
    Public Function GetExcelVersion() As Integer
        Try
            SetUSCultureInfo()
            ' Version is a dotted string, so it must be parsed with "." as the decimal point. This
            ' is why the culture is switched to en-US first: under a comma-decimal culture the dot
            ' would not be read as a decimal separator. CInt then drops the fraction.
            Return CInt(Double.Parse(ExcelApplication.Version))
        Catch ex As Exception
            'No handleexception message to avoid problems. Do not know yet if Excel is an exception hanling frundly area
            Return -1
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    'Sets the Excel screen updating off or on.
    Public Sub SetExcelScreenUpdating(NewValue As Boolean)
        Try
            SetUSCultureInfo()
            ' Callers that turn updating off must turn it back on. Failures are ignored silently.
            ExcelApplication.ScreenUpdating = NewValue
        Catch ex As Exception
            'No handleexception message to avoid problems. Do not know yet if Excel is an exception hanling frundly area
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    'Gets the full workbook name (returns nothing for failure)
    Public Function GetWorkbookFullName() As String
        Try
            SetUSCultureInfo()
            Return CType(ExcelApplication.ActiveWorkbook, Excel._Workbook).FullName
        Catch ex As Exception
            'Not valid if neither the requirements nor the test plan are open, so does not call the Handle Exception routine (no error message)
            Return Nothing
            
        Finally
            ResetCultureInfo()
        End Try
    End Function

    Public Sub EnableCopyCutMode()
        Try
            SetUSCultureInfo()
            ExcelApplication.CutCopyMode = True
        Catch ex As Exception
            'Do not give error info since unsure about Excel exception handling
        Finally
            ResetCultureInfo()
        End Try
    End Sub

    Public Sub DisableCopyCutMode()
        Try
            SetUSCultureInfo()
            ' Cancels the Cut/Copy mode left by CopyRange, after which PasteRange has nothing to
            ' paste.
            ExcelApplication.CutCopyMode = False
        Catch ex As Exception
            'Do not give error info since unsure about Excel exception handling
        Finally
            ResetCultureInfo()
        End Try
    End Sub

End Module
