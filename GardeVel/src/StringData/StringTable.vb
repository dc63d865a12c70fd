Namespace StringData
    ''' <summary>
    ''' The code's decoder of its own hidden strings. The encoded table it reads is not part of this
    ''' code, so it holds no text and every call raises an error.
    ''' </summary>
    Friend NotInheritable Class StringTable
        Friend Shared Function GetString(ByVal offset As Integer) As String
            Throw New InvalidOperationException("The encoded string table is not part of this code; string " & offset & " cannot be read.")
        End Function
    End Class
End Namespace
