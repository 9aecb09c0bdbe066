''' <summary>Report helpers of the screens.</summary>
Public Module RPTLIBModule

    ''' <summary>
    ''' Writes the grid to the file as comma-separated text: a line of the visible columns' headers,
    ''' then a line for each row with their values. A value holding a comma or a quote is quoted.
    ''' </summary>
    Public Sub ExportToCsV(ByVal grid As DataGridView, ByVal fileName As String)
        Dim columns As List(Of DataGridViewColumn) = grid.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        Using writer As New IO.StreamWriter(fileName)
            writer.WriteLine(String.Join(",", columns.Select(Function(c) CsvField(c.HeaderText))))
            For Each row As DataGridViewRow In grid.Rows
                If Not row.IsNewRow Then writer.WriteLine(String.Join(",", columns.Select(Function(c) CsvField(Convert.ToString(row.Cells(c.Index).Value)))))
            Next
        End Using
    End Sub

    Private Function CsvField(ByVal text As String) As String
        If text.Contains(",") OrElse text.Contains("""") Then Return """" & text.Replace("""", """""") & """"
        Return text
    End Function

End Module
