' Host example: does Excel's part for the add-in, and no more, since Excel cannot run here. It
' registers the add-in as its installer would, creates the stand-in Excel Application and the
' add-in's Connect, connects it, builds the ribbon from the add-in's XML and calls the callbacks by
' the names the XML gives. While a WinForms message loop runs, it takes typed commands, one a line,
' and runs each on the UI thread:
'   press <button id>           select <A1 references>      type <cell> <text>  (\n: new line)
'   sheet <name>                show                        buttons             quit
' Process.Start through the shell runs as Windows' shell would: a document goes to the opener
' (`xdg-open` on PATH), a program gets its arguments as they are. Mono 6.8's shell-execute never
' reaches the opener and parses the arguments as a POSIX shell, dropping the backslashes of paths.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.Linq
Imports System.Threading
Imports System.Xml.Linq
Imports Microsoft.Win32
Imports Forms = System.Windows.Forms
Imports Excel = Microsoft.Office.Interop.Excel
Imports Office = Microsoft.Office.Core

Public Module Host
    Private ReadOnly App As New Excel.Application
    Private ReadOnly AddIn As New DrabeTra.Connect
    Private ReadOnly Ribbon As New RibbonUI
    Private Buttons As New List(Of XElement)
    Private Invoker As Forms.Control
    Private ImageErrorShown As Boolean

    Sub Main()
        Dim Key As RegistryKey = Registry.CurrentUser.CreateSubKey("SOFTWARE\MiroTra\Dalrefen Testplan Tracking Excel AddIn\")
        Key.SetValue("InstallDir", AppDomain.CurrentDomain.BaseDirectory)
        If Key.GetValue("Settings") Is Nothing Then Key.SetValue("Settings", 159, RegistryValueKind.DWord)
        If Key.GetValue("DefaultUCDBVer") Is Nothing Then Key.SetValue("DefaultUCDBVer", 1, RegistryValueKind.DWord)
        Key.Close()

        RunShellExecuteAsWindows()
        Invoker = New Forms.Control
        Invoker.CreateControl()
        Dim Custom As Array = Nothing
        AddIn.OnConnection(App, Extensibility.ext_ConnectMode.ext_cm_Startup, Nothing, Custom)
        AddIn.OnAddInsUpdate(Custom)
        Dim Markup As String = AddIn.GetCustomUI("Microsoft.Excel.Workbook")
        If Markup Is Nothing Then
            Console.WriteLine("The add-in gave no ribbon.")
        Else
            Dim Root As XElement = XDocument.Parse(Markup).Root
            Buttons = Root.Descendants().Where(Function(E) E.Name.LocalName = "button").ToList()
            Callback(Root, "onLoad", Ribbon)
        End If
        AddIn.OnStartupComplete(Custom)
        Console.WriteLine("DrabeTra host ready. Commands: press <id>, select <cells>, type <cell> <text>, sheet <name>, show, buttons, quit")

        Dim Reader As New Thread(AddressOf ReadCommands) With {.IsBackground = True}
        Reader.Start()
        Forms.Application.Run()
        AddIn.OnBeginShutdown(Custom)
        AddIn.OnDisconnection(Extensibility.ext_DisconnectMode.ext_dm_HostShutdown, Custom)
    End Sub

    ''' <summary>From now on Process.Start with the shell runs as Windows' shell does (see the top).</summary>
    Public Sub RunShellExecuteAsWindows()
        Dim Patcher As New HarmonyLib.Harmony("DrabeTra.Host")
        Patcher.Patch(HarmonyLib.AccessTools.Method(GetType(Process), "StartWithShellExecuteEx"), prefix:=New HarmonyLib.HarmonyMethod(GetType(Host).GetMethod("ShellExecute")))
    End Sub

    Public Function ShellExecute(startInfo As ProcessStartInfo, ByRef __result As Boolean) As Boolean
        Dim Program As String = startInfo.FileName
        Dim Arguments As String = startInfo.Arguments
        If IO.File.Exists(Program) Then
            Arguments = """" & Program & """"
            Program = "xdg-open"
        End If
        Dim Started As Process = Process.Start(New ProcessStartInfo(Program, Arguments.Replace("\", "\\")) With {.UseShellExecute = False})
        Started.WaitForExit()
        __result = Started.ExitCode = 0
        Return False
    End Function

    ' A command waits for the one before it, so a modal dialog holds the next command back.
    Private Sub ReadCommands()
        Dim Line As String = Console.ReadLine()
        While Line IsNot Nothing AndAlso Line.Trim() <> "quit"
            Dim Command As String = Line.Trim()
            Invoker.Invoke(New Action(Sub() RunCommand(Command)))
            Line = Console.ReadLine()
        End While
        Invoker.Invoke(New Action(AddressOf Forms.Application.Exit))
    End Sub

    Private Function Callback(Element As XElement, Attribute As String, Argument As Object) As Object
        Dim Name As String = CStr(Element.Attribute(Attribute))
        If Name Is Nothing Then Return Nothing
        Return AddIn.GetType().GetMethod(Name).Invoke(AddIn, {Argument})
    End Function

    Private Sub RunCommand(Line As String)
        Console.WriteLine("> " & Line)
        Dim Words() As String = Line.Split(New Char() {" "c}, 2)
        Dim Rest As String = If(Words.Length > 1, Words(1).Trim(), "")
        Try
            Select Case Words(0)
                Case "press" : Press(Rest)
                Case "select" : ActiveSheet().Range(Rest).Select()
                Case "type"
                    Dim Parts() As String = Rest.Split(New Char() {" "c}, 2)
                    ActiveSheet().Range(Parts(0)).Value = If(Parts.Length > 1, Parts(1), "").Replace("\n", vbLf)
                Case "sheet" : App.Sheets(Rest).Activate()
                Case "show" : Show()
                Case "buttons" : ShowButtons()
                Case ""
                Case Else : Console.WriteLine("Commands: press <id>, select <cells>, type <cell> <text>, sheet <name>, show, buttons, quit")
            End Select
        Catch ex As Exception
            Console.WriteLine("error: " & If(ex.InnerException, ex).Message)
        End Try
    End Sub

    Private Function ActiveSheet() As Excel.Worksheet
        If App.ActiveWorkbook Is Nothing Then Throw New InvalidOperationException("no workbook is open")
        Return DirectCast(App.ActiveSheet, Excel.Worksheet)
    End Function

    ' As Excel does, a button's state and image are asked for when the ribbon first shows it and
    ' again after the add-in invalidates it.
    Private Sub RefreshButtons()
        For Each Button In Buttons
            Dim Id As String = CStr(Button.Attribute("id"))
            If Ribbon.Enabled.ContainsKey(Id) AndAlso Not Ribbon.Dirty.Contains(Id) Then Continue For
            Dim Control As New RibbonControl(Id)
            Ribbon.Enabled(Id) = Button.Attribute("getEnabled") Is Nothing OrElse CBool(Callback(Button, "getEnabled", Control))
            Try
                TryCast(Callback(Button, "getImage", Control), IDisposable)?.Dispose()
            Catch ex As Exception
                ' Excel shows the button without an image; this says why, once.
                If Not ImageErrorShown Then Console.WriteLine("Button images: " & If(ex.InnerException, ex).Message)
                ImageErrorShown = True
            End Try
        Next
        Ribbon.Dirty.Clear()
    End Sub

    Private Sub Press(Id As String)
        RefreshButtons()
        Dim Button As XElement = Buttons.Find(Function(B) CStr(B.Attribute("id")) = Id)
        If Button Is Nothing Then
            Console.WriteLine("No button " & Id & "; see: buttons")
        ElseIf Not Ribbon.Enabled(Id) Then
            Console.WriteLine(Id & " is disabled")
        Else
            Callback(Button, "onAction", New RibbonControl(Id))
        End If
    End Sub

    Private Sub ShowButtons()
        RefreshButtons()
        For Each Button In Buttons
            Dim Id As String = CStr(Button.Attribute("id"))
            Console.WriteLine(If(Ribbon.Enabled(Id), "  on   ", "  off  ") & Id.PadRight(24) & CStr(Button.Attribute("label")))
        Next
    End Sub

    ' The sheet list, then the active sheet's cells from A1 to the last used one (*bold*).
    Private Sub Show()
        If App.ActiveWorkbook Is Nothing Then
            Console.WriteLine("No workbook is open.")
            Exit Sub
        End If
        Dim Names As New List(Of String)
        For Each Sheet As Excel.Worksheet In App.ActiveWorkbook.Sheets
            Names.Add(If(Sheet Is App.ActiveSheet, "[" & Sheet.Name & "]", Sheet.Name) & If(Sheet.Visible = Excel.XlSheetVisibility.xlSheetVisible, "", " (hidden)"))
        Next
        Console.WriteLine(App.ActiveWorkbook.Name & ": " & String.Join(", ", Names))
        Dim Active As Excel.Worksheet = ActiveSheet()
        Console.WriteLine("selection " & Active.Selection.Address() & If(CType(App.ActiveWindow, Excel.Window).FreezePanes, ", panes frozen", ""))
        Dim Used As Excel.Range = Active.UsedRange
        Dim Texts(Used.Rows.Count, Used.Columns.Count) As String
        Dim Widths(Used.Columns.Count) As Integer
        For Column As Integer = 1 To Used.Columns.Count
            Texts(0, Column) = Active.Cells(1, Column).Address().Split("$"c)(1)
            For Row As Integer = 1 To Used.Rows.Count
                Dim Cell As Excel.Range = Active.Cells(Row, Column)
                Dim Text As String = CStr(Cell.Value)
                If Text IsNot Nothing AndAlso CBool(Cell.Font.Bold) Then Text = "*" & Text & "*"
                Texts(Row, Column) = If(Text, "").Replace(vbLf, "\n")
                If Texts(Row, Column).Length > 30 Then Texts(Row, Column) = Texts(Row, Column).Substring(0, 29) & "~"
            Next
            For Row As Integer = 0 To Used.Rows.Count
                Widths(Column) = Math.Max(Widths(Column), Texts(Row, Column).Length)
            Next
        Next
        For Row As Integer = 0 To Used.Rows.Count
            Dim Line As String = If(Row = 0, "", CStr(Row)).PadLeft(4)
            For Column As Integer = 1 To Used.Columns.Count
                Line &= " | " & Texts(Row, Column).PadRight(Widths(Column))
            Next
            Console.WriteLine(Line.TrimEnd())
        Next
    End Sub
End Module

' Excel's ribbon for the add-in: it keeps each button's state until the add-in invalidates it.
Public Class RibbonUI
    Implements Office.IRibbonUI
    Public ReadOnly Enabled As New Dictionary(Of String, Boolean)
    Public ReadOnly Dirty As New HashSet(Of String)

    Public Sub InvalidateControl(ControlID As String) Implements Office.IRibbonUI.InvalidateControl
        Dirty.Add(ControlID)
    End Sub
End Class

Public Class RibbonControl
    Implements Office.IRibbonControl

    Public Sub New(Id As String)
        Me.Id = Id
    End Sub

    Public ReadOnly Property Id As String Implements Office.IRibbonControl.Id
End Class
