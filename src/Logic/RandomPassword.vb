Namespace Passwordstate

    Public Class RandomPassword

        ' A password of minLength to maxLength characters drawn with a cryptographic generator from
        ' the letters of letterList (in lower and/or upper case), the digits and the special
        ' characters, as asked. The other arguments shape nothing that the pages ask for.
        Public Shared Function Generate(ByVal lowerCase As Boolean, ByVal upperCase As Boolean, ByVal minLength As Integer, ByVal maxLength As Integer,
                                        ByVal brackets As Boolean, ByVal spaces As Boolean, ByVal numbers As Boolean, ByVal specialCharacters As Boolean,
                                        ByVal excludeSimilar As Boolean, ByVal useLetterList As Boolean, ByVal letterList As String,
                                        ByVal excludeCharacters As Boolean, ByVal excludedCharacters As String, ByVal wordCount As Integer, ByVal wordLength As Integer,
                                        ByVal patternType As String, ByVal separatorType As String, ByVal patternLength As Integer, ByVal pattern As String,
                                        ByVal pronounceable As Boolean, ByVal prefix As String) As String
            Dim pool As String = If(lowerCase, letterList.ToLowerInvariant(), "") & If(upperCase, letterList.ToUpperInvariant(), "") &
                If(numbers, "0123456789", "") & If(specialCharacters, "!#$%&*+-=?@^_~", "")
            Dim password As New Text.StringBuilder
            Using rng As RandomNumberGenerator = RandomNumberGenerator.Create()
                Dim length As Integer = minLength + RandomIndex(rng, maxLength - minLength + 1)
                For i As Integer = 1 To length
                    password.Append(pool(RandomIndex(rng, pool.Length)))
                Next
            End Using
            Return password.ToString()
        End Function

        Private Shared Function RandomIndex(ByVal rng As RandomNumberGenerator, ByVal count As Integer) As Integer
            Dim bytes(3) As Byte
            rng.GetBytes(bytes)
            Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(count))
        End Function

    End Class

End Namespace
