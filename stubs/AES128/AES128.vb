' Replacement for the maker's AES helper AES128 (not to be had): one AES-128 block as 32 hex characters,
' handed on to System.Security.Cryptography (ECB, no padding).
' ProKey and ELS2Key are STAND-IN VALUES: the maker's two key values are not in the repository, so data
' written with the maker's keys (master cards, device keys) can't be read with these, and vice versa.
Imports System.Security.Cryptography

Public Class AES128
    Private Const ProKey32 As String = "5354414E442D494E2050524F4B455921"  ' stand-in ("STAND-IN PROKEY!")
    Private Const ELS2Key32 As String = "5354414E442D494E20454C53324B4559" ' stand-in ("STAND-IN ELS2KEY")

    ''' <summary>The product key: 32 hex characters, or with asHex = False 16 characters of one byte each.</summary>
    Public Function ProKey(Optional ByVal asHex As Boolean = True) As String
        If asHex Then Return ProKey32
        Dim s As String = ""
        For Each b As Byte In HexToBytes(ProKey32)
            s = s & Chr(b)
        Next
        Return s
    End Function

    ''' <summary>The key of the ELS2 device keys, 32 hex characters.</summary>
    Public ReadOnly Property ELS2Key() As String
        Get
            Return ELS2Key32
        End Get
    End Property

    ''' <summary>Encrypts one block: 32 hex characters with a key of 32 hex characters.</summary>
    Public Function Encrypt4_32(ByVal data32 As String, ByVal key32 As String) As String
        Return Crypt(data32, key32, True)
    End Function

    ''' <summary>Decrypts one block: 32 hex characters with a key of 32 hex characters.</summary>
    Public Function Decrypt4_32(ByVal data32 As String, ByVal key32 As String) As String
        Return Crypt(data32, key32, False)
    End Function

    Private Function Crypt(ByVal data32 As String, ByVal key32 As String, ByVal encrypt As Boolean) As String
        Using aes As Aes = Aes.Create()
            aes.Mode = CipherMode.ECB
            aes.Padding = PaddingMode.None
            aes.Key = HexToBytes(key32)
            Dim t As ICryptoTransform = If(encrypt, aes.CreateEncryptor(), aes.CreateDecryptor())
            Return BitConverter.ToString(t.TransformFinalBlock(HexToBytes(data32), 0, 16)).Replace("-", "")
        End Using
    End Function

    Private Shared Function HexToBytes(ByVal hex As String) As Byte()
        Dim b(Len(hex) \ 2 - 1) As Byte
        For i As Integer = 0 To b.Length - 1
            b(i) = Convert.ToByte(hex.Substring(2 * i, 2), 16)
        Next
        Return b
    End Function
End Class
