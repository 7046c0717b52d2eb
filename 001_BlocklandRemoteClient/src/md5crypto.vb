Imports System.Text
Imports System.Security.Cryptography

Public Class md5crypto
    Public Function MD5EncodePassword(ByVal toEncode As String) As String

        Dim inputBytes As Byte() = System.Text.Encoding.UTF8.GetBytes(toEncode)

        Dim md5Provider As MD5 = New MD5CryptoServiceProvider()

        Dim hashBytes As Byte() = md5Provider.ComputeHash(inputBytes)

        ' Convert them into a string to read.
        Dim sBuilder As New System.Text.StringBuilder()
        ' Loop through each byte of the hashed data  
        ' and format each one as a hexadecimal string. 
        For Each dataByte As Byte In hashBytes
            sBuilder.Append(String.Format("{0:X2}", dataByte).ToLower())
        Next
        Return sBuilder.ToString()


    End Function
    Public Function MD5EncodeBytes(ByVal toEncode As Byte()) As Byte()

        Dim md5Provider As MD5 = New MD5CryptoServiceProvider()


        Dim hashBytes As Byte() = md5Provider.ComputeHash(toEncode)

        ' Convert them into a string to read.
        Dim sBuilder As New System.Text.StringBuilder()
        ' Loop through each byte of the hashed data  
        ' and format each one as a hexadecimal string. 
        For Each dataByte As Byte In hashBytes
            sBuilder.Append(String.Format("{0:X1}", dataByte).ToLower())
        Next
        Return hashBytes


    End Function

End Class
