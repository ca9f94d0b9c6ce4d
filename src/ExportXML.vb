' Writes testplan worksheets to a simple XML file of Workbook, Worksheet, Table, Row and Cell
' elements. ExportToXML opens the shared XMLStream and writes header comments and opening tags. It
' then walks from the starting sheet through each sheet that GetTabName returns, as long as
' LocateTestPlan succeeds, and writes one Row per data row through WriteSection. Finally it writes
' the closing tags and closes the stream. Every Write helper depends on XMLStream, so they only
' work between its creation and its Close in ExportToXML.
Imports System.IO
Module ExportXML
    ''' <summary>
    ''' Shared writer, created and closed only by ExportToXML.
    ''' </summary>
    Private XMLStream As StreamWriter
    Private Function AddTabs(ByVal NumberOfTabs As Integer) As String
        Dim result As String = ""
        Dim i As Integer
        For i = 1 To NumberOfTabs
            result = result & vbTab
        Next i
        Return result
    End Function

    Private Function AddXMLComment(ByVal CommentString As String) As String
        Dim result As String
        result = " <!-- " + CommentString + " -->"
        Return result
    End Function

    Private Sub WriteStartComments()
        Dim workbookFileName As String
        workbookFileName = GetWorkbookFullName()
        If workbookFileName <> Nothing Then
            XMLStream.WriteLine(AddXMLComment("WorkBook Path: " + workbookFileName))
        End If
        XMLStream.WriteLine(AddXMLComment("Date: " & Now.ToString))
    End Sub

    Private Sub WriteStartTags()
        XMLStream.WriteLine("<Workbook>")
        XMLStream.WriteLine(AddTabs(1) & "<Worksheet>")
        XMLStream.WriteLine(AddTabs(2) & "<Table>")

    End Sub

    Private Sub WriteEndTags()
        XMLStream.WriteLine(AddTabs(2) & "</Table>")
        XMLStream.WriteLine(AddTabs(1) & "</Worksheet>")
        XMLStream.WriteLine("</Workbook>")
    End Sub

    ''' <summary>
    ''' Writes one testplan row as a Row of Cell elements, one cell for each column from
    ''' TPStartColumn to TPLastColumn, with every value XML-escaped.
    ''' </summary>
    Private Sub WriteSection(ByVal SheetName As String, ByVal RowLoc As Long, ByVal LinkColumnPos As Integer, ByVal TypeColumnPos As Integer, ByVal WeightColumnPos As Integer, ByVal GoalColumnPos As Integer, Optional ByVal WriteColumnNameComment As Boolean = False, Optional ByVal ReplaceRelativePaths As Boolean = False)
        Dim i As Integer
        Dim TempStr As String
        Dim TagStr As String
        Dim workbookFullName As String
        Dim workbookDirName As String

        If GetCellValue(SheetName, RowLoc, TPStartColumn) = "!" Then 'comment out the line by adding ! in first column
            Exit Sub ' the entire row is treated as a comment and is not exported into XML file
        End If

        XMLStream.WriteLine(AddTabs(3) & "<Row>")
        For i = TPStartColumn To TPLastColumn
            TempStr = GetCellValue(SheetName, RowLoc, i)
            If TempStr = vbNullString Then
                If i = WeightColumnPos Then
                    ' TempStr is a String, so these defaults are stored as "1" and "100".
                    TempStr = 1.0
                ElseIf i = GoalColumnPos Then
                    TempStr = 100.0
                End If
            End If
            Try
                ' Path rewriting applies only to the Link column, only when ReplaceRelativePaths
                ' is set, and only when the row's Type contains "xml" in any letter case.
                If ReplaceRelativePaths AndAlso i = LinkColumnPos AndAlso GetCellValue(SheetName, RowLoc, TypeColumnPos).ToLower.Contains("xml") Then
                    ' link column, so if link is relative path, convert to global path from workbook path (otherwise assume absolute path already)
                    workbookFullName = System.IO.Path.GetDirectoryName(GetWorkbookFullName)
                    If Not String.IsNullOrEmpty(workbookFullName) Then
                        workbookDirName = System.IO.Path.GetDirectoryName(workbookFullName)
                        ' "../" is replaced before "./" because "./" is contained in "../"; the
                        ' other order would corrupt parent-relative links.
                        TempStr = TempStr.Replace("../", workbookDirName + "\")
                        TempStr = TempStr.Replace("..\", workbookDirName + "\")

                        TempStr = TempStr.Replace("./", workbookFullName + "\")
                        TempStr = TempStr.Replace(".\", workbookFullName + "\")
                    End If
                    ' check link column contains -root option
                    If Not TempStr.Contains("-root") Then ' if not, add default option with root 0
                        ' The prefix uses the row's first-column value, so first cell "2" and link
                        ' "f.xml" give "-root 2 f.xml".
                        TempStr = "-root " + GetCellValue(SheetName, RowLoc, TPStartColumn) + " " + TempStr
                    End If
                End If
            Catch ex As Exception
                ' xml last file while export, user might mess up incomplete file path, but we don't want that exception to have visual impact
            End Try
            ' Each cell is still written after a swallowed exception, using TempStr as it stood at
            ' that point.
            TagStr = AddTabs(4) & "<Cell>" & Convert2XMLstring(TempStr) & "</Cell>"
            If WriteColumnNameComment Then
                ' Header names are added as comments only on the first written data row of each sheet.
                TagStr = TagStr & " " & AddXMLComment(Convert2XMLstring(GetCellValue(SheetName, TPStartRow, i)))
            End If
            XMLStream.WriteLine(TagStr)
        Next i
        XMLStream.WriteLine(AddTabs(3) & "</Row>")
    End Sub

    Public Function Convert2XMLstring(ByVal StringToConvert As String) As String
        Dim XMLString As String
        If Not String.IsNullOrEmpty(StringToConvert) Then
            ' "&" is escaped first so that the entities added by later replacements are not
            ' escaped again; "a<b" becomes "a&lt;b", not "a&amp;lt;b". The typographic apostrophe
            ' is also mapped to &#39;.
            XMLString = StringToConvert.Replace("&", "&amp;").Replace("'", "&#39;").Replace("’", "&#39;").Replace("""", "&quot;").Replace(">", "&gt;").Replace("<", "&lt;")
        Else
            ' Null or empty input is returned unchanged.
            XMLString = StringToConvert
        End If
        Return XMLString
    End Function

    Public Sub ExportToXML(ByVal XMLFilePath As String, ByVal StartingSheet As String, Optional ByVal ReplaceRelativePaths As Boolean = False)
        Dim RowLoc As Long
        Dim TabName As String
        Dim TPStartWrite As Boolean
        Dim LinkCol, TypeCol, WeightCol, GoalCol As Integer ' Integer (32 bit)
        Dim TabData As TestplanSupport.TabDataT

        ' False overwrites any existing file.
        XMLStream = New StreamWriter(XMLFilePath, False)
        WriteStartComments()
        WriteStartTags()
        TabData.TPName = StartingSheet
        TabData.TabNum = 0
        TabName = StartingSheet
        Do While TabName <> vbNullString And LocateTestPlan(TabName, False)
            TPStartWrite = True
            ' Positions are found by header text in the header row; WriteSection compares column
            ' indexes against them.
            LinkCol = FindColumnNumber(TabName, "Link", TPStartRow)
            TypeCol = FindColumnNumber(TabName, "Type", TPStartRow)
            WeightCol = FindColumnNumber(TabName, "Weight", TPStartRow)
            GoalCol = FindColumnNumber(TabName, "Goal", TPStartRow)
            XMLStream.WriteLine(AddTabs(3) & AddXMLComment(TabName))
            For RowLoc = TPStartRow + 1 To TPLastRow
                WriteSection(TabName, RowLoc, LinkCol, TypeCol, WeightCol, GoalCol, TPStartWrite, ReplaceRelativePaths)
                ' A commented-out row is not written, so the header comments go with the next row.
                TPStartWrite = TPStartWrite AndAlso GetCellValue(TabName, RowLoc, TPStartColumn) = "!"
            Next RowLoc
            ' The loop ends when GetTabName yields an empty name or LocateTestPlan finds no
            ' testplan on the named sheet.
            TabData.TabNum += 1
            TabName = GetTabName(TabData)
        Loop
        ' Rows from all sheets share the single Table element, separated only by the sheet-name
        ' comments.
        WriteEndTags()
        XMLStream.Close()
    End Sub

End Module
