''' <summary>
''' Chat window that sends typed lines to the server as a script call through Form1.sendMessage,
''' shows incoming chat lines colored by kind, and shows the user list. Names are staged in a queue
''' by resetUlist and addUser, then shown together by userCommit, so resetUlist must run before the
''' first addUser. Incoming lines are shown only while chatEnabled is True. Each line sent with
''' Enter is kept in a fixed-size history that the Up and Down keys walk through.
''' </summary>
Public Class chatForm

    Private tUserList As Queue

    Public chatEnabled As Boolean = False


    Private consoleHistorySize As Integer = 50
    ''' <summary>
    ''' Slots run from 0 to consoleHistorySize, with slot 1 the newest entry; consoleHistoryADD
    ''' never fills slot 0, so stepping down past the newest entry gives a blank line.
    ''' </summary>
    Private consoleHistory(consoleHistorySize) As String
    ''' <summary>
    ''' consoleIndex is the slot last returned by Up or Down, 0 meaning not browsing; consoleCount
    ''' is how many slots hold entries, capped at consoleHistorySize.
    ''' </summary>
    Private consoleIndex As Integer
    Private consoleCount As Integer

    Public Sub consoleHistoryReset()
        Dim i As Integer
        For i = 0 To consoleHistorySize
            consoleHistory(i) = ""
        Next i
        consoleIndex = 0
        consoleCount = 0
    End Sub

    Public Sub consoleHistoryADD(ByVal hist As String)
        Dim i As Integer
        ' Moves each entry one slot older and drops the oldest once full, e.g. with a in slot 1
        ' and b in slot 2, adding c gives c, a, b.
        For i = consoleHistorySize To 2 Step -1
            consoleHistory(i) = consoleHistory(i - 1)
        Next i
        consoleHistory(1) = hist
        consoleIndex = 0
        If consoleCount < consoleHistorySize Then
            consoleCount = consoleCount + 1
        End If
    End Sub

    Public Function consoleHistoryGetUP() As String
        ' Stops at the oldest stored entry, e.g. with two entries, three presses of Up return
        ' slots 1, 2, 2; with none it returns slot 0.
        consoleIndex = consoleIndex + 1
        If consoleIndex > consoleCount Then
            consoleIndex = consoleCount
        End If
        Return consoleHistory(consoleIndex)
    End Function

    Public Function consoleHistoryGetDOWN() As String
        ' Stops at slot 0, the blank slot below the newest entry.
        consoleIndex = consoleIndex - 1
        If consoleIndex < 0 Then
            consoleIndex = 0
        End If
        Return consoleHistory(consoleIndex)
    End Function


    Private Sub btnSendChat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSendChat.Click
        sendChat()
    End Sub

    Private Function escapeScript(ByVal str As String) As String
        ' Backslashes are escaped before quotes; the other order would double the backslash just
        ' added before each quote.
        Return str.Replace("\", "\\").Replace("""", "\""")
    End Function

    Public Sub sendChat()
        Dim strOut As String
        strOut = "messageall(" & "'',""" & "<color:FF00FF>" & escapeScript(txtChatName.Text) & "<color:FFFFFF>" & ": " & escapeScript(txtsend.Text) & """);"
        ' Gives a call such as rChatAll("(R) Bob","hi"); with the name and the message both
        ' escaped for the quoted strings.
        strOut = "rChatAll(""(R) " & escapeScript(txtChatName.Text) & """,""" & escapeScript(txtsend.Text) & """);"

        Form1.sendMessage(strOut)
        txtsend.Text = ""
    End Sub

    Public Sub resetUlist()
        tUserList = New Queue
    End Sub
    Public Sub addUser(ByVal strUser As String)
        tUserList.Enqueue(strUser)
    End Sub

    Public Sub userCommit()
        lstUsers.Items.Clear()
        ' Dequeuing empties the queue, so calling userCommit again without new addUser calls
        ' leaves the list empty.
        While tUserList.Count > 0
            lstUsers.Items.Add(tUserList.Dequeue)
        End While
    End Sub

    Public Sub addChat(ByVal strChat As String)
        If chatEnabled = True Then
            Dim strSplit() As String
            ' The text before the first colon is drawn in gold as the speaker, then the rest in
            ' black, e.g. "Bob: hi" gives "Bob" and ": hi"; a line with no colon is all gold.
            strSplit = Split(strChat, ":")
            txtOutput.SelectionColor = Color.Gold
            txtOutput.AppendText(Trim(strSplit(0)))
            txtOutput.SelectionColor = Color.Black
            txtOutput.AppendText(Trim(strChat.Substring(strSplit(0).Length)) + vbCrLf)
        End If

    End Sub
    Public Sub addRChat(ByVal strChat As String)
        If chatEnabled = True Then
            Dim strSplit() As String
            strSplit = Split(strChat, ":")
            ' Same layout as addChat, but the speaker part is purple.
            txtOutput.SelectionColor = Color.Purple
            txtOutput.AppendText(Trim(strSplit(0)))
            txtOutput.SelectionColor = Color.Black
            txtOutput.AppendText(Trim(strChat.Substring(strSplit(0).Length)) + vbCrLf)
        End If
    End Sub

    Public Sub resetChatLog()
        txtOutput.Text = ""
    End Sub

    Private Sub chatForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Stops addChat and addRChat from writing after the form closes.
        chatEnabled = False
    End Sub

    Private Sub txtsend_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsend.KeyDown
        If e.KeyData = Keys.Enter Then
            Dim cmd As String = ""
            cmd = txtsend.Text
            ' Stored before sendChat, which clears the box; this also resets browsing to the
            ' newest entry.
            consoleHistoryADD(cmd)

            sendChat()

        End If
    End Sub

    Private Sub txtsend_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtsend.KeyUp
        If e.KeyData = Keys.Up Then
            ' Replaces the box with the history entry and puts the caret at the end.
            txtsend.Text = consoleHistoryGetUP()
            txtsend.Select(txtsend.TextLength, 0)
        End If

        If e.KeyData = Keys.Down Then
            txtsend.Text = consoleHistoryGetDOWN()
            txtsend.SelectionStart = txtsend.TextLength + 1
        End If
    End Sub

    Private Sub txtsend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtsend.TextChanged

    End Sub

    Private Sub chatForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
