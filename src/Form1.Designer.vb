<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Form1
    Inherits MetroFramework.Forms.MetroForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                closeConnection()
                components.Dispose()
                ' Mono's NotifyIcon(IContainer) does not add itself to the container.
                trybar.Dispose()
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ClientToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GithubToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportİssueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManuelUpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tblb = New System.Windows.Forms.ToolStripStatusLabel()
        Me.procbar = New System.Windows.Forms.ToolStripProgressBar()
        Me.trybar = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.clickmenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShowAppToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectSim = New System.Windows.Forms.Timer(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.requestDatasim = New System.Windows.Forms.Timer(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.clickmenu.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.White
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClientToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(10, 60)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(445, 24)
        Me.MenuStrip1.TabIndex = 13
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ClientToolStripMenuItem
        '
        Me.ClientToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckUpdateToolStripMenuItem, Me.ExitToolStripMenuItem1})
        Me.ClientToolStripMenuItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ClientToolStripMenuItem.Name = "ClientToolStripMenuItem"
        Me.ClientToolStripMenuItem.Size = New System.Drawing.Size(50, 20)
        Me.ClientToolStripMenuItem.Text = "Client"
        '
        'CheckUpdateToolStripMenuItem
        '
        Me.CheckUpdateToolStripMenuItem.Name = "CheckUpdateToolStripMenuItem"
        Me.CheckUpdateToolStripMenuItem.Size = New System.Drawing.Size(148, 22)
        Me.CheckUpdateToolStripMenuItem.Text = "Check Update"
        '
        'ExitToolStripMenuItem1
        '
        Me.ExitToolStripMenuItem1.Name = "ExitToolStripMenuItem1"
        Me.ExitToolStripMenuItem1.Size = New System.Drawing.Size(148, 22)
        Me.ExitToolStripMenuItem1.Text = "Exit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GithubToolStripMenuItem})
        Me.HelpToolStripMenuItem.ForeColor = System.Drawing.SystemColors.WindowText
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'GithubToolStripMenuItem
        '
        Me.GithubToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ReportİssueToolStripMenuItem, Me.ManuelUpdateToolStripMenuItem})
        Me.GithubToolStripMenuItem.Name = "GithubToolStripMenuItem"
        Me.GithubToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.GithubToolStripMenuItem.Text = "Github"
        '
        'ReportİssueToolStripMenuItem
        '
        Me.ReportİssueToolStripMenuItem.Name = "ReportİssueToolStripMenuItem"
        Me.ReportİssueToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ReportİssueToolStripMenuItem.Text = "Report issue"
        '
        'ManuelUpdateToolStripMenuItem
        '
        Me.ManuelUpdateToolStripMenuItem.Name = "ManuelUpdateToolStripMenuItem"
        Me.ManuelUpdateToolStripMenuItem.Size = New System.Drawing.Size(154, 22)
        Me.ManuelUpdateToolStripMenuItem.Text = "Manuel update"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.White
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tblb, Me.procbar})
        Me.StatusStrip1.Location = New System.Drawing.Point(10, 282)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(445, 22)
        Me.StatusStrip1.SizingGrip = False
        Me.StatusStrip1.TabIndex = 14
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'tblb
        '
        Me.tblb.Name = "tblb"
        Me.tblb.Size = New System.Drawing.Size(0, 17)
        '
        'procbar
        '
        Me.procbar.Name = "procbar"
        Me.procbar.Size = New System.Drawing.Size(100, 16)
        '
        'trybar
        '
        Me.trybar.ContextMenuStrip = Me.clickmenu
        Me.trybar.Icon = CType(resources.GetObject("trybar.Icon"), System.Drawing.Icon)
        Me.trybar.Text = "Weather Network"
        Me.trybar.Visible = True
        '
        'clickmenu
        '
        Me.clickmenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowAppToolStripMenuItem, Me.UpdateToolStripMenuItem, Me.ExitToolStripMenuItem2})
        Me.clickmenu.Name = "clickmenu"
        Me.clickmenu.Size = New System.Drawing.Size(151, 70)
        '
        'ShowAppToolStripMenuItem
        '
        Me.ShowAppToolStripMenuItem.Name = "ShowAppToolStripMenuItem"
        Me.ShowAppToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.ShowAppToolStripMenuItem.Text = "Show Window"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(150, 22)
        Me.UpdateToolStripMenuItem.Text = "Check Update"
        '
        'ExitToolStripMenuItem2
        '
        Me.ExitToolStripMenuItem2.Name = "ExitToolStripMenuItem2"
        Me.ExitToolStripMenuItem2.Size = New System.Drawing.Size(150, 22)
        Me.ExitToolStripMenuItem2.Text = "Exit"
        '
        'ConnectSim
        '
        Me.ConnectSim.Interval = 5000
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Image = Global.WeaterStation.My.Resources.Resources.dXNvR
        Me.PictureBox1.Location = New System.Drawing.Point(10, 90)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(445, 189)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 15
        Me.PictureBox1.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox3.Image = Global.WeaterStation.My.Resources.Resources._11Logo_1600
        Me.PictureBox3.Location = New System.Drawing.Point(366, 31)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(89, 26)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox3.TabIndex = 17
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.WaitOnLoad = True
        '
        'requestDatasim
        '
        Me.requestDatasim.Interval = 1000
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(465, 314)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PictureBox1)
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.Padding = New System.Windows.Forms.Padding(10, 60, 10, 10)
        Me.Resizable = False
        Me.ShadowType = MetroFramework.Forms.MetroFormShadowType.DropShadow
        Me.Style = MetroFramework.MetroColorStyle.Green
        Me.Text = "NULL"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.clickmenu.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ClientToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CheckUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem1 As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents GithubToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ReportİssueToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ManuelUpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents tblb As ToolStripStatusLabel
    Friend WithEvents trybar As NotifyIcon
    Friend WithEvents clickmenu As ContextMenuStrip
    Friend WithEvents ShowAppToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents UpdateToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem2 As ToolStripMenuItem
    Friend WithEvents ConnectSim As Timer
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents PictureBox3 As PictureBox
    Friend WithEvents requestDatasim As Timer
    Friend WithEvents procbar As ToolStripProgressBar
End Class
