''' <summary>
''' Holds a start and end index with their delimiter characters and a source number. The copy
''' constructor duplicates all five fields, and ToString joins them into one string.
''' </summary>
Public Class enclosing
    Public startIndex As Integer
    Public startChar As String
    Public endIndex As Integer
    Public endChar As String
    Public source As Integer

    ''' <summary>
    ''' Delimiters default to braces when the optional arguments are omitted.
    ''' </summary>
    Public Sub New(ByVal startIndex As Integer, ByVal endIndex As Integer, ByVal source As Integer, Optional ByVal startCharacter As String = "{", Optional ByVal endCharacter As String = "}")
        Me.startIndex = startIndex
        Me.startChar = startCharacter
        Me.source = source

        Me.endIndex = endIndex
        Me.endChar = endCharacter
    End Sub

    Public Sub New(ByVal existingEnclose As enclosing)
        Me.startIndex = existingEnclose.startIndex
        Me.startChar = existingEnclose.startChar
        Me.endIndex = existingEnclose.endIndex
        Me.endChar = existingEnclose.endChar
        Me.source = existingEnclose.source
    End Sub

    Public Overrides Function ToString() As String
        ' With default delimiters, start 3 and end 7 render as {3,7}; source is left out.
        Return Me.startChar & Me.startIndex.ToString & "," & _
               Me.endIndex.ToString & Me.endChar
    End Function

End Class
