''' <summary>
''' Drives the Import Purchase screen's two grids as a user would, through the harness. Each test
''' opens the screen on a freshly rebuilt database, clicks New or Edit, adds lines, types or clicks
''' cells, and reads the columns back as strings. Lookups are answered by Answering with Pick, which
''' chooses a row in the modal window that the action opens. The item grid checks stores, items and
''' reference codes and splits quantities into boxes and pieces. The extra cost grid checks accounts
''' and spreads its amount over the item lines.
''' </summary>
Public Class GridTests

    <Fact>
    Sub ItemLinesAreAddedNumberedAndDeleted()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.BAdd1.PerformClick()
        screen.BAdd1.PerformClick()
        ' Each added line takes the next number, starting at 1.
        Assert.Equal({"1", "2"}, Column(screen.DataGridView1, "tranno"))
        screen.DataGridView1.CurrentCell = screen.DataGridView1.Rows(0).Cells("itemcode")
        screen.BDel1.PerformClick()
        ' The deleted first line takes its number with it, and the line that is left keeps its 2
        ' rather than being renumbered.
        Assert.Equal({"2"}, Column(screen.DataGridView1, "tranno"))
        screen.Close()
    End Sub

    <Fact>
    Sub TheStoreIsChecked()
        ' The seeded voucher has two lines in store 1. Setting sLinkDoc makes the screen open that
        ' voucher, and Edit lets its cells change.
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        screen.cmdEdt.PerformClick()
        ' A "?" in the store cell opens the store lookup instead of checking the text. A valid
        ' store leaves the message at a single space.
        Answering(Sub() Type(screen.DataGridView1, 0, "locacode", "?"), Pick("locacode", "2"))
        Assert.Equal("2", Column(screen.DataGridView1, "locacode")(0))
        Assert.Equal(" ", screen.txtMessage.Text)
        ' Only stores 1 and 2 are seeded, so 9 fails the check.
        Type(screen.DataGridView1, 1, "locacode", "9")
        Assert.Equal("Invalid Code, please enter a valid one!", screen.txtMessage.Text)
        ' A click on the h_ column beside a cell opens the same lookup as "?".
        Answering(Sub() Click(screen.DataGridView1, 1, "h_locacode"), Pick("locacode", "1"))
        Assert.Equal("1", Column(screen.DataGridView1, "locacode")(1))
        ' A new line holds store 0, which is no store: a click on the cell checks it.
        screen.BAdd1.PerformClick()
        Click(screen.DataGridView1, 2, "locacode")
        Assert.Equal("Invalid Code, please enter a valid one!", screen.txtMessage.Text)
        Answering(Sub() Type(screen.DataGridView1, 2, "locacode", "?"), Pick("locacode", "2"))
        Assert.Equal("2", Column(screen.DataGridView1, "locacode")(2))
        screen.Close()
    End Sub

    <Fact>
    Sub AnItemCodeTypedOrPickedFillsDescriptionAndUnit()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.BAdd1.PerformClick()
        ' The seeded TILE1 row gives the description, unit and reference code that the line takes.
        Type(screen.DataGridView1, 0, "itemcode", "TILE1")
        Assert.Equal("Floor Tile|SQM|R-TILE1", String.Join("|", Column(screen.DataGridView1, "itemdesc")(0), Column(screen.DataGridView1, "pkngunit")(0), Column(screen.DataGridView1, "refitemcode")(0)))
        Answering(Sub() Type(screen.DataGridView1, 0, "itemcode", "?"), Pick("itemcode", "BOX1"))
        Assert.Equal("Boxed Screws", Column(screen.DataGridView1, "itemdesc")(0))
        Answering(Sub() Click(screen.DataGridView1, 0, "h_itemcode"), Pick("itemcode", "PCS1"))
        Assert.Equal("Loose Valve", Column(screen.DataGridView1, "itemdesc")(0))
        Type(screen.DataGridView1, 0, "itemcode", "NOPE")
        Assert.Equal("Invalid Code, please enter a valid one!", screen.txtMessage.Text)
        ' A failed code also blanks the description to a single space.
        Assert.Equal(" ", Column(screen.DataGridView1, "itemdesc")(0))
        screen.Close()
    End Sub

    <Fact>
    Sub WhereItemsGoByReferenceTheRefItemCodeFindsTheItem()
        Dim screen As POUpdtIMP = OpenScreen()
        ' This is set after OpenScreen, so the settings load in OpenScreen has already run and
        ' cannot replace it. With this value, the reference code column is what finds the item.
        Inv_Itembase = "REFITEMCODE"
        screen.cmdNew.PerformClick()
        screen.BAdd1.PerformClick()
        Type(screen.DataGridView1, 0, "refitemcode", "R-BOX1")
        Assert.Equal("BOX1|Boxed Screws|BOX", String.Join("|", Column(screen.DataGridView1, "itemcode")(0), Column(screen.DataGridView1, "itemdesc")(0), Column(screen.DataGridView1, "pkngunit")(0)))
        Answering(Sub() Click(screen.DataGridView1, 0, "h_refitemcode"), Pick("refitemcode", "R-TILE1"))
        Assert.Equal("TILE1", Column(screen.DataGridView1, "itemcode")(0))
        screen.Close()
    End Sub

    <Fact>
    Sub QtySplitsIntoBoxesAndPiecesByTheUnit()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        ' SQM: 10 / 1.5 a box = 6.667 boxes, 0.667 * 6 = 4 pieces. BOX: 25 / 12 = 2 boxes and 1.
        ' PCS: all pieces.
        AddLine(screen, "TILE1", "10", "20")
        AddLine(screen, "BOX1", "25", "1")
        AddLine(screen, "PCS1", "5", "1")
        ' PCS gives no boxes, so all 5 go to pieces.
        Assert.Equal({"6", "2", "0"}, Column(screen.DataGridView1, "qtyc"))
        Assert.Equal({"4", "1", "5"}, Column(screen.DataGridView1, "qtyp"))
        ' The currency amount is qty times rate: 10 * 20 = 200.
        Assert.Equal("200", Column(screen.DataGridView1, "curramnt")(0))
        screen.Close()
    End Sub

    <Fact>
    Sub BoxesAndPiecesRebuildTheQty()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        For Each item As String In {"TILE1", "BOX1", "PCS1"}
            AddLine(screen, item, "0", "1")
        Next
        ' SQM: 6 boxes of 1.5 and 4 pieces of 0.25 = 10. BOX and PCS: 2 boxes of 12 and 1 = 25.
        For row As Integer = 0 To 2
            Type(screen.DataGridView1, row, "qtyc", If(row = 0, "6", "2"))
            Type(screen.DataGridView1, row, "qtyp", If(row = 0, "4", "1"))
        Next
        ' The quantities are compared as decimals, so the check does not depend on how the cell
        ' formats the number.
        Assert.Equal({10D, 25D, 25D}, Column(screen.DataGridView1, "qty").Select(Function(q) CDec(q)))
        ' Row 2 is PCS1 at rate 1, so 25 pieces give an amount of 25.
        Assert.Equal("25", Column(screen.DataGridView1, "curramnt")(2))
        screen.Close()
    End Sub

    <Fact>
    Sub ANegativeQtyOrRateIsRefusedAndLeavesTheAmounts()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        AddLine(screen, "TILE1", "10", "20")
        Type(screen.DataGridView1, 0, "qty", "-5")
        Type(screen.DataGridView1, 0, "rate", "-1")
        ' The split and the amount from 10 at 20 are unchanged, so neither negative value reached
        ' the line.
        Assert.Equal("6|4|200", String.Join("|", Column(screen.DataGridView1, "qtyc")(0), Column(screen.DataGridView1, "qtyp")(0), Column(screen.DataGridView1, "curramnt")(0)))
        screen.Close()
    End Sub

    <Fact>
    Sub F2OnTheUnitOpensTheUnitLookup()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.BAdd1.PerformClick()
        screen.DataGridView1.CurrentCell = screen.DataGridView1.Rows(0).Cells("pkngunit")
        ' F2 on the unit cell opens the unit lookup, and the picked unit code lands in the cell.
        Answering(Sub() Raise(screen.DataGridView1, "OnKeyDown", New KeyEventArgs(Keys.F2)), Pick("unitcode", "BOX"))
        Assert.Equal("BOX", Column(screen.DataGridView1, "pkngunit")(0))
        screen.Close()
    End Sub

    <Fact>
    Sub NumericColumnsTakeNumbersOnly()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.BAdd1.PerformClick()
        Dim grid As DataGridView = screen.DataGridView1
        grid.CurrentCell = grid.Rows(0).Cells("qty")
        grid.BeginEdit(True)
        ' Each key is sent to the cell's editing control, and it counts as typed when the screen
        ' leaves it unhandled.
        Dim typed As Boolean() = "a5-.".Select(Function(key)
                                                   Dim e As New KeyPressEventArgs(key)
                                                   Raise(grid.EditingControl, "OnKeyPress", e)
                                                   Return Not e.Handled
                                               End Function).ToArray()
        ' In the qty column a letter is refused, while a digit, a minus sign and a point pass
        ' through to the editor.
        Assert.Equal({False, True, True, True}, typed)
        grid.CurrentCell = grid.Rows(0).Cells("itemcode")
        grid.BeginEdit(True)
        Dim letter As New KeyPressEventArgs("a"c)
        Raise(grid.EditingControl, "OnKeyPress", letter)
        ' Text columns such as itemcode take letters.
        Assert.False(letter.Handled)
        screen.Close()
    End Sub

    <Fact>
    Sub ExtraCostLinesAreAddedCheckedAndDeleted()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.TabControl2.SelectedTab = screen.TabPage2
        Dim grid As DataGridView = screen.DataGridView2
        screen.BAdd2.PerformClick()
        screen.BAdd2.PerformClick()
        Type(grid, 0, "acctcode", "5102")
        ' The account lookup also offers supplier S001, which is picked below.
        Answering(Sub() Type(grid, 1, "acctcode", "?"), Pick("acctcode", "5101"))
        Assert.Equal({"Freight", "Customs Duty"}, Column(grid, "acctdesc"))
        Answering(Sub() Click(grid, 1, "h_acctcode"), Pick("acctcode", "S001"))
        Assert.Equal("Supplier One", Column(grid, "acctdesc")(1))
        ' Unlike the item grid, an unknown account leaves the earlier description in place.
        Type(grid, 0, "acctcode", "NOPE")
        Assert.Equal("Freight", Column(grid, "acctdesc")(0))
        grid.CurrentCell = grid.Rows(0).Cells("acctcode")
        screen.BDel2.PerformClick()
        ' BDel2 removes the line that holds the current cell, so only the second line, S001,
        ' remains.
        Assert.Equal({"S001"}, Column(grid, "acctcode"))
        screen.Close()
    End Sub

    <Fact>
    Sub TheExtraCostIsSpreadOverTheItemLinesWithTheRemainderOnTheLast()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        For line As Integer = 1 To 3
            AddLine(screen, "PCS1", "1", "100")
        Next
        ' With rate 1 applied by Recalc, each amount equals its currency amount, so the extra cost
        ' adds straight onto them.
        screen.exrate.Text = "1"
        screen.cmdRecalc.PerformClick()
        screen.TabControl2.SelectedTab = screen.TabPage2
        screen.BAdd2.PerformClick()
        Type(screen.DataGridView2, 0, "acctcode", "5101")
        Type(screen.DataGridView2, 0, "amount", "100")
        ' 100 spread over three equal lines of 100 gives 33 each to the first two, and the last
        ' takes the remainder, 100 - 66 = 34.
        Assert.Equal({"33", "33", "34"}, Column(screen.DataGridView1, "othramnt"))
        ' The net amount is the line's amount plus its share: 100 + 33 = 133.
        Assert.Equal({"133", "133", "134"}, Column(screen.DataGridView1, "netamnt"))
        ' The total net is 300 of items plus 100 of extra cost.
        Assert.Equal("400", screen.tnetamnt.Text)
        ' A changed amount is spread by the new items total.
        Type(screen.DataGridView1, 0, "qty", "3")
        ' Row 0 now holds 300 of a 500 items total: 100 * 300 / 500 = 60, and each other line gets
        ' 100 * 100 / 500 = 20.
        Assert.Equal({"60", "20", "20"}, Column(screen.DataGridView1, "othramnt"))
        screen.Close()
    End Sub

    <Fact>
    Sub RecalcPushesTheHeaderRateIntoEveryLine()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        AddLine(screen, "TILE1", "10", "20")
        AddLine(screen, "PCS1", "2", "5")
        screen.exrate.Text = "3.75"
        screen.cmdRecalc.PerformClick()
        ' Recalc copies the header rate into every line's exrate column.
        Assert.Equal({"3.75", "3.75"}, Column(screen.DataGridView1, "exrate"))
        ' The amount is the currency amount times the rate: 10 * 20 * 3.75 = 750 and 2 * 5 * 3.75
        ' = 37.5.
        Assert.Equal({"750", "37.5"}, Column(screen.DataGridView1, "amount"))
        ' The header amount is the sum of the lines: 750 + 37.5.
        Assert.Equal("787.5", screen.tamount.Text)
        screen.Close()
    End Sub

End Class
