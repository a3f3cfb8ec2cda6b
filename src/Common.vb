Public Class Common
    ''' <summary>
    ''' The first length characters of a new GUID without dashes, for unique script keys.
    ''' </summary>
    Public Shared Function NewGUID(length As Integer) As String
        Return Guid.NewGuid.ToString("N").Substring(0, length)
    End Function
End Class
