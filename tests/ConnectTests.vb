Imports Microsoft.Win32
Imports Excel = Microsoft.Office.Interop.Excel

''' <summary>The add-in as Excel starts it: registry, ribbon, button callbacks and events.</summary>
Public Class ConnectTests
    ''' <summary>
    ''' Installs the add-in, creates a plan named Plan through the ribbon's dialog, then checks that
    ''' the ribbon's enable callbacks change with each new selection on the plan sheet.
    ''' </summary>
    <Fact>
    Sub NewTestplanFromTheRibbonThenTheButtonsFollowTheSelection()
        Dim App As New Excel.Application
        Dim Ribbon As New Host.RibbonUI
        Dim AddIn As Connect = Install(App, Ribbon)
        Dim Control As New Host.RibbonControl("InsertSubSectionButton")
        Assert.False(AddIn.GettoXMLButtonEnabled(Control))

        ' Answer runs the ribbon callback and fills and confirms the form it shows; one entry in
        ' Said means no other form, such as a message box, appeared.
        Dim Said = Answer(Sub() AddIn.TabEventsHandler(New Host.RibbonControl("NewTestplanButton")),
                          Sub(Shown)
                              DirectCast(Shown, CreateTPForm).TPNameTextBox.Text = "Plan"
                              Press(Shown, "Ok")
                          End Sub)
        Assert.Equal(1, Said.Count)
        Assert.Equal("Section", CStr(App.Sheets("Plan").Range("B3").Value))
        Assert.True(AddIn.GettoXMLButtonEnabled(Control))

        App.ActiveSheet.Range("B5").Select()
        Assert.True(AddIn.GetInsertSubSectionButtonEnabled(Control))
        ' Dirty is cleared first so the next check shows that this selection change itself
        ' invalidated the InsertSubSection control.
        Ribbon.Dirty.Clear()
        App.ActiveSheet.Range("C3").Select()
        Assert.False(AddIn.GetInsertSubSectionButtonEnabled(Control))
        Assert.Contains("InsertSubSectionButton", Ribbon.Dirty)
        Assert.True(AddIn.GetInsertSectionButtonEnabled(Control))
        App.ActiveSheet.Range("D:D").Select()
        Assert.True(AddIn.GetDeleteUserColumnButtonEnabled(Control))
        Assert.False(AddIn.GetDeleteSectionButtonEnabled(Control))
        ' Rows B4:B6 enable Delete Section, which the whole column D just did not.
        App.ActiveSheet.Range("B4:B6").Select()
        Assert.True(AddIn.GetDeleteSectionButtonEnabled(Control))
        App.ActiveSheet.Range("J20").Select()
        Assert.False(AddIn.GetInsertSectionButtonEnabled(Control))
        Assert.False(AddIn.GetInsertUserColumnButtonEnabled(Control))
        Assert.True(AddIn.GetValidateButtonEnabled(Control))
    End Sub

    ''' <summary>As in the host, what the add-in starts through the shell runs as on Windows.</summary>
    Shared Sub New()
        ' The shared constructor runs once before the class's first test, so every Install here
        ' starts shell programs as on Windows.
        Host.RunShellExecuteAsWindows()
    End Sub

    ''' <summary>Registers the add-in as its installer does, then connects it and loads its ribbon as Excel does.</summary>
    Friend Shared Function Install(App As Excel.Application, Optional Ribbon As Host.RibbonUI = Nothing) As Connect
        Using Key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\MiroTra\Dalrefen Testplan Tracking Excel AddIn\")
            ' The folder is trimmed of its trailing separator and given exactly one, so a path
            ' with or without a final separator gives the same value.
            Key.SetValue("InstallDir", AppDomain.CurrentDomain.BaseDirectory.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar)
            Key.SetValue("Settings", 159, RegistryValueKind.DWord)
            Key.SetValue("DefaultUCDBVer", 1, RegistryValueKind.DWord)
        End Using
        Dim AddIn As New Connect
        ' The calls follow Excel's startup order: connection, add-ins update, ribbon XML, then the
        ' ribbon's load callback.
        AddIn.OnConnection(App, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, Nothing)
        AddIn.OnAddInsUpdate(Nothing)
        Assert.Contains("onAction=""TabEventsHandler""", AddIn.GetCustomUI("Microsoft.Excel.Workbook"))
        ' Callers that pass no ribbon get a fresh one, so the ribbon is always loaded.
        AddIn.RibbonOnLoad(If(Ribbon, New Host.RibbonUI))
        Return AddIn
    End Function
End Class
