Imports System.Globalization

''' <summary>
''' State shared by the add-in's modules: the host objects, the located test plan, the selection,
''' the button flags and the settings and paths read from the registry.
''' </summary>
Module AddInGlobalVariables
    ''' <summary>
    ''' The bits of Settings, as the settings form stores them in the registry.
    ''' </summary>
    Public Enum SettingsFlag
        NO_SETTING = 0
        INTERACTIVE_VALIDATE = 1
        ASSERTION_COVERAGE = 2
        FUNCTIONAL_COVERAGE = 4
        CODE_COVERAGE = 8
        AUTOSIZE_COLUMN = 16
        CREATE_GENERIC_COVERAGEItem = 32
        USE_TP_TITLE = 64
        AUTO_COLOR_TP = 128
    End Enum

    ''' <summary>
    ''' A ribbon button id and its bit in ButtonsEnableFalg.
    ''' </summary>
    Structure ButtonFlagT
        Dim ID As String
        Dim Mask As Integer

        Sub New(ID As String, Mask As Integer)
            Me.ID = ID
            Me.Mask = Mask
        End Sub
    End Structure

    Public ExcelApplication As Microsoft.Office.Interop.Excel.Application
    Public ExcelRibbon As Microsoft.Office.Core.IRibbonUI
    Public OriginalCultureInfo As CultureInfo

    ' The test plan last located by LocateTestPlan: its header row and column, last row and column.
    Public TPStartRow As Long
    Public TPLastRow As Long
    Public TPStartColumn As Integer
    Public TPLastColumn As Integer

    Public TestplanInCurrentSheet As Boolean
    Public SelectedRow As Long
    Public SelectedColumn As Integer
    Public SelectedRows() As Long
    Public SelectedColumns() As Integer

    Public ButtonsEnableFalg As Integer
    Public ReadOnly ButtonInvalidateArr() As ButtonFlagT = {
        New ButtonFlagT("ExportXMLButton", 1), New ButtonFlagT("ExportUCDBButton", 2),
        New ButtonFlagT("AnnotateButton", 4), New ButtonFlagT("RemoveCoverageButton", 8),
        New ButtonFlagT("CreateLinkButton", 16), New ButtonFlagT("RemoveLinkButton", 32),
        New ButtonFlagT("ValidateButton", 64), New ButtonFlagT("InsertSectionButton", 128),
        New ButtonFlagT("InsertSubSectionButton", 256), New ButtonFlagT("DeleteSectionButton", 512),
        New ButtonFlagT("SectionUpButton", 1024), New ButtonFlagT("SectionDownButton", 2048),
        New ButtonFlagT("InsertColumnButton", 4096), New ButtonFlagT("DeleteColumnButton", 8192),
        New ButtonFlagT("AddTabButton", 16384), New ButtonFlagT("AddLinkButton", 32768),
        New ButtonFlagT("FormatTestplanButton", 65536)}

    Public Settings As Integer
    Public DefaultUCDBVer As Integer

    Public TmpPath As String
    Public InstallDir As String
    Public ChildXMLFilesPath As String
    Public Customizedxml2ucdbIniFilePath As String
    Public xml2ucdbAddOptions As String
    Public ucdbDataPath As String
    Public XMLMarkUpFilePath As String
    Public DalrefenQImagePath As String
    Public DalrefenQIconPath As String
    Public HelpFilePath As String
    Public xml2ucdbVersions() As String
    Public xml2ucdbPaths() As String

    ''' <summary>
    ''' The coverage types a link can have, in alphabetical order. CoverageTypesEnable keeps, at the
    ''' same index, whether Settings enables the type.
    ''' </summary>
    Public ReadOnly CoverageTypes() As String = {"Assertion", "Branch", "Condition", "CoverGroup", "CoverPoint", "Cross", "Directive", "DU", "Expression", "FSM", "Instance", "Test", "Toggle"}
    Public CoverageTypesEnable() As Boolean

    Public ReadOnly ColorOneDefault As Color = Color.FromArgb(204, 255, 255)
    Public ReadOnly ColorTwoDefault As Color = Color.FromArgb(255, 255, 204)

    ' Excel's limit on the length of a sheet name.
    Public Const MaximumSheetNameLen As Integer = 31

    ' The Excel event handlers update the buttons only while this is set.
    Public EnableExcelEventHandler As Boolean

    Public Sub SetEnableExcelEventHandlerValue(NewValue As Boolean)
        EnableExcelEventHandler = NewValue
    End Sub
End Module
