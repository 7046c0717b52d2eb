<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.lblConnection = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btn_SendMessage = New System.Windows.Forms.Button()
        Me.btn_SendMessage2 = New System.Windows.Forms.Button()
        Me.lblState = New System.Windows.Forms.Label()
        Me.lblState2 = New System.Windows.Forms.Label()
        Me.tmrState = New System.Windows.Forms.Timer(Me.components)
        Me.btn_Cleartext = New System.Windows.Forms.Button()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtServer = New System.Windows.Forms.TextBox()
        Me.txtPort = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chk_timeStamp = New System.Windows.Forms.CheckBox()
        Me.lblConsoleHistory = New System.Windows.Forms.Label()
        Me.lblTextSize = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPass = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtUser = New System.Windows.Forms.TextBox()
        Me.pbState = New System.Windows.Forms.PictureBox()
        Me.btnChat = New System.Windows.Forms.Button()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblUserCount = New System.Windows.Forms.Label()
        Me.tmrSendQ = New System.Windows.Forms.Timer(Me.components)
        CType(Me.pbState, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblConnection
        '
        Me.lblConnection.AutoSize = True
        Me.lblConnection.Location = New System.Drawing.Point(516, 112)
        Me.lblConnection.Name = "lblConnection"
        Me.lblConnection.Size = New System.Drawing.Size(39, 13)
        Me.lblConnection.TabIndex = 0
        Me.lblConnection.Text = "Label1"
        Me.lblConnection.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(12, 4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "Connect"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Location = New System.Drawing.Point(93, 4)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Disconnect"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox1.Location = New System.Drawing.Point(12, 51)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox1.Size = New System.Drawing.Size(695, 259)
        Me.TextBox1.TabIndex = 3
        '
        'btn_SendMessage
        '
        Me.btn_SendMessage.Location = New System.Drawing.Point(483, 157)
        Me.btn_SendMessage.Name = "btn_SendMessage"
        Me.btn_SendMessage.Size = New System.Drawing.Size(117, 23)
        Me.btn_SendMessage.TabIndex = 4
        Me.btn_SendMessage.Text = "Send Message"
        Me.btn_SendMessage.UseVisualStyleBackColor = True
        Me.btn_SendMessage.Visible = False
        '
        'btn_SendMessage2
        '
        Me.btn_SendMessage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btn_SendMessage2.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_SendMessage2.Location = New System.Drawing.Point(617, 314)
        Me.btn_SendMessage2.Name = "btn_SendMessage2"
        Me.btn_SendMessage2.Size = New System.Drawing.Size(90, 23)
        Me.btn_SendMessage2.TabIndex = 5
        Me.btn_SendMessage2.Text = "Send"
        Me.btn_SendMessage2.UseVisualStyleBackColor = True
        '
        'lblState
        '
        Me.lblState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblState.Location = New System.Drawing.Point(662, 6)
        Me.lblState.Name = "lblState"
        Me.lblState.Size = New System.Drawing.Size(102, 21)
        Me.lblState.TabIndex = 6
        Me.lblState.Text = "State"
        Me.lblState.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblState2
        '
        Me.lblState2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblState2.AutoSize = True
        Me.lblState2.Location = New System.Drawing.Point(517, 99)
        Me.lblState2.Name = "lblState2"
        Me.lblState2.Size = New System.Drawing.Size(38, 13)
        Me.lblState2.TabIndex = 7
        Me.lblState2.Text = "State2"
        Me.lblState2.Visible = False
        '
        'tmrState
        '
        Me.tmrState.Enabled = True
        '
        'btn_Cleartext
        '
        Me.btn_Cleartext.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_Cleartext.Location = New System.Drawing.Point(494, 4)
        Me.btn_Cleartext.Name = "btn_Cleartext"
        Me.btn_Cleartext.Size = New System.Drawing.Size(75, 23)
        Me.btn_Cleartext.TabIndex = 8
        Me.btn_Cleartext.Text = "Clear"
        Me.btn_Cleartext.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextBox2.Location = New System.Drawing.Point(39, 318)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(572, 18)
        Me.TextBox2.TabIndex = 9
        Me.TextBox2.Text = "echo(""OMY!"");"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(483, 128)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(117, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Send Disc"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(483, 186)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(117, 23)
        Me.Button4.TabIndex = 11
        Me.Button4.Text = "Send Auth"
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(180, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Server"
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(225, 6)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(162, 20)
        Me.txtServer.TabIndex = 13
        Me.txtServer.Text = "127.0.0.1"
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(425, 5)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(50, 20)
        Me.txtPort.TabIndex = 15
        Me.txtPort.Text = "25000"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(393, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Port"
        '
        'chk_timeStamp
        '
        Me.chk_timeStamp.AutoSize = True
        Me.chk_timeStamp.Checked = True
        Me.chk_timeStamp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_timeStamp.Location = New System.Drawing.Point(577, 8)
        Me.chk_timeStamp.Name = "chk_timeStamp"
        Me.chk_timeStamp.Size = New System.Drawing.Size(79, 17)
        Me.chk_timeStamp.TabIndex = 16
        Me.chk_timeStamp.Text = "TimeStamp"
        Me.chk_timeStamp.UseVisualStyleBackColor = True
        '
        'lblConsoleHistory
        '
        Me.lblConsoleHistory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblConsoleHistory.AutoSize = True
        Me.lblConsoleHistory.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConsoleHistory.Location = New System.Drawing.Point(12, 321)
        Me.lblConsoleHistory.Name = "lblConsoleHistory"
        Me.lblConsoleHistory.Size = New System.Drawing.Size(12, 11)
        Me.lblConsoleHistory.TabIndex = 17
        Me.lblConsoleHistory.Text = "0"
        Me.lblConsoleHistory.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTextSize
        '
        Me.lblTextSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTextSize.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTextSize.Location = New System.Drawing.Point(723, 177)
        Me.lblTextSize.Name = "lblTextSize"
        Me.lblTextSize.Size = New System.Drawing.Size(59, 15)
        Me.lblTextSize.TabIndex = 18
        Me.lblTextSize.Text = "0"
        Me.lblTextSize.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(713, 138)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 13)
        Me.Label7.TabIndex = 29
        Me.Label7.Text = "Pass"
        '
        'txtPass
        '
        Me.txtPass.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPass.Location = New System.Drawing.Point(713, 154)
        Me.txtPass.Name = "txtPass"
        Me.txtPass.Size = New System.Drawing.Size(68, 20)
        Me.txtPass.TabIndex = 28
        Me.txtPass.Text = "password"
        Me.txtPass.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(713, 99)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "User"
        '
        'txtUser
        '
        Me.txtUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUser.Location = New System.Drawing.Point(713, 115)
        Me.txtUser.Name = "txtUser"
        Me.txtUser.Size = New System.Drawing.Size(68, 20)
        Me.txtUser.TabIndex = 26
        Me.txtUser.Text = "Admin"
        Me.txtUser.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'pbState
        '
        Me.pbState.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbState.Location = New System.Drawing.Point(766, 6)
        Me.pbState.Name = "pbState"
        Me.pbState.Size = New System.Drawing.Size(16, 16)
        Me.pbState.TabIndex = 31
        Me.pbState.TabStop = False
        '
        'btnChat
        '
        Me.btnChat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnChat.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChat.Image = Global.Blockland_Remote_Client.My.Resources.Resources.GroupChat
        Me.btnChat.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnChat.Location = New System.Drawing.Point(713, 33)
        Me.btnChat.Name = "btnChat"
        Me.btnChat.Size = New System.Drawing.Size(69, 28)
        Me.btnChat.TabIndex = 30
        Me.btnChat.Text = "chat"
        Me.btnChat.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChat.UseVisualStyleBackColor = True
        '
        'lblServerName
        '
        Me.lblServerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblServerName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblServerName.Location = New System.Drawing.Point(12, 30)
        Me.lblServerName.Name = "lblServerName"
        Me.lblServerName.Size = New System.Drawing.Size(573, 18)
        Me.lblServerName.TabIndex = 32
        '
        'lblUserCount
        '
        Me.lblUserCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblUserCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUserCount.Location = New System.Drawing.Point(591, 30)
        Me.lblUserCount.Name = "lblUserCount"
        Me.lblUserCount.Size = New System.Drawing.Size(116, 18)
        Me.lblUserCount.TabIndex = 33
        '
        'tmrSendQ
        '
        Me.tmrSendQ.Enabled = True
        Me.tmrSendQ.Interval = 250
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(794, 350)
        Me.Controls.Add(Me.lblUserCount)
        Me.Controls.Add(Me.lblServerName)
        Me.Controls.Add(Me.pbState)
        Me.Controls.Add(Me.btnChat)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtPass)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.txtUser)
        Me.Controls.Add(Me.lblTextSize)
        Me.Controls.Add(Me.lblConsoleHistory)
        Me.Controls.Add(Me.chk_timeStamp)
        Me.Controls.Add(Me.txtPort)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtServer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.TextBox2)
        Me.Controls.Add(Me.btn_Cleartext)
        Me.Controls.Add(Me.lblState2)
        Me.Controls.Add(Me.lblState)
        Me.Controls.Add(Me.btn_SendMessage2)
        Me.Controls.Add(Me.btn_SendMessage)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.lblConnection)
        Me.Controls.Add(Me.TextBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "Client"
        CType(Me.pbState, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblConnection As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents btn_SendMessage As System.Windows.Forms.Button
    Friend WithEvents btn_SendMessage2 As System.Windows.Forms.Button
    Friend WithEvents lblState As System.Windows.Forms.Label
    Friend WithEvents lblState2 As System.Windows.Forms.Label
    Friend WithEvents tmrState As System.Windows.Forms.Timer
    Friend WithEvents btn_Cleartext As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chk_timeStamp As System.Windows.Forms.CheckBox
    Friend WithEvents lblConsoleHistory As System.Windows.Forms.Label
    Friend WithEvents lblTextSize As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPass As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtUser As System.Windows.Forms.TextBox
    Friend WithEvents btnChat As System.Windows.Forms.Button
    Friend WithEvents pbState As System.Windows.Forms.PictureBox
    Friend WithEvents lblServerName As System.Windows.Forms.Label
    Friend WithEvents lblUserCount As System.Windows.Forms.Label
    Friend WithEvents tmrSendQ As System.Windows.Forms.Timer

End Class
