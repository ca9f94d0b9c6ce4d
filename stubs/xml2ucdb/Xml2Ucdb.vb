' Stand-in for the coverage suite's xml2ucdb, which cannot be had here: it reads a test plan kept
' as XML (sections as -sectiontags elements, their cells as -datatags elements) and writes it to a
' .ucdb in the plain-text format of UcdbFile.vb. Options it acts on: -datafields "Section,Title,..."
' (the cells' names; "-" drops a cell), -sectiontags, -datatags, -title, -cfgfilename (an
' "option = value" file for options not on the command line), -ucdbfilename <out>, -verbose; the
' last argument is the XML file. Other options of the suite's tool are accepted and have no effect.
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq
Imports System.Xml.Linq

Module Xml2Ucdb
    Private ReadOnly WithValue As String() = {"-datafields", "-tagseparators", "-root", "-sectiontags", "-datatags", "-rowcomments", "-cfgfilename", "-searchpath", "-title", "-ucdbfilename"}

    Function Main(Args As String()) As Integer
        Try
            Dim Options As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            Dim Input As String = Nothing
            Dim i As Integer = 0
            While i < Args.Length
                If WithValue.Contains(Args(i).ToLower()) AndAlso i + 1 < Args.Length Then
                    Options(Args(i).TrimStart("-"c)) = Args(i + 1)
                    i += 1
                ElseIf Args(i).StartsWith("-") Then
                    Options(Args(i).TrimStart("-"c)) = ""
                Else
                    Input = Args(i)
                End If
                i += 1
            End While
            If Options.ContainsKey("cfgfilename") AndAlso File.Exists(Options("cfgfilename")) Then
                For Each Line In File.ReadAllLines(Options("cfgfilename"))
                    Dim Pair() As String = Line.Split("="c)
                    If Pair.Length = 2 AndAlso Not Line.TrimStart().StartsWith(";") AndAlso Not Options.ContainsKey(Pair(0).Trim()) Then Options(Pair(0).Trim()) = Pair(1).Trim()
                Next
            End If
            If Input Is Nothing OrElse Not File.Exists(Input) Then Throw New FileNotFoundException("Input XML file not found: " & Input)
            If Not Options.ContainsKey("ucdbfilename") Then Throw New ArgumentException("No -ucdbfilename given.")
            Dim Verbose As Boolean = Options.ContainsKey("verbose")
            Dim Names() As String = If(Options.ContainsKey("datafields"), Options("datafields"), "Section,Title").Split(","c)
            Dim SectionTag As String = If(Options.ContainsKey("sectiontags"), Options("sectiontags"), "Row")
            Dim DataTag As String = If(Options.ContainsKey("datatags"), Options("datatags"), "Cell")
            Console.WriteLine("xml2ucdb: reading " & Input)

            Dim Ucdb As New UcdbFile With {.PlanTitle = If(Options.ContainsKey("title"), Options("title"), "Testplan")}
            Ucdb.DataFields.AddRange(Names.Skip(2).Where(Function(N) N <> "-"))
            For Each Row In XDocument.Load(Input).Descendants(SectionTag)
                Dim Cells As List(Of String) = Row.Elements(DataTag).Select(Function(C) C.Value).ToList()
                If Cells.Count < 2 OrElse Cells(0).Trim() = "" Then Continue For
                Dim Section As New UcdbFile.Section With {.Number = Cells(0).Trim(), .Title = Cells(1)}
                For Index = 2 To Math.Min(Cells.Count, Names.Length) - 1
                    If Names(Index) <> "-" AndAlso Cells(Index) <> "" Then Section.Fields(Names(Index)) = Cells(Index).Trim().Replace(vbCr, "").Replace(vbLf, "}")
                Next
                Ucdb.Sections.Add(Section)
                If Verbose Then Console.WriteLine("xml2ucdb: section " & Section.Number & " """ & Section.Title & """, " & Section.Fields.Count & " data fields")
            Next
            Ucdb.Save(Options("ucdbfilename"))
            Console.WriteLine("xml2ucdb: wrote testplan """ & Ucdb.PlanTitle & """ with " & Ucdb.Sections.Count & " sections to " & Options("ucdbfilename"))
            Return 0
        Catch ex As Exception
            Console.WriteLine("xml2ucdb: Error: " & ex.Message)
            Return 1
        End Try
    End Function
End Module
