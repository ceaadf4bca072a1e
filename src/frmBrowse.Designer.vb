Partial Class frmBrowse
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Private WithEvents ListView1 As System.Windows.Forms.ListView
    Private WithEvents cTitle As System.Windows.Forms.ColumnHeader
    Private WithEvents cArtist As System.Windows.Forms.ColumnHeader
    Private WithEvents cAlbum As System.Windows.Forms.ColumnHeader
    Private WithEvents cLength As System.Windows.Forms.ColumnHeader
    Private WithEvents cRating As System.Windows.Forms.ColumnHeader
    Private WithEvents cDBIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents tTimer As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents delay As System.Windows.Forms.Timer
    Friend WithEvents button_close_over As System.Windows.Forms.PictureBox
    Friend WithEvents button_minimize_over As System.Windows.Forms.PictureBox
    Friend WithEvents button_minimize As System.Windows.Forms.PictureBox
    Friend WithEvents button_close As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel5 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents picPro As System.Windows.Forms.PictureBox
    Friend WithEvents changelabel As System.Windows.Forms.Timer
    Friend WithEvents txtSubkey As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBrowse))
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.cTitle = New System.Windows.Forms.ColumnHeader
        Me.cArtist = New System.Windows.Forms.ColumnHeader
        Me.cAlbum = New System.Windows.Forms.ColumnHeader
        Me.cLength = New System.Windows.Forms.ColumnHeader
        Me.cRating = New System.Windows.Forms.ColumnHeader
        Me.cDBIndex = New System.Windows.Forms.ColumnHeader
        Me.tTimer = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.delay = New System.Windows.Forms.Timer(Me.components)
        Me.button_close_over = New System.Windows.Forms.PictureBox
        Me.button_minimize_over = New System.Windows.Forms.PictureBox
        Me.button_minimize = New System.Windows.Forms.PictureBox
        Me.button_close = New System.Windows.Forms.PictureBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
        Me.LinkLabel5 = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.picPro = New System.Windows.Forms.PictureBox
        Me.changelabel = New System.Windows.Forms.Timer(Me.components)
        Me.txtSubkey = New System.Windows.Forms.TextBox
        Me.Panel1.SuspendLayout()
        CType(Me.button_close_over, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.button_minimize_over, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.button_minimize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.button_close, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPro, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = False
        '
        'ListView1
        '
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ListView1.CheckBoxes = True
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.cTitle, Me.cArtist, Me.cAlbum, Me.cLength, Me.cRating, Me.cDBIndex})
        Me.ListView1.FullRowSelect = True
        Me.ListView1.GridLines = True
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ListView1.Location = New System.Drawing.Point(45, 100)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(610, 242)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'cTitle
        '
        Me.cTitle.Text = "Title"
        '
        'cArtist
        '
        Me.cArtist.Text = "Artist"
        '
        'cAlbum
        '
        Me.cAlbum.Text = "Album"
        '
        'cLength
        '
        Me.cLength.Text = "Length"
        '
        'cRating
        '
        Me.cRating.Text = "Rating"
        '
        'cDBIndex
        '
        Me.cDBIndex.Text = "Index"
        Me.cDBIndex.Width = 55
        '
        'tTimer
        '
        Me.tTimer.Interval = 10
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.LinkLabel1)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Location = New System.Drawing.Point(42, 100)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(613, 290)
        Me.Panel1.TabIndex = 8
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.Location = New System.Drawing.Point(277, 264)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(58, 20)
        Me.LinkLabel1.TabIndex = 1
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Cancel"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(188, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(259, 37)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Loading Songs..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(236, 166)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 5
        '
        'ProgressBar1
        '
        Me.ProgressBar1.ForeColor = System.Drawing.Color.Orange
        Me.ProgressBar1.Location = New System.Drawing.Point(0, 140)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(610, 23)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 4
        '
        'delay
        '
        Me.delay.Interval = 10
        '
        'button_close_over
        '
        Me.button_close_over.Image = CType(resources.GetObject("button_close_over.Image"), System.Drawing.Image)
        Me.button_close_over.Location = New System.Drawing.Point(665, 16)
        Me.button_close_over.Name = "button_close_over"
        Me.button_close_over.Size = New System.Drawing.Size(16, 16)
        Me.button_close_over.TabIndex = 13
        Me.button_close_over.TabStop = False
        Me.button_close_over.Visible = False
        '
        'button_minimize_over
        '
        Me.button_minimize_over.Image = CType(resources.GetObject("button_minimize_over.Image"), System.Drawing.Image)
        Me.button_minimize_over.Location = New System.Drawing.Point(649, 16)
        Me.button_minimize_over.Name = "button_minimize_over"
        Me.button_minimize_over.Size = New System.Drawing.Size(16, 16)
        Me.button_minimize_over.TabIndex = 12
        Me.button_minimize_over.TabStop = False
        Me.button_minimize_over.Visible = False
        '
        'button_minimize
        '
        Me.button_minimize.BackgroundImage = CType(resources.GetObject("button_minimize.BackgroundImage"), System.Drawing.Image)
        Me.button_minimize.Location = New System.Drawing.Point(649, 16)
        Me.button_minimize.Name = "button_minimize"
        Me.button_minimize.Size = New System.Drawing.Size(16, 16)
        Me.button_minimize.TabIndex = 11
        Me.button_minimize.TabStop = False
        '
        'button_close
        '
        Me.button_close.BackgroundImage = CType(resources.GetObject("button_close.BackgroundImage"), System.Drawing.Image)
        Me.button_close.Location = New System.Drawing.Point(665, 16)
        Me.button_close.Name = "button_close"
        Me.button_close.Size = New System.Drawing.Size(16, 16)
        Me.button_close.TabIndex = 10
        Me.button_close.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(253, 345)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(186, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Hint: Double-click on a song to play it."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.BackColor = System.Drawing.Color.White
        Me.LinkLabel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel2.Location = New System.Drawing.Point(606, 370)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(49, 20)
        Me.LinkLabel2.TabIndex = 4
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Close"
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel3.Location = New System.Drawing.Point(41, 370)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(162, 20)
        Me.LinkLabel3.TabIndex = 1
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Copy Selected Songs"
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.BackColor = System.Drawing.Color.White
        Me.LinkLabel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel4.Location = New System.Drawing.Point(252, 370)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(75, 20)
        Me.LinkLabel4.TabIndex = 2
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Select All"
        '
        'LinkLabel5
        '
        Me.LinkLabel5.AutoSize = True
        Me.LinkLabel5.BackColor = System.Drawing.Color.White
        Me.LinkLabel5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel5.Location = New System.Drawing.Point(392, 370)
        Me.LinkLabel5.Name = "LinkLabel5"
        Me.LinkLabel5.Size = New System.Drawing.Size(93, 20)
        Me.LinkLabel5.TabIndex = 3
        Me.LinkLabel5.TabStop = True
        Me.LinkLabel5.Text = "Unselect All"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(305, 399)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 26
        Me.Label4.Text = "©2006 Example Studio"
        '
        'picPro
        '
        Me.picPro.BackColor = System.Drawing.Color.Transparent
        Me.picPro.Image = CType(resources.GetObject("picPro.Image"), System.Drawing.Image)
        Me.picPro.Location = New System.Drawing.Point(231, 8)
        Me.picPro.Name = "picPro"
        Me.picPro.Size = New System.Drawing.Size(124, 76)
        Me.picPro.TabIndex = 33
        Me.picPro.TabStop = False
        '
        'changelabel
        '
        Me.changelabel.Interval = 5000
        '
        'txtSubkey
        '
        Me.txtSubkey.Location = New System.Drawing.Point(12, 395)
        Me.txtSubkey.Name = "txtSubkey"
        Me.txtSubkey.Size = New System.Drawing.Size(100, 20)
        Me.txtSubkey.TabIndex = 34
        Me.txtSubkey.Text = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
        Me.txtSubkey.Visible = False
        '
        'frmBrowse
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(696, 416)
        Me.Controls.Add(Me.txtSubkey)
        Me.Controls.Add(Me.picPro)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.button_close_over)
        Me.Controls.Add(Me.button_minimize_over)
        Me.Controls.Add(Me.button_minimize)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.button_close)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.LinkLabel5)
        Me.Controls.Add(Me.LinkLabel4)
        Me.Controls.Add(Me.LinkLabel3)
        Me.Controls.Add(Me.LinkLabel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmBrowse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "iByte"
        Me.TransparencyKey = System.Drawing.Color.Fuchsia
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.button_close_over, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.button_minimize_over, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.button_minimize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.button_close, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPro, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
