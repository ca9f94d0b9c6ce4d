' Provides the add-in's dialog helpers, which return a name or a colour, plus a conversion from
' Excel's packed colour numbers to Drawing.Color and AddLinkToCell. AddLinkToCell appends coverage
' links to the selected Link cell of the test plan. It relies on TPStartRow, TPLastRow and
' TPStartColumn already describing the plan in the sheet. It keeps the Type cell either as a
' single type for the whole cell or as one type per link line.
Option Explicit On
Imports Microsoft.Office.Interop

Module GUISupport

    Public Const Update_Links_in_Progress As String = "Updating links in progress ..."
    Public Const Cant_Find_Cache_File As String = "Couldn't find cache link files. Try to remove coverage link and relink your testplan."
    Public Const Search_In_Progress As String = "Searching in progress ..."
    Public Const Links_Updated As String = "Links Updated."
    Public Const No_Links_For_Selected_Type As String = "No Links Available for selected Type."


    ''' <summary>
    ''' The name is read from the form after the modal dialog closes and before the Using block
    ''' disposes the form; NewTabNameFunction below follows the same pattern.
    ''' </summary>
    Function NewColumnNameFunction() As String
        Using NewColumnNameFormIstance As New NewColumnNameForm

            NewColumnNameFormIstance.ShowDialog()

            Return NewColumnNameFormIstance.NewColumnName
        End Using

    End Function

    Function NewTabNameFunction() As String
        Using NewTabFormIstance As New NewTabForm

            NewTabFormIstance.ShowDialog()

            Return NewTabFormIstance.NewTabName
        End Using

    End Function

    ''' <summary>
    ''' Opens with DefaultColor preselected and returns it unchanged unless the user confirms with
    ''' OK.
    ''' </summary>
    Function SelectColor(ByRef DefaultColor As Drawing.Color) As Drawing.Color
        Dim ColorDlgInstance As New Windows.Forms.ColorDialog
        Dim RetVal As Windows.Forms.DialogResult

        ColorDlgInstance.Color = DefaultColor
        SelectColor = DefaultColor
        RetVal = ColorDlgInstance.ShowDialog()
        If RetVal = Windows.Forms.DialogResult.OK Then
            SelectColor = ColorDlgInstance.Color
        End If
        ColorDlgInstance.Dispose()

    End Function

    ''' <summary>
    ''' Yields "Testplan", or else the first of "Testplan1", "Testplan2", … not already used as a
    ''' sheet name; with no workbook open no check is made.
    ''' </summary>
    Function NewTPName() As String
        Dim Ind As Integer

        NewTPName = "Testplan"

        If IsThereAWorkBook() = True Then
            Ind = 0
            While SheetExists(NewTPName)
                Ind = Ind + 1
                NewTPName = "Testplan" & Ind
            End While
        End If

    End Function

    'VBColor=0X000080 (hexa) --> B=128,G=0,R=0
    Function ExcelColor2DrawingColor(ByVal ExcelColor As Double) As Drawing.Color
        ' The lowest byte becomes red, the next green, the third blue. Example: 33023 gives R =
        ' 33023 Mod 256 = 255, then 33023 \ 256 = 128 gives G = 128, then 128 \ 256 = 0 gives B =
        ' 0.
        Dim R, G, B As Integer

        R = ExcelColor Mod &H100
        ExcelColor = CLng(ExcelColor) \ &H100
        G = ExcelColor Mod &H100
        ExcelColor = CLng(ExcelColor) \ &H100

        B = ExcelColor Mod &H100

        ExcelColor2DrawingColor = Drawing.Color.FromArgb(R, G, B)

    End Function

    ''' <summary>
    ''' Appends each selected item's text after any entries StrArray already holds.
    ''' </summary>
    Public Sub SelectedItemsToStrArray(ByRef SelectedItems As Windows.Forms.ListBox.SelectedObjectCollection, ByRef StrArray() As String)
        Dim Ind As Integer

        For Ind = 0 To SelectedItems.Count - 1
            AddToStrDynamicArray(SelectedItems.Item(Ind).ToString, StrArray)
        Next

    End Sub


    ''' <summary>
    ''' Every failed check shows a message and exits before anything is written; the Finally block
    ''' turns screen updating back on for those early exits too.
    ''' </summary>
    Sub AddLinkToCell(SheetName As String, SelectedLinks() As String, SelectedType As String)
        Dim TPLinkColumnPos, TPTypeColumnPos As Integer
        Dim ActiveSelection As Excel.Range
        Dim Column As Integer
        Dim SelectedRow As Long
        Dim LinkMaxLength As Integer = 0
        Dim TypeMaxLength As Integer = 0
        Dim LinkStr, TypeStr, CurrLink As String
        Dim CurrLine As Long
        Dim TypeStringLinesCount As Integer
        Dim EmptyTypeCell As Boolean = False
        Dim TypeStrTmp As String

        Try
            SetExcelScreenUpdating(False)

            ' Both columns are found by header text in the title row TPStartRow; a negative result
            ' means the header is missing.
            TPLinkColumnPos = FindColumnNumber(SheetName, "Link", TPStartRow)
            If TPLinkColumnPos < 0 Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.link_column_not_found), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Add_Link_Failed))
                Exit Sub
            End If

            TPTypeColumnPos = FindColumnNumber(SheetName, "Type", TPStartRow)
            If TPTypeColumnPos < 0 Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.type_column_not_found), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Add_Link_Failed))
                Exit Sub
            End If

            Column = -1
            SelectedRow = -1

            ActiveSelection = GetSelection()

            ' Only a single area of exactly one cell is accepted; anything else leaves SelectedRow
            ' and Column at -1 for the next check.
            If ActiveSelection.Areas.Count = 1 And ActiveSelection.Rows.Count = 1 And ActiveSelection.Columns.Count = 1 Then
                SelectedRow = ActiveSelection.Row 'Starts from 1
                Column = ActiveSelection.Column 'Starts from 1
            End If

            If SelectedRow = -1 Or Column = -1 Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.check_selection) & vbNewLine & GetErrorMsg(ErrorMsgEnum.only_single_cell_selection_allowed), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If

            If SelectedRow < TPStartRow Or SelectedRow > TPLastRow Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.check_selection) & vbNewLine & GetErrorMsg(ErrorMsgEnum.row_selection_out_of_test_plan_range), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If

            If SelectedRow = TPStartRow Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.check_selection) & vbNewLine & GetErrorMsg(ErrorMsgEnum.title_row_selection_not_allowed), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If

            If Column <> TPLinkColumnPos Then
                MsgBox(GetErrorMsg(ErrorMsgEnum.check_selection) & vbNewLine & GetErrorMsg(ErrorMsgEnum.link_column_not_selected), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Invalid_Selection))
                Exit Sub
            End If

            LinkStr = GetCellValue(SheetName, SelectedRow, TPLinkColumnPos)
            TypeStr = GetCellValue(SheetName, SelectedRow, TPTypeColumnPos)

            ' An empty Link cell makes the Type just SelectedType for all new links; a single
            ' existing type equal to SelectedType stays single. Otherwise a single type is
            ' repeated once per existing link line, so Link "a" & vbLf & "b", Type "X" and
            ' SelectedType "Y" give Type "X" & vbLf & "X" here.
            If String.IsNullOrEmpty(LinkStr) Then
                EmptyTypeCell = True
                TypeStr = SelectedType
            Else
                TypeStringLinesCount = CountCharacter(TypeStr, ControlChars.Lf) + 1
                If TypeStringLinesCount = 1 And SelectedType = TypeStr Then
                    EmptyTypeCell = True
                Else
                    EmptyTypeCell = False
                    If TypeStringLinesCount = 1 Then
                        Dim LinesCount, LinIndex As Integer

                        LinesCount = CountCharacter(LinkStr, ControlChars.Lf) + 1
                        TypeStrTmp = TypeStr
                        For LinIndex = 2 To LinesCount
                            TypeStr = TypeStr & vbLf & TypeStrTmp
                        Next
                    End If
                End If
            End If


            ' Empty entries are skipped. In per-line form each new link adds one SelectedType
            ' line, so adding "c" to the example above gives Type "X", "X", "Y". Widths come only
            ' from the new links and SelectedType, plus one.
            For Each CurrLink In SelectedLinks
                If CurrLink <> vbNullString Then
                    If LinkMaxLength < CurrLink.Length + 1 Then
                        LinkMaxLength = CurrLink.Length + 1
                    End If
                    If TypeMaxLength < SelectedType.Length + 1 Then
                        TypeMaxLength = SelectedType.Length + 1
                    End If

                    If EmptyTypeCell = False Then
                        TypeStr = TypeStr & vbLf & SelectedType
                    End If

                    If String.IsNullOrEmpty(LinkStr) Then
                        LinkStr = CurrLink
                    Else
                        LinkStr = LinkStr & vbLf & CurrLink
                    End If

                    ' 32767 is Excel's per-cell character limit; exiting here leaves both cells as
                    ' they were, since nothing has been written yet.
                    If LinkStr.Length > 32767 Then
                        MsgBox(GetErrorMsg(ErrorMsgEnum.cell_value_text_exceeds_excel_limit), MsgBoxStyle.Information, GetErrorTitle(ErrorMsgTitleEnum.Add_Link_Failed))
                        Exit Sub
                    End If
                End If
            Next

            SetCellValue(SheetName, SelectedRow, TPLinkColumnPos, LinkStr)
            SetCellValue(SheetName, SelectedRow, TPTypeColumnPos, TypeStr)
            SetColumnWidth(TPLinkColumnPos, LinkMaxLength, True)
            SetColumnWidth(TPTypeColumnPos, TypeMaxLength, True)

            ' Moves to the Link cell of the next row whose TPStartColumn cell is not "!", ready
            ' for the next addition; the selection stays put on the last row.
            If SelectedRow <> TPLastRow Then

                CurrLine = SelectedRow + 1
                While GetCellValue(SheetName, CurrLine, TPStartColumn) = "!"
                    CurrLine += 1
                End While

                SelectCell(SheetName, CurrLine, TPLinkColumnPos)

            End If

        Finally

            SetExcelScreenUpdating(True)

        End Try

    End Sub
End Module
