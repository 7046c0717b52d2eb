' Runs a remote console window. Messages from a tcp_client connection are passed onto the UI
' thread, where tagged lines are split off to feed a chat window, a user list and a
' server-preference table, and the remaining lines go to the log box. Outgoing commands from the
' input box, the chat button and the connect handshake go onto a shared queue, which a timer
' drains, joining several commands into one send. A second timer polls the connection state and
' the stored preferences to refresh the status labels and window titles. Form1_Load must create
' the queue and the preference table before any message, tick or send handler uses them.
Option Explicit On

Imports System.Threading
Imports System.Net.Sockets

Public Class Form1
    Dim appVersion As String = "0.062a"
    WithEvents tcpWrap As New tcp_client

    Dim consoleHistorySize As Integer = 50
    ''' <summary>
    ''' Holds 51 slots, 0 to 50. Slot 1 is the newest entry, and slot 0 is only ever the empty
    ''' string, so index 0 means nothing is being recalled.
    ''' </summary>
    Dim consoleHistory(consoleHistorySize) As String
    ''' <summary>
    ''' consoleIndex is the slot the Up and Down keys are showing and goes back to 0 after each new
    ''' entry. consoleCount is the number of stored entries and stops at consoleHistorySize.
    ''' </summary>
    Dim consoleIndex As Integer
    Dim consoleCount As Integer
    Dim userList() As String
    Dim serverPrefs As Dictionary(Of String, String)

    Dim sendQueue As Queue
    ''' <summary>
    ''' Running count of incoming messages handled on the UI thread, shown in lblConnection.
    ''' </summary>
    Dim cMsg As Integer = 0

    Private Sub tcpWrap_ConnectionStateChange(ByVal ConnectionStateChange As tcp_client.ConnectionState) Handles tcpWrap.ConnectionStateChange

    End Sub

    ''
    ' simply outputs the incomming packet from the server into the textbox
    Private Sub tcpWrap_tcpMsgReceived(ByVal msg As String) Handles tcpWrap.tcpMsgReceived


        ' This event may be raised off the UI thread, so setText does the marshalling.
        setText(TextBox1, msg)
    End Sub

    Private Delegate Sub StringDelegate(ByVal cont As Control, ByVal text As String)


    Private Sub setText(ByVal cont As Control, ByVal text As String)
        'needed to comunicate with the main UI thread

        ' InvokeRequired required compares the thread ID of the
        ' calling thread to the thread ID of the creating thread.
        ' If these threads are different, it returns true.
        If cont.InvokeRequired Then
            Dim d As New StringDelegate(AddressOf setText)
            ' Invoke runs setText again on the UI thread with the same arguments, where
            ' InvokeRequired is false. It blocks this caller until that run finishes.
            Me.Invoke(d, New Object() {cont, text})
        Else

            cMsg += 1
            Me.lblConnection.Text = cMsg
            'parse text
            'is it to be displayed?
            Dim displayMsg As Boolean = True
            ' A lone "%" (after trimming) is appended as it is, with no timestamp and no line
            ' break.
            If Trim(text) = "%" Then
                'special!
                TextBox1.AppendText(text)

            Else
                ' Tags are parsed only while the timestamp box is checked; otherwise every line is
                ' appended verbatim with a line break. Tags match case-insensitively anywhere in
                ' the text, and each check is separate, so one line can trigger more than one of
                ' them.
                If chk_timeStamp.Checked Then
                    ''
                    ' now we create chat and UIchat listboxes


                    ''
                    ' CHAT!!
                    If text.ToLower.Contains("<chlstart>") Then
                        'clear 
                        ReDim userList(0)
                        displayMsg = False
                        ' Starts a fresh user list batch, which chatForm.userCommit completes when
                        ' <chlend> arrives.
                        chatForm.resetUlist()

                    End If
                    If text.ToLower.Contains("<chlend>") Then
                        displayMsg = False
                        chatForm.userCommit()

                    End If
                    'add user
                    '<chl>:::ubids	421	|	ubids
                    If text.ToLower.Contains("<chl>:::") Then
                        displayMsg = False
                        ' Worked example: "<chl>:::ubids\t421\t|\tubids" becomes tab-separated
                        ' fields "<chl>", "ubids", "421", "|", "ubids". Fields 1 and 2 then give
                        ' "ubids(421)".
                        Dim uName() As String = Split(text.Replace(":::", Chr(9)), Chr(9))
                        chatForm.addUser(uName(1) & "(" & uName(2) & ")")
                        ' Grows by one slot for each <chl> line. Slot 0, left by ReDim
                        ' userList(0), stays empty, so names start at index 1.
                        ReDim Preserve userList(UBound(userList) + 1)
                        userList(UBound(userList)) = (uName(1) & "(" & uName(2) & ")")
                    End If

                    'messages and result
                    '<cha>:::	394	|	cha
                    If text.ToLower.Contains("<cha>:::") Then
                        displayMsg = False
                        Dim uName() As String = Split(text.Replace(":::", Chr(9)), Chr(9))
                        ' <cha> and <chr> lines use the same field layout, with fields 1 and 2
                        ' joined by " : ". <cha> goes to addChat and <chr> goes to addRChat.
                        chatForm.addChat(uName(1) & " : " & uName(2))
                    End If
                    'remote
                    '<chr>:::ubids	390	|	chr

                    If text.ToLower.Contains("<chr>:::") Then
                        displayMsg = False
                        Dim uName() As String = Split(text.Replace(":::", Chr(9)), Chr(9))
                        chatForm.addRChat(uName(1) & " : " & uName(2))
                    End If

                    ''
                    ' if we connected
                    ' ask the server for info
                    If text.ToLower.Contains("<connected>") Then
                        displayMsg = True
                        ' The command is queued rather than sent, so it leaves on the next
                        ' tmrSendQ tick; the connected line itself is still displayed.
                        sendQueue.Enqueue("sInfo();")
                    End If
                    ''
                    ' SET PREF!
                    If text.ToLower.Contains("<pref>:::") Then
                        displayMsg = False
                        Dim uName() As String = Split(text.Replace(":::", Chr(9)), Chr(9))
                        Try
                            ' Keys are stored in lower case so lookups ignore case. Add throws
                            ' when the key already exists, so the catch replaces the old value and
                            ' the latest <pref> line wins.
                            serverPrefs.Add(uName(1).ToLower, uName(2))
                        Catch ex As Exception
                            'it was there already
                            'remove and add.. sigh
                            serverPrefs.Remove(uName(1).ToLower)

                            serverPrefs.Add(uName(1).ToLower, uName(2))


                        End Try

                    End If


                    ' The timestamp comes from the local clock at display time.
                    If displayMsg Then
                        ' Time stamp..
                        TextBox1.AppendText(Now.ToLongTimeString & " " & text & vbCrLf)

                    End If


                Else
                    ''
                    ' append that motherfucker
                    TextBox1.AppendText(text & vbCrLf)

                End If

            End If

        End If


    End Sub





    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Blockland Remote Console Client - v" & appVersion
        ' setText, both timers and the send handlers all use these two objects.
        sendQueue = New Queue
        serverPrefs = New Dictionary(Of String, String)
        Me.consoleHistoryReset()
    End Sub




    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            tcpWrap.uName = txtUser.Text
            tcpWrap.passW = txtPass.Text
            ' The port goes in as text. Any failure is swallowed, so a failed connect only shows
            ' up through the state label on a later tick.
            tcpWrap.Connect(txtServer.Text, txtPort.Text)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        tcpWrap.Disconnect()
    End Sub

    Private Sub btn_SendMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SendMessage.Click
        ' This button, Button3 and Button4 send straight through tcpWrap and skip the queue.
        tcpWrap.SendMessage("%%KEY%% announce(""test!"");")

    End Sub


    Private Sub btn_SendMessage2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_SendMessage2.Click
        Dim sendStr As String = ""
        sendStr = Me.TextBox2.Text
        ' Queued for tmrSendQ and also recorded in history; empty input is queued as well.
        sendQueue.Enqueue(sendStr)
        consoleHistoryADD(sendStr)
        Me.TextBox2.Text = ""
        Me.TextBox2.Focus()

    End Sub




    Private Sub tmrState_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrState.Tick
        Me.lblTextSize.Text = TextBox1.TextLength
        ' Any state other than CONNECTED or DISCONNECTED leaves the icon and the server and port
        ' fields as they were.
        If Me.tcpWrap.State = tcp_client.ConnectionState.CONNECTED Then
            Me.pbState.Image = My.Resources.connected
            Me.txtServer.Enabled = False
            Me.txtPort.Enabled = False
        End If

        If Me.tcpWrap.State = tcp_client.ConnectionState.DISCONNECTED Then
            Me.pbState.Image = My.Resources.disconnected
            Me.txtServer.Enabled = True
            Me.txtPort.Enabled = True
        End If

        ' Rebuilt on every tick from the preferences: the net name is followed directly by the
        ' server name with no separator. If only one is known, that one alone is shown.
        lblServerName.Text = ""

        Dim prefName As String
        Dim Pref As String = ""
        prefName = ""
        prefName = "$pref::Player::NetName".ToLower
        Pref = getPref(prefName)
        If Not Pref = "" Then
            lblServerName.Text = Pref
        End If

        prefName = "$Pref::Server::Name".ToLower
        Pref = getPref(prefName)
        If Not Pref = "" Then
            lblServerName.Text = lblServerName.Text & Pref
        End If


        Me.Text = "Blockland Remote Console Client - v" & appVersion & " - " & lblServerName.Text
        chatForm.Text = "Chat Interface - " & lblServerName.Text


        prefName = "PlayerCount".ToLower
        Pref = getPref(prefName)
        If Not Pref = "" Then
            lblUserCount.Text = Pref & " users online"
        Else
            lblUserCount.Text = "<0?> users online"
        End If

        lblState.Text = tcpWrap.State.ToString

    End Sub

    Public Function getPref(ByVal strPref As String) As String
        Dim retValue As String

        retValue = ""
        Try


            ' A missing key throws, and the throw is caught, so "" is returned. Callers treat ""
            ' as absent, which cannot be told apart from a preference whose value is "".
            retValue = serverPrefs((strPref.ToLower))
        Catch ex As Exception
            'probably doesn't exist

        End Try


        Return retValue
    End Function


    Private Sub btn_Cleartext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_Cleartext.Click
        TextBox1.Clear()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        tcpWrap.SendMessage("DISCONNECT2")

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        tcpWrap.SendMessage("AUTH %%KEY%%")

    End Sub
    ''
    ' Allow consoleHistory
    ''

    Public Sub consoleHistoryReset()
        Dim i As Integer
        ' Clears all 51 slots, including slot 0.
        For i = 0 To consoleHistorySize
            consoleHistory(i) = ""
        Next i
        consoleIndex = 0
        consoleCount = 0

    End Sub

    Public Sub consoleHistoryADD(ByVal hist As String)
        'add hist to line one & shift dow
        Dim i As Integer
        ' Shifts entries one slot down before inserting at slot 1, and slot 50 falls off the end.
        ' Example: add "a" and then "b", and slot 1 holds "b" while slot 2 holds "a".
        For i = consoleHistorySize To 2 Step -1
            consoleHistory(i) = consoleHistory(i - 1)
        Next i
        consoleHistory(1) = hist
        ' Resetting the index makes the next Up recall the newest entry.
        consoleIndex = 0
        If consoleCount < consoleHistorySize Then consoleCount += 1

    End Sub

    Public Function consoleHistoryGetUP() As String
        consoleIndex += 1
        ' Clamped at consoleCount: with 3 entries, pressing Up four times stays on slot 3, the
        ' oldest.
        If consoleIndex > consoleCount Then consoleIndex = consoleCount
        Return consoleHistory(consoleIndex)

    End Function

    Public Function consoleHistoryGetDOWN() As String
        consoleIndex -= 1
        ' Pressing Down from slot 1 reaches slot 0, which returns "" and so clears the input box.
        If consoleIndex < 0 Then consoleIndex = 0
        Return consoleHistory(consoleIndex)

    End Function



    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyDown
        'esnure enter key on keydown upon textbox2
        If e.KeyData = Keys.Enter Then

            ' Same path as btn_SendMessage2, but the focus is not reset.
            Dim sendStr As String = ""
            sendStr = Me.TextBox2.Text
            sendQueue.Enqueue(sendStr)
            consoleHistoryADD(sendStr)
            Me.TextBox2.Text = ""
        End If
    End Sub

    Private Sub TextBox2_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox2.KeyUp
        If e.KeyData = Keys.Up Then
            TextBox2.Text = consoleHistoryGetUP()
            ' Puts the caret at the end of the recalled text.
            TextBox2.Select(TextBox2.TextLength, 0)
        End If

        If e.KeyData = Keys.Down Then
            TextBox2.Text = consoleHistoryGetDOWN()
            TextBox2.SelectionStart = TextBox2.TextLength + 1
        End If
        ' Shows the current recall position, with 0 meaning nothing recalled.
        lblConsoleHistory.Text = CStr(consoleIndex)


    End Sub
    Public Sub sendMessage(ByVal strMsg As String)
        sendQueue.Enqueue(strMsg)

    End Sub

    Private Sub btnChat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChat.Click
        chatForm.chatEnabled = True
        chatForm.resetChatLog()
        chatForm.Show()
        chatForm.Text = "Chat Interface - " & lblServerName.Text
        ' The user-list request goes through the queue after the chat log is reset.
        sendQueue.Enqueue("webGetUserList();")
    End Sub

    Private Sub TextBox2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

    End Sub

    Private Sub tmrSendQ_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrSendQ.Tick
        Dim msgCount As Integer
        msgCount = 1
        ' Batch size grows with the backlog. For example, 3 queued gives 2, 12 queued gives 7, and
        ' 25 queued gives 10, leaving 15 for later ticks.
        If sendQueue.Count > 0 Then
            Dim tmpMsg As String
            tmpMsg = ""
            'hopefully a change has occured in our queue
            'how many we transmit 

            If sendQueue.Count > 20 Then
                msgCount = 10
            ElseIf sendQueue.Count > 10 Then
                msgCount = 7
            ElseIf sendQueue.Count > 5 Then
                msgCount = 4
            ElseIf sendQueue.Count > 2 Then
                msgCount = 2
            Else
                msgCount = 1
            End If

            ' msgCount never exceeds Count, so Dequeue never runs on an empty queue. Commands are
            ' joined by CRLF with no trailing separator.
            For i As Integer = 1 To msgCount
                'if we are on 5, maybe the queue is reali big so there must be seperators
                If i < msgCount Then
                    tmpMsg &= sendQueue.Dequeue & vbCrLf
                Else
                    tmpMsg &= sendQueue.Dequeue
                End If
            Next i
            ' At most one SendMessage call per tick, whatever the batch size.
            tcpWrap.SendMessage(tmpMsg)

        End If
    End Sub
End Class
