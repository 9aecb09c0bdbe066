Partial Public Class POUpdtIMP

    ''' <summary>
    ''' Saves the voucher on screen in a fixed order: validate, write the header row, swap in the
    ''' item lines, swap in the extra-cost account lines, re-round the item lines on the server,
    ''' then call GenrGLLink. Each write failure shows a message and leaves at once, so later steps
    ''' never run on a half-failed save.
    ''' </summary>
    Private Sub cmdsav_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSav.Click
        ' Recalc_Exrate runs first, before any check reads the boxes or grids.
        Call Recalc_Exrate()
        Dim inx As Integer
        Dim blnSuccess As Boolean
        ' VariantType.Empty is the number 0, so the error count starts at zero. Each check below
        ' runs only while the count is still zero, so only the first failure is shown.
        misErrors = VariantType.Empty
        If misErrors <= 0 And IsDBNull(vochdate.Value) Then
            MsgBox("Date not properly entered!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And Val(tamount.Text) = 0 Then
            MsgBox("Amount not exist, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' A grid whose rows all lack an item code still passes here. The item loop below then
        ' writes no item lines.
        If misErrors <= 0 And DataGridView1.Rows.Count <= 0 Then
            MsgBox("No Child Transactions exist, save will not process further", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors <= 0 And Len(Trim(corrcode.Text)) <= 0 Then
            MsgBox("Invalid Party Code, Document cannot be Saved!", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        ' Every failed check puts the focus on the date box, whichever field caused it.
        If misErrors > 0 Then
            vochdate.Focus()
            Exit Sub
        End If
        ' A False from ChckPerd stops the save before anything is written to the database.
        blnSuccess = ChckPerd(vochdate.Value)
        If Not blnSuccess Then
            MsgBox("Invalid Date", MsgBoxStyle.OkOnly, "WARNING")
            misErrors = misErrors + 1
        End If
        If misErrors > 0 Then Exit Sub
        ' A blank number or the "**NEW**" marker gets a number from ChckGLVno. This happens before
        ' any write, so the header and every line share that number.
        If Len(Trim(vochno.Text)) <= 0 Or vochno.Text = "**NEW**" Then
            vochno.Text = ChckGLVno(CDate(vochdate.Value), vochtype.Text, brancode.Text)
        End If
        txtMessage.Text = ""
        misErrors = VariantType.Empty
        mErrMessage = ""
        mQuery = "brancode=" & Val(brancode.Text) & " and vochtype='" & Trim(vochtype.Text) & "' "
        mQuery = mQuery & "and vochno='" & Trim(vochno.Text) & "' "
        blnSuccess = check_tranexist(dsnCompType, dsnCompStr, "glmast" & sYearTag & "", mQuery)
        ' An existing header is left as it is here. Both new and existing vouchers then go through
        ' the same update below.
        If blnSuccess = True Then

        Else
            ' A new header gets only its keys, cleared cancel fields, and the entry user and time.
            ' All other fields are filled by the update that follows.
            mQuery = "Insert Into glmast" & sYearTag & "(brancode,vochtype,vochno,iscancel,cancuser,cancdttm,entruser,entrdttm) "
            mQuery = mQuery & "Values(" & Val(brancode.Text) & ",'" & vochtype.Text & "',"
            mQuery = mQuery & "'" & vochno.Text & "',"
            mQuery = mQuery & "0,'','','" & sUserId & "','" & Format(Now, "yyyy/MM/dd HH:mm") & "'"
            mQuery = mQuery & ")"
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) <= 0 Then
                ' VariantType.Null is the number 1, not a null reference.
                CurRec = VariantType.Null
            Else
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If
        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Update glmast" & sYearTag & " Set "
            mQuery = mQuery & "vochdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            ' The placeholders are filled in order from the extra arguments of exec_sql: corrcode,
            ' corrdesc, doccurrency. @p1 appears twice, so the party name and the description get
            ' the same text.
            mQuery = mQuery & "corrcode=@p0,"
            mQuery = mQuery & "corrdesc=@p1,"
            mQuery = mQuery & "prtyname=@p1,"
            mQuery = mQuery & "doccurrency=@p2,"
            ' A blank, zero or negative rate is stored as 1. For example, "-2" gives 1 and "3.5"
            ' gives 3.5.
            mQuery = mQuery & "exrate=" & IIf(Val(exrate.Text) <= 0, 1, Val(exrate.Text)) & ","
            ' Single quotes are removed rather than doubled, so "A'B" is stored as "AB".
            mQuery = mQuery & "pono='" & Replace(pono.Text, "'", "") & "',"
            mQuery = mQuery & "lcno='" & Replace(lcno.Text, "'", "") & "',"
            mQuery = mQuery & "refno='" & Replace(refno.Text, "'", "") & "',"
            ' The reference date is written from the voucher date.
            mQuery = mQuery & "refdate='" & Format(vochdate.Value, "yyyy/MM/dd") & "',"
            mQuery = mQuery & "vatno='" & Trim(Replace(vatno.Text, "'", "")) & "',"
            mQuery = mQuery & "iscancel=0,cancuser='',cancdttm='',"
            mQuery = mQuery & "updtuser='" & sUserId & "',"
            mQuery = mQuery & "updtdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
            mQuery = mQuery & "where vochtype='" & vochtype.Text & "' and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery, corrcode.Text, corrdesc.Text, doccurrency.Text)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' The voucher's current item lines are only flagged as cancelled here. They are
            ' deleted further down, and only once the new set has been inserted, so a failed
            ' insert can still restore them.
            mQuery = "update ictran" & sYearTag & " set iscancel=1 "
            mQuery = mQuery & "Where vochtype='" & vochtype.Text & "' and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        Dim strSQL As String = ""
        ' Collects the values for the @p placeholders in the batch. The list index of each value
        ' equals its placeholder number.
        Dim sqlValues As New List(Of Object)

        If Len(Trim(mErrMessage)) <= 0 Then
            ' mtranno is the field RefrTotal also writes. Here it only carries each row's own
            ' serial into the insert.
            mtranno = 0
            For inx = 0 To DataGridView1.Rows.Count - 1
                ' A row with a null or blank item code is skipped without any message.
                If IsDBNull(DataGridView1.Rows(inx).Cells("itemcode").Value) Then
                    GoTo nextitem
                End If
                If Len(Trim(DataGridView1.Rows(inx).Cells("itemcode").Value)) <> 0 Then
                    mtranno = Val(DataGridView1.Rows(inx).Cells("tranno").Value)
                    strSQL = strSQL & "Insert Into ictran" & sYearTag & "(brancode,vochtype,vochno,tranno,"
                    strSQL = strSQL & "vochdate,locacode,itemcode,itemdesc,pkngunit,"
                    strSQL = strSQL & "qty,qtyc,qtyp,freeqty,rate,curramnt,exrate,amount,"
                    strSQL = strSQL & "discpct,discamnt,staxpct,staxamnt,othramnt,netamnt,amtbcomm2,"
                    strSQL = strSQL & "invdiscp,invdisca,"
                    strSQL = strSQL & "commpct,commamnt,commamnt2,"
                    strSQL = strSQL & "stcktran,calccost,costqty,costrate,costamnt,"
                    strSQL = strSQL & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                    strSQL = strSQL & "trantype,iscancel) "
                    strSQL = strSQL & "Values(" & Val(brancode.Text) & ",'" & vochtype.Text & "','" & vochno.Text & "',"
                    strSQL = strSQL & mtranno & ","
                    strSQL = strSQL & "'" & Format(vochdate.Value, "yyyy-MM-dd") & "',"

                    ' A location that is blank, non-numeric or not above zero is written as 0.
                    If Val(DataGridView1.Rows(inx).Cells("locacode").Value) <= 0 Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("locacode").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("itemcode").Value) Then
                        strSQL = strSQL & "'',"
                    Else
                        strSQL = strSQL & "'" & Trim(DataGridView1.Rows(inx).Cells("itemcode").Value) & "',"
                    End If
                    If IsDBNull(DataGridView1.Rows(inx).Cells("itemdesc").Value) Then
                        strSQL = strSQL & "'',"
                    Else
                        ' The placeholder number is taken before Add, so the first description
                        ' becomes @p0, the next @p1, and so on.
                        strSQL = strSQL & "@p" & sqlValues.Count & ","
                        sqlValues.Add(Trim(DataGridView1.Rows(inx).Cells("itemdesc").Value))
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("pkngunit").Value) Then
                        strSQL = strSQL & "'',"
                    Else
                        strSQL = strSQL & "'" & Trim(DataGridView1.Rows(inx).Cells("pkngunit").Value) & "',"
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("qty").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        ' Quantity is stored as an absolute value, so -5 is written as 5. qtyc and
                        ' qtyp keep their sign.
                        strSQL = strSQL & "" & Math.Abs(Val(DataGridView1.Rows(inx).Cells("qty").Value)) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("qtyc").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("qtyc").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("qtyp").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("qtyp").Value) & ","
                    End If

                    ' Free quantity is always written as 0.
                    strSQL = strSQL & "0,"

                    If IsDBNull(DataGridView1.Rows(inx).Cells("rate").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("rate").Value) & ","
                    End If
                    If IsDBNull(DataGridView1.Rows(inx).Cells("curramnt").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("curramnt").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("exrate").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("exrate").Value) & ","
                    End If

                    If IsDBNull(DataGridView1.Rows(inx).Cells("amount").Value) Then
                        strSQL = strSQL & "0,"
                    Else
                        strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("amount").Value) & ","
                    End If

                    ' Discount percent, discount amount, tax percent and tax amount are all
                    ' written as 0.
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' Extra cost and net amount come from the grid cells that RefrTotal filled by
                    ' spreading the extra costs. The same net amount also goes into amtbcomm2.
                    strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("othramnt").Value) & ","
                    strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("netamnt").Value) & ","
                    strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("netamnt").Value) & ","
                    ' These five zeros fill invdiscp, invdisca, commpct, commamnt and commamnt2.
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' These two 1s set stcktran and calccost.
                    strSQL = strSQL & "1,"
                    strSQL = strSQL & "1,"
                    strSQL = strSQL & "" & Math.Abs(Val(DataGridView1.Rows(inx).Cells("qty").Value)) & ","
                    ' Cost rate is net over the absolute quantity, rounded to 4 places. For
                    ' example, net 1000 with quantity -3 gives 333.3333.
                    strSQL = strSQL & "" & Math.Round(calcDiv(Val(DataGridView1.Rows(inx).Cells("netamnt").Value), Math.Abs(Val(DataGridView1.Rows(inx).Cells("qty").Value))), 4) & ","
                    strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("netamnt").Value) & ","
                    ' Every item line is a debit with sign 1. Quantity and net amount go on the
                    ' debit side, and the credit quantity and amount are 0.
                    strSQL = strSQL & "'D',1,"
                    strSQL = strSQL & "" & Math.Abs(Val(DataGridView1.Rows(inx).Cells("qty").Value)) & ","
                    strSQL = strSQL & "" & Val(DataGridView1.Rows(inx).Cells("netamnt").Value) & ","
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' Each insert ends in a semicolon, so all rows go to the database as one batch
                    ' in a single call.
                    strSQL = strSQL & "'ITEMS',0);"
                End If

nextitem:
            Next inx
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            If Len(strSQL) > 0 Then
                ' The placeholder values are passed as an array in list order to match @p0, @p1
                ' and so on.
                Dim strInsertError As String = exec_sql(dsnCompType, dsnCompStr, strSQL, sqlValues.ToArray())

                If Len(Trim(strInsertError)) > 0 Then
                    ' When the batch fails, every line of the voucher is set back to live, which
                    ' restores the old lines flagged earlier. The insert error and the batch text
                    ' are then shown and the save stops.
                    mQuery = "update ictran" & sYearTag & " set iscancel=0 "
                    mQuery = mQuery & "Where brancode=" & Val(brancode.Text)
                    mQuery = mQuery & " and  vochtype='" & vochtype.Text & "' and "
                    mQuery = mQuery & "vochno='" & vochno.Text & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) > 0 Then
                        ' This shows the restore failure, not the insert failure.
                        MsgBox(mQuery & " - " & mErrMessage)
                        Exit Sub
                    Else
                        MsgBox(strInsertError & " - " & strSQL)
                        Exit Sub
                    End If
                End If
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Only now, after the new lines are in, are the lines still flagged as cancelled (the
            ' old set) removed.
            mQuery = "Delete From ictran" & sYearTag & " Where iscancel=1 and vochtype='" & vochtype.Text & "' "
            mQuery = mQuery & "and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' The account lines follow the same order: flag the old lines, insert the new ones,
            ' restore the old ones on failure, delete the old ones on success.
            mQuery = "update ictranaccts" & sYearTag & " set iscancel=1 "
            mQuery = mQuery & "Where vochtype='" & vochtype.Text & "' and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        ' The batch text and the value list are reset, so the account placeholders start again at
        ' @p0.
        strSQL = ""
        sqlValues.Clear()
        If Len(Trim(mErrMessage)) <= 0 Then
            mtranno = 0
            For inx = 0 To DataGridView2.Rows.Count - 1
                ' A row with a null or blank account code is skipped.
                If IsDBNull(DataGridView2.Rows(inx).Cells("acctcode").Value) Then
                    GoTo nextitem1
                End If
                If Len(Trim(DataGridView2.Rows(inx).Cells("acctcode").Value)) <> 0 Then
                    mtranno = Val(DataGridView2.Rows(inx).Cells("tranno").Value)
                    strSQL = strSQL & "Insert Into ictranaccts" & sYearTag & "(brancode,vochtype,vochno,tranno,vochdate,"
                    strSQL = strSQL & "acctcode,acctdesc,amount,"
                    strSQL = strSQL & "qty,rate,curramnt,exrate,discpct,discamnt,"
                    strSQL = strSQL & "staxpct,staxamnt,netamnt,"
                    strSQL = strSQL & "commpct,commamnt,"
                    strSQL = strSQL & "calccost,costqty,costrate,costamnt,"
                    strSQL = strSQL & "drcrtype,drcrsign,drqty,dramount,crqty,cramount,"
                    strSQL = strSQL & "trantype,iscancel) "
                    strSQL = strSQL & "Values(" & Val(brancode.Text) & ",'" & vochtype.Text & "','" & vochno.Text & "',"
                    strSQL = strSQL & mtranno & ","
                    ' The date here uses the sDtQuery format, while the item lines use
                    ' "yyyy-MM-dd".
                    strSQL = strSQL & "'" & Format(vochdate.Value, sDtQuery) & "',"
                    strSQL = strSQL & "'" & DataGridView2.Rows(inx).Cells("acctcode").Value & "',"
                    ' The description is always sent as a parameter.
                    strSQL = strSQL & "@p" & sqlValues.Count & ","
                    sqlValues.Add(Trim(DataGridView2.Rows(inx).Cells("acctdesc").Value))
                    strSQL = strSQL & "" & Val(DataGridView2.Rows(inx).Cells("amount").Value) & ","
                    ' Quantity, rate, foreign amount and exchange rate are written as 0. Discount
                    ' and tax follow as 0 too.
                    strSQL = strSQL & "0,0,0,0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' The line amount is used as the net amount and again as the debit amount
                    ' further on.
                    strSQL = strSQL & "" & Val(DataGridView2.Rows(inx).Cells("amount").Value) & ","
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' Cost quantity, rate and amount are all 0, and calccost just above is 0.
                    strSQL = strSQL & "0,0,0,"
                    strSQL = strSQL & "'D',1,"
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "" & Val(DataGridView2.Rows(inx).Cells("amount").Value) & ","
                    strSQL = strSQL & "0,"
                    strSQL = strSQL & "0,"
                    ' The 'ACCOUNTS' type is the filter PopGridView2 uses to load these lines back
                    ' into the extra-cost grid.
                    strSQL = strSQL & "'ACCOUNTS',0);"
                End If
nextitem1:
            Next inx
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            If Len(strSQL) > 0 Then
                Dim strInsertError As String = exec_sql(dsnCompType, dsnCompStr, strSQL, sqlValues.ToArray())
                If Len(Trim(strInsertError)) > 0 Then
                    mQuery = "update ictranaccts" & sYearTag & " set iscancel=0 "
                    mQuery = mQuery & "Where brancode=" & Val(brancode.Text)
                    mQuery = mQuery & " and  vochtype='" & vochtype.Text & "' and "
                    mQuery = mQuery & "vochno='" & vochno.Text & "' "
                    mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
                    If Len(Trim(mErrMessage)) > 0 Then
                        MsgBox(mQuery & " - " & mErrMessage)
                        Exit Sub
                    Else
                        MsgBox(strInsertError & " - " & strSQL)
                        Exit Sub
                    End If
                End If
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            mQuery = "Delete From ictranaccts" & sYearTag & " Where iscancel=1 and vochtype='" & vochtype.Text & "' "
            mQuery = mQuery & "and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Runs on every item line of the voucher after the insert, and the server recomputes
            ' net from the rounded parts, with nulls counted as 0. For example, amount 100.004
            ' with extra 33 gives amount 100.00 and net 133.00. This replaces the net amount sent
            ' from the grid.
            mQuery = "update ictran" & sYearTag & " set amount=round(amount,2),discamnt=round(isnull(discamnt,0),2),staxamnt=round(isnull(staxamnt,0),2),"
            mQuery = mQuery & "othramnt=round(isnull(othramnt,0),2),"
            mQuery = mQuery & "netamnt=(round(amount,2)-round(isnull(discamnt,0),2))+round(isnull(staxamnt,0),2)+round(isnull(othramnt,0),2) where "
            mQuery = mQuery & "vochtype='" & vochtype.Text & "' and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage & "_" & mQuery)
                Exit Sub
            End If
        End If

        If Len(Trim(mErrMessage)) <= 0 Then
            ' Runs after the rounding, so amtbcomm2 takes the rounded net amount rather than the
            ' grid value.
            mQuery = "update ictran" & sYearTag & " set commamnt2=0,amtbcomm2=isnull(netamnt,0) "
            mQuery = mQuery & "Where vochtype='" & vochtype.Text & "' and vochno='" & vochno.Text & "' "
            mQuery = mQuery & "and brancode=" & Val(brancode.Text) & " "
            mErrMessage = exec_sql(dsnCompType, dsnCompStr, mQuery)
            If Len(Trim(mErrMessage)) > 0 Then
                MsgBox(mErrMessage)
                Exit Sub
            End If
        End If

        ' All earlier failures have already left the method, so mErrMessage is blank or whitespace
        ' when GenrGLLink is called. Only text present after this call leads to the failure
        ' branch.
        Call GenrGLLink(brancode.Text, vochtype.Text, vochno.Text)

        If Len(Trim(mErrMessage)) > 0 Then
            misErrors = misErrors + 1
            txtMessage.Text = mErrMessage
            MsgBox("Saving Failed ...... " & Trim(mErrMessage))
        Else
            ' On success the date is kept for the next voucher. AddMode is set to 0, so the grid
            ' handlers that need AddMode of 1 or more stop acting until it is set again.
            mCurrDate = vochdate.Value
            AddMode = VariantType.Empty
            CurRec = VariantType.Null
            Call RefrForm()
            Call ActiForm()
        End If
    End Sub

End Class
