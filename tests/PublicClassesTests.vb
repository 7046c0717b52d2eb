Imports blThread

Public Class PublicClassesTests
    <Fact>
    Public Sub Md5OfUserPasswordAndNonce()
        Dim md5 As New Blockland_Remote_Client.md5crypto
        ' User, password and nonce are hashed as one string, and the digest is given in lowercase
        ' hex.
        Assert.Equal("9789afa7799ae0c36c3f50a6df12bc39", md5.MD5EncodePassword("Admin" & "elmeria" & "0123abcd"))
    End Sub

    <Fact>
    Public Sub Base64EncodesDecodesAndRefusesOtherText()
        Dim b64 As New Blockland_Remote_Client.base64encoding
        Assert.Equal("aGk=", b64.Encode("hi"))
        Assert.Equal("hi", b64.Decode("aGk="))
        ' Decode refuses text that is not Base64 by throwing FormatException.
        Assert.Throws(Of FormatException)(Function() b64.Decode("not base64!"))
    End Sub

    <Fact>
    Public Sub LanguagesGiveWordsAndFallBackToEnglish()
        Assert.Equal("sieben", New languages("DE").getPhonetic("7"))
        Assert.Equal("seven", New languages("EN").getPhonetic("7"))
        ' An unknown code such as "IT" falls back to "EN".
        Dim unknown As New languages("IT")
        Assert.Equal("EN", unknown.Language)
        Assert.Equal("seven", unknown.getPhonetic("7"))
    End Sub
End Class
