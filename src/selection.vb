''' <summary>
''' A selection spans from (startIndex, startCharNum) to (endIndex, endCharNum).
''' </summary>
Public Class selection
    Public active As Boolean
    Public startIndex, endIndex, startCharNum, endCharNum As Integer
    Public copiedString As String

    Public Sub New()
        ' everything starts at zero for safety - could cause error if startCharNum > 0 and currIndex = 0
        active = False
        startIndex = 0
        startCharNum = 0
        endIndex = 0
        endCharNum = 0
        copiedString = ""
    End Sub

    ''' <summary>
    ''' Start and end are set to the same point, so the selection is empty until the end is moved.
    ''' </summary>
    Public Sub activate(ByVal currIndex As Integer, ByVal textCursor As Integer)
        active = True
        startIndex = currIndex
        startCharNum = textCursor
        endIndex = currIndex
        endCharNum = textCursor
    End Sub

End Class
