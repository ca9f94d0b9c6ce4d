Imports System.Collections.Generic
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Answers the dialogs that a job opens, as a user would: while the job runs, each new form that
''' shows, or that stays open after its answer, gets the next answer; a form with no answer left is
''' closed. Returns what each form said.
''' </summary>
Module Dialogs
    Function Answer(Job As Action, ParamArray Answers() As Action(Of Form)) As List(Of String)
        Dim Said As New List(Of String)
        Dim Pending As New Queue(Of Action(Of Form))(Answers)
        Dim Seen As New HashSet(Of Form)(Application.OpenForms.Cast(Of Form)())
        Dim Ticker As New Timer With {.Interval = 50}
        AddHandler Ticker.Tick,
            Sub()
                For Each Shown In Application.OpenForms.Cast(Of Form)().Where(Function(F) F.Visible AndAlso Not Seen.Contains(F)).ToList()
                    Seen.Add(Shown)
                    Said.Add(Text(Shown))
                    ' The answer runs after this tick, so a dialog it opens gets its own answer.
                    Dim Reply As Action(Of Form) = If(Pending.Count > 0, Pending.Dequeue(), Sub(F) F.Close())
                    Shown.BeginInvoke(New Action(Sub()
                                                     Reply(Shown)
                                                     If Shown.Visible Then Seen.Remove(Shown)
                                                 End Sub))
                Next
            End Sub
        Ticker.Start()
        Try
            Job()
        Finally
            Ticker.Dispose()
        End Try
        Return Said
    End Function

    ''' <summary>Answers a file dialog: types the file name, then presses Save or Open.</summary>
    Function FileName(Path As String) As Action(Of Form)
        Return Sub(Shown)
                   ComboBoxes(Shown).First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Path
                   Press(Shown, If(Buttons(Shown).Any(Function(B) B.Text.Replace("&", "") = "Save"), "Save", "Open"))
               End Sub
    End Function

    ''' <summary>The combo boxes of a file dialog: the file name, and the file type.</summary>
    Function ComboBoxes(Shown As Form) As IEnumerable(Of ComboBox)
        Return Shown.Controls.Cast(Of Control)().SelectMany(Function(C) C.Controls.Cast(Of Control)().Concat({C})).OfType(Of ComboBox)()
    End Function

    ''' <summary>Presses the form's button that shows this text.</summary>
    Function Click(Caption As String) As Action(Of Form)
        Return Sub(Shown) Press(Shown, Caption)
    End Function

    Sub Press(Shown As Form, Caption As String)
        Dim Found As Button = Buttons(Shown).FirstOrDefault(Function(B) B.Text.Replace("&", "") = Caption)
        If Found Is Nothing Then Throw New InvalidOperationException("No button " & Caption & " on " & Text(Shown))
        Found.PerformClick()
    End Sub

    Private Function Buttons(Parent As Control) As IEnumerable(Of Button)
        Return Parent.Controls.OfType(Of Button)().Concat(Parent.Controls.Cast(Of Control)().SelectMany(Function(C) Buttons(C)))
    End Function

    ''' <summary>The form's title, and a message box's message after it.</summary>
    Function Text(Shown As Form) As String
        Dim Message As FieldInfo = Shown.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return Shown.Text & If(Message Is Nothing, "", ": " & CStr(Message.GetValue(Shown)))
    End Function
End Module
