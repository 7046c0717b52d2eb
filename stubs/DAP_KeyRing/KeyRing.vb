' Replacement of DAP_KeyRing, an outside library that no registry serves. It holds only what the
' remote client and the console master call: RSA key pairs, RSA encryption of text of any length,
' and a password generator.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text

Public Class RsaKey
    Public Property Label As String
    ''' <summary>The key as RSA XML (&lt;RSAKeyValue&gt;…).</summary>
    Public Property Key As String
End Class

Public Class KeyPair
    Public Property PrivateKey As New RsaKey
    Public Property PublicKey As New RsaKey
End Class

Public Class PublicKeyGenerator
    ''' <summary>A fresh 1024-bit RSA key pair.</summary>
    Public Function MakeKeyPair() As KeyPair
        Using rsa As New RSACryptoServiceProvider(1024)
            Dim pair As New KeyPair
            pair.PrivateKey.Key = rsa.ToXmlString(True)
            pair.PublicKey.Key = rsa.ToXmlString(False)
            Return pair
        End Using
    End Function
End Class

Public Class CryptographyFunctions
    ''' <summary>
    ''' Encrypts the UTF-8 text with the pair's public key, block by block, so any length fits.
    ''' The result is Base64, which holds no "|".
    ''' </summary>
    Public Function Encrypt(ByVal pair As KeyPair, ByVal text As String) As String
        Using rsa As New RSACryptoServiceProvider
            rsa.FromXmlString(pair.PublicKey.Key)
            Return Convert.ToBase64String(Transform(Encoding.UTF8.GetBytes(text), rsa.KeySize \ 8 - 11,
                                                    Function(block) rsa.Encrypt(block, False)))
        End Using
    End Function

    ''' <summary>Reverses Encrypt with the pair's private key.</summary>
    Public Function Decrypt(ByVal pair As KeyPair, ByVal text As String) As String
        Using rsa As New RSACryptoServiceProvider
            rsa.FromXmlString(pair.PrivateKey.Key)
            Return Encoding.UTF8.GetString(Transform(Convert.FromBase64String(text), rsa.KeySize \ 8,
                                                     Function(block) rsa.Decrypt(block, False)))
        End Using
    End Function

    Private Shared Function Transform(ByVal data As Byte(), ByVal blockSize As Integer,
                                      ByVal transformBlock As Func(Of Byte(), Byte())) As Byte()
        Dim output As New MemoryStream
        For offset As Integer = 0 To data.Length - 1 Step blockSize
            Dim block(Math.Min(blockSize, data.Length - offset) - 1) As Byte
            Array.Copy(data, offset, block, 0, block.Length)
            Dim result As Byte() = transformBlock(block)
            output.Write(result, 0, result.Length)
        Next
        Return output.ToArray()
    End Function
End Class

' The callers import this namespace and name the class inside it.
Namespace PasswordGenerator
    Public Class PasswordGenerator
        Private Const Letters As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Private Const Symbols As String = "!#$%&*+-?@^_~"
        Private ReadOnly rng As New RNGCryptoServiceProvider

        Public Property ExcludeSymbols As Boolean
        Public Property RepeatCharacters As Boolean
        Public Property Minimum As Integer
        Public Property Maximum As Integer

        ''' <summary>The language is taken as the callers give it; the characters drawn do not depend on it.</summary>
        Public Sub New(ByVal language As String)
        End Sub

        ''' <summary>
        ''' A random password of Minimum to Maximum characters, without symbols when ExcludeSymbols is
        ''' set, and with no character twice unless RepeatCharacters is set.
        ''' </summary>
        Public Function Generate() As String
            Dim chars As String = If(ExcludeSymbols, Letters, Letters & Symbols)
            Dim length As Integer = Minimum + NextIndex(Maximum - Minimum + 1)
            If Not RepeatCharacters Then length = Math.Min(length, chars.Length)
            Dim result As New StringBuilder
            Do While result.Length < length
                Dim c As Char = chars(NextIndex(chars.Length))
                If RepeatCharacters OrElse result.ToString.IndexOf(c) < 0 Then result.Append(c)
            Loop
            Return result.ToString
        End Function

        Private Function NextIndex(ByVal count As Integer) As Integer
            Dim bytes(3) As Byte
            rng.GetBytes(bytes)
            Return CInt(BitConverter.ToUInt32(bytes, 0) Mod CUInt(count))
        End Function
    End Class
End Namespace
