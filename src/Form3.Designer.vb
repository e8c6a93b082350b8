<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form3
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form3))
        Me.Timer_bing = New System.Windows.Forms.Timer(Me.components)
        Me.Timer_Scroll = New System.Windows.Forms.Timer(Me.components)
        Me.ntInc = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.ContextMenu1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OuvrirToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LangueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FrenchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EspagnolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItalienToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AllemandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PlusToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.AProposToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.QuitterToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_Wallpaper = New System.Windows.Forms.Timer(Me.components)
        Me.ContextMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer_bing
        '
        Me.Timer_bing.Interval = 1000
        '
        'Timer_Scroll
        '
        Me.Timer_Scroll.Interval = 1000
        '
        'ntInc
        '
        Me.ntInc.ContextMenuStrip = Me.ContextMenu1
        Me.ntInc.Text = "ZapBing"
        Me.ntInc.Visible = True
        '
        'ContextMenu1
        '
        Me.ContextMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OuvrirToolStripMenuItem, Me.LangueToolStripMenuItem, Me.PlusToolStripMenuItem1, Me.AProposToolStripMenuItem, Me.QuitterToolStripMenuItem2})
        Me.ContextMenu1.Name = "ContextMenu1"
        Me.ContextMenu1.Size = New System.Drawing.Size(153, 120)
        '
        'OuvrirToolStripMenuItem
        '
        Me.OuvrirToolStripMenuItem.Name = "OuvrirToolStripMenuItem"
        Me.OuvrirToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.OuvrirToolStripMenuItem.Text = "Open"
        '
        'LangueToolStripMenuItem
        '
        Me.LangueToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnglishToolStripMenuItem, Me.FrenchToolStripMenuItem, Me.EspagnolToolStripMenuItem, Me.ItalienToolStripMenuItem, Me.AllemandToolStripMenuItem})
        Me.LangueToolStripMenuItem.Name = "LangueToolStripMenuItem"
        Me.LangueToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.LangueToolStripMenuItem.Text = "Langue"
        '
        'EnglishToolStripMenuItem
        '
        Me.EnglishToolStripMenuItem.Name = "EnglishToolStripMenuItem"
        Me.EnglishToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EnglishToolStripMenuItem.Text = "English"
        '
        'FrenchToolStripMenuItem
        '
        Me.FrenchToolStripMenuItem.Name = "FrenchToolStripMenuItem"
        Me.FrenchToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.FrenchToolStripMenuItem.Text = "French"
        '
        'EspagnolToolStripMenuItem
        '
        Me.EspagnolToolStripMenuItem.Name = "EspagnolToolStripMenuItem"
        Me.EspagnolToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.EspagnolToolStripMenuItem.Text = "Spanish"
        '
        'ItalienToolStripMenuItem
        '
        Me.ItalienToolStripMenuItem.Name = "ItalienToolStripMenuItem"
        Me.ItalienToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.ItalienToolStripMenuItem.Text = "Italian"
        '
        'AllemandToolStripMenuItem
        '
        Me.AllemandToolStripMenuItem.Name = "AllemandToolStripMenuItem"
        Me.AllemandToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AllemandToolStripMenuItem.Text = "Dutch"
        '
        'PlusToolStripMenuItem1
        '
        Me.PlusToolStripMenuItem1.Name = "PlusToolStripMenuItem1"
        Me.PlusToolStripMenuItem1.Size = New System.Drawing.Size(149, 6)
        '
        'AProposToolStripMenuItem
        '
        Me.AProposToolStripMenuItem.Name = "AProposToolStripMenuItem"
        Me.AProposToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.AProposToolStripMenuItem.Text = "About ..."
        '
        'QuitterToolStripMenuItem2
        '
        Me.QuitterToolStripMenuItem2.Name = "QuitterToolStripMenuItem2"
        Me.QuitterToolStripMenuItem2.Size = New System.Drawing.Size(152, 22)
        Me.QuitterToolStripMenuItem2.Text = "Quit"
        '
        'Timer_Wallpaper
        '
        Me.Timer_Wallpaper.Interval = 1000
        '
        'Form3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 64)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Form3"
        Me.ShowInTaskbar = False
        Me.Text = "ZapBing"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Me.ContextMenu1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Timer_bing As System.Windows.Forms.Timer
    Friend WithEvents Timer_Scroll As System.Windows.Forms.Timer
    Friend WithEvents ntInc As System.Windows.Forms.NotifyIcon
    Friend WithEvents ContextMenu1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents OuvrirToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LangueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FrenchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PlusToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents AProposToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents QuitterToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Timer_Wallpaper As Timer
    Friend WithEvents EspagnolToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ItalienToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents AllemandToolStripMenuItem As ToolStripMenuItem

End Class
