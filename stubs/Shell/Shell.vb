' Stand-in for Visual Basic's Shell, for the one call that fails here: RunShellCommand hands Shell
' a batch file (cmd.bat) of one command line, `"program" arguments > log`, and Windows' command
' shell runs it. Mono's Shell runs no batch file, so this one runs that command line itself: the
' program with its arguments, its standard output written to the file after ">". It is compiled
' into the add-in in place of Interaction.Shell, which names in the add-in's namespace come before.
Imports System.Diagnostics
Imports System.IO

Module ShellStandIn
    Public Function Shell(PathName As String, Optional Style As AppWinStyle = AppWinStyle.MinimizedFocus, Optional Wait As Boolean = False, Optional Timeout As Integer = -1) As Integer
        Dim CommandLine As String = File.ReadAllText(PathName).Trim()
        Dim Redirect As String = Nothing
        Dim Quoted As Boolean = False
        For i = CommandLine.Length - 1 To 0 Step -1
            If CommandLine(i) = """"c Then Quoted = Not Quoted
            If CommandLine(i) = ">"c AndAlso Not Quoted Then
                Redirect = CommandLine.Substring(i + 1).Trim().Trim(""""c)
                CommandLine = CommandLine.Substring(0, i).Trim()
                Exit For
            End If
        Next
        Dim ProgramEnd As Integer = If(CommandLine.StartsWith(""""), CommandLine.IndexOf(""""c, 1) + 1, CommandLine.IndexOf(" "c))
        If ProgramEnd <= 0 Then ProgramEnd = CommandLine.Length
        Dim Run As New ProcessStartInfo(CommandLine.Substring(0, ProgramEnd).Trim(""""c), CommandLine.Substring(ProgramEnd).Trim()) With {
            .UseShellExecute = False, .RedirectStandardOutput = Redirect IsNot Nothing, .WorkingDirectory = Directory.GetCurrentDirectory()}
        Dim Program As Process = Process.Start(Run)
        If Redirect IsNot Nothing Then
            Dim Output As String = Program.StandardOutput.ReadToEnd()
            File.WriteAllText(Redirect, Output)
        End If
        If Wait Then Program.WaitForExit()
        Return Program.Id
    End Function
End Module
