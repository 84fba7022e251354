<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Messages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Messages))
        Me.btnSendMessage = New System.Windows.Forms.Button
        Me.btnRecieveMessage = New System.Windows.Forms.Button
        Me.txtMessages = New System.Windows.Forms.RichTextBox
        Me.txtSendMessage = New System.Windows.Forms.TextBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSendMessage
        '
        Me.btnSendMessage.Image = CType(resources.GetObject("btnSendMessage.Image"), System.Drawing.Image)
        Me.btnSendMessage.Location = New System.Drawing.Point(120, 115)
        Me.btnSendMessage.Name = "btnSendMessage"
        Me.btnSendMessage.Size = New System.Drawing.Size(77, 75)
        Me.btnSendMessage.TabIndex = 0
        Me.btnSendMessage.UseVisualStyleBackColor = True
        '
        'btnRecieveMessage
        '
        Me.btnRecieveMessage.Location = New System.Drawing.Point(497, 128)
        Me.btnRecieveMessage.Name = "btnRecieveMessage"
        Me.btnRecieveMessage.Size = New System.Drawing.Size(128, 47)
        Me.btnRecieveMessage.TabIndex = 1
        Me.btnRecieveMessage.Text = "Show Messages"
        Me.btnRecieveMessage.UseVisualStyleBackColor = True
        '
        'txtMessages
        '
        Me.txtMessages.Location = New System.Drawing.Point(69, 13)
        Me.txtMessages.Name = "txtMessages"
        Me.txtMessages.Size = New System.Drawing.Size(556, 96)
        Me.txtMessages.TabIndex = 2
        Me.txtMessages.Text = ""
        '
        'txtSendMessage
        '
        Me.txtSendMessage.Location = New System.Drawing.Point(203, 142)
        Me.txtSendMessage.Name = "txtSendMessage"
        Me.txtSendMessage.Size = New System.Drawing.Size(180, 20)
        Me.txtSendMessage.TabIndex = 3
        '
        'ComboBox1
        '
        Me.ComboBox1.ForeColor = System.Drawing.Color.DarkRed
        Me.ComboBox1.Location = New System.Drawing.Point(203, 115)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 21)
        Me.ComboBox1.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 198)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(654, 22)
        Me.StatusStrip1.TabIndex = 5
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'Messages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(654, 220)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.txtSendMessage)
        Me.Controls.Add(Me.txtMessages)
        Me.Controls.Add(Me.btnRecieveMessage)
        Me.Controls.Add(Me.btnSendMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Messages"
        Me.Text = "Messages"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnSendMessage As System.Windows.Forms.Button
    Friend WithEvents btnRecieveMessage As System.Windows.Forms.Button
    Friend WithEvents txtMessages As System.Windows.Forms.RichTextBox
    Friend WithEvents txtSendMessage As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
End Class
