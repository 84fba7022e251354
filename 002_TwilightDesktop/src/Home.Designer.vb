<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Home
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Home))
        Me.txtStatus = New System.Windows.Forms.TextBox()
        Me.txtTweets = New System.Windows.Forms.RichTextBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.btnShowTweets = New System.Windows.Forms.Button()
        Me.btnStatus = New System.Windows.Forms.Button()
        Me.btnFindTweet = New System.Windows.Forms.Button()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblTime = New System.Windows.Forms.Label()
        Me.btnMessages = New System.Windows.Forms.Button()
        Me.btnTwitPic = New System.Windows.Forms.Button()
        Me.txtTwitPic = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtStatus
        '
        Me.txtStatus.Location = New System.Drawing.Point(473, 124)
        Me.txtStatus.Name = "txtStatus"
        Me.txtStatus.Size = New System.Drawing.Size(209, 20)
        Me.txtStatus.TabIndex = 1
        '
        'txtTweets
        '
        Me.txtTweets.Font = New System.Drawing.Font("Segoe Print", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTweets.ForeColor = System.Drawing.Color.OrangeRed
        Me.txtTweets.Location = New System.Drawing.Point(0, 215)
        Me.txtTweets.Name = "txtTweets"
        Me.txtTweets.Size = New System.Drawing.Size(519, 222)
        Me.txtTweets.TabIndex = 2
        Me.txtTweets.Text = ""
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.lblStatus.Font = New System.Drawing.Font("Rockwell", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatus.Location = New System.Drawing.Point(112, 191)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(0, 18)
        Me.lblStatus.TabIndex = 3
        '
        'btnShowTweets
        '
        Me.btnShowTweets.Location = New System.Drawing.Point(0, 186)
        Me.btnShowTweets.Name = "btnShowTweets"
        Me.btnShowTweets.Size = New System.Drawing.Size(102, 23)
        Me.btnShowTweets.TabIndex = 4
        Me.btnShowTweets.Text = "Refresh Tweets"
        Me.btnShowTweets.UseVisualStyleBackColor = True
        '
        'btnStatus
        '
        Me.btnStatus.Image = CType(resources.GetObject("btnStatus.Image"), System.Drawing.Image)
        Me.btnStatus.Location = New System.Drawing.Point(398, 90)
        Me.btnStatus.Name = "btnStatus"
        Me.btnStatus.Size = New System.Drawing.Size(69, 74)
        Me.btnStatus.TabIndex = 5
        Me.btnStatus.UseVisualStyleBackColor = True
        '
        'btnFindTweet
        '
        Me.btnFindTweet.Location = New System.Drawing.Point(37, 60)
        Me.btnFindTweet.Name = "btnFindTweet"
        Me.btnFindTweet.Size = New System.Drawing.Size(75, 23)
        Me.btnFindTweet.TabIndex = 6
        Me.btnFindTweet.Text = "Find Tweet"
        Me.btnFindTweet.UseVisualStyleBackColor = True
        '
        'txtFind
        '
        Me.txtFind.Location = New System.Drawing.Point(0, 89)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(169, 20)
        Me.txtFind.TabIndex = 7
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 440)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(759, 22)
        Me.StatusStrip1.TabIndex = 8
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripStatusLabel1.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 17)
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Font = New System.Drawing.Font("Rockwell", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTime.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblTime.Location = New System.Drawing.Point(688, 447)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(50, 15)
        Me.lblTime.TabIndex = 9
        Me.lblTime.Text = "Label1"
        '
        'btnMessages
        '
        Me.btnMessages.Image = CType(resources.GetObject("btnMessages.Image"), System.Drawing.Image)
        Me.btnMessages.Location = New System.Drawing.Point(535, 215)
        Me.btnMessages.Name = "btnMessages"
        Me.btnMessages.Size = New System.Drawing.Size(70, 64)
        Me.btnMessages.TabIndex = 11
        Me.btnMessages.UseVisualStyleBackColor = True
        '
        'btnTwitPic
        '
        Me.btnTwitPic.Image = CType(resources.GetObject("btnTwitPic.Image"), System.Drawing.Image)
        Me.btnTwitPic.Location = New System.Drawing.Point(535, 304)
        Me.btnTwitPic.Name = "btnTwitPic"
        Me.btnTwitPic.Size = New System.Drawing.Size(70, 64)
        Me.btnTwitPic.TabIndex = 12
        Me.btnTwitPic.UseVisualStyleBackColor = True
        '
        'txtTwitPic
        '
        Me.txtTwitPic.Location = New System.Drawing.Point(525, 396)
        Me.txtTwitPic.Name = "txtTwitPic"
        Me.txtTwitPic.Size = New System.Drawing.Size(100, 20)
        Me.txtTwitPic.TabIndex = 13
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(532, 380)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Upload Message"
        '
        'Home
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(759, 462)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtTwitPic)
        Me.Controls.Add(Me.btnTwitPic)
        Me.Controls.Add(Me.btnMessages)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.btnFindTweet)
        Me.Controls.Add(Me.btnStatus)
        Me.Controls.Add(Me.btnShowTweets)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.txtTweets)
        Me.Controls.Add(Me.txtStatus)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Home"
        Me.Text = "Twilight 1.0"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtStatus As System.Windows.Forms.TextBox
    Friend WithEvents txtTweets As System.Windows.Forms.RichTextBox
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnShowTweets As System.Windows.Forms.Button
    Friend WithEvents btnStatus As System.Windows.Forms.Button
    Friend WithEvents btnFindTweet As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnMessages As System.Windows.Forms.Button
    Friend WithEvents btnTwitPic As System.Windows.Forms.Button
    Friend WithEvents txtTwitPic As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
