' Stand-in for the coverage suite's UCDB files, shared by the ucdbdata and xml2ucdb stand-ins (the
' suite's tools cannot be had here). A .ucdb of the stand-ins is plain text that a user can write
' by hand for the coverage a simulator would record. One record a line: a keyword, one space, then
' fields separated by "|". Blank lines and lines starting with # are skipped.
'   testplan <title>|<data field>|...   the plan's title and the names of its data fields, in order
'   section <number>|<title>            a section of the plan, in plan order (1, 1.1, 2...)
'   field <name>|<value>                a data field of the section above; several entries of one
'                                       field (links, types) are joined with "}"
'   item <type>|<path>|<coverage>|<objects>
'                                       a coverage item: its type (CoverGroup, CoverPoint, Cross,
'                                       Assertion, Directive, Branch, Condition, Expression, FSM,
'                                       Toggle...), full path, coverage in percent, number of objects
'   bin <kind>|<name>|<hits>            a bin of the item above; kind: bins, illegal_bins, ...
'   test <name>                         a test
'   testattr <name>|<value>             an attribute of the test above
'   attr <name>|<value>                 a global attribute
'   du <name>                           a design unit
'   instance <path>|<design unit>       an instance of a design unit
' Example:
'   du alu
'   instance /top/alu0|alu
'   test smoke
'   testattr SEED|7
'   item CoverGroup|/top/alu0/cg_ops|75|4
'   bin bins|add|3
Imports System.Collections.Generic
Imports System.IO
Imports System.Linq

Public Class UcdbFile
    Public Class Section
        Public Number, Title As String
        Public ReadOnly Fields As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
    End Class

    Public Class Item
        Public Type, Path As String
        Public Coverage As Double
        Public Objects As Integer
        Public ReadOnly Bins As New List(Of String()) ' kind, name, hits
    End Class

    Public PlanTitle As String
    Public ReadOnly DataFields As New List(Of String)
    Public ReadOnly Sections As New List(Of Section)
    Public ReadOnly Items As New List(Of Item)
    Public ReadOnly Tests As New List(Of KeyValuePair(Of String, List(Of String())))
    Public ReadOnly Attributes As New List(Of String())
    Public ReadOnly DesignUnits As New List(Of String)
    Public ReadOnly Instances As New List(Of String()) ' path, design unit

    Public Shared Function Load(FilePath As String) As UcdbFile
        Dim Ucdb As New UcdbFile
        Dim Number As Integer = 0
        For Each Line As String In File.ReadAllLines(FilePath)
            Number += 1
            If Line.Trim() = "" OrElse Line.TrimStart().StartsWith("#") Then Continue For
            Dim Space As Integer = Line.IndexOf(" "c)
            Dim Keyword As String = If(Space < 0, Line, Line.Substring(0, Space))
            Dim F() As String = If(Space < 0, {""}, Line.Substring(Space + 1).Split("|"c))
            Select Case Keyword
                Case "testplan"
                    Ucdb.PlanTitle = F(0)
                    Ucdb.DataFields.AddRange(F.Skip(1))
                Case "section" : Ucdb.Sections.Add(New Section With {.Number = F(0), .Title = Field(F, 1)})
                Case "field" : Ucdb.Sections.Last().Fields(F(0)) = Field(F, 1)
                Case "item" : Ucdb.Items.Add(New Item With {.Type = F(0), .Path = Field(F, 1), .Coverage = Double.Parse(Field(F, 2), Globalization.CultureInfo.InvariantCulture), .Objects = Integer.Parse(Field(F, 3))})
                Case "bin" : Ucdb.Items.Last().Bins.Add({F(0), Field(F, 1), Field(F, 2)})
                Case "test" : Ucdb.Tests.Add(New KeyValuePair(Of String, List(Of String()))(F(0), New List(Of String())))
                Case "testattr" : Ucdb.Tests.Last().Value.Add({F(0), Field(F, 1)})
                Case "attr" : Ucdb.Attributes.Add({F(0), Field(F, 1)})
                Case "du" : Ucdb.DesignUnits.Add(F(0))
                Case "instance" : Ucdb.Instances.Add({F(0), Field(F, 1)})
                Case Else : Throw New InvalidDataException(FilePath & " line " & Number & ": unknown record '" & Keyword & "'")
            End Select
        Next
        Return Ucdb
    End Function

    Private Shared Function Field(Fields() As String, Index As Integer) As String
        Return If(Index < Fields.Length, Fields(Index), "")
    End Function

    Public Sub Save(FilePath As String)
        Using Writer As New StreamWriter(FilePath, False)
            If PlanTitle IsNot Nothing Then Writer.WriteLine("testplan " & String.Join("|", {PlanTitle}.Concat(DataFields)))
            For Each S In Sections
                Writer.WriteLine("section " & S.Number & "|" & S.Title)
                For Each Pair In S.Fields
                    Writer.WriteLine("field " & Pair.Key & "|" & Pair.Value)
                Next
            Next
        End Using
    End Sub
End Class
