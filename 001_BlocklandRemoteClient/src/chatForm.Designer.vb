<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class chatForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(chatForm))
        Me.txtsend = New System.Windows.Forms.TextBox()
        Me.lstUsers = New System.Windows.Forms.ListBox()
        Me.txtChatName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSendChat = New System.Windows.Forms.Button()
        Me.txtOutput = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'txtsend
        '
        Me.txtsend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtsend.Location = New System.Drawing.Point(12, 268)
        Me.txtsend.Name = "txtsend"
        Me.txtsend.Size = New System.Drawing.Size(550, 20)
        Me.txtsend.TabIndex = 1
        '
        'lstUsers
        '
        Me.lstUsers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstUsers.FormattingEnabled = True
        Me.lstUsers.HorizontalScrollbar = True
        Me.lstUsers.Location = New System.Drawing.Point(571, 37)
        Me.lstUsers.Name = "lstUsers"
        Me.lstUsers.Size = New System.Drawing.Size(141, 225)
        Me.lstUsers.TabIndex = 2
        '
        'txtChatName
        '
        Me.txtChatName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtChatName.Location = New System.Drawing.Point(609, 12)
        Me.txtChatName.Name = "txtChatName"
        Me.txtChatName.Size = New System.Drawing.Size(103, 20)
        Me.txtChatName.TabIndex = 3
        Me.txtChatName.Text = "Remote User"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(568, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Name"
        '
        'btnSendChat
        '
        Me.btnSendChat.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSendChat.Font = New System.Drawing.Font("Impact", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendChat.Location = New System.Drawing.Point(571, 268)
        Me.btnSendChat.Name = "btnSendChat"
        Me.btnSendChat.Size = New System.Drawing.Size(141, 20)
        Me.btnSendChat.TabIndex = 5
        Me.btnSendChat.Text = "Send"
        Me.btnSendChat.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutput.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOutput.Location = New System.Drawing.Point(12, 12)
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.Size = New System.Drawing.Size(550, 250)
        Me.txtOutput.TabIndex = 6
        Me.txtOutput.Text = ""
        '
        'chatForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(724, 295)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.btnSendChat)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtChatName)
        Me.Controls.Add(Me.lstUsers)
        Me.Controls.Add(Me.txtsend)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "chatForm"
        Me.Text = "chatForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtsend As System.Windows.Forms.TextBox
    Friend WithEvents lstUsers As System.Windows.Forms.ListBox
    Friend WithEvents txtChatName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnSendChat As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.RichTextBox
End Class
