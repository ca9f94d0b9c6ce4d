' Acts as the COM entry point that Excel loads, and serves as the ribbon's callback target.
' OnConnection stores the culture and the Excel application object, then loads registry settings.
' That load must happen before GetCustomUI, which reads the ribbon XML from the path it sets. When
' the ribbon loads, RibbonOnLoad keeps the ribbon object. Each getter then reports a button's
' enabled state by testing one bit of the shared ButtonsEnableFalg mask. Every button click goes
' through TabEventsHandler.
Imports Office = Microsoft.Office.Core

Public Class Connect
    Implements Extensibility.IDTExtensibility2
    Implements Office.IRibbonExtensibility
    Public Sub OnAddInsUpdate(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnAddInsUpdate
        Try
            ' Excel event handlers are attached here whenever the add-in list changes. Errors go
            ' to the shared handler, so they do not escape into Excel.
            AddInExcelEvents.AddExcelEventsHandler()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub
    Public Sub OnBeginShutdown(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnBeginShutdown

    End Sub
    ' Called when the add-in connects
    Public Sub OnConnection(ByVal Application As Object, ByVal ConnectMode As Extensibility.ext_ConnectMode, ByVal AddInInst As Object, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnConnection
        Try
            ' The starting thread culture is saved so that other code can restore it after
            ' switching cultures.
            AddInGlobalVariables.OriginalCultureInfo = Threading.Thread.CurrentThread.CurrentCulture
            AddInGlobalVariables.ExcelApplication = CType(Application, Microsoft.Office.Interop.Excel.Application)
            ' Set the variable ExcelRibbon to nothing for the first time.
            ' The user, must first press on the add-in ribbon to load the data from the Ribbon XML read correctly
            AddInGlobalVariables.ExcelRibbon = Nothing
            ' This fills XMLMarkUpFilePath and the other paths that GetCustomUI and
            ' GetDalrefenVMMenuImage need later.
            AddInManagment.GetRegistryDataToVar()
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Sub

    ' Called when the add-in disconnects
    Public Sub OnDisconnection(ByVal RemoveMode As Extensibility.ext_DisconnectMode, ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnDisconnection

    End Sub
    ' Called when the host application finishes loading.
    Public Sub OnStartupComplete(ByRef custom As System.Array) Implements Extensibility.IDTExtensibility2.OnStartupComplete

    End Sub
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        ' Returning Nothing means no custom ribbon is supplied, which happens when the path is
        ' unset, the file is missing, or reading fails.
        GetCustomUI = Nothing
        Try
            ' In VB, comparing a string with Nothing treats Nothing as an empty string, so this
            ' check skips both a null path and an empty one.
            If XMLMarkUpFilePath <> Nothing Then
                If IO.File.Exists(XMLMarkUpFilePath) Then
                    Dim streamReader As New System.IO.StreamReader(XMLMarkUpFilePath)
                    GetCustomUI = streamReader.ReadToEnd()
                    streamReader.Close()
                End If
            End If
        Catch ex As Exception
            ExceptionHandler.HandleException(ex, Nothing)
        End Try
    End Function

    ' Ribbon load.
    Public Sub RibbonOnLoad(ByRef CurrentRibbon As Office.IRibbonUI)
        ' The ribbon object is kept in a shared variable, so other code can reach the ribbon once
        ' it has loaded.
        ExcelRibbon = CurrentRibbon
        UpdateAddInButtonsEnable(False, False)
        SetEnableExcelEventHandlerValue(True)
    End Sub

    ' Runs under each Q-Tap button 
    Public Sub TabEventsHandler(ByRef control As Office.IRibbonControl)
        ' One callback serves every ribbon button, and the control's Id decides the action inside
        ' AddInButtonClicked.
        AddInButtonClicked(control.Id)
    End Sub

    Public Function GetAnnotateButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        ' Each getter tests its own power-of-two bit. For example, a flag value of 5 (1 + 4)
        ' enables only the to-XML and Annotate buttons.
        Return (ButtonsEnableFalg And 4) <> 0
    End Function

    Public Function GetRemoveButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 8) <> 0
    End Function

    Public Function GetCreateLinkButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 16) <> 0
    End Function

    Public Function GetRemoveLinkButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 32) <> 0
    End Function

    Public Function GetValidateButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 64) <> 0
    End Function

    Public Function GettoXMLButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 1) <> 0
    End Function

    Public Function GettoUCDBButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 2) <> 0
    End Function

    Public Function GetInsertSectionButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 128) <> 0
    End Function
    Public Function GetInsertSubSectionButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 256) <> 0
    End Function
    Public Function GetDeleteSectionButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 512) <> 0
    End Function
    Public Function GetSectionUpButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 1024) <> 0
    End Function
    Public Function GetSectionDownButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 2048) <> 0
    End Function
    Public Function GetInsertUserColumnButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 4096) <> 0
    End Function
    Public Function GetDeleteUserColumnButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 8192) <> 0
    End Function
    Public Function GetAddTabButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 16384) <> 0
    End Function
    Public Function GetAddLinkButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 32768) <> 0
    End Function
    Public Function GetFormatTestplanButtonEnabled(ByRef control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return (ButtonsEnableFalg And 65536) <> 0
    End Function
    Public Function GetDalrefenVMMenuImage(control As Microsoft.Office.Core.IRibbonControl) As Drawing.Bitmap
        ' The bitmap is loaded from disk each time the ribbon asks for this image, using the path
        ' set during the registry load.
        GetDalrefenVMMenuImage = New Drawing.Bitmap(DalrefenQImagePath)
    End Function

End Class
