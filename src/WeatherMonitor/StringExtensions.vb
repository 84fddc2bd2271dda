' Capitalizes the first letter of each space-separated word and leaves the other letters as they
' are.
Namespace WeatherMonitor
Public Module StringExtensions

    <System.Runtime.CompilerServices.Extension> _
    Public Function ToUpperFirstLetter(ByVal source As String) As String
        If String.IsNullOrEmpty(source) Then
            Return String.Empty
        End If

        Dim s As String = String.Empty
        For Each word As String In source.Split(" "c)
            If String.IsNullOrEmpty(word) Then
                Continue For
            End If
            Dim letters As Char() = word.ToCharArray()
            ' upper case the first char
            letters(0) = Char.ToUpper(letters(0))
            ' build a new word from the changed char array
            Dim newWord As New String(letters)
            ' Each word gains a leading space, so "new  york" becomes " New York". The empty piece
            ' between the two spaces is skipped.
            s += " " + newWord
        Next
        Return s
    End Function
End Module
End Namespace
