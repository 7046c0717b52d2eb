Imports System.Net.Sockets
Imports System.Text
Imports DAP_KeyRing


Public Class tcp_client


    Dim client As TcpClient
    Const BYTES_TO_READ As Integer = 255
    Dim readBuffer(BYTES_TO_READ) As Byte
    Dim strHost As String
    Dim intPort As Integer
    Dim WithEvents cTimer As Timer


    Dim objPublicKeyGenerator As PublicKeyGenerator = New PublicKeyGenerator
    Dim objMyKeyPair As KeyPair = objPublicKeyGenerator.MakeKeyPair
    Dim useEncryption As Boolean

    Dim strNonce As String
    Dim strUser As String
    Dim strPass As String
    Dim blnAuth As Boolean = False

    Enum ConnectionState
        CONNECTING = 1
        CONNECTED = 2
        RECEIVING = 3
        DISCONNECTED = 100
        TCPERROR = 101
    End Enum

    Dim cState As ConnectionState

    Event ConnectionStateChange(ByVal ConnectionStateChange As ConnectionState)


    Enum EnumMsgState
        EMPTY = 0
        RECEIVING = 1
        RECEIVED = 1
    End Enum

    Dim msgState As EnumMsgState

    Dim msgStack As String = ""
    ' Keeps the bytes of a character that one read cut off for the next
    Dim utf8Decoder As Decoder = Encoding.UTF8.GetDecoder()

    Public Sub New()
        'Set inital connection state

        'To handle large messages we create a stack to store the large messages
        'Blocklandmodem sends messages that can be of a large size and sometimes are sent
        'in chunks instead of being sent at once

        'To ensure that we use encrypted messages set the variable useEncryption to true
        useEncryption = True

        'Default own Key
        objMyKeyPair.PrivateKey.Label = "My Private Key"
        objMyKeyPair.PublicKey.Label = "My Public Key"

        objMyKeyPair.PrivateKey.Key = "<RSAKeyValue><Modulus>40jItOwqU3+SZvfBNS4lBZptVv6g684aj+rB8t2I/N1ZlEBAhaLff+SsR3/ycLUHORGj0DGtL8ry+5U7h4mYRnU3HhnuHW8b9ARL44iyoFPQXmTyvuMw0m9y0JlMYR46DBJHJLvNGpca1eWe+0kXna25yn8eW+99delbb8Xh+Ts=</Modulus><Exponent>AQAB</Exponent><P>82pXsNtSQ+DCxCQXHSNoxM8CpA/1H8PKve33PbaC7cwdKPnttzVRW0hTnu2TcC8XC9e0jxnY82mKJDSPgYtPfQ==</P><Q>7wjxYcOnKfhTD7061I+PxZC2uM4UUqz7g/syc/Z7NerPyoktj0pDU/i/sAg3uzqCexXD7a4GMsoJN2Yw+kc5Fw==</Q><DP>ewY9ScqfemUHqyBeekCiPA4wVIEoL6TCPFogQpWS+OLXvhULWzRcaRlWAhYrFWEHcdnUjRrQNr4ZrpDOEvg49Q==</DP><DQ>ZG7NfNZIFkpQG/zWCxmGvuve2ic8QsCLrRiOSkr12eGfDOo2Sk5Zm56Ya84IHJKo4C509Bh6YjyhQrWdPotOYQ==</DQ><InverseQ>UkS+VGenXloYBw1fe/BJsvYqxY6z1+01kCH9nM6E+e2szT9i3pxkwrNznNjzb+BzyXOXwtQuq1UqHjugNv+3vg==</InverseQ><D>DCQ+PJQFKtK80m1Xz+x4I9V9E9GkbRRkjN2goMW+5Ks6dtX73Ge4AtAHeAZYwDabfSv5EU0mEFCKLHBrbrEmBjvE5GNwkd7TYKU7fC2R2LfFIbvNx2ePitb/7H+hHxt817PACzVN/+JD2sZLoXtkaWpdLeBcGGx0WvrxmSueqYk=</D></RSAKeyValue>"

        objMyKeyPair.PublicKey.Key = "<RSAKeyValue><Modulus>utS3A+ZM6+u5kG7qCon8jlCj465nxMfLuJfozi3NjDEUpsAex2RM7LdmZrtThbwgPNC0DE0WziwbVs8eRYga8w+6Q/7gzBUnO4rDBPBLBzQQ2YsgHodaoFOLb9LT/it7toUFVPA6x+lBIAEF4iHaby1oX4lPVwWsQKISqdf7zgc=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
        cState = ConnectionState.DISCONNECTED
        RaiseEvent ConnectionStateChange(cState)
        cTimer = New Timer

    End Sub

    Public Sub New(ByVal host As String, ByVal port As Integer)
        'Set inital connection state

        'To handle large messages we create a stack to store the large messages
        'Blocklandmodem sends messages that can be of a large size and sometimes are sent
        'in chunks instead of being sent at once
        strHost = host
        intPort = port
        'To ensure that we do not use encrypted messages set the variable useEncryption to false
        useEncryption = False

        'Default own Key
        objMyKeyPair.PrivateKey.Label = "My Private Key"
        objMyKeyPair.PublicKey.Label = "My Public Key"

        objMyKeyPair.PrivateKey.Key = "<RSAKeyValue><Modulus>40jItOwqU3+SZvfBNS4lBZptVv6g684aj+rB8t2I/N1ZlEBAhaLff+SsR3/ycLUHORGj0DGtL8ry+5U7h4mYRnU3HhnuHW8b9ARL44iyoFPQXmTyvuMw0m9y0JlMYR46DBJHJLvNGpca1eWe+0kXna25yn8eW+99delbb8Xh+Ts=</Modulus><Exponent>AQAB</Exponent><P>82pXsNtSQ+DCxCQXHSNoxM8CpA/1H8PKve33PbaC7cwdKPnttzVRW0hTnu2TcC8XC9e0jxnY82mKJDSPgYtPfQ==</P><Q>7wjxYcOnKfhTD7061I+PxZC2uM4UUqz7g/syc/Z7NerPyoktj0pDU/i/sAg3uzqCexXD7a4GMsoJN2Yw+kc5Fw==</Q><DP>ewY9ScqfemUHqyBeekCiPA4wVIEoL6TCPFogQpWS+OLXvhULWzRcaRlWAhYrFWEHcdnUjRrQNr4ZrpDOEvg49Q==</DP><DQ>ZG7NfNZIFkpQG/zWCxmGvuve2ic8QsCLrRiOSkr12eGfDOo2Sk5Zm56Ya84IHJKo4C509Bh6YjyhQrWdPotOYQ==</DQ><InverseQ>UkS+VGenXloYBw1fe/BJsvYqxY6z1+01kCH9nM6E+e2szT9i3pxkwrNznNjzb+BzyXOXwtQuq1UqHjugNv+3vg==</InverseQ><D>DCQ+PJQFKtK80m1Xz+x4I9V9E9GkbRRkjN2goMW+5Ks6dtX73Ge4AtAHeAZYwDabfSv5EU0mEFCKLHBrbrEmBjvE5GNwkd7TYKU7fC2R2LfFIbvNx2ePitb/7H+hHxt817PACzVN/+JD2sZLoXtkaWpdLeBcGGx0WvrxmSueqYk=</D></RSAKeyValue>"

        objMyKeyPair.PublicKey.Key = "<RSAKeyValue><Modulus>utS3A+ZM6+u5kG7qCon8jlCj465nxMfLuJfozi3NjDEUpsAex2RM7LdmZrtThbwgPNC0DE0WziwbVs8eRYga8w+6Q/7gzBUnO4rDBPBLBzQQ2YsgHodaoFOLb9LT/it7toUFVPA6x+lBIAEF4iHaby1oX4lPVwWsQKISqdf7zgc=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
        cState = ConnectionState.DISCONNECTED
        RaiseEvent ConnectionStateChange(cState)

        cTimer = New Timer

    End Sub

    Public Sub Connect()
        cState = ConnectionState.CONNECTING

        RaiseEvent ConnectionStateChange(cState)

        If IsNothing(client) Then
            If strHost = "" Then
                Throw New ArgumentException("No host parameter set when calling connect in module tcp_client")
            ElseIf intPort = 0 Then
                Throw New ArgumentException("No port parameter set when calling connect in module tcp_client")
            Else

                client = New TcpClient(strHost, intPort)
                ' Start reading Asynchronously
                client.GetStream.BeginRead(readBuffer, 0, BYTES_TO_READ, AddressOf doRead, Nothing)
                cState = ConnectionState.CONNECTED
                RaiseEvent ConnectionStateChange(cState)
            End If
        End If

    End Sub

    Public Sub Connect(ByVal host As String, ByVal port As Integer)
        cState = ConnectionState.CONNECTING

        RaiseEvent ConnectionStateChange(cState)
        If IsNothing(client) Then

            client = New TcpClient(host, port)
            ' Start reading Asynchronously
            client.GetStream.BeginRead(readBuffer, 0, BYTES_TO_READ, AddressOf doRead, Nothing)
            cState = ConnectionState.CONNECTED
            RaiseEvent ConnectionStateChange(cState)
        End If


    End Sub

    Public Sub Disconnect()
        If IsNothing(client) = False Then
            If cState < 100 Then
                SendMessage("DISCONNECT")
            End If
            cTimer.Interval = 250
            cTimer.Enabled = True
        End If
        blnAuth = False
    End Sub


    Private Sub doRead(ByVal ar As IAsyncResult)

        Dim readBytes As Integer

        Try
            ' when reading is complete, read the string from the buffer.
            readBytes = client.GetStream.EndRead(ar)
        Catch e As Exception
            ' Connection closed by other side
            cState = ConnectionState.DISCONNECTED
            RaiseEvent ConnectionStateChange(cState)
        End Try

        If readBytes > 0 Then

            Dim decResult As String
            Dim decChars(utf8Decoder.GetCharCount(readBuffer, 0, readBytes) - 1) As Char
            utf8Decoder.GetChars(readBuffer, 0, readBytes, decChars, 0)
            decResult = New String(decChars)


            ' Frames may come several in one read, or one across several reads: gather them all
            msgStack = msgStack & decResult
            If InStr(msgStack, "||>>MB<<||") Then
                cState = ConnectionState.RECEIVING
                RaiseEvent ConnectionStateChange(cState)
                msgState = EnumMsgState.RECEIVING
            End If

            Dim frame As String = takeFrame(msgStack)
            Do Until frame Is Nothing
                cState = ConnectionState.CONNECTED
                RaiseEvent ConnectionStateChange(cState)
                'Decrypt it
                If useEncryption Then
                    Dim encrBL As New CryptographyFunctions
                    Dim deMsg As String = encrBL.Decrypt(objMyKeyPair, frame)
                    encrBL = Nothing
                    'Is this the part where we send the auth
                    If blnAuth Then
                        Dim objResult() As String = Split(deMsg, vbCrLf)

                        Dim intCounter As Integer


                        For intCounter = 0 To UBound(objResult)
                            messageReceived(objResult(intCounter))
                        Next
                    Else
                        'If not then look if it is the part where we request the auth
                        If deMsg.Contains("!AUTH!=") Then
                            strNonce = Trim(Split(deMsg, "=")(1))
                            Dim md5crypto As New md5crypto
                            SendMessage("!AUTH!=" & (md5crypto.MD5EncodePassword(strUser & strPass & strNonce)))

                            blnAuth = True


                        End If

                    End If

                Else
                    'If we dont use encryption then remove tagging and send it to the upper layers to be given on
                    messageReceived(frame)
                End If

                msgState = EnumMsgState.EMPTY
                frame = takeFrame(msgStack)
            Loop

        Else
            ' Connection closed by other side: stop reading
            cState = ConnectionState.DISCONNECTED
            RaiseEvent ConnectionStateChange(cState)
            Exit Sub
        End If

        ' begin reading again
        Try
            ' In case this connection closed, a CNX_EXCEPTION would trigger
            client.GetStream.BeginRead(readBuffer, 0, BYTES_TO_READ, AddressOf doRead, Nothing)

        Catch e As Exception

            cState = ConnectionState.DISCONNECTED
            RaiseEvent ConnectionStateChange(cState)
            messageReceived(e.ToString())

        End Try
    End Sub

    Event tcpMsgReceived(ByVal msg As String)

    ''' <summary>
    ''' Takes the first whole frame ||>>MB<<||…||<<MB>>|| off the front of stack, with anything
    ''' before it, and returns what the frame holds; Nothing while no whole frame is there.
    ''' </summary>
    Friend Shared Function takeFrame(ByRef stack As String) As String
        Dim frameStart As Integer = stack.IndexOf("||>>MB<<||")
        If frameStart < 0 Then Return Nothing
        Dim frameEnd As Integer = stack.IndexOf("||<<MB>>||", frameStart + 10)
        If frameEnd < 0 Then Return Nothing
        takeFrame = stack.Substring(frameStart + 10, frameEnd - frameStart - 10)
        stack = stack.Substring(frameEnd + 10)
    End Function

    Private Sub messageReceived(ByVal message As String)
        RaiseEvent tcpMsgReceived(message)
    End Sub


    Public Sub SendMessage(ByVal msg As String)

        Try
            If Not client Is Nothing Then

                Dim swSend As New System.IO.StreamWriter(client.GetStream())
                If useEncryption Then
                    Dim encrBL As New CryptographyFunctions
                    Dim strEncrMsg As String = ""
                    strEncrMsg = "||>>MB<<||" & encrBL.Encrypt(objMyKeyPair, msg) & "||<<MB>>||"
                    encrBL = Nothing
                    swSend.Write(strEncrMsg)
                Else
                    swSend.Write(msg & vbCrLf)
                End If
                swSend.Flush()

            End If


        Catch ex As Exception
            cState = ConnectionState.TCPERROR
            RaiseEvent ConnectionStateChange(cState)
        End Try
    End Sub

    Public ReadOnly Property State() As ConnectionState
        Get
            State = cState
        End Get

    End Property
    Private Sub cTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cTimer.Tick
        cTimer.Enabled = False
        Try
            client.Close()
            cState = ConnectionState.DISCONNECTED
            RaiseEvent ConnectionStateChange(cState)
            client = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Public WriteOnly Property uName() As String

        Set(ByVal value As String)
            strUser = value
        End Set
    End Property
    Public WriteOnly Property passW() As String

        Set(ByVal value As String)
            strPass = value
        End Set
    End Property
    Public Property nonce() As String

        Get
            Return strNonce
        End Get
        Set(ByVal value As String)
            strNonce = value
        End Set
    End Property
End Class
