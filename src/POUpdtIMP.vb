' Drives a voucher form that shows and edits one glmast header record, chosen by branch, voucher
' type and number, with fields for correspondent account, PO, LC, reference, currency, rate and
' VAT number. The form's mode is held in two shared fields, AddMode and CurRec, which hold
' VariantType.Empty (0) or VariantType.Null (1): AddMode 1 means adding or editing, and CurRec 1
' means a record was found. Load sets the branch and type, then calls InitReco. InitReco settles
' CurRec, RefrForm fills or clears the fields from it, and ActiForm with ButtRefr unlock fields
' and toolbar buttons to match. New and Edit change AddMode and rerun parts of that chain.
Imports System
Imports System.data
Imports System.data.sqlclient
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Public Class POUpdtIMP

    Friend WithEvents cmdCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents pono As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lcno As System.Windows.Forms.TextBox
    Friend WithEvents brancode As System.Windows.Forms.TextBox
    Friend WithEvents refno As System.Windows.Forms.TextBox
    Friend WithEvents h_corrcode As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents corrcode As System.Windows.Forms.TextBox
    Friend WithEvents corrdesc As System.Windows.Forms.TextBox
    Friend WithEvents linkvochno As System.Windows.Forms.TextBox
    Friend WithEvents isCancel As System.Windows.Forms.Label
    Friend WithEvents vochdate As System.Windows.Forms.DateTimePicker
    Friend WithEvents vochtype As System.Windows.Forms.TextBox
    Friend WithEvents vochno As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents vatno As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Turns Enter into Tab on the listed control types so Enter moves to the next field, and
    ''' returns True so the Enter itself is consumed. All other keys and controls go to the base
    ''' handler.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean

        ' The key is read from the message's WParam rather than keyData, so modifier bits that
        ' keyData would carry do not affect the match.
        Dim tWParam As Integer = msg.WParam.ToInt32
        Dim nWParam As System.Windows.Forms.Keys = tWParam
        Dim mbSetFocus As Boolean

        Select Case nWParam
            Case Keys.Enter
                Select Case ActiveControl.GetType.Name.Trim.ToUpper
                    Case "NumericUpDown".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "TextBox".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "RadioButton".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "DateTimePicker".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "ComboBox".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "Checkbox".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    Case "TabControl".ToUpper
                        SendKeys.Send("{tab}")
                        mbSetFocus = True
                    ' This case is empty, so mbSetFocus stays False and the base handler is not
                    ' called for Enter here.
                    Case "Splitcontainer".ToUpper

                    Case Else
                        mbSetFocus = MyBase.ProcessCmdKey(msg, keyData)
                End Select
            Case Else
                mbSetFocus = MyBase.ProcessCmdKey(msg, keyData)
        End Select

        Return mbSetFocus
    End Function

    Private Sub POUpdtIMP_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FileVersion As Object
        Dim sVersion As String = ""
        ' The version shown in the caption comes from the assembly's own dll in sComponentPath. If
        ' that file is absent, sVersion stays empty and the caption ends in "Rel. ".
        Dim strFileName As String = Me.GetType.Assembly.GetName.Name
        strFileName += ".dll"

        If File.Exists(sComponentPath & "\" & strFileName) Then
            FileVersion = FileVersionInfo.GetVersionInfo(sComponentPath & "\" & strFileName)
            sVersion = FileVersion.FileVersion.ToString
        End If
        Me.Text = sMenudesc & " @ " & sCompName & " (" & sUserId & ") Rel. " & sVersion

        ' Each position of sAccess is one permission flag. For example, "1101" allows add, edit
        ' and print but not delete. A position past the end of the string yields "", which counts
        ' as not allowed.
        AlowAdd = (Mid$(sAccess, 1, 1) = "1")
        AlowEdt = (Mid$(sAccess, 2, 1) = "1")
        AlowDel = (Mid$(sAccess, 3, 1) = "1")
        AlowPrnt = (Mid$(sAccess, 4, 1) = "1")

        CurRec = VariantType.Empty
        AddMode = VariantType.Empty
        brancode.Text = sBranCode
        vochtype.Text = sFormpara
        mCurrDate = Now
        Me.KeyPreview = True
        cmdSwBranch.Visible = True
        CurRec = VariantType.Empty
        AddMode = VariantType.Empty

        ' A linked document number is placed in vochno so that InitReco looks it up and opens that
        ' voucher. Otherwise RefrRows clears vochno, and InitReco skips the lookup.
        If Not Len(Trim(sLinkDoc)) = 0 Then
            TabControl1.SelectedTab = TabPage1
            vochno.Text = sLinkDoc
            ' The branch button shows the numeric branch code and its description, for example "3
            ' - Main". The description stays blank when no branch row or a null brandesc is
            ' returned.
            Dim mbranch As Integer = Val(brancode.Text)
            Dim mBranName As String = ""
            Dim dt As DataTable
            dt = GetADBranches(brancode.Text)
            If dt.Rows.Count > 0 Then
                If IsDBNull(dt.Rows(0).Item("brandesc")) Then
                Else
                    mBranName = Trim(dt.Rows(0).Item("brandesc"))
                End If
            End If
            cmdSwBranch.Text = mbranch & " - " & mBranName
        Else
            Dim mbranch As Integer = Val(brancode.Text)
            Dim mBranName As String = ""
            Dim dt As DataTable
            dt = GetADBranches(brancode.Text)
            If dt.Rows.Count > 0 Then
                If IsDBNull(dt.Rows(0).Item("brandesc")) Then
                Else
                    mBranName = Trim(dt.Rows(0).Item("brandesc"))
                End If
            End If
            cmdSwBranch.Text = mbranch & " - " & mBranName

            RefrRows()
        End If
        ' AddMode is reset just before InitReco, because InitReco only looks up a record when
        ' AddMode is Empty.
        AddMode = VariantType.Empty
        InitReco()
    End Sub

    Private Sub RefrRows()
        vochno.Text = ""
    End Sub
    ''' <summary>
    ''' Decides whether the voucher in vochno exists. In browse mode it resets CurRec to 0, then
    ''' sets it to 1 only if glmast has a matching row. In add mode the lookup is skipped, so CurRec
    ''' keeps what the caller set. It always ends by refreshing the fields and then the controls.
    ''' </summary>
    Private Sub InitReco()
        Dim dt As DataTable
        If AddMode = VariantType.Empty Then
            CurRec = VariantType.Empty
            AddMode = VariantType.Empty
            If Not Len(Trim(vochno.Text)) = 0 Then
                mQuery = "select a.* "
                ' sYearTag is appended to the table name, so the lookup reads the table for the
                ' current year tag. Single quotes in the type and number are doubled so they stay
                ' inside the string literals.
                mQuery = mQuery & "from glmast" & sYearTag & " a "
                mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
                mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                dt = getdata(dsnCompType, dsnCompStr, mQuery)
                If dt.Rows.Count >= 1 Then
                    CurRec = VariantType.Null
                End If
            End If
        End If
        RefrForm()
        ActiForm()
    End Sub
    ''' <summary>
    ''' Clears the header fields whenever the form is browsing or starting a new voucher. In browse
    ''' mode with CurRec 1 it then reloads them from glmast. In edit mode (AddMode 1, CurRec 1) the
    ''' fields keep their current values.
    ''' </summary>
    Private Sub RefrForm()
        Dim dt As DataTable
        If AddMode = VariantType.Empty Or (AddMode = VariantType.Null And CurRec = VariantType.Empty) Then
            Me.isCancel.Visible = False
            txtMessage.Text = ""
            corrcode.Text = ""
            corrdesc.Text = ""
            lcno.Text = ""
            pono.Text = ""
            refno.Text = ""
            tqty.Text = 0
            tamount.Text = 0
            tnetamnt.Text = 0
            doccurrency.Text = "USD"
            exrate.Text = 0
            vatno.text = ""
            ' In browse mode with no record, the fields stay cleared and vochno is left as typed.
            ' Only add mode shows "**NEW**" and today's date.
            If CurRec <= 0 Then
                If AddMode = VariantType.Null Then
                    vochno.Text = "**NEW**"
                    vochdate.Value = Format(mCurrDate, sDTDefaultFMT)
                End If
            Else
                If Not Len(Trim(vochno.Text)) = 0 Then
                    mQuery = "select a.* "
                    mQuery = mQuery & "from glmast" & sYearTag & " a "
                    mQuery = mQuery & "where a.brancode=" & Val(brancode.Text) & " "
                    mQuery = mQuery & "and a.vochtype='" & Replace(Trim(vochtype.Text), "'", "''") & "' and a.vochno='" & Replace(Trim(vochno.Text), "'", "''") & "' "
                    mQuery = mQuery & "order by a.brancode,a.vochtype,a.vochno "
                    dt = getdata(dsnCompType, dsnCompStr, mQuery)
                    If dt.Rows.Count >= 1 Then
                        ' The cancelled label is shown only when iscancel is non-null and greater
                        ' than zero. That label later disables Edit, Delete and Preview in
                        ' ButtRefr.
                        Me.isCancel.Visible = IIf(IsDBNull(dt.Rows(0).Item("iscancel")), False, IIf(dt.Rows(0).Item("iscancel") <= 0, False, True))
                        vochno.Text = IIf(IsDBNull(dt.Rows(0).Item("vochno")), "", dt.Rows(0).Item("vochno"))
                        vochdate.Value = Format(dt.Rows(0).Item("vochdate"), sDTDefaultFMT)
                        corrcode.Text = IIf(IsDBNull(dt.Rows(0).Item("corrcode")), "", dt.Rows(0).Item("corrcode"))
                        refno.Text = IIf(IsDBNull(dt.Rows(0).Item("refno")), "", dt.Rows(0).Item("refno"))
                        ' Null lcno, pono, doccurrency and exrate leave the cleared defaults in
                        ' place, such as "USD" and 0. A null vatno is set to "" explicitly.
                        If IsDBNull(dt.Rows(0).Item("lcno")) Then
                        Else
                            lcno.Text = dt.Rows(0).Item("lcno")
                        End If
                        If IsDBNull(dt.Rows(0).Item("pono")) Then
                        Else
                            pono.Text = dt.Rows(0).Item("pono")
                        End If
                        If IsDBNull(dt.Rows(0).Item("doccurrency")) Then
                        Else
                            doccurrency.Text = dt.Rows(0).Item("doccurrency")
                        End If
                        If IsDBNull(dt.Rows(0).Item("exrate")) Then
                        Else
                            exrate.Text = Val(dt.Rows(0).Item("exrate"))
                        End If
                        If IsDBNull(dt.Rows(0).Item("vatno")) Then
                            vatno.Text = ""
                        Else
                            vatno.Text = dt.Rows(0).Item("vatno")
                        End If

                    End If
                End If
            End If
        End If

        ' The account description is looked up again in every mode, so it follows whatever
        ' corrcode holds after the branches above.
        corrdesc.Text = ""
        mQuery = "Select acctdesc from glaccts" & sYearTag & " where brancode=" & Val(brancode.Text) & " and acctcode='" & Replace(corrcode.Text, "'", "''") & "' "
        dt = getdata(dsnCompType, dsnCompStr, mQuery)
        If dt.Rows.Count >= 1 Then corrdesc.Text = IIf(IsDBNull(dt.Rows(0).Item("acctdesc")), "", dt.Rows(0).Item("acctdesc"))


        ' The grids and totals are refreshed only after the header fields are set, so they see the
        ' current voucher number and mode.
        PopGridView()
        PopGridView2()
        RefrTotal()
    End Sub
    ''' <summary>
    ''' Locks or unlocks editing according to AddMode. Fields and grid buttons become editable only
    ''' when AddMode is at least 1.
    ''' </summary>
    Private Sub ActiForm()

        TabControl1.SelectedTab = TabPage1
        ' The date can be changed only while adding or editing, and only when sEdtdateAlow is at
        ' least 1.
        If AddMode >= 1 And sEdtdateAlow >= 1 Then
            vochdate.Enabled = True
        Else
            vochdate.Enabled = False
        End If
        corrcode.ReadOnly = (AddMode < 1)
        h_corrcode.Enabled = (AddMode >= 1)
        corrdesc.ReadOnly = (AddMode < 1)
        pono.ReadOnly = (AddMode < 1)
        lcno.ReadOnly = (AddMode < 1)
        refno.ReadOnly = (AddMode < 1)
        doccurrency.ReadOnly = (AddMode < 1)
        exrate.ReadOnly = (AddMode < 1)
        vatno.ReadOnly = (AddMode < 1)
        Me.DataGridView1.ReadOnly = (AddMode < 1)
        BAdd1.Enabled = (AddMode >= 1)
        BDel1.Enabled = (AddMode >= 1)
        Me.DataGridView2.ReadOnly = (AddMode < 1)
        BAdd2.Enabled = (AddMode >= 1)
        BDel2.Enabled = (AddMode >= 1)

        ButtRefr()
        ' Panel1 stays enabled in both modes. Only its colour shows whether the form is browsing
        ' (grey) or editing.
        If AddMode = VariantType.Empty Then
            Panel1.Enabled = True
            Panel1.BackColor = Color.LightGray
        Else
            Panel1.Enabled = True
            Panel1.BackColor = Color.Transparent
            If vochdate.Enabled Then vochdate.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Disables every toolbar button except Exit, then re-enables them for the mode. In add or edit
    ''' mode only Save and Revert come back.
    ''' </summary>
    Private Sub ButtRefr()

        cmdNew.Enabled = False
        cmdEdt.Enabled = False
        cmdDel.Enabled = False
        cmdSav.Enabled = False
        cmdRev.Enabled = False
        cmdExt.Enabled = True
        cmdPrvw.Enabled = False
        cmdPrev.Enabled = False
        cmdNext.Enabled = False
        cmdCopy.Enabled = False
        cmdSwBranch.Enabled = False
        If AddMode = VariantType.Empty Then
            cmdSwBranch.Enabled = True
            cmdNew.Enabled = AlowAdd
            ' Edit, Delete and Preview need both the permission flag and a loaded voucher that is
            ' not cancelled. For example, with AlowEdt True, CurRec 1 and the cancelled label
            ' visible, Edit stays off, while Copy stays on because it checks only CurRec.
            cmdEdt.Enabled = (AlowEdt And (CurRec > 0 And Not isCancel.Visible))
            cmdDel.Enabled = (AlowDel And (CurRec > 0 And Not isCancel.Visible))
            cmdPrvw.Enabled = (AlowPrnt And (CurRec > 0 And Not isCancel.Visible))
            cmdCopy.Enabled = (CurRec > 0)
            cmdSav.Enabled = False
            cmdRev.Enabled = False
            cmdExt.Enabled = True
            cmdPrev.Enabled = True
            cmdNext.Enabled = True
        Else
            cmdSav.Enabled = True
            cmdRev.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Works only from browse mode. Setting AddMode to 1 and CurRec to 0 makes InitReco skip the
    ''' lookup, so RefrForm clears the fields and shows "**NEW**" with the current date.
    ''' </summary>
    Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = VariantType.Empty Then
            AddMode = VariantType.Null
            CurRec = VariantType.Empty
            InitReco()
        Else

        End If
    End Sub

    ''' <summary>
    ''' Switches to edit mode while keeping the loaded values. Only ActiForm is called, not
    ''' RefrForm, so nothing is cleared or reloaded and CurRec stays 1. The Edit button is enabled
    ''' only when a record is loaded.
    ''' </summary>
    Private Sub cmdEdt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEdt.Click
        TabControl1.SelectedTab = TabPage1
        If AddMode = VariantType.Empty Then AddMode = VariantType.Null
        ActiForm()
    End Sub

End Class
