Imports System.Net.Sockets
Imports System.Text
Imports System.Threading
Imports DAP_KeyRing.PublicKeyGenerator
Imports DAP_KeyRing
Imports DAP_KeyRing.KeyPair
''' <summary>
''' Wraps one accepted TcpClient. A background thread reads framed, encrypted text and gates it
''' behind a nonce-based login, then reports the results through dataReceived. SendMessage writes
''' replies back in the same frame format.
''' </summary>
Public Class ConnectedClient
    Private myClient As TcpClient
    Private myUsername As String
    Private myID As System.Guid
    Private readThread As Threading.Thread
    Const MESSAGE_DELIMITER As Char = Chr(13)
    ''' <summary>
    ''' Raised on the read thread, so handlers run off the caller's thread. The message is decrypted
    ''' text, "RSA ERROR!", or one of the control strings TCPERROR or DISCONNECT.
    ''' </summary>
    Public Event dataReceived(ByVal sender As blThread.ConnectedClient, ByVal message As String)

    Private objPublicKeyGenerator As New PublicKeyGenerator()
    ''' <summary>
    ''' A new key pair is generated per instance at field initialization, and the constructor then
    ''' overwrites both of its Key values.
    ''' </summary>
    Private objMyKeyPair As DAP_KeyRing.KeyPair = objPublicKeyGenerator.MakeKeyPair()
    Private useEncryption As Boolean
    Private strNonce As String
    Private strUser As String, strPass As String
    Private strvUser As String, strvPass As String
    ''' <summary>
    ''' Stays False until a valid !AUTH!= frame arrives. blnWrite then separates full access from
    ''' view-only access.
    ''' </summary>
    Private blnAuth As Boolean = False
    Private blnWrite As Boolean = False

    Private msgState As EnumMsgState
    ''' <summary>
    ''' Collects decoded text across reads, so a frame split over several reads can still be taken
    ''' whole by takeFrame.
    ''' </summary>
    Private msgStack As String = ""

    Enum EnumMsgState
        EMPTY
        RECEIVING
        RECEIVED = 1
    End Enum

    Sub New(ByVal client As TcpClient)
        Me.useEncryption = True
        Me.myClient = client
        Me.myID = Guid.NewGuid()
        ' Reading begins inside the constructor. Because the thread is a background thread, it
        ' does not keep the process alive.
        readThread = New Thread(AddressOf doRead)
        readThread.IsBackground = True
        readThread.Start()
        Me.objMyKeyPair.PublicKey.Label = "My Public Key"
        Me.objMyKeyPair.PrivateKey.Label = "My Private Key"
        Me.objMyKeyPair.PrivateKey.Key = "<RSAKeyValue><Modulus>utS3A+ZM6+u5kG7qCon8jlCj465nxMfLuJfozi3NjDEUpsAex2RM7LdmZrtThbwgPNC0DE0WziwbVs8eRYga8w+6Q/7gzBUnO4rDBPBLBzQQ2YsgHodaoFOLb9LT/it7toUFVPA6x+lBIAEF4iHaby1oX4lPVwWsQKISqdf7zgc=</Modulus><Exponent>AQAB</Exponent><P>3XGCjipZ4fbRy19t2UL8D2VzvgkiaGv5qk7UHESU6NkaQY+8RdqJUIvfVwQvdtTfpqvdVta6mdwlmt4NXiv4QQ==</P><Q>1/x2phX41jQeudjh47wbsSbCFkdsMdNVVnvloAOb86zN9JkO8U1Nnb4U42dAlVDvbg9oR0M66EJAkdIqpiz0Rw==</Q><DP>k6bF+GkAuYxLYqFkq0Lgsptgy0tn59xnAknBYH/SElgAC8r9LE6E1HIPHwQpacCSx5083lQa49BIOrTokOwcgQ==</DP><DQ>qQUifHp5TndfDCTTMPpF2W3xOKoP2zX8dD9kxMHOSvSR/7W/YcoS0Tys8AAfJDpABCr+ebX85UDjcrm7Mmu/hQ==</DQ><InverseQ>sqEr4TtadnSisHBJY7L5GvweBrasehtueLrATSejhyKjQUhZ8kgIjID4Pj2rQbtbIQUpBgUiNcQSppBur0Yamg==</InverseQ><D>Fbv5LnL0L93UUIEWqPM0djnbVvlLCRFVGbxSUOnzJ4PuKxfefMOmT0Nmnjzckoo4FdsRlvzA0ms/IvIlS2FyAPHIPkskL/opP3D9mebFxq1hmMoDi3LB4swFrykgSloNLlruPPdSxMXtSyJnhS4RPS6htIowQ4/SSL+vHB7KrAE=</D></RSAKeyValue>"
        Me.objMyKeyPair.PublicKey.Key = "<RSAKeyValue><Modulus>40jItOwqU3+SZvfBNS4lBZptVv6g684aj+rB8t2I/N1ZlEBAhaLff+SsR3/ycLUHORGj0DGtL8ry+5U7h4mYRnU3HhnuHW8b9ARL44iyoFPQXmTyvuMw0m9y0JlMYR46DBJHJLvNGpca1eWe+0kXna25yn8eW+99delbb8Xh+Ts=</Modulus><Exponent>AQAB</Exponent></RSAKeyValue>"
    End Sub

    Property Username() As String
        Get
            Return Me.myUsername
        End Get
        Set(ByVal value As String)
            Me.myUsername = value
        End Set
    End Property

    ReadOnly Property Guid() As System.Guid
        Get
            Return Me.myID
        End Get
    End Property

    ''' <summary>
    ''' Closing the client makes a blocked Read in doRead throw, so the read thread raises TCPERROR
    ''' and ends.
    ''' </summary>
    Sub Dispose()
        Me.myClient.Close()
    End Sub

    Private Sub doRead()
        Dim n As Integer
        ' The array has 256 slots (0 to 255), but each Read asks for at most 255 bytes.
        Dim b(255) As Byte
        Dim s As New StringBuilder
        While Me.myClient.Connected
            Try
                n = Me.myClient.GetStream.Read(b, 0, 255)
            Catch err As Exception
                ' Any read failure, including a socket closed by Dispose, is reported as TCPERROR
                ' and stops the loop.
                RaiseEvent dataReceived(Me, "TCPERROR")
                Exit While
            End Try
            If n > 0 Then
                Dim msg As String = Text.Encoding.UTF8.GetString(b, 0, n)


                ' Frames may come several in one read, or one across several reads: gather them all
                Me.msgStack = Me.msgStack & msg
                If InStr(Me.msgStack, "||>>MB<<||") Then
                    Me.msgState = EnumMsgState.RECEIVING
                End If

                ' Takes frames from the gathered text one at a time until takeFrame returns
                ' Nothing. Several frames from one read are handled in this one pass.
                Dim frame As String = tcp_client.takeFrame(Me.msgStack)
                Do Until frame Is Nothing
                    If Me.useEncryption Then
                        Dim DMsg As String = ""
                        Try
                            Dim objCryptographyFunctions As New CryptographyFunctions()
                            DMsg = objCryptographyFunctions.Decrypt(Me.objMyKeyPair, frame)
                            objCryptographyFunctions = Nothing
                        Catch ex As Exception
                            ' A failed decryption becomes the literal text "RSA ERROR!". That text
                            ' then goes through the same login checks as any decrypted message.
                            DMsg = "RSA ERROR!"
                        End Try

                        If Me.blnAuth Then
                            If Me.blnWrite Then
                                RaiseEvent dataReceived(Me, DMsg)
                            Else
                                ' A view-only client gets this reply for every frame, and nothing
                                ' is passed to dataReceived.
                                SendMessage("ERR: READ ONLY!")
                            End If
                        Else
                            ' Before login, any frame without "!AUTH!=" is dropped with no reply.
                            ' The marker may appear anywhere in the text.
                            If DMsg.Contains("!AUTH!=") Then
                                '!AUTH!=
                                Dim Auth As String = Trim(Split(DMsg, "=")(1))
                                Dim objmd5Crypter As New md5crypto()

                                ' The expected token is MD5EncodePassword of user, password and
                                ' nonce joined together. uName, passW, vuName, vpassW and nonce
                                ' must therefore be set before the peer sends its token. The
                                ' full-access pair is checked before the view-only pair.
                                If Auth = objmd5Crypter.MD5EncodePassword(Me.strUser & Me.strPass & Me.strNonce) Then
                                    Me.blnAuth = True
                                    Me.blnWrite = True
                                    SendMessage("<CONNECTED>")
                                ElseIf Auth = objmd5Crypter.MD5EncodePassword(Me.strvUser & Me.strvPass & Me.strNonce) Then
                                    Me.blnAuth = True
                                    Me.blnWrite = False
                                    SendMessage("<CONNECTED>-VONLY")
                                Else
                                    ' After a failed login the read loop keeps running and blnAuth
                                    ' stays False, so a later !AUTH!= frame is still checked.
                                    SendMessage("DISCONNECT")
                                    RaiseEvent dataReceived(Me, "DISCONNECT")
                                End If
                            End If
                        End If
                    Else
                        RaiseEvent dataReceived(Me, frame)
                    End If
                    Me.msgState = EnumMsgState.EMPTY
                    frame = tcp_client.takeFrame(Me.msgStack)
                Loop

            Else
                ' The other side closed the connection
                RaiseEvent dataReceived(Me, "DISCONNECT")
                Exit While
            End If
        End While
    End Sub

    Sub SendMessage(ByVal msg As String)
        ' Any exception, such as a closed socket or an encryption error, ends the send silently.
        ' The caller is not told that nothing was written.
        Try
            ' Locking on the stream serializes sends from the read thread and from other callers,
            ' so two frames cannot interleave on the wire.
            SyncLock Me.myClient.GetStream
                ' The writer is not disposed, which leaves the shared network stream open. It
                ' writes UTF-8, matching the decoding in doRead.
                Dim writer As New IO.StreamWriter(Me.myClient.GetStream)
                Dim regQuery As String = Me.myClient.Client.RemoteEndPoint.ToString

                If Me.useEncryption Then

                    Dim objCryptographyFunctions As New CryptographyFunctions()
                    Dim EMsg As String = ""
                    ' Uses the same start and end markers that doRead looks for when gathering
                    ' frames.
                    EMsg = "||>>MB<<||" & objCryptographyFunctions.Encrypt(Me.objMyKeyPair, msg) & "||<<MB>>||"
                    objCryptographyFunctions = Nothing
                    writer.Write(EMsg)

                Else
                    writer.Write("||>>MB<<||" & msg & "||<<MB>>||")
                End If
                ' StreamWriter buffers its output, so without Flush the frame may never reach the
                ' socket.
                writer.Flush()
            End SyncLock

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' This and the next three write-only properties supply the credential pairs that doRead hashes
    ''' with the nonce during login.
    ''' </summary>
    WriteOnly Property uName As String
        Set(value As String)
            strUser = value
        End Set
    End Property

    WriteOnly Property passW As String
        Set(value As String)
            strPass = value
        End Set
    End Property

    WriteOnly Property vuName As String
        Set(value As String)
            strvUser = value
        End Set
    End Property

    WriteOnly Property vpassW As String
        Set(value As String)
            strvPass = value
        End Set
    End Property

    ''' <summary>
    ''' The nonce is joined into both expected hashes. If it changes after the peer has hashed it,
    ''' any token the peer sends will no longer match.
    ''' </summary>
    Property nonce As String
        Set(value As String)
            strNonce = value
        End Set
        Get
            Return strNonce
        End Get
    End Property

End Class
