''' <summary>
''' Takes a voucher through its life on the screen against the company database: New, save with
''' numbering and ledger lines, year-suffixed tables, refused saves, edit and revert, saving again,
''' cancelling and copying. Most tests enter a voucher with EnterVoucher and save it through Save,
''' whose result is compared with the messages the save brings up and is empty on success. The
''' tables are then read back with Rows and Scalar, which join columns with "|". Settings such as
''' sYearTag and the adsetup posting date are changed partway through a test, and later statements
''' depend on those changes.
''' </summary>
Public Class VoucherTests

    <Fact>
    Sub NewGivesABlankVoucherDatedTodayWithTheFieldsUnlocked()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        screen.cmdNew.PerformClick()
        Assert.Equal("**NEW**", screen.vochno.Text)
        ' Only the date part is compared, so any time in the picker's value does not matter.
        Assert.Equal(Today, screen.vochdate.Value.Date)
        Assert.Equal("", screen.corrcode.Text)
        Assert.Equal(0, screen.DataGridView1.Rows.Count)
        Assert.False(screen.corrcode.ReadOnly)
        Assert.True(screen.BAdd1.Enabled)
        Assert.True(screen.cmdSav.Enabled)
        Assert.False(screen.cmdNew.Enabled)
        screen.Close()
    End Sub

    <Fact>
    Sub SaveNumbersWritesAndLinksANewVoucher()
        Dim screen As POUpdtIMP = OpenScreen()
        ' Names and descriptions with an apostrophe in them are saved as they are.
        Run(dsnCompStr, "update glaccts set acctdesc=concat(acctdesc, '''s'); update icitems set itemdesc=concat(itemdesc, '''s')")
        EnterVoucher(screen)
        Assert.Empty(Save(screen))
        Assert.Equal(FirstNumber, screen.vochno.Text)
        Assert.True(screen.cmdEdt.Enabled)
        ' The apostrophe must survive in both the party name and the description, and the exchange
        ' rate is stored as 3.750000.
        Assert.Equal("S001|Supplier One's|Supplier One's|3.750000", Rows("select corrcode, corrdesc, prtyname, exrate from glmast")(0))
        ' The rounding statements (SQL Server's isnull) ran: the line is whole and amtbcomm2 is set.
        Assert.Equal("TILE1|Floor Tile's|750.0000|100.0000|850.0000|850.0000", Rows("select itemcode, itemdesc, amount, othramnt, netamnt, amtbcomm2 from ictran")(0))
        Assert.Equal("5101|Customs Duty's|100.0000", Rows("select acctcode, acctdesc, amount from ictranaccts")(0))
        ' Account 1301 is debited the whole 850, which is the 750 item amount plus the 100 on
        ' 5101; the supplier is credited 750 and 5101 is credited 100, so debits equal credits.
        Assert.Equal({"1301|850.0000|0.0000", "S001|0.0000|750.0000", "5101|0.0000|100.0000"},
                     Rows("select acctcode, dramount, cramount from gltran order by tranno"))
        screen.Close()
    End Sub

    <Fact>
    Sub AVoucherOfAnEarlierYearIsSavedInThatYearsTables()
        Dim screen As POUpdtIMP = OpenScreen()
        For Each table As String In {"glmast", "ictran", "ictranaccts", "gltran", "glaccts", "icloca", "icitems"}
            ' Each table gets a copy with a year suffix and the same rows, so the year tables
            ' exist alongside the plain ones.
            Run(dsnCompStr, "create table " & table & "2025 like " & table & "; insert into " & table & "2025 select * from " & table)
        Next
        ' With sYearTag set, the save and the reload use the suffixed tables, and clearing it
        ' straight after keeps every later statement on the plain tables.
        sYearTag = "2025"
        EnterVoucher(screen)
        Assert.Empty(Save(screen))
        sYearTag = ""
        ' The saved voucher is read back from that year's tables.
        Assert.Equal("Supplier One", screen.corrdesc.Text)
        Assert.Equal({"TILE1"}, Column(screen.DataGridView1, "itemcode"))
        ' The result 0|1|1|3 means the plain ictran stays empty while the year tables hold one
        ' item line, one account line and three ledger lines.
        Assert.Equal("0|1|1|3", Scalar("select concat((select count(*) from ictran), '|', (select count(*) from ictran2025), '|', (select count(*) from ictranaccts2025), '|', (select count(*) from gltran2025))"))
        screen.Close()
    End Sub

    <Fact>
    Sub TwoNewVouchersInAMonthAreNumberedInTurn()
        Dim screen As POUpdtIMP = OpenScreen()
        EnterVoucher(screen)
        Save(screen)
        EnterVoucher(screen)
        Save(screen)
        ' The second save takes the next serial of the month, the yyMM prefix followed by 0002.
        Assert.Equal(Format(Today, "yyMM") & "0002", screen.vochno.Text)
        Assert.Equal("2", Scalar("select count(*) from glmast"))
        screen.Close()
    End Sub

    <Fact>
    Sub SaveRefusesAVoucherWithoutAmountOrParty()
        Dim screen As POUpdtIMP = OpenScreen()
        screen.cmdNew.PerformClick()
        ' With no lines the amount message comes first, and once a line exists the missing party
        ' is reported instead.
        Assert.Equal({"Amount not exist, Document cannot be Saved!"}, Save(screen))
        AddLine(screen, "TILE1", "10", "20")
        Assert.Equal({"Invalid Party Code, Document cannot be Saved!"}, Save(screen))
        Assert.Equal("0", Scalar("select count(*) from glmast"))
        screen.Close()
    End Sub

    <Fact>
    Sub SaveInAPostedPeriodSaysInvalidDateAndWritesNothing()
        Dim screen As POUpdtIMP = OpenScreen()
        ' Setting postdate to today places today's voucher inside a posted period.
        Run(dsnCompStr, "update adsetup set postdate='" & Format(Today, "yyyy-MM-dd") & "'")
        EnterVoucher(screen)
        Assert.Equal({"Invalid Date"}, Save(screen))
        Assert.Equal("0", Scalar("select count(*) from glmast"))
        ' The number stays **NEW**, so a refused save assigns no number.
        Assert.Equal("**NEW**", screen.vochno.Text)
        screen.Close()
    End Sub

    <Fact>
    Sub AStatementThatTheDatabaseRefusesIsShownInsteadOfFailing()
        Dim screen As POUpdtIMP = OpenScreen()
        EnterVoucher(screen)
        ' Dropping the table after entry makes one save statement fail, and the single message
        ' must join the database's error to the failing statement with "_".
        Run(dsnCompStr, "drop table ictranaccts")
        Dim seen As List(Of String) = Save(screen)
        Assert.Single(seen)
        Assert.Contains("ictranaccts' doesn't exist_update ictranaccts set iscancel=1", seen(0))
        screen.Close()
    End Sub

    <Fact>
    Sub EditUnlocksTheVoucherAndRevertRestoresIt()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        screen.cmdEdt.PerformClick()
        Assert.False(screen.corrcode.ReadOnly)
        Assert.True(screen.cmdRev.Enabled)
        screen.refno.Text = "CHANGED"
        ' Revert reloads the saved voucher, which drops the unsaved reference and locks the fields
        ' again.
        screen.cmdRev.PerformClick()
        Assert.Equal("", screen.refno.Text)
        Assert.Equal(FirstNumber, screen.vochno.Text)
        Assert.True(screen.corrcode.ReadOnly)
        Assert.True(screen.cmdEdt.Enabled)
        screen.Close()
    End Sub

    <Fact>
    Sub SavingAgainAfterAnEditReplacesTheLinesAndTheLedgerLink()
        Dim screen As POUpdtIMP = OpenScreen()
        EnterVoucher(screen)
        Save(screen)
        screen.cmdEdt.PerformClick()
        ' Doubling qty from 10 to 20 doubles the item amount from 750 to 1500, so the 1301 debit
        ' becomes 1500 plus 100, which is 1600.
        Type(screen.DataGridView1, 0, "qty", "20")
        Assert.Empty(Save(screen))
        ' There is still one ictran row, so saving again replaces the line instead of adding a
        ' second one.
        Assert.Equal("1", Scalar("select count(*) from ictran"))
        Assert.Equal({"1301|1600.0000|0.0000", "S001|0.0000|1500.0000", "5101|0.0000|100.0000"},
                     Rows("select acctcode, dramount, cramount from gltran order by tranno"))
        screen.Close()
    End Sub

    <Fact>
    Sub CancelMarksTheVoucherCancelledAndRemovesItsLedgerLink()
        Dim screen As POUpdtIMP = OpenScreen()
        EnterVoucher(screen)
        Save(screen)
        ' A cancel that the database refuses leaves the voucher and its ledger link as they were.
        Run(dsnCompStr, "rename table ictran to ictran_away")
        ' With ictran renamed away, the cancel fails. The answers are Yes to the confirm and OK to
        ' each message, and the second message shown must start with Deletion Failed.
        Assert.StartsWith("Deletion Failed", Answering(Sub() screen.cmdDel.PerformClick(), Press("Yes"), Press("OK"))(1))
        Run(dsnCompStr, "rename table ictran_away to ictran")
        ' Neither the header nor the account line is flagged, and all three ledger lines remain.
        Assert.Equal("0|0|3", Scalar("select concat(m.iscancel, '|', a.iscancel, '|', (select count(*) from gltran)) from glmast m, ictranaccts a"))
        Assert.Equal({"Are You Sure, Cancel this document ?", "Document Deletion/Cancelled Seccessfully!"},
                     Answering(Sub() screen.cmdDel.PerformClick(), Press("Yes"), Press("OK")))
        ' After a cancel that succeeds, all three tables carry iscancel 1, the ledger lines are
        ' gone and the screen is cleared.
        Assert.Equal("1|1|1", Scalar("select concat(m.iscancel, '|', t.iscancel, '|', a.iscancel) from glmast m, ictran t, ictranaccts a"))
        Assert.Equal("0", Scalar("select count(*) from gltran"))
        Assert.Equal("", screen.vochno.Text)
        screen.Close()
    End Sub

    <Fact>
    Sub CancelIsRefusedInAPostedPeriodOnlyWhileItIsPosted()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        Run(dsnCompStr, "update adsetup set postdate='" & Format(Today, "yyyy-MM-dd") & "'")
        ' In a posted period the cancel is refused with a single message and no confirm, and
        ' iscancel stays 0.
        Assert.Equal({"Cannot delete transactions in Posted Period"}, Answering(Sub() screen.cmdDel.PerformClick()))
        Assert.Equal("0", Scalar("select iscancel from glmast"))
        ' Once the period is open again the refusal no longer holds.
        Run(dsnCompStr, "update adsetup set postdate=''")
        Assert.Equal({"Are You Sure, Cancel this document ?", "Document Deletion/Cancelled Seccessfully!"},
                     Answering(Sub() screen.cmdDel.PerformClick(), Press("Yes"), Press("OK")))
        screen.Close()
    End Sub

    <Fact>
    Sub CopyMakesANewVoucherWithTheSameLines()
        Dim screen As POUpdtIMP = OpenScreen(withVoucher:=True)
        ' Copy keeps both lines under a **NEW** number, and saving gives the next serial and
        ' writes two ictran rows for it.
        screen.cmdCopy.PerformClick()
        Assert.Equal("**NEW**", screen.vochno.Text)
        Assert.Equal({"TILE1", "BOX1"}, Column(screen.DataGridView1, "itemcode"))
        Assert.Empty(Save(screen))
        Assert.Equal(Format(Today, "yyMM") & "0002", screen.vochno.Text)
        Assert.Equal("2", Scalar("select count(*) from ictran where vochno='" & screen.vochno.Text & "'"))
        screen.Close()
    End Sub

End Class
