Partial Class Form1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.Label01 = New System.Windows.Forms.Label()
        Me.Label02 = New System.Windows.Forms.Label()
        Me.Label03 = New System.Windows.Forms.Label()
        Me.Label04 = New System.Windows.Forms.Label()
        Me.Label05 = New System.Windows.Forms.Label()
        Me.Label06 = New System.Windows.Forms.Label()
        Me.Label07 = New System.Windows.Forms.Label()
        Me.Button01 = New System.Windows.Forms.Button()
        Me.LinkLabel01 = New System.Windows.Forms.LinkLabel()
        Me.Label08 = New System.Windows.Forms.Label()
        Me.Label09 = New System.Windows.Forms.Label()
        Me.LinkLabel02 = New System.Windows.Forms.LinkLabel()
        Me.TextBox01 = New System.Windows.Forms.TextBox()
        Me.TextBox02 = New System.Windows.Forms.TextBox()
        Me.Button02 = New System.Windows.Forms.Button()
        Me.Button03 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox01 = New System.Windows.Forms.CheckBox()
        Me.Timer01 = New System.Windows.Forms.Timer(Me.components)
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button04 = New System.Windows.Forms.Button()
        Me.TabControl01 = New System.Windows.Forms.TabControl()
        Me.TabPage01 = New System.Windows.Forms.TabPage()
        Me.WebView01 = New Gecko.Windows.WebView()
        Me.TabPage02 = New System.Windows.Forms.TabPage()
        Me.TabPage03 = New System.Windows.Forms.TabPage()
        Me.TextBox03 = New System.Windows.Forms.TextBox()
        Me.TabPage04 = New System.Windows.Forms.TabPage()
        Me.Button05 = New System.Windows.Forms.Button()
        Me.TextBox04 = New System.Windows.Forms.TextBox()
        Me.TabPage05 = New System.Windows.Forms.TabPage()
        Me.TextBox05 = New System.Windows.Forms.TextBox()
        Me.TabPage06 = New System.Windows.Forms.TabPage()
        Me.LinkLabel06 = New System.Windows.Forms.LinkLabel()
        Me.LinkLabel04 = New System.Windows.Forms.LinkLabel()
        Me.TextBox06 = New System.Windows.Forms.TextBox()
        Me.LinkLabel05 = New System.Windows.Forms.LinkLabel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TabControl02 = New System.Windows.Forms.TabControl()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CheckBox02 = New System.Windows.Forms.CheckBox()
        Me.LinkLabel03 = New System.Windows.Forms.LinkLabel()
        Me.CheckBox03 = New System.Windows.Forms.CheckBox()
        Me.GroupBox01 = New System.Windows.Forms.GroupBox()
        Me.WebView02 = New Gecko.Windows.WebView()
        Me.WebView03 = New Gecko.Windows.WebView()
        Me.WebView04 = New Gecko.Windows.WebView()
        Me.PictureBox01 = New System.Windows.Forms.PictureBox()
        Me.Button06 = New System.Windows.Forms.Button()
        Me.CheckBox04 = New System.Windows.Forms.CheckBox()
        Me.TabControl01.SuspendLayout()
        Me.TabPage01.SuspendLayout()
        Me.TabPage02.SuspendLayout()
        Me.TabPage03.SuspendLayout()
        Me.TabPage04.SuspendLayout()
        Me.TabPage05.SuspendLayout()
        Me.TabPage06.SuspendLayout()
        Me.GroupBox01.SuspendLayout()
        CType(Me.PictureBox01, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label01
        '
        Me.Label01.AutoSize = True
        Me.Label01.Location = New System.Drawing.Point(12, 64)
        Me.Label01.Name = "Label01"
        Me.Label01.Size = New System.Drawing.Size(70, 13)
        Me.Label01.TabIndex = 1
        Me.Label01.Text = "Reader mode"
        '
        'Label02
        '
        Me.Label02.AutoSize = True
        Me.Label02.Location = New System.Drawing.Point(366, 39)
        Me.Label02.Name = "Label02"
        Me.Label02.Size = New System.Drawing.Size(40, 13)
        Me.Label02.TabIndex = 2
        Me.Label02.Text = "Counter"
        '
        'Label03
        '
        Me.Label03.AutoSize = True
        Me.Label03.Location = New System.Drawing.Point(412, 39)
        Me.Label03.Name = "Label03"
        Me.Label03.Size = New System.Drawing.Size(13, 13)
        Me.Label03.TabIndex = 3
        Me.Label03.Text = "/"
        '
        'Label04
        '
        Me.Label04.AutoSize = True
        Me.Label04.Location = New System.Drawing.Point(449, 39)
        Me.Label04.Name = "Label04"
        Me.Label04.Size = New System.Drawing.Size(95, 13)
        Me.Label04.TabIndex = 4
        Me.Label04.Text = "Download speed"
        '
        'Label05
        '
        Me.Label05.AutoSize = True
        Me.Label05.Location = New System.Drawing.Point(550, 39)
        Me.Label05.Name = "Label05"
        Me.Label05.Size = New System.Drawing.Size(13, 13)
        Me.Label05.TabIndex = 5
        Me.Label05.Text = "/"
        '
        'Label06
        '
        Me.Label06.AutoSize = True
        Me.Label06.Location = New System.Drawing.Point(579, 39)
        Me.Label06.Name = "Label06"
        Me.Label06.Size = New System.Drawing.Size(122, 13)
        Me.Label06.TabIndex = 6
        Me.Label06.Text = "Channels loading speed"
        '
        'Label07
        '
        Me.Label07.AutoSize = True
        Me.Label07.Location = New System.Drawing.Point(707, 39)
        Me.Label07.Name = "Label07"
        Me.Label07.Size = New System.Drawing.Size(13, 13)
        Me.Label07.TabIndex = 7
        Me.Label07.Text = "/"
        '
        'Button01
        '
        Me.Button01.Location = New System.Drawing.Point(288, 5)
        Me.Button01.Name = "Button01"
        Me.Button01.Size = New System.Drawing.Size(103, 23)
        Me.Button01.TabIndex = 8
        Me.Button01.Text = "Clean log"
        Me.Button01.UseVisualStyleBackColor = True
        '
        'LinkLabel01
        '
        Me.LinkLabel01.AutoSize = True
        Me.LinkLabel01.Location = New System.Drawing.Point(88, 64)
        Me.LinkLabel01.Name = "LinkLabel01"
        Me.LinkLabel01.Size = New System.Drawing.Size(38, 13)
        Me.LinkLabel01.TabIndex = 9
        Me.LinkLabel01.TabStop = True
        Me.LinkLabel01.Text = "Howto"
        '
        'Label08
        '
        Me.Label08.AutoSize = True
        Me.Label08.Location = New System.Drawing.Point(13, 10)
        Me.Label08.Name = "Label08"
        Me.Label08.Size = New System.Drawing.Size(163, 13)
        Me.Label08.TabIndex = 10
        Me.Label08.Text = "Get List program for Windows OS"
        '
        'Label09
        '
        Me.Label09.AutoSize = True
        Me.Label09.Location = New System.Drawing.Point(12, 80)
        Me.Label09.Name = "Label09"
        Me.Label09.Size = New System.Drawing.Size(52, 13)
        Me.Label09.TabIndex = 11
        Me.Label09.Text = "Reports:"
        '
        'LinkLabel02
        '
        Me.LinkLabel02.AutoSize = True
        Me.LinkLabel02.Location = New System.Drawing.Point(88, 80)
        Me.LinkLabel02.Name = "LinkLabel02"
        Me.LinkLabel02.Size = New System.Drawing.Size(38, 13)
        Me.LinkLabel02.TabIndex = 12
        Me.LinkLabel02.TabStop = True
        Me.LinkLabel02.Text = "Howto"
        '
        'TextBox01
        '
        Me.TextBox01.Location = New System.Drawing.Point(182, 7)
        Me.TextBox01.Name = "TextBox01"
        Me.TextBox01.Size = New System.Drawing.Size(100, 20)
        Me.TextBox01.TabIndex = 13
        '
        'TextBox02
        '
        Me.TextBox02.Location = New System.Drawing.Point(6, 35)
        Me.TextBox02.Multiline = True
        Me.TextBox02.Name = "TextBox02"
        Me.TextBox02.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox02.Size = New System.Drawing.Size(860, 433)
        Me.TextBox02.TabIndex = 14
        '
        'Button02
        '
        Me.Button02.Location = New System.Drawing.Point(397, 5)
        Me.Button02.Name = "Button02"
        Me.Button02.Size = New System.Drawing.Size(71, 23)
        Me.Button02.TabIndex = 16
        Me.Button02.Text = "Play list"
        Me.Button02.UseVisualStyleBackColor = True
        '
        'Button03
        '
        Me.Button03.Location = New System.Drawing.Point(451, 6)
        Me.Button03.Name = "Button03"
        Me.Button03.Size = New System.Drawing.Size(156, 23)
        Me.Button03.TabIndex = 17
        Me.Button03.Text = "Reset DNS settings to default"
        Me.Button03.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(299, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Auto reset DNS to default when changing network to IP or Roaming"
        '
        'CheckBox01
        '
        Me.CheckBox01.AutoSize = True
        Me.CheckBox01.Location = New System.Drawing.Point(482, 9)
        Me.CheckBox01.Name = "CheckBox01"
        Me.CheckBox01.Size = New System.Drawing.Size(185, 17)
        Me.CheckBox01.TabIndex = 20
        Me.CheckBox01.Text = "Disable browser when playing HD"
        Me.CheckBox01.UseVisualStyleBackColor = True
        '
        'Timer01
        '
        Me.Timer01.Interval = 1000
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 605)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Label14"
        '
        'Button04
        '
        Me.Button04.Location = New System.Drawing.Point(377, 6)
        Me.Button04.Name = "Button04"
        Me.Button04.Size = New System.Drawing.Size(119, 23)
        Me.Button04.TabIndex = 25
        Me.Button04.Text = "Clear log"
        Me.Button04.UseVisualStyleBackColor = True
        '
        'TabControl01
        '
        Me.TabControl01.Controls.Add(Me.TabPage01)
        Me.TabControl01.Controls.Add(Me.TabPage02)
        Me.TabControl01.Controls.Add(Me.TabPage03)
        Me.TabControl01.Controls.Add(Me.TabPage04)
        Me.TabControl01.Controls.Add(Me.TabPage05)
        Me.TabControl01.Controls.Add(Me.TabPage06)
        Me.TabControl01.Location = New System.Drawing.Point(16, 100)
        Me.TabControl01.Name = "TabControl01"
        Me.TabControl01.SelectedIndex = 0
        Me.TabControl01.Size = New System.Drawing.Size(880, 500)
        Me.TabControl01.TabIndex = 26
        '
        'TabPage01
        '
        Me.TabPage01.Controls.Add(Me.WebView01)
        Me.TabPage01.Location = New System.Drawing.Point(4, 22)
        Me.TabPage01.Name = "TabPage01"
        Me.TabPage01.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage01.Size = New System.Drawing.Size(872, 474)
        Me.TabPage01.TabIndex = 0
        Me.TabPage01.Text = "Summary"
        Me.TabPage01.UseVisualStyleBackColor = True
        '
        'WebView01
        '
        Me.WebView01.Location = New System.Drawing.Point(3, 6)
        Me.WebView01.Name = "WebView01"
        Me.WebView01.Size = New System.Drawing.Size(863, 462)
        Me.WebView01.TabIndex = 0
        '
        'TabPage02
        '
        Me.TabPage02.Controls.Add(Me.CheckBox04)
        Me.TabPage02.Controls.Add(Me.Button06)
        Me.TabPage02.Controls.Add(Me.Button03)
        Me.TabPage02.Controls.Add(Me.TextBox02)
        Me.TabPage02.Location = New System.Drawing.Point(4, 22)
        Me.TabPage02.Name = "TabPage02"
        Me.TabPage02.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage02.Size = New System.Drawing.Size(872, 474)
        Me.TabPage02.TabIndex = 1
        Me.TabPage02.Text = "DEBUG"
        Me.TabPage02.UseVisualStyleBackColor = True
        '
        'TabPage03
        '
        Me.TabPage03.Controls.Add(Me.TextBox03)
        Me.TabPage03.Location = New System.Drawing.Point(4, 22)
        Me.TabPage03.Name = "TabPage03"
        Me.TabPage03.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage03.Size = New System.Drawing.Size(872, 474)
        Me.TabPage03.TabIndex = 2
        Me.TabPage03.Text = "Mylist"
        Me.TabPage03.UseVisualStyleBackColor = True
        '
        'TextBox03
        '
        Me.TextBox03.Location = New System.Drawing.Point(6, 6)
        Me.TextBox03.Multiline = True
        Me.TextBox03.Name = "TextBox03"
        Me.TextBox03.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox03.Size = New System.Drawing.Size(860, 462)
        Me.TextBox03.TabIndex = 15
        '
        'TabPage04
        '
        Me.TabPage04.Controls.Add(Me.Button05)
        Me.TabPage04.Controls.Add(Me.TextBox04)
        Me.TabPage04.Location = New System.Drawing.Point(4, 22)
        Me.TabPage04.Name = "TabPage04"
        Me.TabPage04.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage04.Size = New System.Drawing.Size(872, 474)
        Me.TabPage04.TabIndex = 3
        Me.TabPage04.Text = "Report"
        Me.TabPage04.UseVisualStyleBackColor = True
        '
        'Button05
        '
        Me.Button05.Location = New System.Drawing.Point(377, 6)
        Me.Button05.Name = "Button05"
        Me.Button05.Size = New System.Drawing.Size(119, 23)
        Me.Button05.TabIndex = 26
        Me.Button05.Text = "Clear log"
        Me.Button05.UseVisualStyleBackColor = True
        '
        'TextBox04
        '
        Me.TextBox04.Location = New System.Drawing.Point(6, 35)
        Me.TextBox04.Multiline = True
        Me.TextBox04.Name = "TextBox04"
        Me.TextBox04.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox04.Size = New System.Drawing.Size(860, 433)
        Me.TextBox04.TabIndex = 15
        '
        'TabPage05
        '
        Me.TabPage05.Controls.Add(Me.TextBox05)
        Me.TabPage05.Controls.Add(Me.Button04)
        Me.TabPage05.Location = New System.Drawing.Point(4, 22)
        Me.TabPage05.Name = "TabPage05"
        Me.TabPage05.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage05.Size = New System.Drawing.Size(872, 474)
        Me.TabPage05.TabIndex = 4
        Me.TabPage05.Text = "Quick debug"
        Me.TabPage05.UseVisualStyleBackColor = True
        '
        'TextBox05
        '
        Me.TextBox05.Location = New System.Drawing.Point(6, 35)
        Me.TextBox05.Multiline = True
        Me.TextBox05.Name = "TextBox05"
        Me.TextBox05.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox05.Size = New System.Drawing.Size(860, 433)
        Me.TextBox05.TabIndex = 15
        '
        'TabPage06
        '
        Me.TabPage06.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage06.Controls.Add(Me.LinkLabel06)
        Me.TabPage06.Controls.Add(Me.LinkLabel04)
        Me.TabPage06.Controls.Add(Me.TextBox06)
        Me.TabPage06.Controls.Add(Me.LinkLabel05)
        Me.TabPage06.Controls.Add(Me.Label16)
        Me.TabPage06.Location = New System.Drawing.Point(4, 22)
        Me.TabPage06.Name = "TabPage06"
        Me.TabPage06.Size = New System.Drawing.Size(872, 474)
        Me.TabPage06.TabIndex = 5
        Me.TabPage06.Text = "Advance setting"
        '
        'LinkLabel06
        '
        Me.LinkLabel06.AutoSize = True
        Me.LinkLabel06.Location = New System.Drawing.Point(143, 32)
        Me.LinkLabel06.Name = "LinkLabel06"
        Me.LinkLabel06.Size = New System.Drawing.Size(13, 13)
        Me.LinkLabel06.TabIndex = 4
        Me.LinkLabel06.TabStop = True
        Me.LinkLabel06.Text = StringDecoder.ie(1997139789)
        '
        'LinkLabel04
        '
        Me.LinkLabel04.AutoSize = True
        Me.LinkLabel04.Location = New System.Drawing.Point(491, 32)
        Me.LinkLabel04.Name = "LinkLabel04"
        Me.LinkLabel04.Size = New System.Drawing.Size(52, 13)
        Me.LinkLabel04.TabIndex = 3
        Me.LinkLabel04.TabStop = True
        Me.LinkLabel04.Text = StringDecoder.ie(1997139798)
        '
        'TextBox06
        '
        Me.TextBox06.Location = New System.Drawing.Point(162, 29)
        Me.TextBox06.Name = "TextBox06"
        Me.TextBox06.Size = New System.Drawing.Size(316, 20)
        Me.TextBox06.TabIndex = 2
        '
        'LinkLabel05
        '
        Me.LinkLabel05.AutoSize = True
        Me.LinkLabel05.Location = New System.Drawing.Point(549, 32)
        Me.LinkLabel05.Name = "LinkLabel05"
        Me.LinkLabel05.Size = New System.Drawing.Size(41, 13)
        Me.LinkLabel05.TabIndex = 1
        Me.LinkLabel05.TabStop = True
        Me.LinkLabel05.Text = "Select:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(16, 32)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(128, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Change kind of computer"
        '
        'TabControl02
        '
        Me.TabControl02.Location = New System.Drawing.Point(109, 19)
        Me.TabControl02.Name = "TabControl02"
        Me.TabControl02.SelectedIndex = 0
        Me.TabControl02.Size = New System.Drawing.Size(28, 26)
        Me.TabControl02.TabIndex = 1
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(526, 608)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(84, 13)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Roaming status"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(618, 608)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "149"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(772, 608)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "Lock status"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(838, 608)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "149"
        '
        'CheckBox02
        '
        Me.CheckBox02.AutoSize = True
        Me.CheckBox02.Location = New System.Drawing.Point(673, 9)
        Me.CheckBox02.Name = "CheckBox02"
        Me.CheckBox02.Size = New System.Drawing.Size(105, 17)
        Me.CheckBox02.TabIndex = 31
        Me.CheckBox02.Text = "Enable test mode"
        Me.CheckBox02.UseVisualStyleBackColor = True
        '
        'LinkLabel03
        '
        Me.LinkLabel03.AutoSize = True
        Me.LinkLabel03.Font = New System.Drawing.Font("Times New Roman", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.LinkLabel03.ForeColor = System.Drawing.Color.Red
        Me.LinkLabel03.LinkColor = System.Drawing.Color.Red
        Me.LinkLabel03.Location = New System.Drawing.Point(326, 100)
        Me.LinkLabel03.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.LinkLabel03.Name = "LinkLabel03"
        Me.LinkLabel03.Size = New System.Drawing.Size(336, 13)
        Me.LinkLabel03.TabIndex = 32
        Me.LinkLabel03.TabStop = True
        Me.LinkLabel03.Text = "You are using old software. Click here to update XET."
        Me.LinkLabel03.Visible = False
        '
        'CheckBox03
        '
        Me.CheckBox03.AutoSize = True
        Me.CheckBox03.Location = New System.Drawing.Point(784, 9)
        Me.CheckBox03.Name = "CheckBox03"
        Me.CheckBox03.Size = New System.Drawing.Size(114, 17)
        Me.CheckBox03.TabIndex = 33
        Me.CheckBox03.Text = "Enable DNS reset"
        Me.CheckBox03.UseVisualStyleBackColor = True
        '
        'GroupBox01
        '
        Me.GroupBox01.Controls.Add(Me.TabControl02)
        Me.GroupBox01.Controls.Add(Me.WebView02)
        Me.GroupBox01.Controls.Add(Me.WebView03)
        Me.GroupBox01.Controls.Add(Me.WebView04)
        Me.GroupBox01.Location = New System.Drawing.Point(641, 27)
        Me.GroupBox01.Name = "GroupBox01"
        Me.GroupBox01.Size = New System.Drawing.Size(200, 100)
        Me.GroupBox01.TabIndex = 35
        Me.GroupBox01.TabStop = False
        Me.GroupBox01.Text = "Picture update"
        '
        'WebView02
        '
        Me.WebView02.Location = New System.Drawing.Point(78, 19)
        Me.WebView02.Name = "WebView02"
        Me.WebView02.Size = New System.Drawing.Size(20, 20)
        Me.WebView02.TabIndex = 3
        '
        'WebView03
        '
        Me.WebView03.Location = New System.Drawing.Point(52, 19)
        Me.WebView03.Name = "WebView03"
        Me.WebView03.Size = New System.Drawing.Size(20, 20)
        Me.WebView03.TabIndex = 2
        '
        'WebView04
        '
        Me.WebView04.Location = New System.Drawing.Point(26, 19)
        Me.WebView04.Name = "WebView04"
        Me.WebView04.Size = New System.Drawing.Size(20, 20)
        Me.WebView04.TabIndex = 1
        '
        'PictureBox01
        '
        Me.PictureBox01.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox01.Location = New System.Drawing.Point(318, 27)
        Me.PictureBox01.Name = "PictureBox01"
        Me.PictureBox01.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox01.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox01.TabIndex = 19
        Me.PictureBox01.TabStop = False
        '
        'Button06
        '
        Me.Button06.Location = New System.Drawing.Point(265, 6)
        Me.Button06.Name = "Button06"
        Me.Button06.Size = New System.Drawing.Size(156, 23)
        Me.Button06.TabIndex = 18
        Me.Button06.Text = "Play HWD (Sony Xperia M C2005)"
        Me.Button06.UseVisualStyleBackColor = True
        '
        'CheckBox04
        '
        Me.CheckBox04.AutoSize = True
        Me.CheckBox04.Location = New System.Drawing.Point(71, 10)
        Me.CheckBox04.Name = "CheckBox04"
        Me.CheckBox04.Size = New System.Drawing.Size(126, 17)
        Me.CheckBox04.TabIndex = 19
        Me.CheckBox04.Text = "Enable read channels"
        Me.CheckBox04.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(911, 625)
        Me.Controls.Add(Me.GroupBox01)
        Me.Controls.Add(Me.CheckBox03)
        Me.Controls.Add(Me.LinkLabel03)
        Me.Controls.Add(Me.CheckBox02)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.TabControl01)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.CheckBox01)
        Me.Controls.Add(Me.PictureBox01)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Button02)
        Me.Controls.Add(Me.TextBox01)
        Me.Controls.Add(Me.LinkLabel02)
        Me.Controls.Add(Me.Label09)
        Me.Controls.Add(Me.Label08)
        Me.Controls.Add(Me.LinkLabel01)
        Me.Controls.Add(Me.Button01)
        Me.Controls.Add(Me.Label07)
        Me.Controls.Add(Me.Label06)
        Me.Controls.Add(Me.Label05)
        Me.Controls.Add(Me.Label04)
        Me.Controls.Add(Me.Label03)
        Me.Controls.Add(Me.Label02)
        Me.Controls.Add(Me.Label01)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Pr-Tester ER 11/01/2011"
        Me.TabControl01.ResumeLayout(False)
        Me.TabPage01.ResumeLayout(False)
        Me.TabPage02.ResumeLayout(False)
        Me.TabPage02.PerformLayout()
        Me.TabPage03.ResumeLayout(False)
        Me.TabPage03.PerformLayout()
        Me.TabPage04.ResumeLayout(False)
        Me.TabPage04.PerformLayout()
        Me.TabPage05.ResumeLayout(False)
        Me.TabPage05.PerformLayout()
        Me.TabPage06.ResumeLayout(False)
        Me.TabPage06.PerformLayout()
        Me.GroupBox01.ResumeLayout(False)
        CType(Me.PictureBox01, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label01 As System.Windows.Forms.Label
    Friend WithEvents Label02 As System.Windows.Forms.Label
    Friend WithEvents Label03 As System.Windows.Forms.Label
    Friend WithEvents Label04 As System.Windows.Forms.Label
    Friend WithEvents Label05 As System.Windows.Forms.Label
    Friend WithEvents Label06 As System.Windows.Forms.Label
    Friend WithEvents Label07 As System.Windows.Forms.Label
    Friend WithEvents Button01 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel01 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label08 As System.Windows.Forms.Label
    Friend WithEvents Label09 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel02 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox01 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox02 As System.Windows.Forms.TextBox
    Friend WithEvents Button02 As System.Windows.Forms.Button
    Friend WithEvents Button03 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBox01 As System.Windows.Forms.CheckBox
    Friend WithEvents Timer01 As System.Windows.Forms.Timer
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button04 As System.Windows.Forms.Button
    Friend WithEvents TabControl01 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage01 As System.Windows.Forms.TabPage
    Friend WithEvents WebView01 As Gecko.Windows.WebView
    Friend WithEvents TabPage02 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage03 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox03 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage04 As System.Windows.Forms.TabPage
    Friend WithEvents Button05 As System.Windows.Forms.Button
    Friend WithEvents TextBox04 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage05 As System.Windows.Forms.TabPage
    Friend WithEvents TextBox05 As System.Windows.Forms.TextBox
    Friend WithEvents TabPage06 As System.Windows.Forms.TabPage
    Friend WithEvents LinkLabel06 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel04 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox06 As System.Windows.Forms.TextBox
    Friend WithEvents LinkLabel05 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TabControl02 As System.Windows.Forms.TabControl
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents CheckBox02 As System.Windows.Forms.CheckBox
    Friend WithEvents LinkLabel03 As System.Windows.Forms.LinkLabel
    Friend WithEvents CheckBox03 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox01 As System.Windows.Forms.GroupBox
    Friend WithEvents WebView02 As Gecko.Windows.WebView
    Friend WithEvents WebView03 As Gecko.Windows.WebView
    Friend WithEvents WebView04 As Gecko.Windows.WebView
    Friend WithEvents PictureBox01 As System.Windows.Forms.PictureBox
    Friend WithEvents Button06 As System.Windows.Forms.Button
    Friend WithEvents CheckBox04 As System.Windows.Forms.CheckBox
End Class
