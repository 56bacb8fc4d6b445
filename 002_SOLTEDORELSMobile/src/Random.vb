Imports System.Security.Cryptography

Public Module Random
    
    ''' <summary>
    ''' Generate a random string. Default Charset for hexadecimals.
    ''' </summary>
    ''' <param name="Length">Size of string</param>
    ''' <param name="charset">Chars used to create random string</param>
    Public Function RandomString(ByVal Length As Integer, Optional ByVal charset As String = "0123456789ABCDEF") As String
        Randomize()

        Dim myRand As String = ""

        While myRand.Length < Length
            ' Int truncates, so the position stays between 1 and Len(charset), and
            ' the While loop keeps going until the length is reached.
            myRand &= Mid(charset, CInt(Int(Rnd() * Len(charset))) + 1, 1)
        End While

        Return myRand
    End Function

    Private rng As RandomNumberGenerator

    ''' <summary>
    ''' Create Random Key for communication
    ''' </summary>
    Public Function CreateRandomKey() As String
        Dim buffer(31) As Byte

        ' The generator is created on first use and reused by later calls.
        If rng Is Nothing Then rng = RandomNumberGenerator.Create()

        ' Each of the 32 bytes adds one hex pair to the key.
        rng.GetBytes(buffer)

        Dim StrRandomKey As String = ""

        For Each byt As Byte In buffer
            StrRandomKey &= hex0(byt, 2)
        Next

        Return StrRandomKey
    End Function

End Module
