<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.FindInstallationsButton = New System.Windows.Forms.Button
        Me.Installations = New System.Windows.Forms.CheckedListBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.RemoveAdsButton = New System.Windows.Forms.Button
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'FindInstallationsButton
        '
        Me.FindInstallationsButton.Location = New System.Drawing.Point(31, 203)
        Me.FindInstallationsButton.Name = "FindInstallationsButton"
        Me.FindInstallationsButton.Size = New System.Drawing.Size(120, 23)
        Me.FindInstallationsButton.TabIndex = 1
        Me.FindInstallationsButton.Text = "&Find Installations"
        Me.FindInstallationsButton.UseVisualStyleBackColor = True
        '
        'Installations
        '
        Me.Installations.FormattingEnabled = True
        Me.Installations.Location = New System.Drawing.Point(12, 77)
        Me.Installations.Name = "Installations"
        Me.Installations.Size = New System.Drawing.Size(339, 109)
        Me.Installations.TabIndex = 2
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(363, 24)
        Me.MenuStrip1.TabIndex = 3
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.ExitToolStripMenuItem.Text = "Exit"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(48, 20)
        Me.AboutToolStripMenuItem.Text = "About"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(308, 39)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Welcome to AIMAdRemover!  Click Find Installations to show all" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "versions of AIM you have installed.  Then check the v" & _
            "ersions of" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "AIM you'd like to de-ad and click Remove Ads."
        '
        'RemoveAdsButton
        '
        Me.RemoveAdsButton.Enabled = False
        Me.RemoveAdsButton.Location = New System.Drawing.Point(209, 203)
        Me.RemoveAdsButton.Name = "RemoveAdsButton"
        Me.RemoveAdsButton.Size = New System.Drawing.Size(120, 23)
        Me.RemoveAdsButton.TabIndex = 5
        Me.RemoveAdsButton.Text = "&Remove Ads"
        Me.RemoveAdsButton.UseVisualStyleBackColor = True
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(363, 245)
        Me.Controls.Add(Me.RemoveAdsButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Installations)
        Me.Controls.Add(Me.FindInstallationsButton)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.Text = "AIMAdRemover"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FindInstallationsButton As System.Windows.Forms.Button
    Friend WithEvents Installations As System.Windows.Forms.CheckedListBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RemoveAdsButton As System.Windows.Forms.Button

End Class
