''' <summary>
''' One message queued by WriteLine and printed by Write_toTextbox on the UI thread.
''' </summary>
Public Class debug_details
    Public line As String = ""
    Public newline As Boolean = True
    ''' <summary>
    ''' 1 is the scraper log, 2 is saved files and 3 is ignored items and errors.
    ''' </summary>
    Public screen As Integer = 1
End Class
