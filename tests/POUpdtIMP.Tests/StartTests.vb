''' <summary>
''' Starts the screen as the program does and checks its title, branch caption, button rights and
''' loaded voucher, then the effect of a shorter access string, the three exit commands and
''' Enter-key navigation. Application.Run blocks until its form closes, so the tests that need a
''' message loop run inside OnOwnThread with a WinForms Timer. The Timer's Tick reads or drives the
''' open form and then closes it, which lets the blocking call return before the asserts run.
''' </summary>
Public Class StartTests

    <Fact>
    Sub TheStartOpensTheScreenWithItsSettingsAndTheGivenVoucher()
        ResetDatabase()
        SeedVoucher()
        Dim title As String = "", branch As String = "", number As String = "", party As String = ""
        Dim rights As Boolean() = Nothing, lines As Integer
        Dim timer As Timer = Nothing
        ' Every 200 ms the handler looks for the screen in Application.OpenForms. Once it is
        ' found, the handler stops the timer so the values are read only once, copies them into
        ' the outer variables and closes the form.
        Dim tick As EventHandler =
            Sub()
                Dim screen As POUpdtIMP = Application.OpenForms.OfType(Of POUpdtIMP)().FirstOrDefault()
                If screen Is Nothing Then Exit Sub
                timer.Stop()
                title = screen.Text : branch = screen.cmdSwBranch.Text : number = screen.vochno.Text
                party = screen.corrdesc.Text : lines = screen.DataGridView1.Rows.Count
                rights = {screen.cmdNew.Enabled, screen.cmdEdt.Enabled, screen.cmdDel.Enabled, screen.cmdPrvw.Enabled}
                screen.Close()
            End Sub
        OnOwnThread(Sub()
                        timer = New Timer With {.Interval = 200}
                        AddHandler timer.Tick, tick
                        timer.Start()
                        ' The voucher number arrives as the first command-line argument.
                        Startup.Main(New String() {FirstNumber})
                        timer.Dispose()
                    End Sub)
        Assert.Equal("Import Purchase @ Demo Trading (ADMIN) Rel. 1.0.0.0", title)
        Assert.Equal("1 - Head Office", branch)
        Assert.Equal({True, True, True, True}, rights)
        Assert.Equal(FirstNumber, number)
        Assert.Equal("Supplier One", party)
        Assert.Equal(2, lines)
    End Sub

    <Fact>
    Sub RightsMissingFromTheAccessStringLeaveTheirButtonsOff()
        ResetDatabase()
        SeedVoucher()
        ' With sAccess set to 01 and sLinkDoc naming the seeded voucher, only Edit is expected to
        ' be enabled.
        sAccess = "01"
        sLinkDoc = FirstNumber
        Dim screen As New POUpdtIMP
        screen.Show()
        Assert.False(screen.cmdNew.Enabled)
        Assert.True(screen.cmdEdt.Enabled)
        Assert.False(screen.cmdDel.Enabled)
        Assert.False(screen.cmdPrvw.Enabled)
        screen.Close()
    End Sub

    <Fact>
    Sub ExitClosesTheScreenFromTheToolbarAndBothMenuItems()
        ' Each of the three items is clicked on a fresh screen, and a disposed form shows that the
        ' click closed it.
        Dim exits As Func(Of POUpdtIMP, ToolStripItem)() = {Function(s) s.cmdExt, Function(s) s.ExitToolStripMenuItem, Function(s) s.ExitToolStripMenuItem2}
        For Each choose As Func(Of POUpdtIMP, ToolStripItem) In exits
            Dim screen As POUpdtIMP = OpenScreen()
            choose(screen).PerformClick()
            Assert.True(screen.IsDisposed)
        Next
    End Sub

    <Fact>
    Sub EnterMovesToTheNextField()
        ' Keys reach ProcessCmdKey from a running message loop, as in the program.
        Dim screen As POUpdtIMP = Nothing, focused As Control = Nothing
        OnOwnThread(Sub()
                        screen = OpenScreen()
                        screen.cmdNew.PerformClick()
                        ' Each Tick first records the focused control and then runs the next step.
                        ' The first step focuses the supplier code and sends Enter; the second,
                        ' one tick later, closes the screen so that Application.Run returns, which
                        ' means the recorded control is the one Enter moved to.
                        Dim steps As New Queue(Of Action)({
                            Sub()
                                Activate(screen)
                                screen.corrcode.Focus()
                                SendKeys.Send("{ENTER}")
                            End Sub,
                            Sub() screen.Close()})
                        Using timer As New Timer With {.Interval = 200}
                            AddHandler timer.Tick, Sub()
                                                       focused = screen.ActiveControl
                                                       steps.Dequeue()()
                                                   End Sub
                            timer.Start()
                            Application.Run(screen)
                        End Using
                    End Sub)
        ' The control recorded at the closing tick must be a text box other than the supplier
        ' code.
        Assert.NotSame(screen.corrcode, focused)
        Assert.IsType(Of TextBox)(focused)
    End Sub

End Class
