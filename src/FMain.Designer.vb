<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FMain))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cbDBs = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ttInfo = New System.Windows.Forms.ToolTip(Me.components)
        Me.btCloudLogin = New System.Windows.Forms.Button()
        Me.bReloadAll = New System.Windows.Forms.Button()
        Me.bExplorer = New System.Windows.Forms.Button()
        Me.bBrowse = New System.Windows.Forms.Button()
        Me.tbRKVPath = New System.Windows.Forms.TextBox()
        Me.UcConfigMain1 = New RKV.Config.ucConfigMain()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "DB:"
        '
        'cbDBs
        '
        Me.cbDBs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cbDBs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDBs.FormattingEnabled = True
        Me.cbDBs.Location = New System.Drawing.Point(51, 38)
        Me.cbDBs.Name = "cbDBs"
        Me.cbDBs.Size = New System.Drawing.Size(661, 21)
        Me.cbDBs.Sorted = True
        Me.cbDBs.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(13, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(32, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "RKV:"
        '
        'btCloudLogin
        '
        Me.btCloudLogin.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btCloudLogin.BackgroundImage = My.Resources.Resources.CloudUser
        Me.btCloudLogin.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btCloudLogin.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btCloudLogin.Location = New System.Drawing.Point(718, 35)
        Me.btCloudLogin.Name = "btCloudLogin"
        Me.btCloudLogin.Size = New System.Drawing.Size(24, 24)
        Me.btCloudLogin.TabIndex = 7
        Me.btCloudLogin.UseVisualStyleBackColor = True
        '
        'bReloadAll
        '
        Me.bReloadAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bReloadAll.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bReloadAll.Image = CType(resources.GetObject("bReloadAll.Image"), System.Drawing.Image)
        Me.bReloadAll.Location = New System.Drawing.Point(748, 35)
        Me.bReloadAll.Name = "bReloadAll"
        Me.bReloadAll.Size = New System.Drawing.Size(24, 24)
        Me.bReloadAll.TabIndex = 5
        Me.bReloadAll.UseVisualStyleBackColor = True
        '
        'bExplorer
        '
        Me.bExplorer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bExplorer.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bExplorer.Image = CType(resources.GetObject("bExplorer.Image"), System.Drawing.Image)
        Me.bExplorer.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bExplorer.Location = New System.Drawing.Point(748, 9)
        Me.bExplorer.Name = "bExplorer"
        Me.bExplorer.Size = New System.Drawing.Size(24, 24)
        Me.bExplorer.TabIndex = 3
        Me.bExplorer.UseVisualStyleBackColor = True
        '
        'bBrowse
        '
        Me.bBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.bBrowse.Image = CType(resources.GetObject("bBrowse.Image"), System.Drawing.Image)
        Me.bBrowse.Location = New System.Drawing.Point(718, 9)
        Me.bBrowse.Name = "bBrowse"
        Me.bBrowse.Size = New System.Drawing.Size(24, 24)
        Me.bBrowse.TabIndex = 2
        Me.bBrowse.UseVisualStyleBackColor = True
        '
        'tbRKVPath
        '
        Me.tbRKVPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbRKVPath.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbRKVPath.DataBindings.Add(New System.Windows.Forms.Binding("Text", My.MySettings.Default, "DBPath", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.tbRKVPath.Location = New System.Drawing.Point(51, 12)
        Me.tbRKVPath.Name = "tbRKVPath"
        Me.tbRKVPath.ReadOnly = True
        Me.tbRKVPath.Size = New System.Drawing.Size(661, 20)
        Me.tbRKVPath.TabIndex = 1
        Me.tbRKVPath.Text = My.MySettings.Default.DBPath
        '
        'UcConfigMain1
        '
        Me.UcConfigMain1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UcConfigMain1.Location = New System.Drawing.Point(12, 65)
        Me.UcConfigMain1.Name = "UcConfigMain1"
        Me.UcConfigMain1.Size = New System.Drawing.Size(760, 510)
        Me.UcConfigMain1.TabIndex = 6
        '
        'FMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 587)
        Me.Controls.Add(Me.btCloudLogin)
        Me.Controls.Add(Me.bReloadAll)
        Me.Controls.Add(Me.bExplorer)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.tbRKVPath)
        Me.Controls.Add(Me.bBrowse)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cbDBs)
        Me.Controls.Add(Me.UcConfigMain1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "RKV Konfigurator"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UcConfigMain1 As RKV.Config.ucConfigMain
    Friend WithEvents cbDBs As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents bBrowse As System.Windows.Forms.Button
    Friend WithEvents tbRKVPath As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents bExplorer As System.Windows.Forms.Button
    Friend WithEvents bReloadAll As System.Windows.Forms.Button
    Friend WithEvents ttInfo As System.Windows.Forms.ToolTip
    Friend WithEvents btCloudLogin As System.Windows.Forms.Button

End Class
