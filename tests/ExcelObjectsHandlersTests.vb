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
        ' From another sheet: no section is found on a sheet without a plan.
        ExcelApplication.ActiveWorkbook.Sheets.Add()
        Assert.Null(TestplanSupport.NavigateSection("Plan", "1", 1, 4, 1))
        ' Deleting a sheet that is not there raises, with Excel's alerts back on.
        Assert.ThrowsAny(Of Exception)(Sub() DeleteSheetSilently("Missing"))
        Assert.True(ExcelApplication.DisplayAlerts)
    End Sub
End Class
