Imports System.Reflection
Imports MySql.Data.MySqlClient

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The test database (the one App.config names, rebuilt from db/schema.sql with a few accounts,
''' stores and items), the screen as the start opens it, the user's actions on it, and the answers
''' to the modal windows that it opens.
''' </summary>
Friend Module Harness

    ''' <summary>The number of the first voucher of this month.</summary>
    Friend ReadOnly FirstNumber As String = Format(Today, "yyMM") & "0001"

    ''' <summary>Closes what a failed test left open, loads the start's settings and rebuilds the database that they name.</summary>
    Friend Sub ResetDatabase()
        Answering(Sub()
                      For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
                          window.Dispose()
                      Next
                  End Sub)
        Startup.LoadSettings(New String() {})
        Dim builder As New MySqlConnectionStringBuilder(dsnCompStr)
        Dim database As String = builder.Database
        builder.Database = ""
        Run(builder.ConnectionString, "DROP DATABASE IF EXISTS " & database & "; CREATE DATABASE " & database)
        Run(dsnCompStr, IO.File.ReadAllText(IO.Path.Combine(RepositoryRoot(), "db", "schema.sql")))
        Run(dsnCompStr, "INSERT INTO adbranches VALUES (2, 'Dubai Branch');" &
            "INSERT INTO glaccts (brancode, acctcode, acctdesc, vatno) VALUES (1, 'S001', 'Supplier One', 'VAT-100'), (1, '5101', 'Customs Duty', NULL), (1, '5102', 'Freight', NULL), (1, '1301', 'Stock', NULL), (2, 'S002', 'Dubai Supplier', NULL);" &
            "INSERT INTO icloca (brancode, locacode, locadesc) VALUES (1, 1, 'Main Store'), (1, 2, 'Yard');" &
            "INSERT INTO icitems (itemcode, refitemcode, itemdesc, pkngunit, packsize, wtpunit) VALUES " &
            "('TILE1', 'R-TILE1', 'Floor Tile', 'SQM', 6, 1.5), ('BOX1', 'R-BOX1', 'Boxed Screws', 'BOX', 12, 0), ('PCS1', 'R-PCS1', 'Loose Valve', 'PCS', 12, 0)")
    End Sub

    ''' <summary>
    ''' A voucher of branch 1 as a save leaves it: two item lines (750 + 900, extra 50 + 60) and an
    ''' extra cost of 110.
    ''' </summary>
    Friend Sub SeedVoucher(Optional ByVal number As String = Nothing, Optional ByVal daysAgo As Integer = 0)
        Dim key As String = "1, 'IMP', '" & If(number, FirstNumber) & "'"
        Run(dsnCompStr, "INSERT INTO glmast (brancode, vochtype, vochno, vochdate, corrcode, corrdesc, doccurrency, exrate, vatno) VALUES (" & key & ", '" & Format(Today.AddDays(-daysAgo), "yyyy-MM-dd") & "', 'S001', 'Supplier One', 'USD', 3.75, 'VAT-100');" &
            "INSERT INTO ictran (brancode, vochtype, vochno, tranno, locacode, itemcode, itemdesc, pkngunit, qty, qtyc, qtyp, rate, curramnt, exrate, amount, othramnt, netamnt, trantype) VALUES " &
            "(" & key & ", 1, 1, 'TILE1', 'Floor Tile', 'SQM', 10, 6, 4, 20, 200, 3.75, 750, 50, 800, 'ITEMS'), (" & key & ", 2, 1, 'BOX1', 'Boxed Screws', 'BOX', 24, 2, 0, 10, 240, 3.75, 900, 60, 960, 'ITEMS');" &
            "INSERT INTO ictranaccts (brancode, vochtype, vochno, tranno, acctcode, acctdesc, amount, trantype) VALUES (" & key & ", 1, '5101', 'Customs Duty', 110, 'ACCOUNTS')")
    End Sub

    Friend Sub Run(ByVal connection As String, ByVal sql As String)
        Using cn As New MySqlConnection(connection)
            cn.Open()
            Call New MySqlCommand(sql, cn).ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>The rows that the query returns, each as its values joined by "|".</summary>
    Friend Function Rows(ByVal sql As String) As String()
        Return MODDLL.getdata(dsnCompType, dsnCompStr, sql).Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Friend Function Scalar(ByVal sql As String) As String
        Return MODDLL.getitem(dsnCompType, dsnCompStr, sql)
    End Function

    Private Function RepositoryRoot() As String
        Dim folder As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until IO.File.Exists(IO.Path.Combine(folder, "db", "schema.sql"))
            folder = IO.Path.GetDirectoryName(folder.TrimEnd(IO.Path.DirectorySeparatorChar))
        Loop
        Return folder
    End Function

    ''' <summary>A fresh database and the screen opened on it, as the start opens it.</summary>
    Friend Function OpenScreen(Optional ByVal withVoucher As Boolean = False) As POUpdtIMP
        ResetDatabase()
        If withVoucher Then
            SeedVoucher()
            sLinkDoc = FirstNumber
        End If
        Dim screen As New POUpdtIMP
        screen.Show()
        Application.DoEvents()
        Return screen
    End Function

    ''' <summary>
    ''' A new voucher for supplier S001 at rate 3.75: one line of 10 SQM of TILE1 at 20 in store 1
    ''' and an extra cost of 100 on account 5101, entered as a user does; not yet saved.
    ''' </summary>
    Friend Sub EnterVoucher(ByVal screen As POUpdtIMP)
        screen.cmdNew.PerformClick()
        screen.corrcode.Text = "S001"
        Raise(screen.corrcode, "OnLostFocus", EventArgs.Empty)
        screen.exrate.Text = "3.75"
        AddLine(screen, "TILE1", "10", "20")
        screen.TabControl2.SelectedTab = screen.TabPage2
        screen.BAdd2.PerformClick()
        Type(screen.DataGridView2, 0, "acctcode", "5101")
        Type(screen.DataGridView2, 0, "amount", "100")
        screen.TabControl2.SelectedTab = screen.TabPage3
    End Sub

    ''' <summary>Adds an item line in store 1 and types its item, quantity and rate.</summary>
    Friend Sub AddLine(ByVal screen As POUpdtIMP, ByVal item As String, ByVal qty As String, ByVal rate As String)
        screen.BAdd1.PerformClick()
        Dim row As Integer = screen.DataGridView1.Rows.Count - 1
        Type(screen.DataGridView1, row, "locacode", "1")
        Type(screen.DataGridView1, row, "itemcode", item)
        Type(screen.DataGridView1, row, "qty", qty)
        Type(screen.DataGridView1, row, "rate", rate)
    End Sub

    ''' <summary>Saves, answering nothing; returns the messages that the save showed.</summary>
    Friend Function Save(ByVal screen As POUpdtIMP) As List(Of String)
        Return Answering(Sub() screen.cmdSav.PerformClick())
    End Function

    ''' <summary>
    ''' Runs the action and hands each modal window it opens to the next reply, in turn; a window
    ''' with no reply left is cancelled. Returns each window's message (its title if it is not a
    ''' message box).
    ''' </summary>
    Friend Function Answering(ByVal action As Action, ByVal ParamArray replies() As Action(Of Form)) As List(Of String)
        Dim seen As New List(Of String)
        Dim pending As New Queue(Of Action(Of Form))(replies)
        Dim answered As New HashSet(Of Form)
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick,
                Sub()
                    For Each window As Form In Application.OpenForms.Cast(Of Form)().ToList()
                        If window.Modal AndAlso window.Visible AndAlso answered.Add(window) Then
                            Dim message As FieldInfo = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                            seen.Add(If(message Is Nothing, window.Text, CStr(message.GetValue(window))))
                            If pending.Count > 0 Then pending.Dequeue()(window) Else window.DialogResult = DialogResult.Cancel
                        End If
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Application.DoEvents()
        Return seen
    End Function

    ''' <summary>Answers a message box with its button of that text.</summary>
    Friend Function Press(ByVal button As String) As Action(Of Form)
        Return Sub(window) window.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
    End Function

    ''' <summary>Answers a lookup with the row whose column holds the value.</summary>
    Friend Function Pick(ByVal column As String, ByVal value As String) As Action(Of Form)
        Return Sub(window)
                   Dim grid As DataGridView = window.Controls.OfType(Of DataGridView)().Single()
                   grid.CurrentCell = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) Convert.ToString(r.Cells(column).Value) = value).Cells(column)
                   window.DialogResult = DialogResult.OK
               End Sub
    End Function

    ''' <summary>Answers a save dialog with the file's full name.</summary>
    Friend Function SaveAs(ByVal fileName As String) As Action(Of Form)
        Return Sub(window)
                   window.Controls.OfType(Of ComboBox)().First(Function(c) c.Text.EndsWith(".xls")).Text = fileName
                   window.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Types the value into the grid's cell and ends the edit, as a user does.</summary>
    Friend Sub Type(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String, ByVal value As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        grid.BeginEdit(True)
        grid.EditingControl.Text = value
        grid.EndEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks the grid's cell.</summary>
    Friend Sub Click(ByVal grid As DataGridView, ByVal row As Integer, ByVal column As String)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        Raise(grid, "OnCellClick", New DataGridViewCellEventArgs(grid.Columns(column).Index, row))
    End Sub

    ''' <summary>The values of the grid's column, row by row.</summary>
    Friend Function Column(ByVal grid As DataGridView, ByVal name As String) As String()
        Return grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) Convert.ToString(r.Cells(name).Value)).ToArray()
    End Function

    ''' <summary>Raises a control's protected event method, as a key, a click or a focus change does.</summary>
    Friend Sub Raise(ByVal target As Control, ByVal method As String, ByVal e As EventArgs)
        target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Runs the action on a thread of its own: the state that Application.Run leaves behind when its
    ''' window closes stays there instead of stopping the modal windows of the tests that follow.
    ''' </summary>
    Friend Sub OnOwnThread(ByVal action As Action)
        Dim failure As Runtime.ExceptionServices.ExceptionDispatchInfo = Nothing
        Dim thread As New Threading.Thread(Sub()
                                               Try
                                                   action()
                                               Catch ex As Exception
                                                   failure = Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex)
                                               End Try
                                           End Sub)
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11.so.6" (ByVal name As IntPtr) As IntPtr
    Private Declare Function XDefaultRootWindow Lib "libX11.so.6" (ByVal display As IntPtr) As IntPtr
    Private Declare Function XInternAtom Lib "libX11.so.6" (ByVal display As IntPtr, ByVal name As String, ByVal onlyIfExists As Boolean) As IntPtr
    Private Declare Function XChangeProperty Lib "libX11.so.6" (ByVal display As IntPtr, ByVal window As IntPtr, ByVal atom As IntPtr, ByVal type As IntPtr, ByVal format As Integer, ByVal mode As Integer, ByRef data As IntPtr, ByVal count As Integer) As Integer
    Private Declare Function XCloseDisplay Lib "libX11.so.6" (ByVal display As IntPtr) As Integer

    ''' <summary>
    ''' Does a window manager's part, which Xvfb has none of: marks the window as the active one,
    ''' where keys sent with SendKeys go.
    ''' </summary>
    Friend Sub Activate(ByVal window As Form)
        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        XChangeProperty(display, XDefaultRootWindow(display), XInternAtom(display, "_NET_ACTIVE_WINDOW", False), New IntPtr(33), 32, 0, window.Handle, 1)
        XCloseDisplay(display)
        Application.DoEvents()
    End Sub

End Module
