' Cancels an existing document after a posting-period check and a Yes/No prompt. It sets
' iscancel=1 on the matching ictran, ictranaccts and glmast rows of the current year tables, then
' removes the ledger link. Each later step runs only while mErrMessage is still blank. On success
' the form is reset through InitReco; on failure the error is shown in txtMessage.
Imports MySql.Data
Imports MySql.Data.MySqlClient
Partial Public Class POUpdtIMP

    ''' <summary>
    ''' Used as an error counter, where VariantType.Empty is the zero value and each failed check
    ''' adds 1.
    ''' </summary>
    Dim misErrors As VariantType
    Private mErrMessage As String

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click

        Dim lDocDate As Date
        Dim LastPostdate As String
        Dim iAns As Object

        TabControl1.SelectedTab = TabPage1

        ' Cancelling only applies to a loaded record, not to one being added.
        If AddMode = VariantType.Empty Then

            lDocDate = vochdate.Value

            misErrors = VariantType.Empty

            ' Gets the latest posted date from adsetup. A null or blank result skips the period
            ' check.
            LastPostdate = DBFunctions.getitem(dsnCompType, dsnCompStr, "select max(postdate) as postdate from adsetup ")

            If IsDBNull(LastPostdate) Then
            Else
                If Len(Trim(LastPostdate)) <= 0 Then
                Else
                    ' Compares formatted text, so the order depends on sDtQuery. A document dated
                    ' on the last posted date itself is blocked because the test is <=.
                    If Format(lDocDate, sDtQuery) <= Trim(LastPostdate) Then
                        iAns = MsgBox("Cannot delete transactions in Posted Period", , "WARNING")
                        misErrors = misErrors + 1
                    End If
                End If
            End If

            If misErrors > 0 Then
                Exit Sub
            End If

            iAns = MsgBox("Are You Sure, Cancel this document ?", MsgBoxStyle.YesNo, "Question")
            If iAns = MsgBoxResult.Yes Then

                misErrors = VariantType.Empty
                mErrMessage = ""

                mQuery = "Update ictran" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                ' Matches on document type, number and branch. Val turns non-numeric branch text
                ' into 0.
                mQuery = mQuery & "Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                mErrMessage = DBFunctions.exec_sql(dsnCompType, dsnCompStr, mQuery)

                mQuery = "Update ictranaccts" & sYearTag & " set "
                mQuery = mQuery & "iscancel=1 "
                mQuery = mQuery & "Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                ' Runs only when the ictran update succeeded, so an ictran error is kept and glmast
                ' stays as it is.
                If Len(Trim(mErrMessage)) <= 0 Then mErrMessage = DBFunctions.exec_sql(dsnCompType, dsnCompStr, mQuery)

                If Len(Trim(mErrMessage)) <= 0 Then

                    ' Only glmast records who cancelled the document and when, to the minute.
                    mQuery = "Update glmast" & sYearTag & " set "
                    mQuery = mQuery & "iscancel=1,"
                    mQuery = mQuery & "cancuser='" & sUserId & "',"
                    mQuery = mQuery & "cancdttm='" & Format(Now, "yyyy/MM/dd HH:mm") & "' "
                    mQuery = mQuery & "Where vochtype='" & MySqlHelper.EscapeString(vochtype.Text) & "' and vochno='" & MySqlHelper.EscapeString(vochno.Text) & "' and brancode=" & Val(brancode.Text) & " "
                    mErrMessage = DBFunctions.exec_sql(dsnCompType, dsnCompStr, mQuery)

                End If

                ' The ledger link is removed only when the updates above reported no error.
                If Len(Trim(mErrMessage)) <= 0 Then Call RemoveGLLink(brancode.Text, vochtype.Text, vochno.Text)

                ' On failure the document number and mode stay as they are, so the user can see
                ' and retry the same document.
                If Len(Trim(mErrMessage)) > 0 Then
                    misErrors = misErrors + 1
                    txtMessage.Text = mErrMessage
                    MsgBox("Deletion Failed ...... " & Trim(mErrMessage))
                Else
                    MsgBox("Document Deletion/Cancelled Seccessfully!")

                    ' Clears the number and both mode flags before InitReco, so the form returns
                    ' to an empty state.
                    vochno.Text = ""

                    AddMode = VariantType.Empty
                    CurRec = VariantType.Empty

                    InitReco()

                End If

            End If

        End If

    End Sub

End Class
