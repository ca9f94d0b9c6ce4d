Imports Excel = Microsoft.Office.Interop.Excel

' The add-in keeps its state in globals, as in Excel's one process: one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts the add-in's globals on a fresh stand-in Excel with one workbook, and types a plan into
''' its sheet as a user would.
''' </summary>
Module PlanSheet
    Function NewExcel() As Excel.Application
        ExcelApplication = New Excel.Application
        OriginalCultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        TPStartRow = 0 : TPStartColumn = 0 : TPLastRow = 0 : TPLastColumn = 0
        ExcelApplication.Workbooks.Add()
        ExcelApplication.ActiveSheet.Name = "Plan"
        Return ExcelApplication
    End Function

    ''' <summary>Types rows of cells from the given row and column on, "|" between cells.</summary>
    Sub TypeRows(Sheet As String, Row As Integer, Column As Integer, ParamArray Lines() As String)
        For Each Line In Lines
            Dim Cells() As String = Line.Split("|"c)
            For i = 0 To Cells.Length - 1
                ExcelApplication.Sheets(Sheet).Cells(Row, Column + i).Value = Cells(i)
            Next
            Row += 1
        Next
    End Sub

    Function Cell(Sheet As String, Row As Integer, Column As Integer) As String
        Return CStr(ExcelApplication.Sheets(Sheet).Cells(Row, Column).Value)
    End Function
End Module
