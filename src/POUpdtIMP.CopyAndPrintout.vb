' Handles the import purchase form's exchange-rate recalculation, branch switching, starting a new
' voucher from the one on screen, and building its HTML printout. Recalc_Exrate writes one rate
' into every grid row, rebuilds each row's amounts and then refreshes the totals. Branch switching
' and copying both work through AddMode and CurRec, so copying sets AddMode to VariantType.Null
' (1) and blocks a branch switch. BuildPrintoutHtml reads the header controls, the rows of dtTable
' and the tamount total, so dtTable and tamount must be current before it is called.
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Text
Imports System.Object

Partial Public Class POUpdtIMP

    ''' <summary>
    ''' The printout reads tranno, itemcode, itemdesc, itembrand, qty, rate, discpct and amount from
    ''' this table, so it must be filled before BuildPrintoutHtml runs.
    ''' </summary>
    Dim dtTable As DataTable

    ''' <summary>
    ''' Val returns 0 for blank or non-numeric text, so such a rate, or a negative one, is replaced
    ''' by 1 before it is used. For example, with rate 3.75, CURRAMNT 100 and OTHRAMNT 12.5, a row
    ''' gets AMOUNT 375 and NETAMNT 387.5. RefrTotal runs only after the loop, so the totals are
    ''' built from the updated rows.
    ''' </summary>
    Private Sub Recalc_Exrate()
        If Val(exrate.Text) <= 0 Then
            exrate.Text = 1
        End If
        For dtRow As Integer = 0 To DataGridView1.Rows.Count - 1 Step 1
            DataGridView1.Rows(dtRow).Cells("exrate").Value = Val(exrate.Text)
            ' Reads the exrate cell written on the line above, so the two lines must stay in this
            ' order. The result is rounded to 2 places.
            DataGridView1.Rows(dtRow).Cells("AMOUNT").Value = Math.Round(Val(DataGridView1.Rows(dtRow).Cells("exrate").Value) * Val(DataGridView1.Rows(dtRow).Cells("CURRAMNT").Value), 2)
            ' Adds OTHRAMNT to the AMOUNT that has just been rounded, so NETAMNT must be computed
            ' after AMOUNT.
            DataGridView1.Rows(dtRow).Cells("NETAMNT").Value = Math.Round(Val(DataGridView1.Rows(dtRow).Cells("AMOUNT").Value) + Val(DataGridView1.Rows(dtRow).Cells("OTHRAMNT").Value), 2)
        Next
        Call RefrTotal()
    End Sub

    Private Sub DataGridView1_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellContentClick
    End Sub

    Private Sub cmdSwBranch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwBranch.Click
        Dim strNewBranch As String
        Dim dTbl As DataTable
        Dim intBrncCode As Integer
        Dim strBrncName As String

        ' VariantType.Empty is 0 and VariantType.Null is 1. A form in add mode, for example after
        ' cmdCopy, therefore ignores the branch button.
        If AddMode <= 0 Then
            ' A blank or whitespace-only result leaves the branch, the button text and the record
            ' state unchanged.
            strNewBranch = HelpShow("brancode", Me.Name, brancode.Text, "brancode", Val(brancode.Text), "")
            If Len(Trim(strNewBranch)) > 0 Then
                brancode.Text = strNewBranch
                ' Val keeps only a leading number, so a non-numeric code shows as 0 on the button.
                intBrncCode = Val(brancode.Text)
                strBrncName = ""
                dTbl = GetADBranches(brancode.Text)
                ' If no branch row comes back, or brandesc is null, the button shows the code with
                ' an empty name, for example "3 - ".
                If dTbl.Rows.Count > 0 Then
                    If IsDBNull(dTbl.Rows(0)("brandesc")) Then
                    Else
                        strBrncName = Trim(dTbl.Rows(0)("brandesc"))
                    End If
                End If
                cmdSwBranch.Text = intBrncCode & " - " & strBrncName

                ' Both values are reset to 0 before InitReco runs, so the reload starts with no
                ' current record and the form is not in add mode.
                AddMode = VariantType.Empty
                CurRec = VariantType.Empty

                Call InitReco()

            End If
        End If
    End Sub

    Private Sub cmdprnt2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Always brings the first tab forward. The voucher becomes a new one, with the "**NEW**"
    ''' placeholder and the current date and time, only when AddMode is Empty. In any other mode
    ''' this method only switches the tab and calls ActiForm.
    ''' </summary>
    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        Me.TabControl1.SelectedTab = TabPage1
        If AddMode = VariantType.Empty Then
            vochno.Text = "**NEW**"
            CurRec = VariantType.Empty
            vochdate.Value = Now()
            AddMode = VariantType.Null
        End If
        Call ActiForm()
    End Sub

    ''' <summary>
    ''' Returns the whole page as one string. It has a title block, a two-row header from the form
    ''' controls, a nine-column item table with one row per dtTable row in table order, a subtotal
    ''' row, and two signature lines.
    ''' </summary>
    Private Function BuildPrintoutHtml() As String
        Dim builder As New StringBuilder()
        builder.Append("<html xmlns='http://www.w3.org/1999/xhtml'>")
        builder.Append("<head>")
        builder.Append("<title>")
        builder.Append("</title>")
        builder.Append("<style>")
        builder.Append("p.ex1 {")
        builder.Append("padding-bottom: 25px;")
        builder.Append("}")
        builder.Append("</style>")
        builder.Append("</head>")
        builder.Append("<body>")
        builder.Append("<br />")
        builder.Append("<center><h1>" & scompnameprint & "</center></h1>")
        builder.Append("<center><h3>Import Purchase</center></h3>")
        builder.Append("</p>")
        builder.Append("</p>")
        ''start header
        builder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size:x-small;'>")
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top'>Vendor :</td>")
        builder.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append(corrcode.Text)
        builder.Append("</td>")
        builder.Append("<td width='90px' align='left' valign='top'>Document :</td>")
        builder.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append(vochtype.Text & " - " & vochno.Text)
        builder.Append("</td>")
        builder.Append("<td width='90px' align='right' valign='top'>Date :</td>")
        builder.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        ' The MMM part is the month abbreviation of the current culture.
        builder.Append(Format(vochdate.Value, "dd-MMM-yyyy"))
        builder.Append("</td>")
        builder.Append("</tr>")
        '''Second Line of Header
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td width='90px' align='left' valign='top'>Name :</td>")
        builder.Append("<td width='400px' align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append(corrdesc.Text)
        builder.Append("</td>")
        builder.Append("<td width='90px' align='left' valign='top'>VAT No.</td>")
        builder.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append(vatno.Text)
        builder.Append("</td>")
        ' The empty label and the empty bordered cell keep the second header row at six cells,
        ' matching the first row.
        builder.Append("<td width='90px' align='right' valign='top'></td>")
        builder.Append("<td width='120px' align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")
        builder.Append("</tr>")
        builder.Append("</table>")
        ''end header
        builder.Append("</p>")
        builder.Append("</p>")
        builder.Append("<table width='100%' align='center' border='1px' cellpadding='5' cellspacing='0' ")
        builder.Append("style='border: solid 1px Silver; font-size: x-small;'>")
        builder.Append("<tr align='center' valign='top'>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("S.No.")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Item_Code")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Item_Description")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Picture")
        builder.Append("</strong>")
        builder.Append("</td>")

        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Qty")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Unit_Price")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Disc%")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Net Price")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("<td align='center' valign='top' style='border: solid 1px blue;'>")
        builder.Append("<strong>")
        builder.Append("Amount")
        builder.Append("</strong>")
        builder.Append("</td>")
        builder.Append("</tr>")

        ' dtTable must already be assigned. With zero rows, the item table has only its heading
        ' row and the subtotal row.
        For iRow As Integer = 0 To dtTable.Rows.Count - 1 Step 1
            builder.Append("<tr align='left' valign='top'>")
            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            ' Append(Object) uses ToString, so a DBNull field prints as an empty cell instead of
            ' failing.
            builder.Append(dtTable.Rows(iRow).Item("tranno"))
            builder.Append("</td>")
            '---start Item_Code
            builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            builder.Append(dtTable.Rows(iRow).Item("itemcode"))
            builder.Append("</td>")

            '---start Item_Desc
            builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
            builder.Append(dtTable.Rows(iRow).Item("itemdesc"))
            ' The brand follows the description with no separator between them.
            builder.Append(dtTable.Rows(iRow).Item("itembrand"))
            builder.Append("</td>")
            ' The Picture column has no image to show: its cell stays empty.
            builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'></td>")

            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            builder.Append(dtTable.Rows(iRow).Item("qty"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            builder.Append(dtTable.Rows(iRow).Item("rate"))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            builder.Append(dtTable.Rows(iRow).Item("discpct"))
            builder.Append("</td>")
            '-- IF CONDITION
            Dim rate_less_disc As Double
            rate_less_disc = 0.0
            ' A null or zero discount keeps the rate unchanged. Otherwise the net price is the
            ' rate minus rate × calcDiv(discpct, 100). If that call gives 0.1 for a 10% discount,
            ' a rate of 250 nets 225. The result is rounded to 4 places on output.
            If IsDBNull(dtTable.Rows(iRow).Item("discpct")) Then
                rate_less_disc = Val(dtTable.Rows(iRow).Item("rate"))
            Else
                If Val(dtTable.Rows(iRow).Item("discpct")) <> 0 Then
                    rate_less_disc = Val(dtTable.Rows(iRow).Item("rate")) - (Val(dtTable.Rows(iRow).Item("rate")) * calcDiv(Val(dtTable.Rows(iRow).Item("discpct")), 100))
                Else
                    rate_less_disc = Val(dtTable.Rows(iRow).Item("rate"))
                End If
            End If
            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            builder.Append(Math.Round(rate_less_disc, 4))
            builder.Append("</td>")
            builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
            ' Shows the stored amount as it is. It is not recomputed from the quantity and the net
            ' price shown beside it.
            builder.Append(dtTable.Rows(iRow).Item("amount"))
            builder.Append("</td>")
            builder.Append("</tr>")
        Next

        ' The subtotal row has seven empty cells, then the label under Net Price and the value
        ' under Amount, so it stays aligned with the nine heading cells.
        builder.Append("<tr align='left' valign='top'>")
        builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")
        '---start Item_Code
        builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")

        '---start Item_Desc
        builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")

        builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")


        builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")
        builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        builder.Append("</td>")
        builder.Append("<td align='left' valign='top' style='border: solid 1px blue;'>")
        builder.Append("Sub Total : ")
        builder.Append("</td>")

        builder.Append("<td align='right' valign='top' style='border: solid 1px blue;'>")
        ' Takes the total from the tamount control, not from the printed rows. Non-numeric text
        ' gives 0, and the value is rounded to 2 places.
        builder.Append(Math.Round(Val(tamount.Text), 2))
        builder.Append("</td>")
        builder.Append("</tr>")

        builder.Append("</table>")
        builder.Append("<br />")
        builder.Append("<br />")
        builder.Append("<br />")
        builder.Append("<br />")
        ' Two columns, each with a rule above its label, give the Accounts and Sales signature
        ' spaces.
        builder.Append("<table width='100%' align='center' cellpadding='5' cellspacing='0' style='font-size: small;'>")
        builder.Append("<tr align='center' valign='top'>")
        builder.Append("<td width='200px' align='left' valign='top' ><hr style='border: 1px solid black;'/></td>")
        builder.Append("<td width='200px' align='right' valign='top' ><hr style='border: 1px solid black;'/></td>")
        builder.Append("</tr>")
        builder.Append("<tr align='center' valign='top'>")
        builder.Append("<td width='200px' align='left' valign='top' >Accounts</td>")
        builder.Append("<td width='200px' align='right' valign='top' >Sales</td>")
        builder.Append("</tr>")
        builder.Append("</table>")
        builder.Append("<br />")
        builder.Append("<br />")
        builder.Append("</body>")
        builder.Append("</html>")

        Return builder.ToString()

    End Function

    Private Sub corrcode_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles corrcode.TextChanged
    End Sub

End Class
