' Imports a test plan from a UCDB file into a worksheet. ImportTPFromUCDB asks for the file and
' sheet name and prepares the sheet. It then runs CallUCDBData to extract the plan into a
' temporary text file, which ParseDataFile feeds row by row to ImportTestplanCBFunc. The callback
' keeps its progress and the header positions in an ImportTPCallBackData passed by reference
' between calls. Afterwards the sheet is formatted if it is recognised as a test plan, and the
' temporary file is removed.
Option Explicit On
Imports System.IO
Imports Microsoft.Office.Interop

Module ImportTP

    ''' <summary>
    ''' FirstRow marks the header row, RowIndex is the next sheet row to write, each ColumnPos field
    ''' holds a recognised header's sheet column or -1, and CellExceededMaxCharCount collects
    ''' references of cells too long to write.
    ''' </summary>
    Private Structure ImportTPCallBackData
        Dim FirstRow As Boolean
        Dim SheetName As String
        Dim NumberOfColumns As Integer
        Dim StartColumnIndex As Integer
        Dim RowIndex As Long

        Dim LinkColumnPos As Integer
        Dim TypeColumnPos As Integer
        Dim UnimplColumnPos As Integer
        Dim LinkWeightColumnPos As Integer
        Dim LinkExclColumnPos As Integer

        Dim CellExceededMaxCharCount As String
    End Structure

    'Convert the link string extracted from testplan file to cell value
    Private Function GetLinkCellValue(ExtractedLinkStr As String) As String
        Dim Links() As String
        Dim Ind As Integer

        ' The pieces returned for the "}" separator are joined with line feeds, the multi-line
        ' form a Link cell uses; no pieces gives Nothing.
        Links = GetValuesSepFromString(ExtractedLinkStr, "}"c)
        GetLinkCellValue = Nothing
        If Links Is Nothing Then
            GetLinkCellValue = Nothing
        Else
            For Ind = 0 To Links.Length - 1
                If Ind = 0 Then
                    GetLinkCellValue = Links(Ind)
                Else
                    GetLinkCellValue = GetLinkCellValue & vbLf & Links(Ind)
                End If
            Next
        End If

    End Function

    'Convert the type string extracted from testplan file to cell value
    Private Function GetTypeCellValue(ExtractedTypeStr As String) As String
        Dim Types() As String
        Dim Ind As Integer
        Dim FirstType As String = Nothing
        Dim AllEqual As Boolean


        ' Space-separated pieces are joined with line feeds, but if all are equal only one is
        ' kept, matching a single-type Type cell: "A","A" gives "A", while "A","B" gives "A" &
        ' vbLf & "B".
        Types = GetValuesSepFromString(ExtractedTypeStr, " "c)
        GetTypeCellValue = Nothing

        If Types Is Nothing Then
            GetTypeCellValue = Nothing
        Else
            For Ind = 0 To Types.Length - 1
                If Ind = 0 Then
                    AllEqual = True
                    FirstType = Types(0)
                    GetTypeCellValue = Types(0)
                Else
                    AllEqual = AllEqual And (FirstType = Types(Ind))
                    GetTypeCellValue = GetTypeCellValue & vbLf & Types(Ind)
                End If
            Next
            If AllEqual Then
                GetTypeCellValue = FirstType
            End If
        End If

    End Function

    ''' <summary>
    ''' Runs once per parsed row; it returns False, ending the parse, only when the header row has
    ''' no values.
    ''' </summary>
    Private Function ImportTestplanCBFunc(ByRef CallBackData As ImportTPCallBackData, ByRef AttrCellsValues() As String) As Boolean
        Dim ColumnIndex As Integer
        Dim Ind As Integer
        Dim LowerCaseStr As String

        If CallBackData.FirstRow = True Then
            If AttrCellsValues Is Nothing = True Then
                ImportTestplanCBFunc = False ' Means that evaluation finished
                Exit Function
            End If
            CallBackData.NumberOfColumns = AttrCellsValues.Length
        End If

        ColumnIndex = CallBackData.StartColumnIndex

        For Ind = 0 To AttrCellsValues.Length - 1
            ' Empty values write nothing but still advance ColumnIndex, keeping later values under
            ' their headers.
            If String.IsNullOrEmpty(AttrCellsValues(Ind)) = False Then
                If CallBackData.FirstRow = True Then
                    LowerCaseStr = AttrCellsValues(Ind).ToLower

                    ' Header names are compared in lower case, so "Link" and "LINK" both match.
                    If LowerCaseStr = "link" Then
                        CallBackData.LinkColumnPos = ColumnIndex
                    ElseIf LowerCaseStr = "type" Then
                        CallBackData.TypeColumnPos = ColumnIndex
                    ElseIf LowerCaseStr = "unimplemented" Then
                        CallBackData.UnimplColumnPos = ColumnIndex
                    ElseIf LowerCaseStr = "linkweight" Then
                        CallBackData.LinkWeightColumnPos = ColumnIndex
                    ElseIf LowerCaseStr = "linkexclusion" Then
                        CallBackData.LinkExclColumnPos = ColumnIndex
                    End If
                Else
                    ' Positions still at -1 never equal ColumnIndex, which starts at 2, so missing
                    ' headers match nothing; in matched columns each "}" becomes a line feed.
                    If ColumnIndex = CallBackData.LinkColumnPos Or
                        ColumnIndex = CallBackData.TypeColumnPos Or
                        ColumnIndex = CallBackData.UnimplColumnPos Or
                        ColumnIndex = CallBackData.LinkWeightColumnPos Or
                        ColumnIndex = CallBackData.LinkExclColumnPos Then

                        AttrCellsValues(Ind) = AttrCellsValues(Ind).Replace("}", vbLf)

                    End If
                End If
                ' Cells over the 32767-character limit are not written; their reference is
                ' recorded instead, each followed by a space, so column 3 on row 5 gives "C5 ".
                If AttrCellsValues(Ind).Length > 32767 Then
                    CallBackData.CellExceededMaxCharCount = CallBackData.CellExceededMaxCharCount & GetColumnString(ColumnIndex) & CallBackData.RowIndex & " "
                Else
                    ' A leading apostrophe makes Excel keep each data row's first value as text
                    ' rather than converting it.
                    If CallBackData.FirstRow = False And Ind = 0 Then
                        SetCellValue(CallBackData.SheetName, CallBackData.RowIndex, ColumnIndex, "'" & AttrCellsValues(Ind))
                    Else
                        SetCellValue(CallBackData.SheetName, CallBackData.RowIndex, ColumnIndex, AttrCellsValues(Ind))
                    End If
                End If
                If CallBackData.FirstRow = True Then
                    SetCellFontBold(CallBackData.SheetName, CallBackData.RowIndex, ColumnIndex, True)
                End If
            End If
            ColumnIndex = ColumnIndex + 1
        Next
        ' The next call writes one row lower; FirstRow is cleared only after the header row has
        ' been handled.
        CallBackData.RowIndex += 1

        CallBackData.FirstRow = False

        ImportTestplanCBFunc = True
    End Function


    Public Sub ImportTPFromUCDB()
        Dim ImportTPFormIstance As New ImportTPForm
        Dim TmpFileFullPath As String
        Dim CallBackData As ImportTPCallBackData
        Dim RetStr As String


        ImportTPFormIstance.ShowDialog()

        If ImportTPFormIstance.Ok = True Then

            If IsThereAWorkBook() = True Then
                ' An existing sheet is deleted only after the user confirms; answering No cancels
                ' the import. With no workbook open, a new one holding just this sheet is created.
                If SheetExists(ImportTPFormIstance.TestPlanName) = True Then
                    If MsgBox(GetErrorMsg(ErrorMsgEnum.sheet_exist_overwrite, ImportTPFormIstance.TestPlanName), MsgBoxStyle.Question + MsgBoxStyle.YesNo, GetErrorTitle(ErrorMsgTitleEnum.Sheet_Already_Exist)) = MsgBoxResult.No Then
                        Exit Sub
                    Else
                        DeleteSheetSilently(ImportTPFormIstance.TestPlanName)
                    End If
                End If

                AddSheet(ImportTPFormIstance.TestPlanName, False)
            Else
                If AddNewWorkbookWithSingleSheet(ImportTPFormIstance.TestPlanName) = False Then
                    MsgBox(GetErrorMsg(ErrorMsgEnum.failed_to_add_new_workbook), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Operation_Failed))
                    Exit Sub
                End If
            End If

            TmpFileFullPath = TmpPath & "\importTP.txt"

            ' Success is judged from the text CallUCDBData returns; on failure that text goes into
            ' the message.
            RetStr = CallUCDBData(ucdbDataPath, ImportTPFormIstance.UCDBFileFullPath, TmpFileFullPath, "-testplan")

            If RetStr.Contains("Testplan extraction completed successfully.") = True Then

                If File.Exists(TmpFileFullPath) = False Then
                    MsgBox(GetErrorMsg(ErrorMsgEnum.can_not_extract_testplan_data_from_ucdb), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.UCDB_Data_Extraction_Error))
                    Exit Sub
                End If

                ' Screen updating stays off during the writes and is restored by Finally even if
                ' parsing throws.
                SetExcelScreenUpdating(False)

                Try

                    ' The header goes to row 3 from column 2; column positions start at -1,
                    ' meaning not found.
                    CallBackData.FirstRow = True
                    CallBackData.SheetName = ImportTPFormIstance.TestPlanName
                    CallBackData.NumberOfColumns = -1
                    CallBackData.RowIndex = 3
                    CallBackData.StartColumnIndex = 2

                    CallBackData.LinkColumnPos = -1
                    CallBackData.TypeColumnPos = -1
                    CallBackData.UnimplColumnPos = -1
                    CallBackData.LinkWeightColumnPos = -1
                    CallBackData.LinkExclColumnPos = -1

                    CallBackData.CellExceededMaxCharCount = Nothing

                    ParseDataFile(TmpFileFullPath, AddressOf ImportTestplanCBFunc, CallBackData)
                    ' Overlong cell references are reported together after the whole file is
                    ' parsed, so every other cell is still imported.
                    If String.IsNullOrEmpty(CallBackData.CellExceededMaxCharCount) = False Then
                        MsgBox(GetErrorMsg(ErrorMsgEnum.cell_value_text_exceeds_excel_limit, CallBackData.CellExceededMaxCharCount), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Import_Testplan_Failure))
                    End If

                    ' Formatting uses the form's two colours and runs only when LocateTestPlan
                    ' recognises the new sheet.
                    If LocateTestPlan(ImportTPFormIstance.TestPlanName, False) = True Then
                        AdjustTPFormat(GetActiveSheetName, ImportTPFormIstance.Color1, ImportTPFormIstance.Color2, True, True)
                    End If

                Finally

                    SetExcelScreenUpdating(True)

                End Try

            Else
                MsgBox(GetErrorMsg(ErrorMsgEnum.no_testplan_in_ucdbfile, ImportTPFormIstance.UCDBFileFullPath, RetStr), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Import_Testplan_Failure))
            End If

            ' Runs whether or not extraction reported success.
            If File.Exists(TmpFileFullPath) = True Then
                File.Delete(TmpFileFullPath)
            End If
        Else
            Exit Sub
        End If

    End Sub

End Module
