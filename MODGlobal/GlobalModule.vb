''' <summary>
''' The session values that the screens read: the company database, the user and the rights, the
''' branch and voucher type, and the display settings. The start fills them from App.config.
''' </summary>
Public Module GlobalModule
    Public dsnCompType As String = ""
    Public dsnCompStr As String = ""
    Public sYearTag As String = ""
    Public sUserId As String = ""
    Public sAccess As String = ""
    Public sCompName As String = ""
    Public scompnameprint As String = ""
    Public sMenudesc As String = ""
    Public sBranCode As String = ""
    Public sFormpara As String = ""
    Public sLinkDoc As String = ""
    Public sComponentPath As String = ""
    Public sDTDefaultFMT As String = ""
    Public sDtQuery As String = ""
    Public sEdtdateAlow As Integer
    Public sReportLimitDays As Integer
    Public sQtyAlow As Integer
    Public sQtyCAlow As Integer
    Public sQtyPAlow As Integer
    Public Inv_Itembase As String = ""
End Module
