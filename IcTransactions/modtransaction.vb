''' <summary>The ledger link of inventory vouchers: their lines in gltran.</summary>
Public Module modtransaction

    ''' <summary>
    ''' Rewrites the voucher's ledger lines from what was saved: a debit to the stock account
    ''' (adsetup.stckacct) of the item lines' net amount, a credit to the supplier (glmast.corrcode)
    ''' of the item lines' amount, and a credit to each extra-cost line's account of its amount.
    ''' Returns "" or the error message.
    ''' </summary>
    Public Function GenrGLLink(ByVal brancode As String, ByVal vochtype As String, ByVal vochno As String) As String
        Dim mErrMessage As String = RemoveGLLink(brancode, vochtype, vochno)
        If Len(mErrMessage) > 0 Then Return mErrMessage
        Dim stckacct As String = getitem(dsnCompType, dsnCompStr, "select max(stckacct) from adsetup")
        Dim insert As String = "insert into gltran" & sYearTag & "(brancode,vochtype,vochno,tranno,vochdate,acctcode,dramount,cramount) "
        Dim voucher As String = "from glmast" & sYearTag & " a join {0}" & sYearTag & " b on b.brancode=a.brancode and b.vochtype=a.vochtype and b.vochno=a.vochno " &
            "and (b.iscancel is null or b.iscancel<=0) and b.trantype='{1}' where a.brancode=@p0 and a.vochtype=@p1 and a.vochno=@p2 "
        Return exec_sql(dsnCompType, dsnCompStr,
            insert & "select a.brancode,a.vochtype,a.vochno,1,a.vochdate,@p3,sum(b.netamnt),0 " & String.Format(voucher, "ictran", "ITEMS") & "group by a.brancode,a.vochtype,a.vochno,a.vochdate;" &
            insert & "select a.brancode,a.vochtype,a.vochno,2,a.vochdate,a.corrcode,0,sum(b.amount) " & String.Format(voucher, "ictran", "ITEMS") & "group by a.brancode,a.vochtype,a.vochno,a.vochdate,a.corrcode;" &
            insert & "select a.brancode,a.vochtype,a.vochno,2+b.tranno,a.vochdate,b.acctcode,0,b.amount " & String.Format(voucher, "ictranaccts", "ACCOUNTS"),
            Val(brancode), vochtype, vochno, stckacct)
    End Function

    ''' <summary>Deletes the voucher's ledger lines. Returns "" or the error message.</summary>
    Public Function RemoveGLLink(ByVal brancode As String, ByVal vochtype As String, ByVal vochno As String) As String
        Return exec_sql(dsnCompType, dsnCompStr, "delete from gltran" & sYearTag & " where brancode=@p0 and vochtype=@p1 and vochno=@p2", Val(brancode), vochtype, vochno)
    End Function

End Module
