' Keeps one row per sheet name in a "_LINK_DETAILS" worksheet, pairing that sheet with a chosen
' UCDB file, a working folder under AddInGlobalVariables.TmpPath and the file's last write time.
' Every method finds its row the same way, scanning column 4 from row 1 down to the first empty
' cell. GetUCDBLinkRecord loads a row into the instance fields. AddUCDBLinkRecord asks for a file,
' writes or reuses a row, creates the folder and runs the external "-links" extraction into it.
' RemoverUCDBLinkData deletes the folder and closes the gap in the table; folders are deleted only
' when IsInsideTmpPath confirms they lie below the temp base.
Imports Microsoft.Office.Interop
Imports System.IO
Imports System.Windows.Forms

<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class UCDBLinkRecord

    ''' <summary>
    ''' Columns 4 to 7 of this sheet hold the sheet name, the UCDB path, the link folder and the
    ''' last-modified text; columns 1 to 3 are not used here.
    ''' </summary>
    Const LinkDetailsSheetName As String = "_LINK_DETAILS"
    Const UntabedSheetNameColumn As Integer = 4
    Const UCDBFilePathColumn As Integer = 5
    Const LinkDirectoryPathColumn As Integer = 6
    Const UCDBFileLastModifiedColumn As Integer = 7

    ''' <summary>
    ''' These fields are filled only by GetUCDBLinkRecord or AddUCDBLinkRecord, and Clear resets all
    ''' three to Nothing.
    ''' </summary>
    Private _LastModifiedDate As String
    Private _UCDBFilePath As String
    Private _LinkDirectory As String

    Public Sub New()

    End Sub

    Public ReadOnly Property LastModifiedDate() As String
        Get
            Return _LastModifiedDate
        End Get
    End Property

    Public ReadOnly Property UCDBFilePath() As String
        Get
            Return _UCDBFilePath
        End Get
    End Property

    Public ReadOnly Property LinkDirectory() As String
        Get
            Return _LinkDirectory
        End Get
    End Property

    Public Sub Clear()
        _LastModifiedDate = Nothing
        _LinkDirectory = Nothing
        _UCDBFilePath = Nothing
    End Sub

    ''' <summary>
    ''' Returns True and fills the fields from the first matching row; otherwise it returns False
    ''' and the fields stay Nothing.
    ''' </summary>
    Public Function GetUCDBLinkRecord(ByVal UntabedSheetName As String) As Boolean
        Dim Counter As Integer

        Clear()
        Dim UntabedSheetValue As String
        GetUCDBLinkRecord = False

        ' In VB a string compared with Nothing also equals "", so an empty name exits early; Or
        ' does not short-circuit, so SheetExists is still called.
        If UntabedSheetName = Nothing Or Not ExcelObjectsHandlers.SheetExists(LinkDetailsSheetName) = True Then
            Exit Function
        End If

        ' The scan ends at the first empty name cell, so rows after a gap are never seen; with
        ' names in rows 1 to 3, looking up the row 3 name leaves Counter at 3.
        Do
            Counter = Counter + 1
            UntabedSheetValue = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn)
            If UntabedSheetValue = UntabedSheetName Then
                GetUCDBLinkRecord = True
                Exit Do
            End If
        Loop Until UntabedSheetValue = Nothing

        ' Counter still points at the matched row, which supplies the other three columns.
        If GetUCDBLinkRecord = True Then
            _LastModifiedDate = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UCDBFileLastModifiedColumn)
            _LinkDirectory = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn)
            _UCDBFilePath = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UCDBFilePathColumn)
        End If

    End Function

    Public Sub AddUCDBLinkRecord(ByVal UntabedSheetName As String)
        Dim Counter As Long
        Dim UntabedSheetValue As String
        Dim OldLinkDirectory As String = Nothing
        ' When the sheet is missing it is created and the entry goes in row 1.
        If UntabedSheetName = Nothing Or Not ExcelObjectsHandlers.SheetExists(LinkDetailsSheetName) = True Then
            Counter = 1
            ExcelObjectsHandlers.AddSheet(LinkDetailsSheetName, True)
        Else
            Counter = 0

            'Check whether link details entry already exist in _LINK_DETAILS sheet
            'If an entry with the same UntabedSheetName already exists, its link folder is removed once a new file is chosen, and the row is reused
            Do
                ' The loop stops on the matching row, or on the first empty row, which then
                ' receives the new entry; with rows 1 and 2 filled and no match, Counter ends at
                ' 3.
                Counter = Counter + 1
                UntabedSheetValue = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn)
                If UntabedSheetValue = UntabedSheetName Then
                    OldLinkDirectory = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn)
                    Exit Do
                End If
            Loop Until UntabedSheetValue = Nothing
        End If

        _UCDBFilePath = GeneralSupportFunctions.OpenFile("UCDB files (*.ucdb)|*.ucdb|All files (*.*)|*.*")
        ' An empty result means the dialog was cancelled, so no cells are written for this sheet
        ' and an existing link keeps its folder.
        If String.IsNullOrEmpty(_UCDBFilePath) = True Then
            Clear()
            Exit Sub
        End If
        ' The old folder is removed only after a file was chosen and only if it lies below
        ' TmpPath.
        If IsInsideTmpPath(OldLinkDirectory) Then
            MenuSupport.DeleteDirectoryRecursive(OldLinkDirectory)
        End If

        'Store the UCDB file name and then prepare the link directory
        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn, UntabedSheetName)
        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFilePathColumn, _UCDBFilePath)

        'Prepare a unique link directory name
        _LinkDirectory = AddInGlobalVariables.TmpPath & "\" & ExcelObjectsHandlers.GetActiveWorkbookName() & "." & UntabedSheetName
        ' The folder name is built as TmpPath, the active workbook name and the sheet name joined
        ' by a dot, and it is passed to DirectoryNameAppendNum before being stored in column 6 and
        ' created.
        MenuSupport.DirectoryNameAppendNum(_LinkDirectory)
        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn, _LinkDirectory)

        ' GetLastWriteTime returns a DateTime, which is converted here to text in the current
        ' culture's format and stored in column 7.
        _LastModifiedDate = File.GetLastWriteTime(UCDBFilePath)
        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFileLastModifiedColumn, _LastModifiedDate.ToString)

        ' CreateDirectory also creates missing parent folders and does not fail when the folder
        ' already exists.
        IO.Directory.CreateDirectory(_LinkDirectory)
        ' VB has no escape sequences, so the folder argument ends in two literal backslashes; the
        ' text returned by CallUCDBData is shown to the user.
        MsgBox(MenuSupport.CallUCDBData(AddInGlobalVariables.ucdbDataPath, _UCDBFilePath, _LinkDirectory & "\\", "-links"), vbInformation, "UCDB Links Extraction")

    End Sub

    ''' <summary>
    ''' Because this method is Shared, it works only on the sheet and the folder and leaves instance
    ''' fields untouched. When the sheet is absent it does nothing and shows no message.
    ''' </summary>
    Public Shared Sub RemoverUCDBLinkData(ByVal UntabedSheetName As String, Optional ByVal ReportStatus As Boolean = False)
        Dim Counter As Long
        Dim UntabedSheetValue As String
        Dim LinkFilePath As String

        If ExcelObjectsHandlers.SheetExists(LinkDetailsSheetName) = True Then
            Counter = 0

            Dim SheetFound As Boolean

            'Look for the link details entry of UntabedSheetName in _LINK_DETAILS sheet
            SheetFound = False
            Do
                Counter = Counter + 1
                UntabedSheetValue = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn)
                If UntabedSheetValue = UntabedSheetName Then
                    SheetFound = True
                    Exit Do
                End If
            Loop Until UntabedSheetValue = Nothing

            If SheetFound = True Then
                LinkFilePath = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, UCDBFilePathColumn)
                Dim StoredLinkDirectory As String = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn)
                If IsInsideTmpPath(StoredLinkDirectory) Then
                    MenuSupport.DeleteDirectoryRecursive(StoredLinkDirectory)
                End If
                ' Each following row is copied up by one until the next name cell is empty, and
                ' that last row is blanked; removing row 2 of 4 moves rows 3 and 4 up and clears
                ' row 4. SheetFound is reused here as the loop flag.
                Do 'All records one row up
                    UntabedSheetValue = ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter + 1, UntabedSheetNameColumn)
                    If String.IsNullOrEmpty(UntabedSheetValue) = True Then
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn, "")
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFilePathColumn, "")
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn, "")
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFileLastModifiedColumn, "")
                        SheetFound = False
                    Else
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UntabedSheetNameColumn, UntabedSheetValue)
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFilePathColumn, ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter + 1, UCDBFilePathColumn))
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, LinkDirectoryPathColumn, ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter + 1, LinkDirectoryPathColumn))
                        ExcelObjectsHandlers.SetCellValue(LinkDetailsSheetName, Counter, UCDBFileLastModifiedColumn, ExcelObjectsHandlers.GetCellValue(LinkDetailsSheetName, Counter + 1, UCDBFileLastModifiedColumn))
                        SheetFound = True
                    End If
                    Counter = Counter + 1
                Loop Until SheetFound = False
                If ReportStatus = True Then
                    MsgBox("Link to '" & LinkFilePath & "' and cached files were removed successfully")
                End If
            Else
                If ReportStatus = True Then
                    MsgBox("No link record found for the current testplan")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Both paths are normalised with GetFullPath, and a separator is added to the base. The target
    ''' must then be strictly longer and start with the base, ignoring case. With a base of C:\tmp,
    ''' C:\tmp\a.b passes, while C:\tmp itself and C:\tmp2\x fail.
    ''' </summary>
    Private Shared Function IsInsideTmpPath(ByVal DirectoryPath As String) As Boolean
        If String.IsNullOrEmpty(DirectoryPath) Then
            Return False
        End If
        Try
            Dim BasePath As String = Path.GetFullPath(AddInGlobalVariables.TmpPath & "\")
            If Not BasePath.EndsWith(Path.DirectorySeparatorChar.ToString()) Then
                BasePath = BasePath & Path.DirectorySeparatorChar
            End If
            Dim FullPath As String = Path.GetFullPath(DirectoryPath)
            Return FullPath.Length > BasePath.Length AndAlso FullPath.StartsWith(BasePath, StringComparison.OrdinalIgnoreCase)
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
