''' <summary>Inventory services of the screens.</summary>
Public Class icclass

    ''' <summary>The icitems row of the item (itemcode, packsize, wtpunit and the rest).</summary>
    Public Shared Function GetItems(ByVal itemcode As String) As DataTable
        Return getdata(dsnCompType, dsnCompStr, "select * from icitems" & sYearTag & " where itemcode=@p0", itemcode)
    End Function

End Class
