''' <summary>
''' Drives the screen's lookup windows through button clicks, raised key and focus events, and
''' scripted answers to the windows they open, then checks the fields and grid that each choice
''' fills. Each test opens its own screen and closes it at the end, and most first either clear it
''' with New or seed vouchers to pick from. Values set here, such as sReportLimitDays or a blanked
''' branch code, are read by later steps of the same test, so the order of statements matters.
''' </summary>
Public Class LookupTests

    <Fact>
    Sub TheSupplierLookupOpensFromTheButtonAndFromF2()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        ' The lookup is answered with acctcode S001, and the assertion expects the click to have
        ' raised exactly one window, titled Lookup.
        Assert.Equal({"Lookup"}, Answering(Sub() screen.h_corrcode.PerformClick(), Pick("acctcode", "S001")))
        Assert.Equal("S001", screen.corrcode.Text)
        ' OnKeyDown is a protected member of the control, so Raise calls it by name; F2 in the
        ' code box must open the same lookup as the button.
        Answering(Sub() Raise(screen.corrcode, "OnKeyDown", New KeyEventArgs(Keys.F2)), Pick("acctcode", "5102"))
        Assert.Equal("5102", screen.corrcode.Text)
        screen.Close()
    End Sub

    <Fact>
    Sub ATypedSupplierCodeFillsNameAndVatAndAnUnknownOneIsRefused()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        screen.corrcode.Text = "S001"
        ' Leaving the field with a known code must raise no window at all and must copy in the
        ' supplier's name and VAT number.
        Assert.Empty(Answering(Sub() Raise(screen.corrcode, "OnLostFocus", EventArgs.Empty)))
        Assert.Equal("Supplier One", screen.corrdesc.Text)
        Assert.Equal("VAT-100", screen.vatno.Text)
        screen.corrcode.Text = "NOBODY"
        ' An unknown code brings up a single message and also clears the name.
        Assert.Equal({"Invalid Code, Please re-enter correct one!"}, Answering(Sub() Raise(screen.corrcode, "OnLostFocus", EventArgs.Empty)))
        Assert.Equal("", screen.corrdesc.Text)
        screen.corrcode.Text = ""
        screen.Close()
    End Sub

    <Fact>
    Sub FindOpensTheVoucherPickedInTheLookup()
        Dim screen As POUpdtIMP = OpenScreen()
        SeedVoucher()
        ' Two vouchers are seeded this month, one numbered FirstNumber and one numbered with the
        ' yyMM prefix followed by serial 0002.
        SeedVoucher(Format(Today, "yyMM") & "0002")
        Answering(Sub() screen.cmdFind.PerformClick(), Pick("vochno", Format(Today, "yyMM") & "0002"))
        Assert.Equal(Format(Today, "yyMM") & "0002", screen.vochno.Text)
        Assert.Equal("Supplier One", screen.corrdesc.Text)
        ' Picking the second voucher loads its header and both of its item lines, in order.
        Assert.Equal({"TILE1", "BOX1"}, Column(screen.DataGridView1, "itemcode"))
        ' A blank branch code still opens the lookup.
        screen.brancode.Text = ""
        Assert.Equal({"Lookup"}, Answering(Sub() screen.cmdFind.PerformClick()))
        screen.Close()
    End Sub

    <Fact>
    Sub AClosedLookupLeavesTheScreenAsItWas()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        ' No pick is supplied, so both lookups end without a choice, and the loaded voucher, the
        ' branch caption and the two grid rows must stay unchanged.
        Assert.Equal({"Lookup"}, Answering(Sub() screen.cmdFind.PerformClick()))
        Assert.Equal({"Lookup"}, Answering(Sub() screen.cmdSwBranch.PerformClick()))
        Assert.Equal(FirstNumber, screen.vochno.Text)
        Assert.Equal("1 - Head Office", screen.cmdSwBranch.Text)
        Assert.Equal(2, screen.DataGridView1.Rows.Count)
        screen.Close()
    End Sub

    <Fact>
    Sub PreviousAndNextStepThroughTheVouchersWithinTheDaysLimit()
        Dim screen As POUpdtIMP = OpenScreen()
        SeedVoucher("00000001", daysAgo:=100)
        SeedVoucher()
        SeedVoucher(Format(Today, "yyMM") & "0002")
        ' Revert loads the typed number, which gives Prev and Next a starting point.
        screen.vochno.Text = FirstNumber
        screen.cmdRev.PerformClick()
        screen.cmdNext.PerformClick()
        Assert.Equal(Format(Today, "yyMM") & "0002", screen.vochno.Text)
        ' At the newest voucher Next leaves the number unchanged.
        screen.cmdNext.PerformClick()
        Assert.Equal(Format(Today, "yyMM") & "0002", screen.vochno.Text)
        screen.cmdPrev.PerformClick()
        Assert.Equal(FirstNumber, screen.vochno.Text)
        ' Voucher 00000001 is 100 days old, so a 30-day limit stops Prev from reaching it, and
        ' setting the limit to 0 lifts it, so Prev then lands on that voucher.
        sReportLimitDays = 30
        screen.cmdPrev.PerformClick()
        Assert.Equal(FirstNumber, screen.vochno.Text)
        sReportLimitDays = 0
        screen.cmdPrev.PerformClick()
        Assert.Equal("00000001", screen.vochno.Text)
        screen.Close()
    End Sub

    <Fact>
    Sub SwitchBranchShowsThePickedBranchOnAnEmptyScreen()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        ' Switching to branch 2 empties the screen and disables Edit; a new voucher's supplier
        ' lookup still works afterwards and returns S002.
        Answering(Sub() screen.cmdSwBranch.PerformClick(), Pick("brancode", "2"))
        Assert.Equal("2 - Dubai Branch", screen.cmdSwBranch.Text)
        Assert.Equal("2", screen.brancode.Text)
        Assert.Equal("", screen.corrcode.Text)
        Assert.Equal(0, screen.DataGridView1.Rows.Count)
        Assert.False(screen.cmdEdt.Enabled)
        screen.cmdNew.PerformClick()
        Answering(Sub() screen.h_corrcode.PerformClick(), Pick("acctcode", "S002"))
        Assert.Equal("S002", screen.corrcode.Text)
        screen.Close()
    End Sub

End Class
