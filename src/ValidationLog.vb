''' <summary>
''' Collects validation errors and warnings along with test plan details, then writes them as a
''' plain-text report. Callers construct the log, optionally call SetStartTime, report findings
''' through ReportError and ReportWarning, call SetEndTime, and finally call Print. Each report call
''' bumps a counter and appends one entry to a growing array inside the shared ErrWarnReport
''' structure. GetString turns each value into report text, and the indexed properties read entries
''' back with 1-based indexes. SetEndTime records a time only if SetStartTime has already run.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> Friend Class ValidationLog

    ''' <summary>
    ''' Built once for the class as a tab followed by 20 asterisks, and used to close every entry
    ''' GetString formats.
    ''' </summary>
    Private Shared ErrWarnSeparator As String = ErrWarnSeparatorDrawer()

    Private Delegate Function LogCallBack(ByVal ReportElement As SingleDetailedReport) As Boolean

    Public Structure SingleDetailedReport
        Dim SheetName As String
        Dim Msg As String
        Dim RowNumber As Long
        Dim ColumnNumber As Integer
    End Structure
    Public Structure DetailedReport
        Dim NumOfError As Integer
        Dim NumOfWarn As Integer
        Dim ErrorList() As SingleDetailedReport
        Dim WarnList() As SingleDetailedReport
    End Structure


    ''' <summary>
    ''' Grows the list by exactly one slot per call and fills the new last slot. A list of Nothing
    ''' counts as empty. For the constructor's empty array, UBound is -1, so DimensionCounter is 0
    ''' and the array becomes one element long. ByRef lets the resized array replace the field
    ''' inside ErrWarnReport.
    ''' </summary>
    Private Shared Sub ReportErrorOrWarning(SheetName As String, ErrorMsg As String, RowNumber As Long, ColumnNumber As Integer, ByRef ErrorOrWarnList() As SingleDetailedReport)
        Dim DimensionCounter As Integer
        If IsNothing(ErrorOrWarnList) Then
            DimensionCounter = 0
        Else
            DimensionCounter = UBound(ErrorOrWarnList) + 1
        End If

        ' ReDim Preserve copies the existing elements into a new array on each call.
        ReDim Preserve ErrorOrWarnList(0 To DimensionCounter)
        ErrorOrWarnList(DimensionCounter).SheetName = SheetName
        ErrorOrWarnList(DimensionCounter).Msg = ErrorMsg
        ErrorOrWarnList(DimensionCounter).RowNumber = RowNumber
        ErrorOrWarnList(DimensionCounter).ColumnNumber = ColumnNumber
    End Sub

    Private Shared Function ErrWarnSeparatorDrawer() As String
        Dim Separator As String = vbTab
        For Counter As Integer = 1 To 20
            Separator = Separator & "*"
        Next
        ErrWarnSeparatorDrawer = Separator
    End Function

    ''' <summary>
    ''' Uses late binding on an untyped argument. Nothing, unhandled types and Integer or Long
    ''' values of zero or below leave the result as Nothing, which concatenates as empty text. A
    ''' Date is boxed, so an unset Date is not Nothing and prints as the default Date value.
    ''' </summary>
    Private Shared Function GetString(ByRef ToPrint) As String
        If Not IsNothing(ToPrint) Then
            If TypeOf ToPrint Is String Then
                GetString = ToPrint
            ElseIf TypeOf ToPrint Is Integer Or TypeOf ToPrint Is Long Then
                If ToPrint > 0 Then
                    GetString = ToPrint
                End If
            ElseIf TypeOf ToPrint Is Date Then
                GetString = ToPrint.ToString()
            ElseIf TypeOf ToPrint Is SingleDetailedReport Then
                ' Writes one entry as four tab-indented labelled lines followed by the separator
                ' line. Row and column text comes from the TestplanSupport helpers.
                GetString = vbTab & "Sheet Name:    " & ToPrint.SheetName & vbNewLine _
                            & vbTab & "Row Number:    " & TestplanSupport.GetRowString(ToPrint.RowNumber) & vbNewLine _
                            & vbTab & "Column Number: " & TestplanSupport.GetColumnString(ToPrint.ColumnNumber) & vbNewLine _
                            & vbTab & "Description:   " & ToPrint.Msg & vbNewLine _
                            & vbTab & ErrWarnSeparator & vbNewLine
            End If
        End If
        'Null or error case
    End Function
#Region "Public"

    'Public Functions

    Public Sub New(Optional TestPlanName As String = Nothing, Optional ExcelFilePath As String = Nothing, Optional UCDBLinkFilePath As String = Nothing)
        _TestPlanName = TestPlanName
        _ExcelFilePath = ExcelFilePath
        _UCDBFilePath = UCDBLinkFilePath
        StartTime = Nothing
        EndTime = Nothing
        _NumOfTabs = 0
        ErrWarnReport = New DetailedReport
        ErrWarnReport.NumOfError = 0
        ErrWarnReport.NumOfWarn = 0
        ' Both lists start as empty arrays rather than Nothing, so UBound returns -1 and Print's
        ' loops run zero times when nothing was reported.
        ErrWarnReport.ErrorList = New SingleDetailedReport() {}
        ErrWarnReport.WarnList = New SingleDetailedReport() {}
    End Sub
    Public Sub SetStartTime()
        StartTime = DateTime.Now
    End Sub
    Public Sub SetEndTime()
        ' Comparing with Nothing tests for the default Date, so an end time is only taken after
        ' SetStartTime.
        If Not StartTime = Nothing Then
            EndTime = DateTime.Now
        End If
    End Sub

    Public Sub ReportWarning(SheetName As String, ErrorMsg As String, RowNumber As Long, ColumnNumber As Integer)
        ' The counter and the list grow together, so NumOfWarn always equals the list length. The
        ' Warnings property relies on this for its bounds check.
        ErrWarnReport.NumOfWarn += 1
        ReportErrorOrWarning(SheetName, ErrorMsg, RowNumber, ColumnNumber, ErrWarnReport.WarnList)
    End Sub
    Public Sub ReportError(SheetName As String, ErrorMsg As String, RowNumber As Long, ColumnNumber As Integer)
        ErrWarnReport.NumOfError += 1
        ReportErrorOrWarning(SheetName, ErrorMsg, RowNumber, ColumnNumber, ErrWarnReport.ErrorList)
    End Sub

    ''' <summary>
    ''' A negative Incr lowers the count. The info string shows the count only while it is positive.
    ''' </summary>
    Public Sub AddTab(Optional Incr As Integer = 1)
        _NumOfTabs += Incr
    End Sub

    Public Function GetInfoString() As String
        ' The error and warning counts are concatenated directly, so zero prints as "0". The tab
        ' count goes through GetString instead, so zero prints as blank.
        Return "Test Plan Name:          " & GetString(_TestPlanName) & vbNewLine _
                    & "Number Of Tabs:          " & GetString(_NumOfTabs) & vbNewLine _
                    & "Vlidation Start Time:    " & GetString(StartTime) & vbNewLine _
                    & "Validation End Time:     " & GetString(EndTime) & vbNewLine _
                    & "Excel File Path:         " & GetString(_ExcelFilePath) & vbNewLine _
                    & "UCDB Link File Path:     " & GetString(_UCDBFilePath) & vbNewLine _
                    & vbNewLine _
                    & vbNewLine _
                    & "Total Number of Errors:   " & ErrWarnReport.NumOfError & vbNewLine _
                    & "Total Number of Warnings: " & ErrWarnReport.NumOfWarn & vbNewLine _
                    & vbNewLine
    End Function

    ''' <summary>
    ''' Builds every text block first, then opens the file. For example, with two errors and no
    ''' warnings, the file holds the header, "Detailed Report", "Error 1" and "Error 2", and no
    ''' warning block.
    ''' </summary>
    Public Sub Print(ValidationReportFilePath As String)
        Dim ToPrint As String = GetInfoString()

        Dim ErrorString As String = ""
        For IndexError As Integer = 0 To UBound(ErrWarnReport.ErrorList)
            ErrorString &= "Error " & (IndexError + 1) & vbNewLine _
                & GetString(ErrWarnReport.ErrorList(IndexError)) & vbNewLine
        Next

        Dim WarnString As String = ""
        For IndexWarn As Integer = 0 To UBound(ErrWarnReport.WarnList)
            WarnString &= "Warning " & (IndexWarn + 1) & vbNewLine _
                & GetString(ErrWarnReport.WarnList(IndexWarn)) & vbNewLine
        Next

        ' The False argument overwrites any existing file instead of appending to it.
        Dim File As New System.IO.StreamWriter(ValidationReportFilePath, False)
        File.WriteLine(ToPrint)
        If ErrWarnReport.NumOfError > 0 Or ErrWarnReport.NumOfWarn > 0 Then
            File.WriteLine("Detailed Report" & vbNewLine)
            If ErrWarnReport.NumOfError > 0 Then
                File.WriteLine(ErrorString)
                File.WriteLine(vbNewLine & vbNewLine)
            End If
            If ErrWarnReport.NumOfWarn > 0 Then
                File.WriteLine(WarnString)
            End If
        End If

        ' Closing flushes the buffered text to disk.
        File.Close()
    End Sub

#End Region 'Public

#Region "Properties"

    Public ReadOnly Property NumOfErrors As Integer
        Get
            NumOfErrors = ErrWarnReport.NumOfError
        End Get
    End Property
    Public ReadOnly Property NumOfWarnings As Integer
        Get
            NumOfWarnings = ErrWarnReport.NumOfWarn
        End Get
    End Property

    ''' <summary>
    ''' Default property, so log(i) reads error i with a 1-based index. With three errors, log(3)
    ''' returns ErrorList(2), while log(0) or log(4) returns an empty structure with default fields.
    ''' </summary>
    Default Public ReadOnly Property Errors(Index As Integer) As SingleDetailedReport
        Get
            If (Index <= ErrWarnReport.NumOfError) And (Index > 0) Then
                Errors = ErrWarnReport.ErrorList(Index - 1)
            Else
                Errors = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Follows the same 1-based rule as Errors, applied to the warning list.
    ''' </summary>
    Public ReadOnly Property Warnings(Index As Integer) As SingleDetailedReport
        Get
            If (Index <= ErrWarnReport.NumOfWarn) And (Index > 0) Then
                Warnings = ErrWarnReport.WarnList(Index - 1)
            Else
                Warnings = Nothing
            End If
        End Get
    End Property

    Public Property TestPlanName As String
        Get
            Return _TestPlanName
        End Get
        Set(value As String)
            _TestPlanName = value
        End Set
    End Property
    Public Property UCDBFilePath As String
        Get
            Return _UCDBFilePath
        End Get
        Set(value As String)
            _UCDBFilePath = value
        End Set
    End Property
    Public Property ExcelFilePath As String
        Get
            Return _ExcelFilePath
        End Get
        Set(value As String)
            _ExcelFilePath = value
        End Set
    End Property

#End Region 'Properties

#Region "Variables"

    Dim _TestPlanName As String
    Dim _ExcelFilePath, _UCDBFilePath As String

    Dim _NumOfTabs As Integer
    ''' <summary>
    ''' A structure held in a field, so passing its arrays ByRef updates them in place.
    ''' </summary>
    Private ErrWarnReport As DetailedReport
    ''' <summary>
    ''' Both stay at the default Date until SetStartTime or SetEndTime assigns them.
    ''' </summary>
    Dim StartTime, EndTime As Date
#End Region 'Variables

End Class
