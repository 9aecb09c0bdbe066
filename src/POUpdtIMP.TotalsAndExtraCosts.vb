' Keeps the form's totals, and a second grid of extra-cost lines (account code plus amount), in
' step with the item grid in DataGridView1. In add mode it spreads the extra-cost total across the
' item rows in proportion to their amounts. SetupGridView2 builds the extra-costs grid, and
' PopGridView2 fills it from ictranaccts, calling SetupGridView2 itself after clearing the rows.
' Clicks, finished edits, F2 and the add and delete buttons all route through Datagridupdate2 or
' go straight to RefrTotal, so changing any extra amount or row recomputes the shares and the
' totals. RefrPrnt loads the voucher and its lines into the shared dtTable and shows
' BuildPrintoutHtml's output in a modal browser form, while the menu items export the item grid or
' close the form.
Partial Public Class POUpdtIMP

    ''' <summary>
    ''' Holds the item row count as of the last RefrTotal call, which resets it to zero and counts
    ''' it up again each time.
    ''' </summary>
    Dim mtranno As Integer

    Private Sub RefrTotal()
        ' Any failing line, such as reading a missing cell, is skipped and the next line runs, so
        ' a bad row leaves totals partial rather than stopping the form.
        On Error Resume Next
        Dim BSlNo As Integer

        ' tamount2 is rebuilt from zero on each call as the sum of the extra-cost amounts, with
        ' Val reading the running value back from the text on every pass.
        tamount2.Text = 0
        For BSlNo = 0 To DataGridView2.Rows.Count - 1
            tamount2.Text = Val(tamount2.Text) + Val(DataGridView2.Rows(BSlNo).Cells("AMOUNT").Value)
        Next

        ' Shares are only recomputed in add mode; otherwise the OTHRAMNT values already in the
        ' item rows are just summed further down.
        If AddMode >= 1 Then
            Dim BExtraLeft As Double
            ' With no extra costs, each item row's share is set to zero.
            If Val(tamount2.Text) = 0 Then
                For BSlNo = 0 To DataGridView1.Rows.Count - 1
                    DataGridView1.Rows(BSlNo).Cells("OTHRAMNT").Value = 0
                Next
            Else
                Dim BDifference As Decimal
                BExtraLeft = Val(tamount2.Text)
                ' The items total is summed first, because every share in the next loop divides by
                ' it.
                tamount.Text = 0
                For BSlNo = 0 To DataGridView1.Rows.Count - 1
                    tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(BSlNo).Cells("AMOUNT").Value)
                Next
                For BSlNo = 0 To DataGridView1.Rows.Count - 1
                    BDifference = 0
                    ' Each item's share is its amount times extras total over items total, rounded
                    ' to whole units, with the items total summed just above. Example: extras 100
                    ' and items 100, 100, 100 give 33, 33, then 34.
                    BDifference = Math.Round(calcDiv(Val(tamount2.Text), Val(tamount.Text)) * Val(DataGridView1.Rows(BSlNo).Cells("AMOUNT").Value), 0)
                    ' The last row takes whatever is left rather than its own rounded share, so
                    ' the shares handed out always add up to the extra-cost total exactly.
                    If BSlNo = DataGridView1.Rows.Count - 1 Then
                        BDifference = BExtraLeft
                    Else
                        ' Earlier rows are capped at what is left, so rounding up cannot give away
                        ' more than the total before the last row. Example: extras 3 over five
                        ' items of 100 each give 1, 1, 1, then 0 and 0 once nothing is left.
                        If BDifference > BExtraLeft Then
                            BDifference = BExtraLeft
                        End If
                    End If
                    ' BExtraLeft starts at the extras total and counts down as shares are handed
                    ' out.
                    BExtraLeft = BExtraLeft - BDifference
                    DataGridView1.Rows(BSlNo).Cells("OTHRAMNT").Value = BDifference
                    ' The net amount is the item's own amount plus its share of the extras.
                    DataGridView1.Rows(BSlNo).Cells("NETAMNT").Value = Val(DataGridView1.Rows(BSlNo).Cells("AMOUNT").Value) + Val(DataGridView1.Rows(BSlNo).Cells("OTHRAMNT").Value)
                Next
            End If
        End If
        ' Final totals are rebuilt from scratch over every item row, whether or not shares were
        ' recomputed above.
        tqty.Text = 0
        tamount.Text = 0
        tnetamnt.Text = 0
        tothramnt.Text = 0
        mtranno = 0
        For BSlNo = 0 To DataGridView1.Rows.Count - 1
            mtranno = mtranno + 1
            ' Quantities are added by absolute value, so a row with qty -5 adds 5 to tqty, while
            ' amounts and shares keep their sign.
            tqty.Text = Val(tqty.Text) + Math.Abs(Val(DataGridView1.Rows(BSlNo).Cells("qty").Value))
            tamount.Text = Val(tamount.Text) + Val(DataGridView1.Rows(BSlNo).Cells("AMOUNT").Value)
            tothramnt.Text = Val(tothramnt.Text) + Val(DataGridView1.Rows(BSlNo).Cells("OTHRAMNT").Value)
        Next
        ' The net total comes from the two totals rather than from summing the NETAMNT cells.
        tnetamnt.Text = Val(tamount.Text) + Val(tothramnt.Text)
        On Error GoTo 0
    End Sub

    Private Sub BAdd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BAdd2.Click
        On Error Resume Next
        With DataGridView2
            ' The first column gets the last row's serial number plus one. Users cannot add rows
            ' themselves, because AllowUserToAddRows is False.
            .Rows.Add(If(.Rows.Count = 0, 0, Val(.Rows(.Rows.Count - 1).Cells("tranno").Value)) + 1)
        End With
        On Error GoTo 0
        ' Focus returns to the grid whether or not the row was added.
        DataGridView2.Focus()
    End Sub

    Private Sub BDel2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BDel2.Click
        On Error Resume Next
        ' With no current row, the failure is skipped by On Error Resume Next, and RefrTotal still
        ' runs afterwards so the remaining extras are spread again.
        If DataGridView2.CurrentRow.IsNewRow = False Then
            DataGridView2.Rows.Remove(DataGridView2.CurrentRow)
        End If
        On Error GoTo 0
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Rebuilds the extra-costs grid's five columns from scratch. PopGridView2 adds rows as plain
    ''' arrays in this column order (number, code, button, description, amount), so reordering these
    ''' Add calls would put values into the wrong columns. Users cannot add or delete rows directly;
    ''' BAdd2 and BDel2 do that.
    ''' </summary>
    Private Sub SetupGridView2()
        Dim detailtranno As New DataGridViewTextBoxColumn
        Dim detailacctcode As New DataGridViewTextBoxColumn
        Dim detailh_acctcode As New DataGridViewButtonColumn
        Dim detailacctdesc As New DataGridViewTextBoxColumn
        Dim detailamount As New DataGridViewNumericTextBoxColumn

        With detailtranno
            .HeaderText = "#."
            .Name = "tranno"
            .DataPropertyName = "tranno"
            .Width = 35
            .ValueType = GetType(System.Double)
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End With

        With detailacctcode
            .HeaderText = "AcctCode"
            .Name = "acctcode"
            .DataPropertyName = "acctcode"
            .ValueType = GetType(System.String)
            .Width = 75
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        ' Clicking this button column reaches Datagridupdate2 through CellClick, where the
        ' H_ACCTCODE name opens the account lookup.
        With detailh_acctcode
            .HeaderText = ">"
            .Text = ">"
            .Width = 20
            .Name = "h_acctcode"
            .DataPropertyName = "h_acctcode"
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(System.String)
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        ' The description is read-only; Datagridupdate2 fills it from glaccts once a valid code is
        ' entered.
        With detailacctdesc
            .HeaderText = "Description"
            .Name = "acctdesc"
            .DataPropertyName = "acctdesc"
            .ValueType = GetType(System.String)
            .Width = 125
            .ReadOnly = True
            .Frozen = False
            .Resizable = True
            .SortMode = DataGridViewColumnSortMode.NotSortable
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        End With

        With detailamount
            .HeaderText = "Amount"
            .AllowDecimal = True
            .Name = "amount"
            .DataPropertyName = "amount"
            .Width = 75
            .ReadOnly = False
            .Frozen = False
            .Resizable = True
            .ValueType = GetType(System.Decimal)
            .DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Input is limited to 15 characters and shown with thousands separators and two
            ' decimals.
            .MaxInputLength = 15
            .DefaultCellStyle.Format = "#,##0.00"
        End With

        With DataGridView2
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeColumns = True
            .Columns.Clear()
            .Columns.Add(detailtranno)
            .Columns.Add(detailacctcode)
            .Columns.Add(detailh_acctcode)
            .Columns.Add(detailacctdesc)
            .Columns.Add(detailamount)
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Loads the ACCOUNTS lines for the branch, voucher type and voucher number on the form,
    ''' together with their account names. Single quotes are doubled in the text values, and the
    ''' branch goes through Val so it is inserted as a number.
    ''' </summary>
    Private Sub PopGridView2()
        DataGridView2.Rows.Clear()
        SetupGridView2()

        mQuery = "Select b.tranno,b.acctcode,c.acctdesc,b.amount "
        ' sYearTag is appended to each table name in the query.
        mQuery = mQuery & "From ictranaccts" & sYearTag & " b "
        mQuery = mQuery & "left join glaccts" & sYearTag & " c on c.brancode=b.brancode and c.acctcode=b.acctcode "
        mQuery = mQuery & "where b.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery & "and b.vochtype='" & Replace(vochtype.Text, "'", "''") & "' and b.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        mQuery = mQuery & "and b.trantype='ACCOUNTS' "
        mQuery = mQuery & "order by b.tranno "
        Dim dtaccts As DataTable
        dtaccts = getdata(dsnCompType, dsnCompStr, mQuery)

        Dim BCtr As Integer
        For BCtr = 0 To dtaccts.Rows.Count - 1
            ' Rows without an account code are skipped, but numbering uses the row's position in
            ' the query result. So if the second of three rows has no code, the grid shows 1 and
            ' 3.
            If Not IsDBNull(dtaccts.Rows(BCtr)("acctcode")) Then
                Dim dtrow(4) As String
                dtrow(0) = BCtr + 1
                dtrow(1) = IIf(IsDBNull(dtaccts.Rows(BCtr)("acctcode")), " ", dtaccts.Rows(BCtr)("acctcode"))
                ' The button column's cell gets empty text.
                dtrow(2) = ""
                dtrow(3) = IIf(IsDBNull(dtaccts.Rows(BCtr)("acctdesc")), " ", dtaccts.Rows(BCtr)("acctdesc"))
                ' A null amount becomes 0, and a null description becomes a single space.
                dtrow(4) = IIf(IsDBNull(dtaccts.Rows(BCtr)("amount")), 0, dtaccts.Rows(BCtr)("amount"))
                DataGridView2.Rows.Add(dtrow)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Handling this event suppresses the grid's default error dialog when a cell value cannot be
    ''' used.
    ''' </summary>
    Private Sub DataGridView2_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles DataGridView2.DataError
        e.Cancel = True
    End Sub


    ''' <summary>
    ''' Clicks, finished edits and F2 only reach Datagridupdate2 in add mode.
    ''' </summary>
    Private Sub DataGridView2_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellClick
        If AddMode >= 1 Then
            Datagridupdate2(e.RowIndex, False, False)
        End If
    End Sub

    Private Sub DataGridView2_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView2.CellEndEdit
        If AddMode >= 1 Then
            Datagridupdate2(e.RowIndex, False, True)
        End If
    End Sub

    ''' <summary>
    ''' F2 passes row index 0 with the help flag set, opening the lookup that matches the current
    ''' column.
    ''' </summary>
    Private Sub DataGridView2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView2.KeyDown
        If AddMode >= 1 Then
            Select Case e.KeyCode
                Case Keys.F2 : Datagridupdate2(0, True, True)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Recomputes totals and shares after a row is removed.
    ''' </summary>
    Private Sub DataGridView2_UserDeletedRow(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DataGridView2.UserDeletedRow
        RefrTotal()
    End Sub

    ''' <summary>
    ''' Runs only in add mode, and only when the grid is editable and has rows. With the help flag
    ''' set, it opens the lookup matching the current column's name and writes the choice into the
    ''' current row. When the current column is the account code or its button, it checks the code
    ''' against glaccts for the branch, skipping cancelled accounts, and fills in the description.
    ''' Any other column, such as the amount, goes straight to RefrTotal.
    ''' </summary>
    Private Sub Datagridupdate2(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        If (AddMode >= 1) And Not DataGridView2.ReadOnly And DataGridView2.RowCount > 0 Then
            txtMessage.Text = " "

            'for help key
            If MIs_HelpKey = True Then
                With DataGridView2
                    ' Column names are compared upper-cased, so the case used in SetupGridView2
                    ' does not matter here.
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        DataGridView2.CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(brancode.Text), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        SelectPickDate = False
                        Dim picker As New ADPickDate()
                        With picker
                            .ShowDialog()
                        End With
                        If SelectPickDate = True Then
                            DataGridView2.CurrentRow.Cells("REFDATE").Value = Format(sPickDate, "yyyyMMdd")
                        End If
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                        DataGridView2.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView2.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        DataGridView2.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView2.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        DataGridView2.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView2.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        DataGridView2.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView2.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        DataGridView2.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView2.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        DataGridView2.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    .Focus()
                End With
            End If
            If UCase(DataGridView2.Columns(DataGridView2.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                ' Typing "?" opens the account lookup instead of checking the typed text.
                If DataGridView2.CurrentRow.Cells("ACCTCODE").Value = "?" Then
                    DataGridView2.CurrentRow.Cells("ACCTCODE").Value = HelpShow("ACCTCODE", Me.Name, "", "ACCTCODE", brancode.Text, "")
                End If
                mQuery = "Select * from glaccts" & sYearTag & " "
                mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
                mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " and acctcode='" & Replace("" & DataGridView2.CurrentRow.Cells("ACCTCODE").Value, "'", "''") & "' "
                Dim rsGl As DataTable
                rsGl = getdata(dsnCompType, dsnCompStr, mQuery)
                mErrMessage = " "
                ' With no matching account, a non-blank code selects the cell, beeps and sets
                ' mErrMessage, while a blank code passes silently. Either way the method exits
                ' before RefrTotal, so totals are not recomputed on this path.
                If rsGl.Rows.Count <= 0 Then
                    If Len(Trim(DataGridView2.CurrentRow.Cells("ACCTCODE").Value)) > 0 Then
                        mErrMessage = "Invalid Code, please enter a valid one!"
                        'This is time, this code don't exist
                        DataGridView2.CurrentCell.Selected = True
                        Beep()
                    End If
                    Exit Sub
                ElseIf IsDBNull(rsGl.Rows(0)("acctcode")) Then
                    ' A matched row with a null code is reported only when M_RowIndex is not the
                    ' last row's index; the method still exits before RefrTotal.
                    If Len(Trim(DataGridView2.CurrentRow.Cells("ACCTCODE").Value)) > 0 And M_RowIndex <> DataGridView2.Rows.Count - 1 Then
                        mErrMessage = "Invalid Code, please enter a valid one!"
                        'This is time, this code don't exist
                        DataGridView2.CurrentCell.Selected = True
                        Beep()
                    End If
                    Exit Sub
                Else
                    ' The account's description is copied into the row, with a null description
                    ' becoming empty text.
                    DataGridView2.CurrentRow.Cells("acctdesc").Value = IIf(IsDBNull(rsGl.Rows(0)("acctdesc")), "", rsGl.Rows(0)("acctdesc"))
                End If
            ElseIf UCase(DataGridView2.Columns(DataGridView2.CurrentCell.ColumnIndex).Name) = "H_ACCTCODE" Then
                ' The button column always opens the lookup first, then checks the chosen code the
                ' same way as a typed one.
                DataGridView2.CurrentRow.Cells("ACCTCODE").Value = HelpShow("ACCTCODE", Me.Name, "", "ACCTCODE", brancode.Text, "")
                mQuery = "Select * from glaccts" & sYearTag & " "
                mQuery = mQuery & "where (iscancel is null or iscancel<=0) "
                mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " and acctcode='" & Replace("" & DataGridView2.CurrentRow.Cells("ACCTCODE").Value, "'", "''") & "' "
                Dim rsGl As DataTable
                rsGl = getdata(dsnCompType, dsnCompStr, mQuery)
                mErrMessage = " "
                If rsGl.Rows.Count <= 0 Then
                    If Len(Trim(DataGridView2.CurrentRow.Cells("ACCTCODE").Value)) > 0 Then
                        mErrMessage = "Invalid Code, please enter a valid one!"
                        'This is time, this code don't exist
                        DataGridView2.CurrentCell.Selected = True
                        Beep()
                    End If
                    Exit Sub
                ElseIf IsDBNull(rsGl.Rows(0)("acctcode")) Then
                    If Len(Trim(DataGridView2.CurrentRow.Cells("ACCTCODE").Value)) > 0 And M_RowIndex <> DataGridView2.Rows.Count - 1 Then
                        mErrMessage = "Invalid Code, please enter a valid one!"
                        'This is time, this code don't exist
                        DataGridView2.CurrentCell.Selected = True
                        Beep()
                    End If
                    Exit Sub
                Else
                    DataGridView2.CurrentRow.Cells("acctdesc").Value = IIf(IsDBNull(rsGl.Rows(0)("acctdesc")), "", rsGl.Rows(0)("acctdesc"))
                End If
            End If
            ' Reached only after a valid code or on a column other than the account code, so
            ' shares and totals follow the latest amounts.
            RefrTotal()
        End If
    End Sub

    Private Sub ExportToExcelToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToExcelToolStripMenuItem.Click
        ' Export needs at least one item row; the extra-costs grid is not exported.
        If DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Data Exist to Export!")
            Exit Sub
        End If

        Dim SaveFileDialog1 As SaveFileDialog
        SaveFileDialog1 = New SaveFileDialog
        SaveFileDialog1.Filter = "Excel Documents (*.xls)|*.xls"
        ' The default file name is the form's Name plus .xls; the chosen path and the item grid
        ' are handed to ExportToCsV.
        SaveFileDialog1.FileName = Trim(Me.Name) & ".xls"
        If SaveFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ExportToCsV(DataGridView1, SaveFileDialog1.FileName)

        End If
    End Sub

    Private Sub ExitToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem2.Click
        Me.Close()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each print button passes its own code to RefrPrnt: 1 for preview, 2 and 3 for the other two
    ''' buttons.
    ''' </summary>
    Private Sub cmdCostSheet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(3)
    End Sub

    Private Sub cmdPrnt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RefrPrnt(2)
    End Sub

    Private Sub cmdPrvw_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrvw.Click
        RefrPrnt(1)
    End Sub

    ''' <summary>
    ''' Switches to the first tab and shows a busy cursor. It then loads the voucher header with its
    ''' lines, party account, items, line accounts and brands into the shared dtTable before
    ''' BuildPrintoutHtml runs.
    ''' </summary>
    Private Sub RefrPrnt(ByVal destout As Integer)
        TabControl1.SelectedTab = TabPage1
        Me.Cursor = Cursors.AppStarting

        mQuery = "select a.brancode,a.vochtype,a.vochno,a.vochdate,a.refno,a.refdate,a.remarks,"
        mQuery = mQuery & "a.corrcode as PrtyCode,c.acctdesc as PrtyName,"
        mQuery = mQuery & "a.address as PrtyAddr,a.telno as PrtyTel,c.strno as PrtyGST,"
        mQuery = mQuery & "a.footer1,a.footer2,"
        mQuery = mQuery & "b.tranno,b.locacode,b.itemcode,d.refitemcode,d.itemdesc,d.packsize,d.pkngunit,"
        mQuery = mQuery & "g.branddesc as itembrand,b.acctcode,f.acctdesc,b.trantype,"
        mQuery = mQuery & "b.qty,b.freeqty,b.rate,b.amount,b.discpct,b.discamnt,b.staxpct,b.staxamnt,b.othramnt,b.netamnt "
        ' The joins are nested in parentheses, one pair per left join, starting from the header
        ' table glmast.
        mQuery = mQuery & "from ((((((glmast" & sYearTag & " a "
        mQuery = mQuery & "left join ictran" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno) "
        mQuery = mQuery & "left join glaccts" & sYearTag & " c on c.brancode=a.brancode and c.acctcode=a.corrcode) "
        mQuery = mQuery & "left join icitems" & sYearTag & " d on d.itemcode=b.itemcode) "
        mQuery = mQuery & "left join glaccts" & sYearTag & " e on e.brancode=a.brancode and e.acctcode=a.spercode) "
        mQuery = mQuery & "left join glaccts" & sYearTag & " f on f.brancode=a.brancode and f.acctcode=b.acctcode) "
        mQuery = mQuery & "left join icitembrands g on g.brandcode=d.brandcode) "
        ' A cancelled or missing header yields no rows. Because the lines are left-joined, a
        ' header without lines still gives one row, so the empty check below only catches a
        ' missing or cancelled voucher.
        mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) and a.brancode=" & Val(brancode.Text) & " "
        mQuery = mQuery & "and a.vochtype='" & Replace(vochtype.Text, "'", "''") & "' "
        mQuery = mQuery & "and a.vochno='" & Replace(vochno.Text, "'", "''") & "' "
        dtTable = getdata(dsnCompType, dsnCompStr, mQuery)

        If dtTable.Rows.Count <= 0 Then
            Me.Cursor = Cursors.Default
            MsgBox("Data not exist for selected criteria")
            Exit Sub
        End If

        Me.Cursor = Cursors.Default

        Dim shwhtmlFrm As ShowHTMLRpt
        Dim htmlText As String = ""
        ' The HTML is built only after dtTable holds the voucher data, then shown in ShowHTMLRpt's
        ' browser as a modal dialog.
        htmlText = BuildPrintoutHtml()

        Me.Cursor = Cursors.Default

        shwhtmlFrm = New ShowHTMLRpt
        With shwhtmlFrm
            .WebBrowser1.DocumentText = htmlText
            .ShowDialog()
        End With
    End Sub

    Private Sub POUpdtIMP_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub cmdext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExt.Click
        Me.Close()
    End Sub

    Private Sub cmdRecalc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRecalc.Click
        ' The Recalc button runs Recalc_Exrate directly.
        Recalc_Exrate()
    End Sub

End Class
