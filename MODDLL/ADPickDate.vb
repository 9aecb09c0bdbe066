''' <summary>
''' A month calendar: picking a day sets sPickDate and SelectPickDate and closes the window.
''' Closing it otherwise leaves SelectPickDate as the caller set it.
''' </summary>
Public Class ADPickDate
    Inherits Form

    Private WithEvents Calendar As New MonthCalendar With {.MaxSelectionCount = 1}

    Public Sub New()
        Text = "Pick Date"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterParent
        Controls.Add(Calendar)
        ClientSize = Calendar.Size
    End Sub

    Private Sub Calendar_DateSelected(ByVal sender As Object, ByVal e As DateRangeEventArgs) Handles Calendar.DateSelected
        sPickDate = e.Start
        SelectPickDate = True
        Close()
    End Sub

End Class
