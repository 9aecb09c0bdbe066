' Loads the item lines of one voucher into the form's grid and sends grid edits to the shared
' update routine. PopGridView clears the grid and calls SetupGridView. It then queries the
' year-tagged transaction table, joined to the location and item tables, for the branch, voucher
' type and number shown on the form, and adds one grid row per returned line that has an item
' code. The edit events act only when AddMode is 1 or more, and they pass the row to
' Datagridupdate1. Deleting a row recalculates totals through RefrTotal.
Imports ICServices.icclass
Imports IcTransactions.modtransaction
Imports ICServices
Imports System.Windows.Forms.DataGridView

Partial Public Class POUpdtIMP

#Region "Private"

    Private Sub PopGridView()


        DataGridView1.Rows.Clear()
        SetupGridView()



        ' The year tag picks which year's set of tables is read. The left joins keep transaction
        ' lines that have no matching location or item record, leaving those description columns
        ' null.
        mQuery = "select a.*,b.locadesc,c.itemdesc,c.refitemcode,c.pkngunit "

        mQuery &= "from ((ictran" & sYearTag & " a "
        mQuery &= "left join icloca" & sYearTag & " b on b.brancode=a.brancode and b.locacode=a.locacode) "
        mQuery &= "left join icitems" & sYearTag & " c on c.itemcode=a.itemcode) "

        mQuery &= "where a.brancode=" & Val(brancode.Text) & " "

        ' Backslashes and single quotes are doubled so the typed voucher values stay inside their
        ' string literals. The branch code goes through Val, so non-numeric text becomes 0.
        mQuery &= "and a.vochtype='" & Replace(Replace(Trim(vochtype.Text), "\", "\\"), "'", "''") & "' and a.vochno='" & Replace(Replace(Trim(vochno.Text), "\", "\\"), "'", "''") & "' "

        ' Ordering by tranno keeps the grid rows in line order.
        mQuery &= "order by a.brancode,a.vochtype,a.vochno,a.tranno "


        Dim dtitems As DataTable

        dtitems = getdata(dsnCompType, dsnCompStr, mQuery)

        Dim mrctr As Integer
        For mrctr = 0 To dtitems.Rows.Count - 1

            ' Lines with a null item code are skipped, but the serial number still comes from
            ' mrctr+1. If the second of three lines has no item, the grid shows serials 1 and 3.
            If Not IsDBNull(dtitems.Rows(mrctr)("itemcode")) Then

                ' Empty strings fill grid columns that are not loaded here. Null text columns
                ' become a single space and null numeric columns become 0, and every value is
                ' stored as a string in the array.
                Dim pNew As String() =
                        {
                         mrctr + 1,
                         IIf(IsDBNull(dtitems.Rows(mrctr)("locacode")), " ", dtitems.Rows(mrctr)("locacode")),
                         "",
                         IIf(IsDBNull(dtitems.Rows(mrctr)("itemcode")), " ", dtitems.Rows(mrctr)("itemcode")),
                         "",
                         IIf(IsDBNull(dtitems.Rows(mrctr)("refitemcode")), " ", dtitems.Rows(mrctr)("refitemcode")),
                         "",
                         IIf(IsDBNull(dtitems.Rows(mrctr)("itemdesc")), " ", dtitems.Rows(mrctr)("itemdesc")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("pkngunit")), " ", dtitems.Rows(mrctr)("pkngunit")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("qty")), 0, dtitems.Rows(mrctr)("qty")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("qtyc")), 0, dtitems.Rows(mrctr)("qtyc")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("qtyp")), 0, dtitems.Rows(mrctr)("qtyp")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("rate")), 0, dtitems.Rows(mrctr)("rate")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("curramnt")), 0, dtitems.Rows(mrctr)("curramnt")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("exrate")), 0, dtitems.Rows(mrctr)("exrate")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("amount")), 0, dtitems.Rows(mrctr)("amount")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("othramnt")), 0, dtitems.Rows(mrctr)("othramnt")),
                         IIf(IsDBNull(dtitems.Rows(mrctr)("netamnt")), 0, dtitems.Rows(mrctr)("netamnt"))
                        }

                DataGridView1.Rows.Add(pNew)

            End If


        Next


    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, _
                             ByVal e As DataGridViewDataErrorEventArgs) _
                             Handles DataGridView1.DataError

        ' Cancelling suppresses the grid's default error dialog when a cell value can't be
        ' converted.
        e.Cancel = True

    End Sub

    Private Sub DataGridView1_CellClick(ByVal sender As Object, _
                                ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick


        ' With AddMode below 1 the grid only displays lines, and clicks do nothing.
        If AddMode < 1 Then Exit Sub

        Datagridupdate1(e.RowIndex, False, False)


    End Sub

    Private Sub DataGridView1_CellEndEdit(ByVal sender As Object, _
                                    ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        If AddMode < 1 Then Exit Sub

        ' The third argument is True after an edit ends but False on a plain click. F2 passes True
        ' for both flags with row 0.
        Datagridupdate1(e.RowIndex, False, True)


    End Sub

    Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown

        If AddMode < 1 Then Exit Sub

        Select Case e.KeyCode

            Case Keys.F2

                Datagridupdate1(0, True, True)

        End Select


    End Sub

    Private Sub DataGridView1_UserDeletedRow(ByVal sender As Object, _
                                        ByVal e As DataGridViewRowEventArgs) Handles DataGridView1.UserDeletedRow

        ' Totals are recomputed once the grid has already dropped the row.
        RefrTotal()

    End Sub

#End Region


End Class
