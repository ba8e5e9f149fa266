Namespace Passwordstate

    ''' <summary>
    ''' Makes random passwords from a cryptographic random source.
    ''' </summary>
    Public Class RandomPassword

        Private Shared ReadOnly RandomSource As New System.Security.Cryptography.RNGCryptoServiceProvider()

        ''' <summary>
        ''' A password whose length lies from MinimumLength to MaximumLength and whose characters
        ''' come from the character sets that the six Use switches turn on; an empty string when
        ''' none is on. The arguments named by their place and type have no role that the page's
        ''' call shows, and are taken but not used.
        ''' </summary>
        Public Shared Function Generate(ByVal Switch1 As Boolean, ByVal Switch2 As Boolean, ByVal MinimumLength As Integer, ByVal MaximumLength As Integer,
                                        ByVal UseLowercase As Boolean, ByVal UseUppercase As Boolean, ByVal UseDigits As Boolean,
                                        ByVal UseSymbols As Boolean, ByVal UseBrackets As Boolean, ByVal UseSpace As Boolean,
                                        ByVal Text11 As String, ByVal Switch12 As Boolean, ByVal Text13 As String, ByVal Number14 As Integer,
                                        ByVal Number15 As Integer, ByVal Text16 As String, ByVal Text17 As String, ByVal Number18 As Integer,
                                        ByVal Text19 As String, ByVal Switch20 As Boolean, ByVal Text21 As String) As String
            Dim characters As String = If(UseLowercase, "abcdefghijklmnopqrstuvwxyz", "") & If(UseUppercase, "ABCDEFGHIJKLMNOPQRSTUVWXYZ", "") &
                If(UseDigits, "0123456789", "") & If(UseSymbols, "!@#$%^&*-_=+;:,.?/~", "") & If(UseBrackets, "()[]{}<>", "") & If(UseSpace, " ", "")
            If characters.Length = 0 Then Return String.Empty

            Dim password As New System.Text.StringBuilder()
            Dim length As Integer = MinimumLength + RandomBelow(MaximumLength - MinimumLength + 1)
            For i As Integer = 1 To length
                password.Append(characters(RandomBelow(characters.Length)))
            Next
            Return password.ToString()
        End Function

        ''' <summary>
        ''' A uniformly random number from 0 to count - 1: draws that fall in the uneven remainder
        ''' of the 32-bit range are drawn again.
        ''' </summary>
        Private Shared Function RandomBelow(ByVal count As Integer) As Integer
            Dim bytes(3) As Byte
            Dim limit As Long = 4294967296L - (4294967296L Mod count)
            Dim value As Long
            Do
                RandomSource.GetBytes(bytes)
                value = BitConverter.ToUInt32(bytes, 0)
            Loop While value >= limit
            Return CInt(value Mod count)
        End Function

    End Class

End Namespace
