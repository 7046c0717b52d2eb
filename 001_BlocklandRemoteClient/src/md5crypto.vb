Imports System.Text
Imports System.Security.Cryptography

Public Class md5crypto
    Public Function MD5EncodePassword(ByVal toEncode As String) As String

        Dim strInputData As Byte() = System.Text.Encoding.Default.GetBytes(toEncode)

        Dim mD5ServProv_1 As MD5 = New MD5CryptoServiceProvider()
        strInputData = System.Text.Encoding.UTF8.GetBytes(toEncode)

        Dim strOutputData As Byte() = mD5ServProv_1.ComputeHash(strInputData)

        ' Convert them into a string to read.
        Dim data As Byte()
        data = strOutputData
        Dim sBuilder As New System.Text.StringBuilder()
        ' Loop through each byte of the hashed data  
        ' and format each one as a hexadecimal string. 
        For Each dataByte As Byte In data
            sBuilder.Append(String.Format("{0:X2}", dataByte).ToLower())
        Next
        Return sBuilder.ToString()


    End Function
    Public Function MD5EncodeBytes(ByVal toEncode As Byte()) As Byte()

        Dim strInputData As Byte() = toEncode

        Dim mD5ServProv_1 As MD5 = New MD5CryptoServiceProvider()


        Dim strOutputData As Byte() = mD5ServProv_1.ComputeHash(strInputData)

        ' Convert them into a string to read.
        Dim data As Byte()
        data = strOutputData
        Dim sBuilder As New System.Text.StringBuilder()
        ' Loop through each byte of the hashed data  
        ' and format each one as a hexadecimal string. 
        For Each dataByte As Byte In data
            sBuilder.Append(String.Format("{0:X1}", dataByte).ToLower())
        Next
        Return strOutputData


    End Function

End Class
