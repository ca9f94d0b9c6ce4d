Imports System.Linq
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

    ''' <summary>The texts of a column from the given row down to the last filled one, "|" between.</summary>
    Function Column(Sheet As String, Col As Integer, Optional FromRow As Integer = 4) As String
        Dim Texts As New Collections.Generic.List(Of String)
        Dim LastRow As Integer = ExcelApplication.Sheets(Sheet).UsedRange.Rows.Count
        For Row = FromRow To LastRow
            Texts.Add(Cell(Sheet, Row, Col))
        Next
        Return String.Join("|", Texts)
    End Function

    ''' <summary>Starts the add-in on a fresh stand-in Excel and makes the plan "Testplan" with its own New Testplan.</summary>
    Function NewPlan() As Excel.Application
        Dim App As New Excel.Application
        ConnectTests.Install(App)
        PressButton("NewTestplanButton", NameAndOk("Testplan"))
        Return App
    End Function

    ''' <summary>A fresh path for a file or folder of a test, in the temporary folder.</summary>
    Function TestFile(Name As String) As String
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "DrabeTraTests")
        IO.Directory.CreateDirectory(Folder)
        Dim FilePath As String = IO.Path.Combine(Folder, Name)
        If IO.Directory.Exists(FilePath) Then IO.Directory.Delete(FilePath, True)
        IO.File.Delete(FilePath)
        Return FilePath
    End Function

    ''' <summary>Presses a ribbon button of the add-in, answering the dialogs that its job opens.</summary>
    Function PressButton(Id As String, ParamArray Answers() As Action(Of Windows.Forms.Form)) As Collections.Generic.List(Of String)
        Return Answer(Sub() AddInButtonClicked(Id), Answers)
    End Function

    ''' <summary>Answers a dialog of the add-in that asks for a name: types it, then presses Ok.</summary>
    Function NameAndOk(Name As String) As Action(Of Windows.Forms.Form)
        Return Sub(Shown)
                   Dim Boxes = {"TPNameTextBox", "ColumnNameTextBox", "TabNameTextBox"}.SelectMany(Function(N) Shown.Controls.Find(N, True))
                   Boxes.First().Text = Name
                   Press(Shown, "Ok")
               End Sub
    End Function
End Module
