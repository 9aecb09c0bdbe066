''' <summary>Safe division and the voucher checks that Save relies on.</summary>
Public Module UTILModule

    ''' <summary>dividend / divisor, and 0 when the divisor is 0.</summary>
    Public Function calcDiv(ByVal dividend As Double, ByVal divisor As Double) As Double
        If divisor = 0 Then Return 0
        Return dividend / divisor
    End Function

    ''' <summary>
    ''' False when the date is on or before the last posted date (max of adsetup.postdate, compared
    ''' in the sDtQuery layout); True otherwise, and when no period is posted.
    ''' </summary>
    Public Function ChckPerd(ByVal docDate As Date) As Boolean
        Dim lastPostdate As String = Trim(getitem(dsnCompType, dsnCompStr, "select max(postdate) from adsetup"))
        Return Len(lastPostdate) = 0 OrElse Format(docDate, sDtQuery) > lastPostdate
    End Function

    ''' <summary>
    ''' A new voucher number: yyMM of the date and a 4-digit serial one above the highest number
    ''' with that prefix for the branch and voucher type.
    ''' </summary>
    Public Function ChckGLVno(ByVal docDate As Date, ByVal vochtype As String, ByVal brancode As String) As String
        Dim prefix As String = Format(docDate, "yyMM")
        Dim lastVochno As String = getitem(dsnCompType, dsnCompStr, "select max(vochno) from glmast" & sYearTag & " where brancode=@p0 and vochtype=@p1 and vochno like @p2", Val(brancode), vochtype, prefix & "____")
        Return prefix & Format(Val(Mid(lastVochno, 5)) + 1, "0000")
    End Function

End Module
