''' <summary>The report window: the caller sets WebBrowser1's DocumentText and shows it.</summary>
Public Class ShowHTMLRpt
    Inherits Form

    Public WithEvents WebBrowser1 As New WebBrowser With {.Dock = DockStyle.Fill}

    Public Sub New()
        Text = "Report"
        Size = New Size(900, 700)
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(WebBrowser1)
    End Sub

End Class
