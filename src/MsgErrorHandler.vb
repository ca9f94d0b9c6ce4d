' Builds the user-facing error text and dialog titles for the add-in from enum codes. A caller
' picks an ErrorMsgEnum value and may pass up to three detail strings; GetErrorMsg chooses one
' fixed sentence and splices in the details only where that case reads them. GetErrorTitle maps an
' ErrorMsgTitleEnum value to a short caption in the same way, without extra arguments. Nothing is
' stored between calls, so both functions can be called in any order. Any code with no matching
' Case yields the plain text "Error".
Imports Microsoft.VisualBasic
Imports System
Imports System.Windows.Forms

Module MsgErrorHandler

    ''' <summary>
    ''' Codes accepted by GetErrorMsg. Every member here has its own Case there, so a new member
    ''' added without a matching Case makes GetErrorMsg return the generic "Error". Members are
    ''' numbered from 0 in declaration order, but the lookup compares members, not positions.
    ''' </summary>
    Enum ErrorMsgEnum
        can_not_locate_test_plan
        row_selection_not_allowed
        column_selection_not_allowed
        row_selection_out_of_test_plan_range
        column_selection_out_of_test_plan_range
        only_single_cell_selection_allowed
        title_row_selection_not_allowed
        check_selection
        link_column_not_found
        type_column_not_found
        link_column_not_selected
        no_UCDBfile_associated_with_test_plan
        fatal_error
        can_not_move_last_section_down
        can_not_move_first_section_up
        can_not_determine_new_section_number
        operation_aborted
        can_not_add_duplicate_columns
        can_not_delete_TP_title_row
        ask_to_delete_subsection
        can_not_find_swaping_section
        can_not_determine_swaping_section_loc
        swaping_section_operation_failed
        excel_Object_error
        status_bar_error
        invalid_numerics_value
        invalid_new_column_name
        new_colum_dialog_exception
        adjust_dialog_exception
        create_TP_Dialog_exception
        enter_text_into_color_box
        no_item_selected_list_box
        can_not_move_title_section_up_down
        can_not_replace_section_column
        can_not_move_last_list_element_down
        import_TP_dialog_exception
        invalid_test_plan_name
        invalid_ucdb_file_path
        file_does_not_exist
        settings_dialog_exception
        link_dialog_exception
        rule_dialog_exception
        validation_form_exception
        failed_to_register_assembly
        no_testplan_in_ucdbfile
        can_not_extract_testplan_data_from_ucdb
        can_not_export_testplan_xml
        sheet_exist_overwrite
        failed_to_add_new_workbook
        failed_to_run_ucdb_data_reader_executable
        cell_value_text_exceeds_excel_limit
        can_not_locate_coverage_object_column
        no_workbook_opened
        failed_to_extract_coverage_info_from_ucdbfile
        show_bins_ignored_can_not_locate_ucdb_file
        show_bins_ignored_no_scope_selected
        show_bins_ignored_full_path_must_be_selected
        binlinking_dialog_exception
        can_not_locate_xml2ucdb_exe_file
        thread_already_active
        thread_main_function_not_set
        testplan_name_exceeds_MximumSheetNameLen_characters
        failed_to_run_executable
        exception_error
    End Enum

    'Error Message
    Function GetErrorMsg(ByVal MsgNumber As ErrorMsgEnum, Optional ByVal AdditionalMessage1 As String = Nothing, Optional ByVal AdditionalMessage2 As String = Nothing, Optional ByVal AdditionalMessage3 As String = Nothing) As String
        ' Msg is filled by exactly one branch of the Select Case and returned at the end. Branches
        ' that build text in steps start with a base sentence and then append either a period or
        ' the caller's detail. The optional strings are used only by the cases that read them; the
        ' other cases ignore whatever is passed.
        Dim Msg As String
        Select Case MsgNumber
            Case ErrorMsgEnum.can_not_locate_test_plan
                Msg = "Not able to detect the test plan table"
                ' In Visual Basic, comparing a String with Nothing treats Nothing and "" as equal,
                ' so an empty sheet name takes the same path as an omitted one. For example,
                ' "Sheet1" gives "Not able to detect the test plan table in 'Sheet1' Sheet.",
                ' while an omitted name gives "...table." followed by the hints.
                If (AdditionalMessage1 <> Nothing) Then
                    Msg += " in '" & AdditionalMessage1 & "' Sheet."
                Else
                    Msg += "."
                End If
                ' The hint lines are appended in both branches and separated by vbCrLf, so a
                ' message box shows them on their own lines after the first sentence.
                Msg += vbCrLf + "Hints:" + vbCrLf + "To detect the test plan, the first cell in the title row must be with in first 10 rows and 10 columns in the sheet." + vbCrLf + "Furthermore, the value of the first cell must be '#' or 'Section' " + vbCrLf + "and the value of the second cell must be either 'Section' or 'Title'"
            Case ErrorMsgEnum.no_UCDBfile_associated_with_test_plan
                ' Same Nothing-or-empty test as above; a name such as "Plan2" gives "No UCDB File
                ' Associated with 'Plan2' Test Plan".
                If AdditionalMessage1 = Nothing Then
                    Msg = "No UCDB File Associated with the current Test Plan"
                Else
                    Msg = "No UCDB File Associated with '" + AdditionalMessage1 + "' Test Plan"
                End If
            Case ErrorMsgEnum.row_selection_not_allowed
                Msg = "Row Selection is not allowed."
            Case ErrorMsgEnum.column_selection_not_allowed
                Msg = "Column Selection is not allowed."
            Case ErrorMsgEnum.check_selection
                Msg = "Check Selected Cells."
            Case ErrorMsgEnum.row_selection_out_of_test_plan_range
                Msg = "Selected Row out of Test Plan Range."
            Case ErrorMsgEnum.column_selection_out_of_test_plan_range
                Msg = "Selected Column out of Test Plan Range."
            Case ErrorMsgEnum.link_column_not_found
                Msg = "Can't locate 'Link' column."
            Case ErrorMsgEnum.type_column_not_found
                Msg = "Can't locate 'Type' column."
            Case ErrorMsgEnum.only_single_cell_selection_allowed
                Msg = "Only Single Cell Selection is allowed"
            Case ErrorMsgEnum.title_row_selection_not_allowed
                Msg = "Title Row Selection is not allowed"
            Case ErrorMsgEnum.link_column_not_selected
                Msg = "Selected Cell Column doen't match link column."
            Case ErrorMsgEnum.fatal_error
                Msg = "Fatal Error"
                ' The detail is phrased as an activity. For example, "saving the sheet" produces
                ' "Fatal Error while saving the sheet.", and with no detail the text is just
                ' "Fatal Error.".
                If AdditionalMessage1 = Nothing Then
                    Msg += "."
                Else
                    Msg += " while " & AdditionalMessage1 & "."
                End If
            Case ErrorMsgEnum.can_not_move_first_section_up
                Msg = "Can't move section up because it is the first section of its hierarchy"
            Case ErrorMsgEnum.can_not_move_last_section_down
                Msg = "Can't move section down because it is the last section of its hierarchy"
            Case ErrorMsgEnum.can_not_determine_new_section_number
                Msg = "Can't determine new section number."
            Case ErrorMsgEnum.operation_aborted
                Msg = "Operation aborted"
            Case ErrorMsgEnum.can_not_add_duplicate_columns
                Msg = "Can't add this column because there is already a column "
                ' When a name is given it replaces the generic ending. For example, "Coverage"
                ' yields "...there is already a column named 'Coverage'.".
                If (AdditionalMessage1 = Nothing) Then
                    Msg += "with the same name"
                Else
                    Msg += "named '" & AdditionalMessage1 & "'."
                End If
            Case ErrorMsgEnum.can_not_delete_TP_title_row
                Msg = "Can not delete title Row." + vbCrLf + "Ignore Delete Command for this row."
            Case ErrorMsgEnum.ask_to_delete_subsection
                ' There is no check for a missing name here; & turns Nothing into an empty string,
                ' so an omitted argument gives "Section ''". The text ends with a yes/no question
                ' on its own line.
                Msg = "Section '" & AdditionalMessage1 & "' has Sub Sections which are not selected to be deleted." + vbCrLf + "Do you want to delete it?"
            Case ErrorMsgEnum.can_not_find_swaping_section
                Msg = "Can't find valid swapping section."
            Case ErrorMsgEnum.can_not_determine_swaping_section_loc
                Msg = "Can't determine the start/end rows of the swaping section"
            Case ErrorMsgEnum.swaping_section_operation_failed
                Msg = "Swaping Section Operation Failed"
            Case ErrorMsgEnum.excel_Object_error
                Msg = "Excel Object Error"
                ' Follows the same pattern as fatal_error: "Excel Object Error while " plus the
                ' detail, or a closing period when no detail is given.
                If (AdditionalMessage1 = Nothing) Then
                    Msg += "."
                Else
                    Msg += " while " & AdditionalMessage1
                End If
            Case ErrorMsgEnum.status_bar_error
                Msg = "Error raised while editing the status bar"
            Case ErrorMsgEnum.invalid_numerics_value
                ' The rejected input is quoted back to the user; for example, "12a" gives "Value
                ' '12a' is an invalid numeric value.".
                Msg = "Value '" & AdditionalMessage1 & "' is an invalid numeric value."
            Case ErrorMsgEnum.invalid_new_column_name
                Msg = "New column name is invalid."
            Case ErrorMsgEnum.new_colum_dialog_exception
                Msg = "Error in the New Column Dialog."
            Case ErrorMsgEnum.adjust_dialog_exception
                Msg = "Error in the Adjust Testplan Dialog"
            Case ErrorMsgEnum.create_TP_Dialog_exception
                Msg = "Error in the Create Testplan Dialog"
            Case ErrorMsgEnum.enter_text_into_color_box
                Msg = "Error: Can not enter text to Color TextBoxes"
            Case ErrorMsgEnum.no_item_selected_list_box
                Msg = "Error: No Item in the listbox selected"
            Case ErrorMsgEnum.can_not_move_title_section_up_down
                Msg = "Error: Can not move Section/Title up or down"
            Case ErrorMsgEnum.can_not_replace_section_column
                Msg = "Error: Can not replace Section/Title Column"
            Case ErrorMsgEnum.can_not_move_last_list_element_down
                Msg = "Error: Can not move the last element downwards"
            Case ErrorMsgEnum.import_TP_dialog_exception
                Msg = "Error in the Import Testplan Dialog."
            Case ErrorMsgEnum.invalid_test_plan_name
                Msg = "Testplan name is not valid."
            Case ErrorMsgEnum.invalid_ucdb_file_path
                Msg = "UCDB File Path is invalid."
            Case ErrorMsgEnum.file_does_not_exist
                Msg = "File '" & AdditionalMessage1 & "' does not exist. Choose another file."
            Case ErrorMsgEnum.settings_dialog_exception
                Msg = "Error in the Settings Dialog."
            Case ErrorMsgEnum.binlinking_dialog_exception
                Msg = "Error in the Bin Linking Dialog."
            Case ErrorMsgEnum.link_dialog_exception
                Msg = "Error in the UCDB Link Dialog."
            Case ErrorMsgEnum.rule_dialog_exception
                Msg = "Error in the UCDB Rule Dialog."
            Case ErrorMsgEnum.validation_form_exception
                Msg = "Error in the Validation Report Form"
            Case ErrorMsgEnum.failed_to_register_assembly
                Msg = "Could not registered the Assembly File using .Net RegAsm tool." + vbCrLf + "The Add In may not work properly."
            Case ErrorMsgEnum.no_testplan_in_ucdbfile
                ' The file name is quoted and AdditionalMessage2 goes on the following line.
                ' Because + on two String operands concatenates, a Nothing second argument adds
                ' nothing and leaves the text ending in the line break.
                Msg = "No test Plan found in this ucdb file '" & AdditionalMessage1 & "'." + vbCrLf + AdditionalMessage2
            Case ErrorMsgEnum.can_not_extract_testplan_data_from_ucdb
                Msg = "Can not Extract Testplan Data from UCDB File."
            Case ErrorMsgEnum.can_not_export_testplan_xml
                Msg = "Can not export Testplan to XML."
            Case ErrorMsgEnum.sheet_exist_overwrite
                ' Phrased as a question, so the user's answer decides whether the existing sheet
                ' is replaced.
                Msg = "A sheet named '" & AdditionalMessage1 & "' already exists, would you like to overwrite?"
            Case ErrorMsgEnum.failed_to_add_new_workbook
                Msg = "Failed to add new Workbook into Excel."
            Case ErrorMsgEnum.failed_to_run_ucdb_data_reader_executable
                Msg = "Failed to run ucdb Data Reader Executable."
            Case ErrorMsgEnum.cell_value_text_exceeds_excel_limit
                ' IsNullOrEmpty makes the same Nothing-or-empty choice as the other cases. When
                ' the detail is present it starts on a new line after the heading, exactly as the
                ' caller formatted it.
                If String.IsNullOrEmpty(AdditionalMessage1) Then
                    Msg = "Cell Value exceeds Excel character limit."
                Else
                    Msg = "The following cells exceeded maximum number of characters in an excel cell: " & vbCrLf & AdditionalMessage1
                End If
            Case ErrorMsgEnum.can_not_locate_coverage_object_column
                Msg = "Can't locate 'Coverage' and 'Objects' Columns"
            Case ErrorMsgEnum.no_workbook_opened
                Msg = "There isn't any workbook opened. Can't complete operation."
            Case ErrorMsgEnum.failed_to_extract_coverage_info_from_ucdbfile
                ' Uses the same layout as no_testplan_in_ucdbfile: the quoted file name, then
                ' AdditionalMessage2 on the next line.
                Msg = "No Coverage Information fount in the UCDB file '" & AdditionalMessage1 & "'." + vbCrLf + AdditionalMessage2
            Case ErrorMsgEnum.show_bins_ignored_can_not_locate_ucdb_file
                Msg = "Command Ignored. Can't locate UCDB file."
            Case ErrorMsgEnum.show_bins_ignored_no_scope_selected
                Msg = "Command Ignored. No scope selected."
            Case ErrorMsgEnum.show_bins_ignored_full_path_must_be_selected
                Msg = "Command Ignored. Full path box must be checked."
            Case ErrorMsgEnum.can_not_locate_xml2ucdb_exe_file
                Msg = "Can't locate xml2ucdb.exe file for the selected ucdb version. Try re-installing the Add In or select another version."
            Case ErrorMsgEnum.failed_to_run_executable
                ' The program name is inserted as given. For example, "MyTool" yields "Failed to
                ' run MyTool application." followed by the operating-system advice, part of which
                ' is on a new line.
                Msg = "Failed to run " & AdditionalMessage1 & " application. If you are running Windows Vista, " & vbCrLf & "try to turn off User Account Control (UAC), restart your computer and rerun the application."
            Case ErrorMsgEnum.thread_already_active
                ' The thread name passed as AdditionalMessage1 is quoted in the text, and the same
                ' holds for the next case.
                Msg = "Thread '" & AdditionalMessage1 & "' is already active."
            Case ErrorMsgEnum.thread_main_function_not_set
                Msg = "Thread '" & AdditionalMessage1 & "' main function is not set."
            Case ErrorMsgEnum.testplan_name_exceeds_MximumSheetNameLen_characters
                ' The limit is read from AddInGlobalVariables.MaximumSheetNameLen each time this
                ' case runs and converted to text by &. The message therefore shows whatever value
                ' that setting holds at the moment of the call.
                Msg = "Testplan Name exceeds " & AddInGlobalVariables.MaximumSheetNameLen & " characters."
            Case ErrorMsgEnum.exception_error
                Msg = "Internal Error"
            ' Reached only by an ErrorMsgEnum value outside the declared members, such as an
            ' integer cast to the enum, because every declared member has a Case above.
            Case Else
                Msg = "Error"
        End Select

        ' Assigning to the function name sets the return value, and every path through the Select
        ' Case assigns Msg first.
        GetErrorMsg = Msg

    End Function


    ''' <summary>
    ''' Dialog captions, kept separate from ErrorMsgEnum. There is no mapping between the two enums,
    ''' so the caller chooses which title goes with each message. Every member has a Case in
    ''' GetErrorTitle.
    ''' </summary>
    Enum ErrorMsgTitleEnum
        Invalid_Selection
        Add_Link_Failed
        Section_movement_Error
        Invalid_Section_Number
        Duplicate_Column_Error
        Command_Ignored
        Subsection_Deletion
        Testplan_Location_Error
        Operation_Failed
        Invalid_Value
        Invalid_File
        Registration_Failed
        Import_Testplan_Failure
        UCDB_Data_Extraction_Error
        Export_Testplan_Failure
        Sheet_Already_Exist
        Coverage_Removal_Error
        Coverage_Annotation_Error
        Thread_Error
        Exception_Error
    End Enum

    'Error Message Title
    Function GetErrorTitle(ByVal ErrTitleNumber As ErrorMsgTitleEnum) As String
        ' A plain lookup with no detail strings, using the same "Error" fallback for out-of-range
        ' values. The caption need not match the member name: Registration_Failed gives
        ' "Registration Error" and Thread_Error gives "Customized Thread Error".
        Dim Msg As String
        Select Case ErrTitleNumber
            Case ErrorMsgTitleEnum.Invalid_Selection
                Msg = "Invalid Selection"
            Case ErrorMsgTitleEnum.Add_Link_Failed
                Msg = "Add Link Failed"
            Case ErrorMsgTitleEnum.Section_movement_Error
                Msg = "Invalid Section Movement"
            Case ErrorMsgTitleEnum.Invalid_Section_Number
                Msg = "Invalid Section Number"
            Case ErrorMsgTitleEnum.Duplicate_Column_Error
                Msg = "Duplicate Column Error"
            Case ErrorMsgTitleEnum.Command_Ignored
                Msg = "Command Ignored"
            Case ErrorMsgTitleEnum.Subsection_Deletion
                Msg = "Subsections Deletion"
            Case ErrorMsgTitleEnum.Testplan_Location_Error
                Msg = "TestPlan Location Error"
            Case ErrorMsgTitleEnum.Operation_Failed
                Msg = "Operation Failed"
            Case ErrorMsgTitleEnum.Invalid_Value
                Msg = "Invalid Value"
            Case ErrorMsgTitleEnum.Invalid_File
                Msg = "Invalid File"
            Case ErrorMsgTitleEnum.Registration_Failed
                Msg = "Registration Error"
            Case ErrorMsgTitleEnum.Import_Testplan_Failure
                Msg = "Import Testplan Failure"
            Case ErrorMsgTitleEnum.UCDB_Data_Extraction_Error
                Msg = "UCDB Data Extraction Error"
            Case ErrorMsgTitleEnum.Export_Testplan_Failure
                Msg = "Export Testplan Failure"
            Case ErrorMsgTitleEnum.Sheet_Already_Exist
                Msg = "Sheet Already Exist"
            Case ErrorMsgTitleEnum.Coverage_Removal_Error
                Msg = "Coverage Removal Error"
            Case ErrorMsgTitleEnum.Coverage_Annotation_Error
                Msg = "Coverage Annotation Error"
            Case ErrorMsgTitleEnum.Thread_Error
                Msg = "Customized Thread Error"
            Case ErrorMsgTitleEnum.Exception_Error
                ' Uses the same "Internal Error" text as the exception_error message, so the title
                ' and the body can read alike.
                Msg = "Internal Error"
            Case Else
                Msg = "Error"
        End Select

        GetErrorTitle = Msg

    End Function
End Module
