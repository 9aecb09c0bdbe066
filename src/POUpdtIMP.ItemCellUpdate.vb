' Reacts to an edit of the current cell of DataGridView1 by looking up codes, filling dependent
' cells and recomputing the row's quantity and money columns, all chosen by the current column's
' name. An optional help-key pass first writes a code picked through HelpShow, or a date from the
' ADPickDate dialog, into the cell; the validation pass that follows then treats that value as if
' it had been typed. Code columns are checked against the icloca or icitems tables (name suffixed
' with sYearTag) through getdata. Quantity columns convert between QTY and the QTYC/QTYP split
' using the item's packsize and wtpunit from GetItems, and the item and quantity paths rebuild
' curramnt, amount and netamnt in that order. Problems are reported through txtMessage or
' mErrMessage with a beep, and each call that passes the guard and does not exit early ends in
' RefrTotal.
Imports System.Data
Partial Public Class POUpdtIMP
    ''' <summary>
    ''' Works only on DataGridView1.CurrentRow and CurrentCell. M_RowIndex is used only to exempt
    ''' the grid's last row from one invalid-code message, and MIs_HelpKey turns on the lookup pass
    ''' that runs before validation.
    ''' </summary>
    Private Sub Datagridupdate1(ByVal M_RowIndex As Double, ByVal MIs_HelpKey As Boolean, ByVal MIsEdit As Boolean)
        ' Nothing happens unless AddMode is at least 1, the grid is editable and it has at least
        ' one row; the column-name checks below then rely on CurrentCell being set.
        If AddMode >= 1 And DataGridView1.ReadOnly = False And DataGridView1.RowCount > 0 Then
            Dim dtLoca As DataTable
            Dim dtItem As DataTable
            ' dblRw takes the item's wtpunit, and dblRm takes wtpunit divided by packsize through
            ' calcDiv; both stay 0 when the item or the field is missing.
            Dim dblRw As Decimal
            Dim dblRm As Decimal

            ' lConversion holds the item's packsize, which is the number of QTYP units that make
            ' one QTYC unit in the BOX, PCS and SET conversions.
            Dim lConversion As Decimal
            Dim mRem As Decimal
            Dim mQ As Decimal
            Dim mPkngunit As String
            ' mQ_ctn is the whole-unit count bound for qtyc and mRem is the leftover bound for
            ' qtyp; both are converted to Integer by CInt before being written.
            Dim mQ_ctn As Decimal
            Dim mQ_ctnInt As Integer
            Dim mQ_pcs As Integer
            Dim newForm As ADPickDate
            ' A single space, not an empty string, clears the message box at the start of every
            ' call.
            txtMessage.Text = " "
            ' The help pass writes a value into the current cell and then falls through to the
            ' validation block below, so a code picked here is looked up and its dependent cells
            ' are filled in the same call.
            If MIs_HelpKey = True Then
                With DataGridView1
                    ' Column names are compared in upper case, so a match does not depend on how
                    ' the grid column name is cased.
                    If UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "ACCTCODE" Then
                        DataGridView1.CurrentRow.Cells("acctcode").Value = HelpShow("acctcode", Me.Name, "", "acctcode", Val(brancode.Text), "")
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "REFDATE" Then
                        ' The flag is reset before the dialog opens so that a True left from an
                        ' earlier pick is not read as a new selection; the date is written only
                        ' when the dialog sets the flag again.
                        DLLModule.SelectPickDate = False
                        newForm = New ADPickDate
                        With newForm
                            .ShowDialog()
                        End With

                        If SelectPickDate = True Then
                            ' The picked date is stored as eight-digit yyyyMMdd text rather than
                            ' as a date value.
                            DataGridView1.CurrentRow.Cells("REFDATE").Value = Format(sPickDate, "yyyyMMdd")
                        End If
                    ElseIf UCase(.Columns(.CurrentCell.ColumnIndex).Name) = "PROJCODE" Then
                        DataGridView1.CurrentRow.Cells("projcode").Value = HelpShow("projcode", Me.Name, "", "projcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                        DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PKNGUNIT" Then
                        ' Unlike the other columns, the packing-unit list is requested from
                        ' HelpShow with unitcode and unitdesc arguments, while the result still
                        ' goes into pkngunit.
                        DataGridView1.CurrentRow.Cells("pkngunit").Value = HelpShow("unitcode", Me.Name, "", "unitdesc", Val(brancode.Text), "")
                    ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "PCTRCODE" Then
                        DataGridView1.CurrentRow.Cells("PCTRCODE").Value = HelpShow("PCTRCODE", Me.Name, "", "PCTRCODE", Val(brancode.Text), "")
                    End If
                    ' Focus returns to the grid after any help dialog has closed.
                    .Focus()
                End With
            End If

            With DataGridView1
                ' Typing ? into a code cell opens the same help list; any other value is validated
                ' as typed.
                If UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "LOCACODE" Then
                    If DataGridView1.CurrentRow.Cells("locacode").Value & "" = "?" Then
                        DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", Val(brancode.Text), "")
                    End If
                    ' Location codes are numeric, so Val turns the cell text into a number and
                    ' non-numeric text is looked up as location 0. The search is limited to the
                    ' form's branch and to rows that are neither cancelled nor inactive.
                    mQuery = "Select * from icloca" & sYearTag & " "
                    mQuery = mQuery & "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                    mQuery = mQuery & "and (inactive is null or inactive<=0) "
                    mQuery = mQuery & "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    dtLoca = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' When there is no match, the message is raised only if the cell is non-blank;
                    ' clearing the code is accepted silently.
                    If dtLoca.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        ' A returned row with a null locacode is also treated as invalid, except
                        ' on the grid's last row, where M_RowIndex equals Rows.Count - 1.
                        If IsDBNull(dtLoca.Rows(0).Item("locacode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_LOCACODE" Then
                    ' The H_ column always opens the help list with no ? needed, then runs the
                    ' same validation as LOCACODE.
                    DataGridView1.CurrentRow.Cells("locacode").Value = HelpShow("locacode", Me.Name, "", "locacode", brancode.Text, "")
                    mQuery = "Select * from icloca" & sYearTag & " "
                    mQuery = mQuery & "where (iscancel is null or iscancel<=0) and brancode=" & Val(brancode.Text) & " "
                    mQuery = mQuery & "and (inactive is null or inactive<=0) "
                    mQuery = mQuery & "and locacode=" & Val(DataGridView1.CurrentRow.Cells("locacode").Value) & " "
                    dtLoca = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    If dtLoca.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtLoca.Rows(0).Item("locacode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("locacode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        End If
                    End If
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "ITEMCODE" Then
                    If DataGridView1.CurrentRow.Cells("itemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    End If
                    ' Looks up the item by itemcode among active, uncancelled rows. Single quotes
                    ' are doubled so that a code such as AB'1 stays one SQL string literal.
                    mQuery = "Select a.* "
                    mQuery = mQuery & "from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.itemcode='" & Replace(DataGridView1.CurrentRow.Cells("itemcode").Value & "", "'", "''") & "' "
                    dtItem = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    ' itemdesc and refitemcode are blanked before the lookup, so a failed or blank
                    ' code does not keep the previous item's details.
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                    If dtItem.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("itemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else

                            ' Only the first matching row is used, and itemdesc becomes empty when
                            ' the description is null.
                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(dtItem.Rows(0).Item("ItemDesc")) = True, "", dtItem.Rows(0).Item("ItemDesc"))

                            DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                            If IsDBNull(dtItem.Rows(0).Item("refitemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(dtItem.Rows(0).Item("refitemcode"))
                            End If

                            ' pkngunit is overwritten only when the item defines one. Otherwise
                            ' the row keeps its earlier unit, which then drives the QTY split
                            ' below.
                            If IsDBNull(dtItem.Rows(0).Item("pkngunit")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0).Item("pkngunit"))
                            End If
                        End If
                    End If

                    ' The money chain always runs in this order: curramnt = qty*rate to 2 places,
                    ' amount = curramnt*exrate to 0 places, netamnt = amount+othramnt. For
                    ' example, qty 10, rate 2.555, exrate 1.5 and othramnt 4.5 give 25.55, then
                    ' 38.325 rounded to 38, then 42.5. Math.Round sends halves to the even
                    ' neighbour, so 38.5 would also give 38.
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_ITEMCODE" Then
                    ' Always opens the item help list, then repeats the ITEMCODE lookup and money
                    ' recalculation for the chosen code.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = HelpShow("itemcode", Me.Name, "", "itemcode", Val(brancode.Text), "")
                    mQuery = "Select a.* "
                    mQuery = mQuery & "from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.itemcode='" & Replace(DataGridView1.CurrentRow.Cells("itemcode").Value & "", "'", "''") & "' "
                    dtItem = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                    If dtItem.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("itemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else

                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(dtItem.Rows(0).Item("ItemDesc")) = True, "", dtItem.Rows(0).Item("ItemDesc"))

                            DataGridView1.CurrentRow.Cells("refitemcode").Value = ""
                            If IsDBNull(dtItem.Rows(0).Item("refitemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("refitemcode").Value = Trim(dtItem.Rows(0).Item("refitemcode"))
                            End If

                            If IsDBNull(dtItem.Rows(0).Item("pkngunit")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0).Item("pkngunit"))
                            End If
                        End If
                    End If
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "REFITEMCODE" Then
                    ' REFITEMCODE is the mirror of the ITEMCODE path: the item is found by
                    ' refitemcode and itemcode is filled from it.
                    If DataGridView1.CurrentRow.Cells("refitemcode").Value = "?" Then
                        DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    End If
                    mQuery = "Select a.* "
                    mQuery = mQuery & "from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    ' Matches on refitemcode. If several items share it, the first row getdata
                    ' returns decides itemcode, itemdesc and pkngunit.
                    mQuery = mQuery & "and a.refitemcode='" & Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "'", "''") & "' "
                    dtItem = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    ' itemcode is cleared before the lookup, so an unknown reference code leaves
                    ' the row with no item code.
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""

                    If dtItem.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("refitemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else

                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(dtItem.Rows(0).Item("ItemDesc")) = True, "", dtItem.Rows(0).Item("ItemDesc"))

                            DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                            If IsDBNull(dtItem.Rows(0).Item("itemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(dtItem.Rows(0).Item("itemcode"))
                            End If

                            If IsDBNull(dtItem.Rows(0).Item("pkngunit")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0).Item("pkngunit"))
                            End If

                        End If
                    End If
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "H_REFITEMCODE" Then
                    ' Always opens the reference-code help list, then validates and fills the row
                    ' as REFITEMCODE does.
                    DataGridView1.CurrentRow.Cells("refitemcode").Value = HelpShow("refitemcode", Me.Name, "", "refitemcode", Val(brancode.Text), "")
                    mQuery = "Select a.* "
                    mQuery = mQuery & "from icitems" & sYearTag & " a "
                    mQuery = mQuery & "where (a.iscancel is null or a.iscancel<=0) "
                    mQuery = mQuery & "and (a.inactive is null or a.inactive<=0) "
                    mQuery = mQuery & "and a.refitemcode='" & Replace(DataGridView1.CurrentRow.Cells("refitemcode").Value & "", "'", "''") & "' "
                    dtItem = getdata(dsnCompType, dsnCompStr, mQuery)
                    txtMessage.Text = " "
                    DataGridView1.CurrentRow.Cells("itemdesc").Value = " "
                    DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                    If dtItem.Rows.Count <= 0 Then
                        If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 Then
                            txtMessage.Text = "Invalid Code, please enter a valid one!"
                            .CurrentCell.Selected = True
                            Beep()
                        End If
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("refitemcode")) Then
                            If Len(Trim(DataGridView1.CurrentRow.Cells("refitemcode").Value)) > 0 And M_RowIndex <> .Rows.Count - 1 Then
                                txtMessage.Text = "Invalid Code, please enter a valid one!"
                                .CurrentCell.Selected = True
                                Beep()
                            End If
                        Else

                            DataGridView1.CurrentRow.Cells("itemdesc").Value = IIf(IsDBNull(dtItem.Rows(0).Item("ItemDesc")) = True, "", dtItem.Rows(0).Item("ItemDesc"))

                            DataGridView1.CurrentRow.Cells("itemcode").Value = ""
                            If IsDBNull(dtItem.Rows(0).Item("itemcode")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("itemcode").Value = Trim(dtItem.Rows(0).Item("itemcode"))
                            End If

                            If IsDBNull(dtItem.Rows(0).Item("pkngunit")) = True Then
                            Else
                                DataGridView1.CurrentRow.Cells("pkngunit").Value = Trim(dtItem.Rows(0).Item("pkngunit"))
                            End If

                        End If
                    End If
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTY" Then
                    ' A negative quantity stops the call: mErrMessage is set and Exit Sub skips
                    ' qtyc/qtyp, the money columns and RefrTotal, so those keep their earlier
                    ' values.
                    If Val(DataGridView1.CurrentRow.Cells("qty").Value) < 0 Then
                        mErrMessage = "Negative Quantity is not allowed!"
                        .CurrentCell.Selected = True
                        Beep()
                        Exit Sub
                    End If
                    mPkngunit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    ' mQ is the total quantity to split into qtyc and qtyp according to pkngunit.
                    mQ = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    lConversion = 0
                    dblRw = 0
                    ' packsize and wtpunit come from GetItems for the row's itemcode and stay 0
                    ' when the item or the field is missing.
                    dtItem = GetItems(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value))
                    If dtItem.Rows.Count <= 0 Then
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("itemcode")) = True Then
                        Else
                            If IsDBNull(dtItem.Rows(0).Item("packsize")) = True Then
                            Else
                                ' Val reads the stored packsize as a number, so a non-numeric
                                ' value gives 0.
                                lConversion = Val(dtItem.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(dtItem.Rows(0).Item("wtpunit")) = True Then
                            Else
                                dblRw = Val(dtItem.Rows(0).Item("wtpunit"))
                            End If
                        End If
                    End If
                    ' Both parts start at 0, so a pkngunit other than SQM, PCS, SET and BOX writes
                    ' 0 to both qtyc and qtyp.
                    mRem = 0
                    mQ_ctn = 0
                    dblRm = calcDiv(dblRw, lConversion)

                    Select Case UCase(mPkngunit)
                        ' SQM, taking calcDiv(a, b) as a/b: qty 25 with wtpunit 1.44 and packsize
                        ' 8 gives 25/1.44 = 17.361 after rounding to 3 places. The whole 17 goes
                        ' to qtyc, and the fraction 0.361*8 = 2.888 goes toward qtyp.
                        Case "SQM"
                            mQ_ctn = Math.Round(calcDiv(mQ, dblRw), 3)
                            mRem = mQ_ctn - Int(mQ_ctn)
                            mRem = Math.Round(mRem * lConversion, 3)
                            mQ_ctn = Int(mQ_ctn)
                        ' PCS and SET keep no whole part, so all of qty goes to qtyp; qty 7 gives
                        ' qtyc 0 and qtyp 7.
                        Case "PCS"
                            mQ_ctn = 0
                            mRem = mQ
                        Case "SET"
                            mQ_ctn = 0
                            mRem = mQ
                        ' BOX: qty 50 with packsize 12 gives 50/12 = 4.167, so qtyc is 4 and the
                        ' remainder is 0.167*12 = 2.004.
                        Case "BOX"
                            mQ_ctn = Math.Round(calcDiv(mQ, lConversion), 3)
                            mRem = mQ_ctn - Int(mQ_ctn)
                            mRem = Math.Round(mRem * lConversion, 3)
                            mQ_ctn = Int(mQ_ctn)
                    End Select
                    ' CInt rounds to the nearest integer, with halves going to even, instead of
                    ' truncating. The 2.888 remainder above is therefore written as 3 and 2.004 as
                    ' 2, and a fractional PCS qty such as 7.6 becomes qtyp 8.
                    mQ_ctnInt = CInt(mQ_ctn)
                    mQ_pcs = CInt(mRem)

                    DataGridView1.CurrentRow.Cells("qtyc").Value = mQ_ctnInt
                    DataGridView1.CurrentRow.Cells("qtyp").Value = mQ_pcs
                    ' The money columns follow the new qty; qtyc and qtyp do not enter the
                    ' amounts.
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYC" Then
                    ' Editing QTYC rebuilds QTY from the current qtyc and qtyp cells, the reverse
                    ' of the QTY split.
                    mPkngunit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    mQ = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    Dim mQ_ctn2 As Decimal
                    Dim mQ_pcs2 As Decimal
                    mQ_ctn2 = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    mQ_pcs2 = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)

                    lConversion = 0
                    dblRw = 0
                    dtItem = GetItems(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value))
                    If dtItem.Rows.Count <= 0 Then
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("itemcode")) = True Then
                        Else
                            If IsDBNull(dtItem.Rows(0).Item("packsize")) = True Then
                            Else
                                lConversion = Val(dtItem.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(dtItem.Rows(0).Item("wtpunit")) = True Then
                            Else
                                dblRw = Val(dtItem.Rows(0).Item("wtpunit"))
                            End If
                        End If
                    End If
                    mRem = 0
                    mQ_ctn = 0
                    ' dblRm is the wtpunit share of one qtyp unit, for example 1.44/8 = 0.18, and
                    ' only the SQM rebuild multiplies by it.
                    dblRm = calcDiv(dblRw, lConversion)

                    Select Case UCase(mPkngunit)
                        Case "SQM"
                            ' SQM: qty = qtyc*wtpunit + qtyp*(wtpunit/packsize). With 17, 3, 1.44
                            ' and 8 that is 24.48 + 0.54 = 25.02, so a split made from qty 25 does
                            ' not come back as exactly 25.
                            mQ = (mQ_ctn2 * dblRw) + (mQ_pcs2 * dblRm)
                        Case "PCS"
                            ' PCS, SET and BOX all give qty = qtyc*packsize + qtyp, for example
                            ' 4*12 + 2 = 50; a packsize of 0 leaves only qtyp.
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                        Case "SET"
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                        Case "BOX"
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                    End Select
                    ' For any other pkngunit no case matches and mQ still holds the QTY read
                    ' above, so the cell is rewritten with its own value.
                    DataGridView1.CurrentRow.Cells("QTY").Value = mQ
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "QTYP" Then
                    ' QTYP edits run the same rebuild as QTYC, since either part changes the
                    ' total.
                    mPkngunit = Trim(DataGridView1.CurrentRow.Cells("pkngunit").Value)
                    mQ = Val(DataGridView1.CurrentRow.Cells("QTY").Value)
                    Dim mQ_ctn2 As Decimal
                    Dim mQ_pcs2 As Decimal
                    mQ_ctn2 = Val(DataGridView1.CurrentRow.Cells("QTYC").Value)
                    mQ_pcs2 = Val(DataGridView1.CurrentRow.Cells("QTYP").Value)

                    lConversion = 0
                    dblRw = 0
                    dtItem = GetItems(Trim(DataGridView1.CurrentRow.Cells("itemcode").Value))
                    If dtItem.Rows.Count <= 0 Then
                    Else
                        If IsDBNull(dtItem.Rows(0).Item("itemcode")) = True Then
                        Else
                            If IsDBNull(dtItem.Rows(0).Item("packsize")) = True Then
                            Else
                                lConversion = Val(dtItem.Rows(0).Item("packsize"))
                            End If
                            If IsDBNull(dtItem.Rows(0).Item("wtpunit")) = True Then
                            Else
                                dblRw = Val(dtItem.Rows(0).Item("wtpunit"))
                            End If
                        End If
                    End If
                    mRem = 0
                    mQ_ctn = 0
                    dblRm = calcDiv(dblRw, lConversion)

                    Select Case UCase(mPkngunit)
                        Case "SQM"
                            mQ = (mQ_ctn2 * dblRw) + (mQ_pcs2 * dblRm)
                        Case "PCS"
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                        Case "SET"
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                        Case "BOX"
                            mQ = Val(mQ_ctn2) * CDbl(lConversion)
                            mQ = mQ + mQ_pcs2
                    End Select
                    DataGridView1.CurrentRow.Cells("QTY").Value = mQ
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)

                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "RATE" Then
                    ' A negative rate also exits before any recalculation and before RefrTotal.
                    If Val(DataGridView1.CurrentRow.Cells("rate").Value) < 0 Then
                        mErrMessage = "Negative Rate is not allowed!"
                        .CurrentCell.Selected = True
                        Beep()
                        Exit Sub
                    End If
                    DataGridView1.CurrentRow.Cells("curramnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("qty").Value) * Val(DataGridView1.CurrentRow.Cells("rate").Value), 2)
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "CURRAMNT" Then
                    ' A typed curramnt is kept as entered, and only amount and netamnt are rebuilt
                    ' from it. It can therefore differ from qty*rate until QTY or RATE is edited
                    ' again.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "EXRATE" Then
                    ' Changing exrate converts the existing curramnt again without touching qty or
                    ' rate.
                    DataGridView1.CurrentRow.Cells("amount").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("curramnt").Value) * Val(DataGridView1.CurrentRow.Cells("exrate").Value), 0)
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                ElseIf UCase(DataGridView1.Columns(.CurrentCell.ColumnIndex).Name) = "AMOUNT" Then
                    ' An amount typed by hand only feeds netamnt; curramnt and exrate are left
                    ' unchanged.
                    DataGridView1.CurrentRow.Cells("netamnt").Value = Math.Round(Val(DataGridView1.CurrentRow.Cells("amount").Value) + Val(DataGridView1.CurrentRow.Cells("othramnt").Value), 2)
                End If
            End With
            ' RefrTotal runs once after any branch that did not exit early, including columns that
            ' have no branch here.
            RefrTotal()
        End If
    End Sub
End Class
