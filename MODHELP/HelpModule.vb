''' <summary>The lookups that the screens open on a code field, a button or F2.</summary>
Public Module HelpModule

    ''' <summary>
    ''' Lists the rows for the code (vochno, acctcode, brancode, locacode, itemcode, refitemcode,
    ''' unitcode) in a modal window. The row picked by double-click or Enter gives the value of its
    ''' column returnField; Esc, closing the window or an unknown code give "". For vochno, filter
    ''' is the voucher type.
    ''' </summary>
    Public Function HelpShow(ByVal code As String, ByVal formName As String, ByVal filter As String, ByVal returnField As String, ByVal branch As Object, ByVal extra As String) As String
        Dim sql As String
        Select Case LCase(code)
            Case "vochno"
                sql = "select vochno,vochdate,corrcode,corrdesc from glmast" & sYearTag & " where brancode=@p0 and vochtype=@p1 order by vochno"
            Case "acctcode"
                sql = "select acctcode,acctdesc from glaccts" & sYearTag & " where brancode=@p0 and (iscancel is null or iscancel<=0) order by acctcode"
            Case "brancode"
                sql = "select brancode,brandesc from adbranches order by brancode"
            Case "locacode"
                sql = "select locacode,locadesc from icloca" & sYearTag & " where brancode=@p0 and (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) order by locacode"
            Case "itemcode", "refitemcode"
                sql = "select itemcode,refitemcode,itemdesc,pkngunit from icitems" & sYearTag & " where (iscancel is null or iscancel<=0) and (inactive is null or inactive<=0) order by " & LCase(code)
            Case "unitcode"
                sql = "select unitcode,unitdesc from icunits order by unitcode"
            Case Else
                Return ""
        End Select
        Using lookup As New HelpForm(getdata(dsnCompType, dsnCompStr, sql, Val(branch), filter))
            If lookup.ShowDialog() = DialogResult.OK AndAlso lookup.Grid.CurrentRow IsNot Nothing Then
                Return Convert.ToString(CType(lookup.Grid.CurrentRow.DataBoundItem, DataRowView)(returnField))
            End If
        End Using
        Return ""
    End Function

End Module

Friend Class HelpForm
    Inherits Form

    Friend ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .SelectionMode = DataGridViewSelectionMode.FullRowSelect, .MultiSelect = False}

    Public Sub New(ByVal rows As DataTable)
        Text = "Lookup"
        StartPosition = FormStartPosition.CenterParent
        Size = New Size(600, 400)
        Grid.DataSource = rows
        Controls.Add(Grid)
        AddHandler Grid.CellDoubleClick, Sub() DialogResult = DialogResult.OK
    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Enter
                DialogResult = DialogResult.OK
            Case Keys.Escape
                DialogResult = DialogResult.Cancel
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        Return True
    End Function

End Class
