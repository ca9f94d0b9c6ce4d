''' <summary>
''' Builds a command line for the external xml2ucdb.exe converter and runs it to turn an XML
''' testplan file into a UCDB file. GetDataFieldsString supplies the data-field list from the header
''' row of the active sheet's testplan. Settings flags, an optional ini path, a search path, a title
''' and user-supplied options then extend the fixed arguments. Output goes to a log file in the log
''' directory. That log is deleted before the run and opened in Notepad afterwards.
''' </summary>
Module ExportUCDB

    ''' <summary>
    ''' Returns the quoted, separator-joined field list: the fixed names "Section" and "Title", then
    ''' one entry for each header column from TPStartColumn + 2 onward. For example, bold "Link",
    ''' plain "Notes" and bold "Weight" give "Section,Title,Link,-,Weight" wrapped in double quotes.
    ''' </summary>
    Private Function GetDataFieldsString(ByVal SheetName As String, ByVal Separator As Char) As String
        Dim i As Integer
        Dim fieldStr As String
        Dim result As String = "Section" & Separator & "Title"
        For i = TPStartColumn + 2 To TPLastColumn
            If IsCellFontBold(SheetName, TPStartRow, i) Then
                ' Line feeds in a wrapped header become spaces, so each header stays a single
                ' field name.
                fieldStr = GetCellValue(SheetName, TPStartRow, i).Replace(vbLf, " ")
            Else
                fieldStr = "-" ' "-" is a qualifier string in xml2ucdb that says no data field is added for corresponding column
            End If
            result = result & Separator & fieldStr
        Next i
        result = """" + result + """"
        Return result
    End Function

    Public Sub ExportToUCDB(ByVal UCDBFilePath As String, ByVal xml2ucdbDir As String, ByVal IniPath As String, ByVal XMLFilePath As String, ByVal logDirectory As String, ByVal xml2ucdbVer As String, ByVal TestplanTitle As String)
        Dim exeFullName As String = xml2ucdbDir + "\xml2ucdb.exe"
        Dim Datafields As String = GetDataFieldsString(GetActiveSheetName, ","c)

        ' If the converter cannot be found, the user is told and nothing is run.
        If String.IsNullOrEmpty(xml2ucdbDir) OrElse Not System.IO.Directory.Exists(xml2ucdbDir) OrElse Not System.IO.File.Exists(exeFullName) Then
            MsgBox(MsgErrorHandler.GetErrorMsg(MsgErrorHandler.ErrorMsgEnum.can_not_locate_xml2ucdb_exe_file, Nothing, Nothing, Nothing), vbInformation, MsgErrorHandler.GetErrorTitle(MsgErrorHandler.ErrorMsgTitleEnum.Export_Testplan_Failure))
            Exit Sub
        End If
        Dim ArgsStr As String = """" + exeFullName + """" + " -noautonumber -datafields " + Datafields + " -tagseparators , -root 0 -sectiontags Row -datatags Cell  -suppressnoformatwarn -rowcomments ""Section"" -verbose"
        ' xml2ucdb has default section tag ("!")(not mandatory) added silently... we want to create covitem testplan sections as well...
        If (Settings And SettingsFlag.CREATE_GENERIC_COVERAGEItem) <> 0 Then
            ArgsStr = ArgsStr + " -createcovitem"
        End If
        ' Without an ini path, the converter's own xml2ucdb.ini in its directory is used.
        If String.IsNullOrEmpty(IniPath) Then
            ArgsStr = ArgsStr + " -cfgfilename """ + xml2ucdbDir + "\xml2ucdb.ini"""
        Else
            ArgsStr = ArgsStr + " -cfgfilename """ + IniPath + """"
        End If

        If Not String.IsNullOrEmpty(ChildXMLFilesPath) Then
            ArgsStr = ArgsStr + " -searchpath " + ChildXMLFilesPath
        End If
        ' The given title is used only when USE_TP_TITLE is set; otherwise the literal title
        ' Testplan is passed.
        If Not String.IsNullOrEmpty(TestplanTitle) AndAlso (Settings And SettingsFlag.USE_TP_TITLE) <> 0 Then
            ArgsStr = ArgsStr + " -title """ + TestplanTitle + """"
        Else
            ArgsStr = ArgsStr + " -title Testplan"
        End If
        ' These options and the search path above are appended unquoted, so any value containing
        ' spaces must already carry its own quotes.
        If Not String.IsNullOrEmpty(xml2ucdbAddOptions) Then ' add custom options both for debug or general new options added by user
            ArgsStr = ArgsStr + " " + xml2ucdbAddOptions + " "
        End If

        ArgsStr = ArgsStr + " -ucdbfilename """ + UCDBFilePath + """ """ + XMLFilePath + """"

        Dim ExportUcdbLogFile As String = logDirectory + "\TestplanToUCDBlog.txt"
        ' Removing the old log first means a log is shown afterwards only if this run wrote one.
        If System.IO.File.Exists(ExportUcdbLogFile) Then System.IO.File.Delete(ExportUcdbLogFile)
        MenuSupport.RunShellCommand(ArgsStr, xml2ucdbDir, ExportUcdbLogFile)

        ' show the log file to the user
        If System.IO.File.Exists(ExportUcdbLogFile) Then System.Diagnostics.Process.Start("notepad", ExportUcdbLogFile)
    End Sub

End Module
