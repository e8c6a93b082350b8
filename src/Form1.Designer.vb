<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.txt_Bing = New System.Windows.Forms.TextBox
        Me.txt_dest = New System.Windows.Forms.TextBox
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.TSP_Timer = New System.Windows.Forms.ToolStripProgressBar
        Me.TSSL_Timer = New System.Windows.Forms.ToolStripStatusLabel
        Me.PB_Bing = New System.Windows.Forms.PictureBox
        Me.PB_reel = New System.Windows.Forms.PictureBox
        Me.btn_bing = New System.Windows.Forms.Button
        Me.CB_Bing = New System.Windows.Forms.ComboBox
        Me.btn_select_destination = New System.Windows.Forms.Button
        Me.Dia = New System.Windows.Forms.FolderBrowserDialog
        Me.chk_AutoStart = New System.Windows.Forms.CheckBox
        Me.chk_StartMin = New System.Windows.Forms.CheckBox
        Me.chk_AutoCheck = New System.Windows.Forms.CheckBox
        Me.chk_wallpaper = New System.Windows.Forms.CheckBox
        Me.chk_random = New System.Windows.Forms.CheckBox
        Me.lbl_minutes_scroll = New System.Windows.Forms.Label
        Me.cmb_scrollTime = New System.Windows.Forms.ComboBox
        Me.cmb_wallpaper = New System.Windows.Forms.ComboBox
        Me.btn_change_wallpaper = New System.Windows.Forms.Button
        Me.cmb_Choice = New System.Windows.Forms.ComboBox
        Me.lbl_Choice = New System.Windows.Forms.Label
        Me.cmb_WallpaperTime = New System.Windows.Forms.ComboBox
        Me.lbl_WallpaperTime = New System.Windows.Forms.Label
        Me.lbl_Wallpaper = New System.Windows.Forms.Label
        Me.btn_Fermer = New System.Windows.Forms.Button
        Me.btn_BestConf = New System.Windows.Forms.Button
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PB_Bing, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PB_reel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txt_Bing
        '
        Me.txt_Bing.Location = New System.Drawing.Point(162, 13)
        Me.txt_Bing.Name = "txt_Bing"
        Me.txt_Bing.Size = New System.Drawing.Size(345, 20)
        Me.txt_Bing.TabIndex = 2
        Me.txt_Bing.Text = "http://www.bing.com/"
        '
        'txt_dest
        '
        Me.txt_dest.Location = New System.Drawing.Point(12, 39)
        Me.txt_dest.Name = "txt_dest"
        Me.txt_dest.Size = New System.Drawing.Size(495, 20)
        Me.txt_dest.TabIndex = 4
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSP_Timer, Me.TSSL_Timer})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 468)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(552, 22)
        Me.StatusStrip1.TabIndex = 15
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'TSP_Timer
        '
        Me.TSP_Timer.Maximum = 7
        Me.TSP_Timer.Name = "TSP_Timer"
        Me.TSP_Timer.Size = New System.Drawing.Size(100, 16)
        Me.TSP_Timer.Step = 1
        '
        'TSSL_Timer
        '
        Me.TSSL_Timer.Name = "TSSL_Timer"
        Me.TSSL_Timer.Size = New System.Drawing.Size(45, 17)
        Me.TSSL_Timer.Text = "Terminé"
        '
        'PB_Bing
        '
        Me.PB_Bing.BackColor = System.Drawing.Color.Black
        Me.PB_Bing.Location = New System.Drawing.Point(12, 65)
        Me.PB_Bing.Name = "PB_Bing"
        Me.PB_Bing.Size = New System.Drawing.Size(531, 283)
        Me.PB_Bing.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_Bing.TabIndex = 13
        Me.PB_Bing.TabStop = False
        '
        'PB_reel
        '
        Me.PB_reel.BackColor = System.Drawing.Color.DarkRed
        Me.PB_reel.Location = New System.Drawing.Point(559, 65)
        Me.PB_reel.Name = "PB_reel"
        Me.PB_reel.Size = New System.Drawing.Size(82, 52)
        Me.PB_reel.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PB_reel.TabIndex = 14
        Me.PB_reel.TabStop = False
        Me.PB_reel.Visible = False
        '
        'btn_bing
        '
        Me.btn_bing.Image = Global.ZapBing.My.Resources.Resources.ok
        Me.btn_bing.Location = New System.Drawing.Point(513, 12)
        Me.btn_bing.Name = "btn_bing"
        Me.btn_bing.Size = New System.Drawing.Size(30, 21)
        Me.btn_bing.TabIndex = 3
        Me.btn_bing.UseVisualStyleBackColor = True
        '
        'CB_Bing
        '
        Me.CB_Bing.FormattingEnabled = True
        Me.CB_Bing.Items.AddRange(New Object() {"Default", "Deutsch", "Autralia", "French", "Japan"})
        Me.CB_Bing.Location = New System.Drawing.Point(12, 12)
        Me.CB_Bing.Name = "CB_Bing"
        Me.CB_Bing.Size = New System.Drawing.Size(144, 21)
        Me.CB_Bing.TabIndex = 1
        '
        'btn_select_destination
        '
        Me.btn_select_destination.Location = New System.Drawing.Point(513, 39)
        Me.btn_select_destination.Name = "btn_select_destination"
        Me.btn_select_destination.Size = New System.Drawing.Size(30, 20)
        Me.btn_select_destination.TabIndex = 5
        Me.btn_select_destination.Text = "..."
        Me.btn_select_destination.UseVisualStyleBackColor = True
        '
        'Dia
        '
        Me.Dia.RootFolder = System.Environment.SpecialFolder.MyComputer
        '
        'chk_AutoStart
        '
        Me.chk_AutoStart.AutoSize = True
        Me.chk_AutoStart.Location = New System.Drawing.Point(12, 357)
        Me.chk_AutoStart.Name = "chk_AutoStart"
        Me.chk_AutoStart.Size = New System.Drawing.Size(165, 17)
        Me.chk_AutoStart.TabIndex = 6
        Me.chk_AutoStart.Text = "Automatic start with Windows"
        Me.chk_AutoStart.UseVisualStyleBackColor = True
        '
        'chk_StartMin
        '
        Me.chk_StartMin.AutoSize = True
        Me.chk_StartMin.Location = New System.Drawing.Point(12, 384)
        Me.chk_StartMin.Name = "chk_StartMin"
        Me.chk_StartMin.Size = New System.Drawing.Size(97, 17)
        Me.chk_StartMin.TabIndex = 7
        Me.chk_StartMin.Text = "Minized at start"
        Me.chk_StartMin.UseVisualStyleBackColor = True
        '
        'chk_AutoCheck
        '
        Me.chk_AutoCheck.AutoSize = True
        Me.chk_AutoCheck.Location = New System.Drawing.Point(12, 411)
        Me.chk_AutoCheck.Name = "chk_AutoCheck"
        Me.chk_AutoCheck.Size = New System.Drawing.Size(139, 17)
        Me.chk_AutoCheck.TabIndex = 8
        Me.chk_AutoCheck.Text = "Auto check new picture"
        Me.chk_AutoCheck.UseVisualStyleBackColor = True
        '
        'chk_wallpaper
        '
        Me.chk_wallpaper.AutoSize = True
        Me.chk_wallpaper.Location = New System.Drawing.Point(12, 439)
        Me.chk_wallpaper.Name = "chk_wallpaper"
        Me.chk_wallpaper.Size = New System.Drawing.Size(122, 17)
        Me.chk_wallpaper.TabIndex = 10
        Me.chk_wallpaper.Text = "Display as wallpaper"
        Me.chk_wallpaper.UseVisualStyleBackColor = True
        '
        'chk_random
        '
        Me.chk_random.AutoSize = True
        Me.chk_random.Location = New System.Drawing.Point(288, 357)
        Me.chk_random.Name = "chk_random"
        Me.chk_random.Size = New System.Drawing.Size(101, 17)
        Me.chk_random.TabIndex = 11
        Me.chk_random.Text = "Random picture"
        Me.chk_random.UseVisualStyleBackColor = True
        '
        'lbl_minutes_scroll
        '
        Me.lbl_minutes_scroll.AutoSize = True
        Me.lbl_minutes_scroll.Location = New System.Drawing.Point(201, 412)
        Me.lbl_minutes_scroll.Name = "lbl_minutes_scroll"
        Me.lbl_minutes_scroll.Size = New System.Drawing.Size(43, 13)
        Me.lbl_minutes_scroll.TabIndex = 23
        Me.lbl_minutes_scroll.Text = "minutes"
        '
        'cmb_scrollTime
        '
        Me.cmb_scrollTime.FormattingEnabled = True
        Me.cmb_scrollTime.Items.AddRange(New Object() {"1", "5", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55", "60"})
        Me.cmb_scrollTime.Location = New System.Drawing.Point(151, 409)
        Me.cmb_scrollTime.Name = "cmb_scrollTime"
        Me.cmb_scrollTime.Size = New System.Drawing.Size(44, 21)
        Me.cmb_scrollTime.TabIndex = 9
        '
        'cmb_wallpaper
        '
        Me.cmb_wallpaper.FormattingEnabled = True
        Me.cmb_wallpaper.Items.AddRange(New Object() {"Thèmes", "Polaroid", "Pile photos", "Centrer", "Plein écran"})
        Me.cmb_wallpaper.Location = New System.Drawing.Point(366, 382)
        Me.cmb_wallpaper.Name = "cmb_wallpaper"
        Me.cmb_wallpaper.Size = New System.Drawing.Size(97, 21)
        Me.cmb_wallpaper.TabIndex = 13
        '
        'btn_change_wallpaper
        '
        Me.btn_change_wallpaper.Image = Global.ZapBing.My.Resources.Resources.RECYCLING
        Me.btn_change_wallpaper.Location = New System.Drawing.Point(469, 382)
        Me.btn_change_wallpaper.Name = "btn_change_wallpaper"
        Me.btn_change_wallpaper.Size = New System.Drawing.Size(74, 48)
        Me.btn_change_wallpaper.TabIndex = 15
        Me.btn_change_wallpaper.UseVisualStyleBackColor = True
        '
        'cmb_Choice
        '
        Me.cmb_Choice.FormattingEnabled = True
        Me.cmb_Choice.Location = New System.Drawing.Point(366, 409)
        Me.cmb_Choice.Name = "cmb_Choice"
        Me.cmb_Choice.Size = New System.Drawing.Size(97, 21)
        Me.cmb_Choice.TabIndex = 14
        '
        'lbl_Choice
        '
        Me.lbl_Choice.AutoSize = True
        Me.lbl_Choice.Location = New System.Drawing.Point(285, 412)
        Me.lbl_Choice.Name = "lbl_Choice"
        Me.lbl_Choice.Size = New System.Drawing.Size(40, 13)
        Me.lbl_Choice.TabIndex = 28
        Me.lbl_Choice.Text = "Choice"
        '
        'cmb_WallpaperTime
        '
        Me.cmb_WallpaperTime.FormattingEnabled = True
        Me.cmb_WallpaperTime.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "10", "15", "20", "25", "30", "35", "40", "45", "50", "55", "60"})
        Me.cmb_WallpaperTime.Location = New System.Drawing.Point(419, 355)
        Me.cmb_WallpaperTime.Name = "cmb_WallpaperTime"
        Me.cmb_WallpaperTime.Size = New System.Drawing.Size(44, 21)
        Me.cmb_WallpaperTime.TabIndex = 12
        '
        'lbl_WallpaperTime
        '
        Me.lbl_WallpaperTime.AutoSize = True
        Me.lbl_WallpaperTime.Location = New System.Drawing.Point(469, 358)
        Me.lbl_WallpaperTime.Name = "lbl_WallpaperTime"
        Me.lbl_WallpaperTime.Size = New System.Drawing.Size(43, 13)
        Me.lbl_WallpaperTime.TabIndex = 30
        Me.lbl_WallpaperTime.Text = "minutes"
        '
        'lbl_Wallpaper
        '
        Me.lbl_Wallpaper.AutoSize = True
        Me.lbl_Wallpaper.Location = New System.Drawing.Point(285, 385)
        Me.lbl_Wallpaper.Name = "lbl_Wallpaper"
        Me.lbl_Wallpaper.Size = New System.Drawing.Size(34, 13)
        Me.lbl_Wallpaper.TabIndex = 31
        Me.lbl_Wallpaper.Text = "Mode"
        '
        'btn_Fermer
        '
        Me.btn_Fermer.Location = New System.Drawing.Point(469, 436)
        Me.btn_Fermer.Name = "btn_Fermer"
        Me.btn_Fermer.Size = New System.Drawing.Size(74, 25)
        Me.btn_Fermer.TabIndex = 16
        Me.btn_Fermer.Text = "Minimized"
        Me.btn_Fermer.UseVisualStyleBackColor = True
        '
        'btn_BestConf
        '
        Me.btn_BestConf.Location = New System.Drawing.Point(288, 436)
        Me.btn_BestConf.Name = "btn_BestConf"
        Me.btn_BestConf.Size = New System.Drawing.Size(175, 25)
        Me.btn_BestConf.TabIndex = 17
        Me.btn_BestConf.TabStop = False
        Me.btn_BestConf.Text = "Best Configuration"
        Me.btn_BestConf.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(552, 490)
        Me.Controls.Add(Me.btn_BestConf)
        Me.Controls.Add(Me.btn_Fermer)
        Me.Controls.Add(Me.lbl_Wallpaper)
        Me.Controls.Add(Me.lbl_WallpaperTime)
        Me.Controls.Add(Me.cmb_WallpaperTime)
        Me.Controls.Add(Me.lbl_Choice)
        Me.Controls.Add(Me.cmb_Choice)
        Me.Controls.Add(Me.btn_change_wallpaper)
        Me.Controls.Add(Me.cmb_wallpaper)
        Me.Controls.Add(Me.cmb_scrollTime)
        Me.Controls.Add(Me.lbl_minutes_scroll)
        Me.Controls.Add(Me.chk_random)
        Me.Controls.Add(Me.chk_wallpaper)
        Me.Controls.Add(Me.chk_AutoStart)
        Me.Controls.Add(Me.chk_AutoCheck)
        Me.Controls.Add(Me.btn_select_destination)
        Me.Controls.Add(Me.chk_StartMin)
        Me.Controls.Add(Me.CB_Bing)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.PB_Bing)
        Me.Controls.Add(Me.PB_reel)
        Me.Controls.Add(Me.txt_dest)
        Me.Controls.Add(Me.txt_Bing)
        Me.Controls.Add(Me.btn_bing)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ZapBing"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PB_Bing, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PB_reel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_Bing As System.Windows.Forms.TextBox
    Friend WithEvents btn_bing As System.Windows.Forms.Button
    Friend WithEvents txt_dest As System.Windows.Forms.TextBox
    Friend WithEvents PB_Bing As System.Windows.Forms.PictureBox
    Friend WithEvents PB_reel As System.Windows.Forms.PictureBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TSP_Timer As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents TSSL_Timer As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CB_Bing As System.Windows.Forms.ComboBox
    Friend WithEvents btn_select_destination As System.Windows.Forms.Button
    Friend WithEvents Dia As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents chk_AutoStart As System.Windows.Forms.CheckBox
    Friend WithEvents chk_StartMin As System.Windows.Forms.CheckBox
    Friend WithEvents chk_AutoCheck As System.Windows.Forms.CheckBox
    Friend WithEvents chk_wallpaper As System.Windows.Forms.CheckBox
    Friend WithEvents chk_random As System.Windows.Forms.CheckBox
    Friend WithEvents lbl_minutes_scroll As System.Windows.Forms.Label
    Friend WithEvents cmb_scrollTime As System.Windows.Forms.ComboBox
    Friend WithEvents cmb_wallpaper As System.Windows.Forms.ComboBox
    Friend WithEvents btn_change_wallpaper As System.Windows.Forms.Button
    Friend WithEvents cmb_Choice As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_Choice As System.Windows.Forms.Label
    Friend WithEvents cmb_WallpaperTime As System.Windows.Forms.ComboBox
    Friend WithEvents lbl_WallpaperTime As System.Windows.Forms.Label
    Friend WithEvents lbl_Wallpaper As System.Windows.Forms.Label
    Friend WithEvents btn_Fermer As System.Windows.Forms.Button
    Friend WithEvents btn_BestConf As System.Windows.Forms.Button

End Class
