Public Class ExcelObjectsHandlersTests
    <Fact>
    Sub LocateTestPlanFindsTheTypedPlan()
        NewExcel()
        TypeRows("Plan", 4, 3, "Section|Title|Weight", "'1|First|1", "'1.1|Sub|2", "'2|Second|1")
        Assert.True(LocateTestPlan("PLAN", False))
        Assert.Equal({4L, 3, 7L, 5}, New Object() {TPStartRow, TPStartColumn, TPLastRow, TPLastColumn})
        Assert.Equal("1.1", GetCellValue("Plan", 6, 3))
    End Sub

    <Fact>
    Sub LocateTestPlanRefusesASheetWithoutHeader()
        NewExcel()
        TypeRows("Plan", 3, 2, "Title|Section", "'1|First")
        Assert.False(LocateTestPlan("Plan", False))
        Assert.False(LocateTestPlan("Missing", False))
    End Sub

    <Fact>
    Sub InsertAndDeleteRowMoveCellsAndFormats()
        NewExcel()
        TypeRows("Plan", 3, 2, "Section|Title", "'1|First", "'2|Second")
        SetCellFontBold("Plan", 4, 2, True)
        Assert.True(InsertRow("Plan", 4))
        Assert.Null(GetCellValue("Plan", 4, 2))
        Assert.Equal("1", GetCellValue("Plan", 5, 2))
        Assert.True(IsCellFontBold("Plan", 5, 2))
        Assert.Equal("2", GetCellValue("Plan", 6, 2))
        DeleteRow("Plan", 5)
        Assert.Equal("2", GetCellValue("Plan", 5, 2))
        Assert.True(InsertColumn("Plan", 2))
        Assert.Equal("Section", GetCellValue("Plan", 3, 3))
        DeleteColumn("Plan", 2)
        Assert.Equal("Section", GetCellValue("Plan", 3, 2))
    End Sub

    <Fact>
    Sub CopyThenPasteCopiesValues()
        NewExcel()
        TypeRows("Plan", 4, 2, "'1|First", "'2|Second")
        Assert.True(CopyRange("Plan", "B4:C5"))
        Assert.True(PasteRange("Plan", 10, 2))
        Assert.Equal({"1", "First", "2", "Second"}, {Cell("Plan", 10, 2), Cell("Plan", 10, 3), Cell("Plan", 11, 2), Cell("Plan", 11, 3)})
        Assert.True(ClearRange("Plan", "B4:C5"))
        Assert.Null(GetCellValue("Plan", 4, 2))
    End Sub
End Class
