''' <summary>
''' Checks the two outputs of a loaded voucher, the HTML printout behind Preview and the
''' comma-separated export behind Export to Excel, plus the message that an empty grid gives
''' instead. The answer handler captures Preview's report window and closes it. The HTML is then
''' built again by calling the screen's private BuildPrintoutHtml through reflection, and it is
''' checked for company, party, voucher, item and total text and for a regular item table.
''' </summary>
Public Class ReportTests

    <Fact>
    Sub PreviewBuildsThePrintoutOfTheVoucherAndOpensTheReportWindow()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        Dim report As MODRPTLIB.ShowHTMLRpt = Nothing
        ' The handler keeps the report window for the check that follows and closes it.
        Assert.Equal({"Report"}, Answering(Sub() screen.cmdPrvw.PerformClick(), Sub(window)
                                                                                   report = window
                                                                                   window.Close()
                                                                               End Sub))
        Assert.NotNull(report.WebBrowser1)
        ' Mono's WebBrowser keeps nothing it is given: the printout is read from the screen.
        Dim html As String = GetType(POUpdtIMP).GetMethod("BuildPrintoutHtml", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(screen, Nothing)
        ' The Sub Total fragment pins both the 1650 total and the exact cell markup around it.
        For Each part As String In {"Demo Trading Co.", "S001", "Supplier One", "IMP - " & FirstNumber, "TILE1", "Floor Tile", "BOX1", "Sub Total : </td><td align='right' valign='top' style='border: solid 1px blue;'>1650<"}
            Assert.Contains(part, html)
        Next
        ' Every row of the item table has a cell under each of the nine headings.
        Dim table As String = html.Split({"<table "}, StringSplitOptions.None)(2)
        ' Splitting on "<table " puts the text before the first table at index 0, so index 2 is
        ' the second table. A row with nine "<td " openings splits into ten pieces, and ten minus
        ' one gives nine; the first four chunks ending in </tr> must each give nine.
        Assert.All(table.Split({"</tr>"}, StringSplitOptions.RemoveEmptyEntries).Take(4), Sub(row) Assert.Equal(9, row.Split({"<td "}, StringSplitOptions.None).Length - 1))
        screen.Close()
    End Sub

    <Fact>
    Sub ExportWritesTheItemLinesToTheChosenFile()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        Dim fileName As String = IO.Path.Combine(IO.Path.GetTempPath(), "POUpdtIMP-export.xls")
        ' Deleting the file first means that the file read below can only have come from this
        ' export.
        IO.File.Delete(fileName)
        Assert.Equal({"Save As"}, Answering(Sub() screen.ExportToExcelToolStripMenuItem.PerformClick(), SaveAs(fileName)))
        Dim lines As String() = IO.File.ReadAllLines(fileName)
        ' The file must hold one header line plus one line for each of the two grid items.
        Assert.Equal(3, lines.Length)
        ' StartsWith leaves the columns after @Rate, and after Qty on the item lines, unchecked.
        Assert.StartsWith("#.,Store,>,ItemCode,>,Ref ItemCode,>,Description,Unit,Qty,Box,Pcs,@Rate", lines(0))
        Assert.StartsWith("1,1,,TILE1,,R-TILE1,,Floor Tile,SQM,10", lines(1))
        Assert.StartsWith("2,1,,BOX1,,R-BOX1,,Boxed Screws,BOX,24", lines(2))
        screen.Close()
    End Sub

    <Fact>
    Sub ExportOfAnEmptyGridSaysSo()
        Dim screen As POUpdtIMP = OpenScreen()
        Assert.Equal({"No Data Exist to Export!"}, Answering(Sub() screen.ExportToExcelToolStripMenuItem.PerformClick()))
        screen.Close()
    End Sub

End Class
