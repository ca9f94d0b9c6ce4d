' Stand-in for the coverage suite's ucdbdata, which cannot be had here: it reads a .ucdb in the
' plain-text format of UcdbFile.vb and extracts what the add-in asks for, fields separated by
' Chr(30):
'   ucdbdata -testplan -output <file> <ucdb>   the plan: a header line (Section, Title, the data
'                                              fields), then one line a section
'   ucdbdata -coverage -output <file> <ucdb>   a totals line, then one line a section in plan order:
'                                              number, title, coverage, objects
'   ucdbdata -links -output <folder> <ucdb>    the link cache: one file a coverage type, and
'                                              GlobalAttr, AllTestAttr, Test, Test_<name>, DU/Du,
'                                              Instance for the rule form
'   ucdbdata -bins -output <folder> <ucdb>     then reads commands on standard input: getbinlinks
'                                              -path "<scope>" | -du "<du>", closefiles, report
'                                              "<file>", exit; one file a bin kind in the folder
' Coverage: a section's linked items (Link/Type, one type for all links or one a link) give their
' coverage weighted by their objects; a type names items of that type by full path or short name,
' Instance the items under an instance, DU those under its instances, Bin one bin (100 or 0, one
' object). A section with subsections takes them weighted by their Weight field (default 1), its
' own links counting as one more entry of weight 1; the totals take the top sections so.
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Linq

Module UcdbData
    Private ReadOnly Separator As String = Chr(30)
    ' The types whose links the add-in shows either by full path or by short name.
    Private ReadOnly WithBins As String() = {"Assertion", "CoverGroup", "CoverPoint", "Cross", "Directive"}
    Private ReadOnly CoverageTypes As String() = {"Assertion", "Branch", "Condition", "CoverGroup", "CoverPoint", "Cross", "Directive", "Expression", "FSM", "Toggle"}
    Private Ucdb As UcdbFile

    Function Main(Args As String()) As Integer
        Try
            Dim Output As String = Nothing
            For i = 0 To Args.Length - 2
                If Args(i) = "-output" Then Output = Args(i + 1).TrimEnd("\"c, "/"c)
            Next
            If Args.Length < 4 OrElse Output Is Nothing Then Throw New ArgumentException("usage: ucdbdata -testplan|-coverage|-links|-bins -output <out> <ucdb>")
            Dim UcdbPath As String = Args(Args.Length - 1)
            If Not File.Exists(UcdbPath) Then Throw New FileNotFoundException("UCDB file not found: " & UcdbPath)
            Ucdb = UcdbFile.Load(UcdbPath)
            Select Case Args(0)
                Case "-testplan"
                    If Ucdb.PlanTitle Is Nothing Then Throw New InvalidDataException("No testplan in " & UcdbPath)
                    Dim Lines As New List(Of String) From {String.Join(Separator, {"Section", "Title"}.Concat(Ucdb.DataFields))}
                    For Each S In Ucdb.Sections
                        Lines.Add(String.Join(Separator, {S.Number, S.Title}.Concat(Ucdb.DataFields.Select(Function(F) If(S.Fields.ContainsKey(F), S.Fields(F), "")))))
                    Next
                    File.WriteAllLines(Output, Lines)
                    Console.WriteLine("Testplan extraction completed successfully.")
                Case "-coverage"
                    If Ucdb.PlanTitle Is Nothing Then Throw New InvalidDataException("No testplan in " & UcdbPath)
                    Dim Lines As New List(Of String)
                    Dim Total = Combine(Ucdb.Sections.Where(Function(S) Not S.Number.Contains(".")).Select(Function(S) Weighted(S, Lines)).ToList())
                    Lines.Insert(0, Line("Total", Ucdb.PlanTitle, Total))
                    File.WriteAllLines(Output, Lines)
                    Console.WriteLine("Coverage extraction completed successfully.")
                Case "-links"
                    Links(Output)
                Case "-bins"
                    Bins(Output)
                Case Else
                    Throw New ArgumentException("Unknown option " & Args(0))
            End Select
            Return 0
        Catch ex As Exception
            Console.WriteLine("ucdbdata: Error: " & ex.Message)
            Return 1
        End Try
    End Function

    ' Coverage in percent and objects of a section; its line and its subsections' lines are added
    ' to Lines in plan order.
    Private Function Figures(Section As UcdbFile.Section, Lines As List(Of String)) As Double()
        Dim At As Integer = Lines.Count
        Dim Entries As New List(Of Double()) ' coverage, objects, weight
        Dim Own = Combine(Linked(Section).Select(Function(Item) New Double() {Item(0), Item(1), Item(1)}).ToList())
        For Each Child In Ucdb.Sections.Where(Function(S) S.Number.StartsWith(Section.Number & ".") AndAlso Not S.Number.Substring(Section.Number.Length + 1).Contains("."))
            Entries.Add(Weighted(Child, Lines))
        Next
        If Entries.Count > 0 AndAlso Own(1) > 0 Then Entries.Add({Own(0), Own(1), 1})
        Dim Result = If(Entries.Count > 0, Combine(Entries), Own)
        Lines.Insert(At, Line(Section.Number, Section.Title, Result))
        Return Result
    End Function

    ' A section's figures with its Weight (1 where it has none).
    Private Function Weighted(Section As UcdbFile.Section, Lines As List(Of String)) As Double()
        Dim Weight As Double = 1
        If Section.Fields.ContainsKey("Weight") Then Double.TryParse(Section.Fields("Weight"), NumberStyles.Float, CultureInfo.InvariantCulture, Weight)
        Return Figures(Section, Lines).Concat({Weight}).ToArray()
    End Function

    ' Entries of coverage, objects and weight: the weighted coverage of those with objects, and all
    ' their objects.
    Private Function Combine(Entries As List(Of Double())) As Double()
        Dim Counted = Entries.Where(Function(E) E(1) > 0).ToList()
        Dim Weights As Double = Counted.Sum(Function(E) E(2))
        If Weights = 0 Then Return {0, 0}
        Return {Counted.Sum(Function(E) E(0) * E(2)) / Weights, Counted.Sum(Function(E) E(1))}
    End Function

    Private Function Line(Number As String, Title As String, Figures As Double()) As String
        Return String.Join(Separator, {Number, Title, If(Figures(1) > 0, Figures(0).ToString("0.00", CultureInfo.InvariantCulture), ""), CStr(Figures(1))})
    End Function

    ' The coverage and objects of each item, or bin, that the section's links name.
    Private Function Linked(Section As UcdbFile.Section) As List(Of Double())
        Dim Found As New List(Of Double())
        If Not Section.Fields.ContainsKey("Link") OrElse Not Section.Fields.ContainsKey("Type") Then Return Found
        Dim Links() As String = Section.Fields("Link").Split("}"c)
        Dim Types() As String = Section.Fields("Type").Split("}"c)
        For i = 0 To Links.Length - 1
            Dim Link As String = Links(i).Trim()
            Dim Type As String = If(Types.Length = 1, Types(0), If(i < Types.Length, Types(i), "")).Trim()
            Select Case Type.ToLower()
                Case "bin"
                    For Each Item In Ucdb.Items
                        For Each Bin In Item.Bins.Where(Function(B) Item.Path & "/" & B(1) = Link)
                            Found.Add({If(Val(Bin(2)) > 0, 100, 0), 1})
                        Next
                    Next
                Case "instance"
                    Found.AddRange(Under({Link}))
                Case "du"
                    Found.AddRange(Under(Ucdb.Instances.Where(Function(Unit) Unit(1) = Link).Select(Function(Unit) Unit(0))))
                Case Else
                    Found.AddRange(Ucdb.Items.Where(Function(Item) String.Equals(Item.Type, Type, StringComparison.OrdinalIgnoreCase) AndAlso (Item.Path = Link OrElse ShortName(Item.Path) = Link)).Select(Function(Item) New Double() {Item.Coverage, Item.Objects}))
            End Select
        Next
        Return Found
    End Function

    Private Function Under(Scopes As IEnumerable(Of String)) As IEnumerable(Of Double())
        Return Ucdb.Items.Where(Function(Item) Scopes.Any(Function(S) Item.Path.StartsWith(S & "/"))).Select(Function(Item) New Double() {Item.Coverage, Item.Objects})
    End Function

    Private Function ShortName(Path As String) As String
        Return Path.Substring(Path.LastIndexOf("/"c) + 1)
    End Function

    Private Sub Links(Folder As String)
        Directory.CreateDirectory(Folder)
        Dim Counts As New List(Of String)
        For Each Type In CoverageTypes
            Dim Paths = Ucdb.Items.Where(Function(I) String.Equals(I.Type, Type, StringComparison.OrdinalIgnoreCase)).Select(Function(I) If(WithBins.Contains(Type), I.Path & Separator & ShortName(I.Path), I.Path)).ToList()
            Write(Folder, Type, Paths, Counts)
        Next
        Write(Folder, "DU", Ucdb.DesignUnits, Counts)
        Write(Folder, "Du", Ucdb.DesignUnits, Nothing)
        Write(Folder, "Instance", Ucdb.Instances.Select(Function(I) I(0)), Counts)
        Write(Folder, "Test", Ucdb.Tests.Select(Function(T) T.Key), Counts)
        For Each Test In Ucdb.Tests
            Write(Folder, "Test_" & Test.Key, Test.Value.Select(Function(A) A(0)), Nothing)
        Next
        Write(Folder, "AllTestAttr", Ucdb.Tests.SelectMany(Function(T) T.Value.Select(Function(A) A(0))).Distinct(), Counts)
        Write(Folder, "GlobalAttr", Ucdb.Attributes.Select(Function(A) A(0)), Counts)
        Console.WriteLine("Extracted links: " & String.Join(", ", Counts))
        Console.WriteLine("Links extraction completed successfully.")
    End Sub

    Private Sub Write(Folder As String, Name As String, Lines As IEnumerable(Of String), Counts As List(Of String))
        File.WriteAllLines(Path.Combine(Folder, Name), Lines)
        If Counts IsNot Nothing Then Counts.Add(Name & " " & Lines.Count())
    End Sub

    ' Serves getbinlinks commands until exit: the bins found are kept by kind and written, one file
    ' a kind, at closefiles; report writes what was written.
    Private Sub Bins(Folder As String)
        Dim Pending As New Dictionary(Of String, List(Of String))
        Dim Written As New List(Of String)
        Dim Command As String = Console.ReadLine()
        While Command IsNot Nothing AndAlso Command.Trim() <> "exit"
            Dim Words() As String = Command.Trim().Split(New Char() {" "c}, 3)
            Dim Argument As String = If(Words.Length > 1, Words(Words.Length - 1).Trim(""""c), "")
            Select Case Words(0)
                Case "getbinlinks"
                    Dim Scopes As IEnumerable(Of String) = If(Words(1) = "-du", Ucdb.Instances.Where(Function(I) I(1) = Argument).Select(Function(I) I(0)), {Argument})
                    Dim Normal As Func(Of String, String) = Function(P) P.Replace(","c, "/"c).Replace(":"c, "/"c)
                    For Each Item In Ucdb.Items.Where(Function(I) Scopes.Any(Function(S) Normal(I.Path) = Normal(S) OrElse (Words(1) = "-du" AndAlso I.Path.StartsWith(S & "/"))))
                        For Each Bin In Item.Bins
                            If Not Pending.ContainsKey(Bin(0)) Then Pending(Bin(0)) = New List(Of String)
                            Pending(Bin(0)).Add(Item.Path & "/" & Bin(1))
                        Next
                    Next
                Case "closefiles"
                    Directory.CreateDirectory(Folder)
                    For Each Kind In Pending
                        File.AppendAllLines(Path.Combine(Folder, Kind.Key), Kind.Value)
                        Written.Add(Kind.Key & " " & Kind.Value.Count)
                    Next
                    Pending.Clear()
                Case "report"
                    File.WriteAllText(Argument, "Bin links written: " & String.Join(", ", Written) & Environment.NewLine)
                    Written.Clear()
            End Select
            Command = Console.ReadLine()
        End While
    End Sub
End Module
