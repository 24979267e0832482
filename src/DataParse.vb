''' <summary>
''' Splits one line of a data file into its words.
''' </summary>
Public Class DataParse

    ''' <summary>
    ''' Splits on any of the delimiters and drops the empty words that runs of them leave.
    ''' </summary>
    Public Shared Function ParseLine(ByVal line As String, ByVal delimiters() As Char) As String()
        Return line.Split(delimiters, StringSplitOptions.RemoveEmptyEntries)
    End Function
End Class
