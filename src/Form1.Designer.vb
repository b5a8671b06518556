<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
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
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ButtonPORT = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ButtonDL = New System.Windows.Forms.Button()
        Me.ButtonSET = New System.Windows.Forms.Button()
        Me.ButtonERASE = New System.Windows.Forms.Button()
        Me.ButtonAbout = New System.Windows.Forms.Button()
        Me.ButtonEXIT = New System.Windows.Forms.Button()
        Me.ButtonGE = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ListBoxPORTS = New System.Windows.Forms.ListBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer3 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LabelStatus = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(12, 20)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(559, 197)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.Visible = False
        '
        'ButtonPORT
        '
        Me.ButtonPORT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonPORT.ImageIndex = 0
        Me.ButtonPORT.ImageList = Me.ImageList1
        Me.ButtonPORT.Location = New System.Drawing.Point(12, 222)
        Me.ButtonPORT.Name = "ButtonPORT"
        Me.ButtonPORT.Size = New System.Drawing.Size(73, 52)
        Me.ButtonPORT.TabIndex = 1
        Me.ButtonPORT.Text = "Port"
        Me.ButtonPORT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonPORT.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "port.gif")
        Me.ImageList1.Images.SetKeyName(1, "export.gif")
        Me.ImageList1.Images.SetKeyName(2, "settings.gif")
        Me.ImageList1.Images.SetKeyName(3, "erase.gif")
        Me.ImageList1.Images.SetKeyName(4, "about.gif")
        Me.ImageList1.Images.SetKeyName(5, "exit.gif")
        Me.ImageList1.Images.SetKeyName(6, "GEicon.gif")
        '
        'ButtonDL
        '
        Me.ButtonDL.Enabled = False
        Me.ButtonDL.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonDL.ImageIndex = 1
        Me.ButtonDL.ImageList = Me.ImageList1
        Me.ButtonDL.Location = New System.Drawing.Point(91, 222)
        Me.ButtonDL.Name = "ButtonDL"
        Me.ButtonDL.Size = New System.Drawing.Size(75, 52)
        Me.ButtonDL.TabIndex = 2
        Me.ButtonDL.Text = "Download"
        Me.ButtonDL.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonDL.UseVisualStyleBackColor = True
        '
        'ButtonSET
        '
        Me.ButtonSET.Enabled = False
        Me.ButtonSET.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonSET.ImageIndex = 2
        Me.ButtonSET.ImageList = Me.ImageList1
        Me.ButtonSET.Location = New System.Drawing.Point(172, 222)
        Me.ButtonSET.Name = "ButtonSET"
        Me.ButtonSET.Size = New System.Drawing.Size(75, 52)
        Me.ButtonSET.TabIndex = 3
        Me.ButtonSET.Text = "Settings"
        Me.ButtonSET.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonSET.UseVisualStyleBackColor = True
        '
        'ButtonERASE
        '
        Me.ButtonERASE.Enabled = False
        Me.ButtonERASE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonERASE.ImageIndex = 3
        Me.ButtonERASE.ImageList = Me.ImageList1
        Me.ButtonERASE.Location = New System.Drawing.Point(253, 222)
        Me.ButtonERASE.Name = "ButtonERASE"
        Me.ButtonERASE.Size = New System.Drawing.Size(75, 52)
        Me.ButtonERASE.TabIndex = 4
        Me.ButtonERASE.Text = "Erase"
        Me.ButtonERASE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonERASE.UseVisualStyleBackColor = True
        '
        'ButtonAbout
        '
        Me.ButtonAbout.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonAbout.ImageIndex = 4
        Me.ButtonAbout.ImageList = Me.ImageList1
        Me.ButtonAbout.Location = New System.Drawing.Point(334, 222)
        Me.ButtonAbout.Name = "ButtonAbout"
        Me.ButtonAbout.Size = New System.Drawing.Size(75, 52)
        Me.ButtonAbout.TabIndex = 5
        Me.ButtonAbout.Text = "About"
        Me.ButtonAbout.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonAbout.UseVisualStyleBackColor = True
        '
        'ButtonEXIT
        '
        Me.ButtonEXIT.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonEXIT.ImageIndex = 5
        Me.ButtonEXIT.ImageList = Me.ImageList1
        Me.ButtonEXIT.Location = New System.Drawing.Point(496, 222)
        Me.ButtonEXIT.Name = "ButtonEXIT"
        Me.ButtonEXIT.Size = New System.Drawing.Size(75, 52)
        Me.ButtonEXIT.TabIndex = 6
        Me.ButtonEXIT.Text = "Exit"
        Me.ButtonEXIT.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonEXIT.UseVisualStyleBackColor = True
        '
        'ButtonGE
        '
        Me.ButtonGE.Enabled = False
        Me.ButtonGE.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.ButtonGE.ImageIndex = 6
        Me.ButtonGE.ImageList = Me.ImageList1
        Me.ButtonGE.Location = New System.Drawing.Point(415, 222)
        Me.ButtonGE.Name = "ButtonGE"
        Me.ButtonGE.Size = New System.Drawing.Size(75, 52)
        Me.ButtonGE.TabIndex = 7
        Me.ButtonGE.Text = "GoogleEarth"
        Me.ButtonGE.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ButtonGE.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Info
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.ListBoxPORTS)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(309, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 92)
        Me.Panel1.TabIndex = 8
        Me.Panel1.Visible = False
        '
        'ListBoxPORTS
        '
        Me.ListBoxPORTS.FormattingEnabled = True
        Me.ListBoxPORTS.Location = New System.Drawing.Point(23, 12)
        Me.ListBoxPORTS.Name = "ListBoxPORTS"
        Me.ListBoxPORTS.Size = New System.Drawing.Size(158, 43)
        Me.ListBoxPORTS.TabIndex = 1
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(68, 61)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Connect"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Info
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.CheckBox2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TextBox4)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Location = New System.Drawing.Point(373, 40)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(162, 165)
        Me.Panel2.TabIndex = 9
        Me.Panel2.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(6, 73)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(116, 17)
        Me.CheckBox1.TabIndex = 8
        Me.CheckBox1.Text = "Google Earth Lines"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(6, 92)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(140, 17)
        Me.CheckBox2.TabIndex = 9
        Me.CheckBox2.Text = "Show downloading data"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Log data (seconds):"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Min Speed to log:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Name:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(105, 49)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(42, 20)
        Me.TextBox4.TabIndex = 4
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(105, 25)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(42, 20)
        Me.TextBox3.TabIndex = 3
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(47, 2)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(100, 20)
        Me.TextBox2.TabIndex = 2
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(86, 113)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(60, 23)
        Me.Button3.TabIndex = 1
        Me.Button3.Text = "Cancel"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(12, 113)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(60, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Save"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Timer2
        '
        Me.Timer2.Interval = 4000
        '
        'Timer3
        '
        Me.Timer3.Interval = 1000
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.PictureBox2)
        Me.Panel3.Controls.Add(Me.TextBox5)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Location = New System.Drawing.Point(12, 20)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(559, 197)
        Me.Panel3.TabIndex = 9
        Me.Panel3.Visible = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(3, 169)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(93, 25)
        Me.PictureBox2.TabIndex = 4
        Me.PictureBox2.TabStop = False
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(0, 0)
        Me.TextBox5.Multiline = True
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.ReadOnly = True
        Me.TextBox5.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox5.Size = New System.Drawing.Size(537, 168)
        Me.TextBox5.TabIndex = 3
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(251, 174)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(35, 20)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "OK"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel4.Controls.Add(Me.ProgressBar1)
        Me.Panel4.Location = New System.Drawing.Point(12, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(559, 197)
        Me.Panel4.TabIndex = 5
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.MidnightBlue
        Me.ProgressBar1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ProgressBar1.Enabled = False
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Yellow
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 0)
        Me.ProgressBar1.Maximum = 0
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(559, 10)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.ProgressBar1.TabIndex = 0
        Me.ProgressBar1.Visible = False
        '
        'LabelStatus
        '
        Me.LabelStatus.AutoSize = True
        Me.LabelStatus.Location = New System.Drawing.Point(243, 2)
        Me.LabelStatus.Name = "LabelStatus"
        Me.LabelStatus.Size = New System.Drawing.Size(79, 13)
        Me.LabelStatus.TabIndex = 10
        Me.LabelStatus.Text = "Not Connected"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(6, 138)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(149, 16)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Ver:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(583, 281)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.LabelStatus)
        Me.Controls.Add(Me.ButtonGE)
        Me.Controls.Add(Me.ButtonEXIT)
        Me.Controls.Add(Me.ButtonAbout)
        Me.Controls.Add(Me.ButtonERASE)
        Me.Controls.Add(Me.ButtonSET)
        Me.Controls.Add(Me.ButtonDL)
        Me.Controls.Add(Me.ButtonPORT)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form1"
        Me.Text = "WorldTracker"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPORT As System.Windows.Forms.Button
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents ButtonDL As System.Windows.Forms.Button
    Friend WithEvents ButtonSET As System.Windows.Forms.Button
    Friend WithEvents ButtonERASE As System.Windows.Forms.Button
    Friend WithEvents ButtonAbout As System.Windows.Forms.Button
    Friend WithEvents ButtonEXIT As System.Windows.Forms.Button
    Friend WithEvents ButtonGE As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ListBoxPORTS As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelStatus As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
