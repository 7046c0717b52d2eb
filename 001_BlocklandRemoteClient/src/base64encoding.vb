' Converts text to and from Base64 through UTF-8 bytes: Encode turns a string into bytes and then
' into Base64, and Decode reverses both steps. The private Base64 helpers reject Nothing with
' ArgumentNullException before calling System.Convert.
Imports System
Imports System.Text
Imports system.Convert

Public Class base64encoding

    Public Function Encode(ByVal strSource As String) As String
        Dim encoding As New System.Text.UTF8Encoding
        Dim bytes() As Byte
        bytes = encoding.GetBytes(strSource)
        Return ToBase64(bytes)
    End Function

    Public Function Decode(ByVal strBase64 As String) As String
        Dim encoding As New UTF8Encoding
        ' Input that is not valid Base64 makes Convert throw a FormatException, and decoded bytes
        ' that are not valid UTF-8 become replacement characters.
        Return encoding.GetString(FromBase64(strBase64))
    End Function

    Private Function ToBase64(ByVal data As Byte()) As String
        If data Is Nothing Then
            Throw New ArgumentNullException("Missing data to encode [base64encoding].ToBase64")
        End If
        Return System.Convert.ToBase64String(data)
    End Function

    Private Function FromBase64(ByVal base64 As String) As Byte()
        If base64 Is Nothing Then
            Throw New ArgumentNullException("Missing base64 to decode [base64encoding].FromBase64")
        End If
        Return System.Convert.FromBase64String(base64)
    End Function
    Private Function strToByte(ByVal str As String) As Byte()
        Dim encoding As New System.Text.UTF8Encoding
        Dim bytes() As Byte
        bytes = encoding.GetBytes(str)
        Return bytes
    End Function

    Private Function byteToStr(ByVal btText() As Byte) As String
        ' Gives hyphen-separated hex pairs, e.g. bytes 72 and 105 become "48-69", not readable
        ' text.
        byteToStr = BitConverter.ToString(btText)
    End Function


End Class
