' Drives the voucher browse buttons (find, previous, next, revert), the account-code lookup,
' adding and removing item rows, and the item grid's column layout. Navigation handlers each put a
' voucher number in vochno.Text, reset AddMode to Empty and then call InitReco. That makes AddMode
' the shared gate for the lookup and validation handlers, which do nothing or stay quiet while it
' is below 1. SetupGridView must run before BAdd_Click, because a new row's store default is
' written by column position 1, which only the column order set there makes the Store column.
Imports VB = Microsoft.VisualBasic
Imports MySql.Data.MySqlClient
Imports MODGlobal.GlobalModule
Imports MODRPTLIB.RPTLIBModule
Imports MODDLL.DLLModule
Imports MODHELP.HelpModule
Imports MODUTIL.UTILModule
Imports System.Math
Imports System.Data.SqlClient

Imports iTextSharp.text.pdf
Imports iTextSharp.text
Imports iTextSharp.text.html

Partial Public Class POUpdtIMP

    Dim CurRec As VariantType
    ''' <summary>
    ''' Held as a VariantType but compared as a number: values below 1 make the corrcode handlers
    ''' exit or skip their messages, and every navigation handler here sets it back to Empty, which
    ''' is 0.
    ''' </summary>
    Dim AddMode As VariantType
    Dim AlowAdd, AlowEdt, AlowDel, AlowPrnt As Boolean
    Dim mCurrDate As Date
    ''' <summary>
    ''' Shared SQL text that each query handler rebuilds in full before passing it to getdata, so no
    ''' handler relies on what another left in it.
    ''' </summary>
    Dim mQuery As String
    ''' <summary>
    ''' Default store code, written as text into the Store cell of every row BAdd_Click creates; a
    ''' value of 5 becomes "5".
    ''' </summary>
    Dim mlocacode_defa As Double

    Private Sub cmdrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRev.Click
        ' Both are reset before InitReco runs, so after a revert the handlers gated on AddMode < 1
        ' stay locked.
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty
        InitReco()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim ReturnValue As String = ""
        ' Each browse handler brings the first tab forward before it changes vochno, so the header
        ' the new voucher fills is the tab in view.
        TabControl1.SelectedTab = TabPage1
        ' Val, as in the other queries on this screen, yields 0 for a blank or non-numeric
        ' branch code.
        ReturnValue = HelpShow("vochno", Me.Name, vochtype.Text, "vochno", Val(brancode.Text), "")
        ' The trimmed length is used as a Boolean, so any nonzero length counts as true; an empty
        ' or all-space return leaves the current voucher and AddMode untouched.
        If Len(Trim(ReturnValue)) Then
            vochno.Text = ReturnValue
            AddMode = VariantType.Empty
            InitReco()
        End If
    End Sub

    Private Sub cmdPrev_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        Dim RecordSet As DataTable
        Dim mVochno As String = ""
        Dim tdate As Date
        TabControl1.SelectedTab = TabPage1
        ' Previous is the largest vochno below the current one for the same voucher type and
        ' branch. MAX over no matching rows still returns one row, with NULL, so mVochno stays
        ' empty and the screen does not move.
        mQuery = "select max(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno<'" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
        ' A nonzero limit also drops vouchers older than that many days before now; with 30, only
        ' vochdate on or after today minus 30 days is considered, formatted with sDtQuery.
        If sReportLimitDays <> 0 Then
            tdate = Now.AddDays(-sReportLimitDays)
            mQuery &= "and vochdate>='" & Format(tdate, sDtQuery) & "' "
        End If
        RecordSet = getdata(dsnCompType, dsnCompStr, mQuery)
        ' The empty Then branch leaves mVochno as "", which the check below treats as nothing
        ' found.
        If (RecordSet.Rows.Count <= 0) Then
        Else
            ' A NULL from MAX, meaning no earlier voucher, becomes "" here rather than being
            ' written into vochno.
            mVochno = IIf(IsDBNull(RecordSet.Rows(0)("vochno")), "", RecordSet.Rows(0)("vochno"))
        End If
        ' Only a non-blank result moves the screen, so pressing Previous on the first voucher of
        ' the type and branch does nothing.
        If Len(Trim(mVochno)) <> 0 Then
            vochno.Text = mVochno
            AddMode = VariantType.Empty
            InitReco()
        End If
    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        Dim RecordSet As DataTable
        Dim mVochno As String = ""
        Dim tdate As Date
        TabControl1.SelectedTab = TabPage1
        ' Mirror of cmdPrev_Click: the smallest vochno above the current one, with the same
        ' voucher type, branch and optional date filter, and the same do-nothing result at the
        ' last voucher.
        mQuery = "select min(vochno) as vochno From glmast" & sYearTag & " Where vochtype='" & Replace(vochtype.Text, "'", "''") & "' and vochno>'" & Replace(vochno.Text, "'", "''") & "' and brancode=" & Val(brancode.Text) & " "
        If sReportLimitDays <> 0 Then
            tdate = Now.AddDays(-sReportLimitDays)
            mQuery &= "and vochdate>='" & Format(tdate, sDtQuery) & "' "
        End If
        RecordSet = getdata(dsnCompType, dsnCompStr, mQuery)
        If (RecordSet.Rows.Count <= 0) Then
        Else
            mVochno = IIf(IsDBNull(RecordSet.Rows(0)("vochno")), "", RecordSet.Rows(0)("vochno"))
        End If
        If Len(Trim(mVochno)) <> 0 Then
            vochno.Text = mVochno
            AddMode = VariantType.Empty
            InitReco()
        End If
    End Sub

    Private Sub h_corrcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles h_corrcode.Click
        ' The lookup button only works when AddMode is 1 or more, so a voucher reached by browsing
        ' cannot have its account changed from here.
        If AddMode < 1 Then Exit Sub
        corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", Val(brancode.Text), "")
        corrcode.Focus()
    End Sub

    Private Sub corrcode_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles corrcode.KeyDown
        If AddMode < 1 Then Exit Sub
        ' F2 opens the same acctcode lookup as the h_corrcode button, under the same AddMode gate;
        ' any other key passes through untouched.
        If e.KeyCode = Keys.F2 Then
            ' Whatever HelpShow returns replaces the code, including a blank return, and the
            ' LostFocus handler then fills or clears the description when focus leaves.
            corrcode.Text = HelpShow("acctcode", Me.Name, corrcode.Text, "acctcode", Val(brancode.Text), "")
            corrcode.Focus()
        End If
    End Sub


    Private Sub corrcode_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles corrcode.LostFocus
        Dim RecordSet As DataTable
        ' The description and VAT number are cleared before the lookup, so a blank or unmatched
        ' code never shows another account's name or VAT number.
        corrdesc.Text = ""
        vatno.Text = ""
        ' A blank code skips the query, so both fields simply stay cleared.
        If Len(Trim(corrcode.Text)) Then
            ' The account is matched on both branch and code, so the same code in another branch
            ' is not found.
            mQuery = "Select * from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
            RecordSet = getdata(dsnCompType, dsnCompStr, mQuery)
            If RecordSet.Rows.Count < 1 Then
                ' The message and refocus only happen in entry mode; while browsing, an unknown
                ' code just leaves the description and VAT number blank.
                If Len(Trim(corrcode.Text)) <> 0 And AddMode >= 1 Then
                    MsgBox("Invalid Code, Please re-enter correct one!")
                    ' Focus goes back to the code box so the user re-enters it before moving on.
                    corrcode.Focus()
                End If
            Else
                ' Only the first matching row is read; a NULL description or VAT number shows as
                ' blank.
                corrdesc.Text = IIf(IsDBNull(RecordSet.Rows(0)("acctdesc")), "", RecordSet.Rows(0)("acctdesc"))
                If IsDBNull(RecordSet.Rows(0)("vatno")) Then
                    vatno.Text = ""
                Else
                    vatno.Text = RecordSet.Rows(0)("vatno")
                End If
            End If
        End If
    End Sub

    Private Sub BAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd1.Click
        ' Errors while adding the row or filling its Store cell are skipped, and focus still moves
        ' to the grid.
        On Error Resume Next
        With DataGridView1
            ' tranno is the last row's number plus one, so a grid whose last row is numbered 3 gets
            ' a new row numbered 4, even after a row above it was deleted.
            .Rows.Add(New Object() {If(.Rows.Count = 0, 0, Val(.Rows(.Rows.Count - 1).Cells("tranno").Value)) + 1})

            ' Cells(1) is the Store column only because SetupGridView adds locacode second;
            ' reordering the columns would put the default into another cell.
            .Rows(Me.DataGridView1.Rows.Count - 1).Cells(1).Value = CStr(mlocacode_defa)
        End With
        On Error GoTo 0
        DataGridView1.Focus()
    End Sub

    Private Sub BDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BDel1.Click
        ' When the grid has no rows CurrentRow is Nothing, and the error from reading IsNewRow is
        ' skipped, so the click only refreshes totals.
        On Error Resume Next
        If DataGridView1.CurrentRow.IsNewRow = False Then
            Me.DataGridView1.Rows.Remove(DataGridView1.CurrentRow)
        End If
        On Error GoTo 0
        ' RefrTotal runs whether or not a row was removed, so totals are recomputed from whatever
        ' rows remain.
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Builds every column object first, then clears the grid and adds them in one fixed order, so
    ''' calling it again does not duplicate columns. Lavender marks columns the user cannot type
    ''' into, white marks editable ones, and the item-base setting at the end decides which of the
    ''' two item code columns takes input.
    ''' </summary>
    Private Sub SetupGridView()
        With DataGridView1
            Dim Col1 As New DataGridViewTextBoxColumn
            With Col1
                .HeaderText = "#."
                .Name = "tranno"
                .DataPropertyName = "tranno"
                ' tranno is read-only and numbered only by BAdd_Click, which takes the last row's
                ' value and adds one.
                .Width = 35
                .ValueType = GetType(System.Double)
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            End With

            Dim Col9 As New DataGridViewTextBoxColumn
            With Col9
                .HeaderText = "Store"
                .Name = "locacode"
                .DataPropertyName = "locacode"
                .ValueType = GetType(System.String)
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            Dim Col17 As New DataGridViewButtonColumn
            With Col17
                .HeaderText = ">"
                .Text = ">"
                .Name = "h_locacode"
                .DataPropertyName = "h_locacode"
                .Width = 20
                ' h_locacode stays read-only, while the item and reference-item buttons have this
                ' setting overridden by the Inv_Itembase block below.
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.String)
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            Dim Col2 As New DataGridViewTextBoxColumn
            With Col2
                .HeaderText = "ItemCode"
                .Name = "itemcode"
                .DataPropertyName = "itemcode"
                .ValueType = GetType(System.String)
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            Dim Col18 As New DataGridViewButtonColumn
            With Col18
                .HeaderText = ">"
                .Text = ">"
                .Name = "h_itemcode"
                .DataPropertyName = "h_itemcode"
                .Width = 20
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.String)
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            Dim Col19 As New DataGridViewTextBoxColumn
            With Col19
                .HeaderText = "Ref ItemCode"
                .ValueType = GetType(System.String)
                .Name = "refitemcode"
                .DataPropertyName = "refitemcode"
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                ' This white default and the editable setting are overridden in both branches of
                ' the Inv_Itembase block, so they never decide the final look on their own.
                .DefaultCellStyle.BackColor = Color.White
            End With

            Dim Col20 As New DataGridViewButtonColumn
            With Col20
                .HeaderText = ">"
                .Text = ">"
                .Name = "h_refitemcode"
                .DataPropertyName = "h_refitemcode"
                .Width = 20
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.String)
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            End With

            Dim Col3 As New DataGridViewTextBoxColumn
            With Col3
                .HeaderText = "Description"
                .Name = "itemdesc"
                .DataPropertyName = "itemdesc"
                .ValueType = GetType(System.String)
                .Width = 125
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                ' Description and Unit are read-only and lavender, so they only show values the
                ' user cannot type.
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            Dim Col4 As New DataGridViewTextBoxColumn
            With Col4
                .HeaderText = "Unit"
                .ValueType = GetType(System.String)
                .Name = "pkngunit"
                .DataPropertyName = "pkngunit"
                .Width = 35
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            Dim Col5 As New DataGridViewNumericTextBoxColumn
            With Col5
                .HeaderText = "Qty"
                .Name = "qty"
                .DataPropertyName = "qty"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                ' Four decimal places for display: 1234.5 shows as "1,234.5000".
                .DefaultCellStyle.Format = "#,##0.0000"
                ' Each quantity column shows only when its setting is 1 or more, so a setting of 0
                ' hides Qty while the column still exists for code that reads it by name.
                .Visible = sQtyAlow >= 1
            End With

            Dim Col5c As New DataGridViewNumericTextBoxColumn
            With Col5c
                .HeaderText = "Box"
                .Name = "qtyc"
                .DataPropertyName = "qtyc"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                ' Box and Pcs accept decimals but display with no decimal places, so a stored 2.6
                ' shows as "3" while the cell keeps 2.6.
                .DefaultCellStyle.Format = "#,##0"
                .Visible = sQtyCAlow >= 1
            End With

            Dim Col5p As New DataGridViewNumericTextBoxColumn
            With Col5p
                .HeaderText = "Pcs"
                .Name = "qtyp"
                .DataPropertyName = "qtyp"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0"
                .Visible = sQtyPAlow >= 1
            End With

            Dim Col8 As New DataGridViewNumericTextBoxColumn
            With Col8
                .HeaderText = "@Rate"
                .Name = "rate"
                .DataPropertyName = "rate"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = False
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.0000"
            End With


            Dim Col6A As New DataGridViewNumericTextBoxColumn
            With Col6A
                .HeaderText = "CurrencyAmnt"
                .Name = "curramnt"
                .DataPropertyName = "curramnt"
                .AllowDecimal = True
                .Width = 75
                ' CurrencyAmnt, ExchRate, Amount, OtherAmnt and NetAmount are read-only, so users
                ' cannot type into them; only Qty, Box, Pcs and Rate take numeric input.
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.00"
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            Dim Col6Z As New DataGridViewNumericTextBoxColumn
            With Col6Z
                .HeaderText = "ExchRate"
                .Name = "exrate"
                .DataPropertyName = "exrate"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.0000"
            End With


            Dim Col6 As New DataGridViewNumericTextBoxColumn
            With Col6
                .HeaderText = "Amount"
                .Name = "amount"
                .DataPropertyName = "amount"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.00"
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            Dim Col7 As New DataGridViewNumericTextBoxColumn
            With Col7
                .HeaderText = "OtherAmnt"
                .Name = "othramnt"
                .DataPropertyName = "othramnt"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.00"
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            Dim Col7Z As New DataGridViewNumericTextBoxColumn
            With Col7Z
                .HeaderText = "NetAmount"
                .Name = "netamnt"
                .DataPropertyName = "netamnt"
                .AllowDecimal = True
                .Width = 75
                .ReadOnly = True
                .Frozen = False
                .Resizable = True
                .ValueType = GetType(System.Decimal)
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                .MaxInputLength = 15
                .DefaultCellStyle.Format = "#,##0.00"
                .DefaultCellStyle.BackColor = Color.Lavender
            End With

            ' With both off, rows appear only through BAdd_Click and disappear only through
            ' BDel_Click.
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            ' Clearing first discards any columns from an earlier call or from the designer before
            ' the fixed order below is applied.
            .Columns.Clear()
            ' The add order sets column indexes: tranno is 0 and locacode is 1, which BAdd_Click
            ' relies on.
            .Columns.Add(Col1)
            .Columns.Add(Col9)
            .Columns.Add(Col17)

            .Columns.Add(Col2)
            .Columns.Add(Col18)

            .Columns.Add(Col19)
            .Columns.Add(Col20)

            .Columns.Add(Col3)
            .Columns.Add(Col4)
            .Columns.Add(Col5)
            .Columns.Add(Col5c)
            .Columns.Add(Col5p)
            .Columns.Add(Col8)
            .Columns.Add(Col6A)
            .Columns.Add(Col6Z)
            .Columns.Add(Col6)
            .Columns.Add(Col7)
            .Columns.Add(Col7Z)

            .Refresh()

            ' Only the exact text "REFITEMCODE" makes the reference code, and its button, the
            ' editable item key, with itemcode turned read-only and lavender. Any other value,
            ' blank included, makes itemcode editable and locks refitemcode. These settings run
            ' after the columns are added, so they override the defaults set on Col2, Col18, Col19
            ' and Col20 above.
            If Inv_Itembase = "REFITEMCODE" Then
                .Columns("itemcode").ReadOnly = True
                .Columns("h_itemcode").ReadOnly = True
                .Columns("refitemcode").ReadOnly = False
                .Columns("h_refitemcode").ReadOnly = False
                .Columns("itemcode").DefaultCellStyle.BackColor = Color.Lavender
                .Columns("refitemcode").DefaultCellStyle.BackColor = Color.White
            Else
                .Columns("itemcode").ReadOnly = False
                .Columns("h_itemcode").ReadOnly = False
                .Columns("refitemcode").ReadOnly = True
                .Columns("h_refitemcode").ReadOnly = True
                .Columns("itemcode").DefaultCellStyle.BackColor = Color.White
                .Columns("refitemcode").DefaultCellStyle.BackColor = Color.Lavender
            End If
        End With
    End Sub
End Class
