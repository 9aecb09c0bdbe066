''' <summary>Shared helpers of the screens: the date picker's result and the branch record.</summary>
Public Module DLLModule

    ''' <summary>True once ADPickDate has picked a day; sPickDate holds that day.</summary>
    Public SelectPickDate As Boolean
    Public sPickDate As Date

    ''' <summary>The adbranches row (brancode, brandesc) of the branch.</summary>
    Public Function GetADBranches(ByVal brancode As String) As DataTable
        Return getdata(dsnCompType, dsnCompStr, "select brancode,brandesc from adbranches where brancode=@p0", Val(brancode))
    End Function

End Module
