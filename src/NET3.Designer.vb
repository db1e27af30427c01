<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NET3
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NET3))
        Me.PanelUpdateInProgress = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PanelUpdateNotFound = New System.Windows.Forms.Panel()
        Me.infoLink3 = New System.Windows.Forms.LinkLabel()
        Me.infoLink2 = New System.Windows.Forms.LinkLabel()
        Me.infoLink1 = New System.Windows.Forms.LinkLabel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PanelUpdateNewVersion = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelUpdateDownloadingNewVersion = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.ProgressBar2 = New System.Windows.Forms.ProgressBar()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.startVisualUpdate = New System.Windows.Forms.Timer(Me.components)
        Me.Label22 = New System.Windows.Forms.Label()
        Me.PanelUpdateInProgress.SuspendLayout()
        Me.PanelUpdateNotFound.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanelUpdateNewVersion.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.PanelUpdateDownloadingNewVersion.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelUpdateInProgress
        '
        Me.PanelUpdateInProgress.Controls.Add(Me.Panel4)
        Me.PanelUpdateInProgress.Controls.Add(Me.Label9)
        Me.PanelUpdateInProgress.Controls.Add(Me.Label2)
        Me.PanelUpdateInProgress.Location = New System.Drawing.Point(0, 0)
        Me.PanelUpdateInProgress.Name = "PanelUpdateInProgress"
        Me.PanelUpdateInProgress.Size = New System.Drawing.Size(600, 400)
        Me.PanelUpdateInProgress.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.DarkMagenta
        Me.Panel4.Location = New System.Drawing.Point(0, 340)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(600, 60)
        Me.Panel4.TabIndex = 3
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label9.Location = New System.Drawing.Point(23, 60)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(46, 18)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Label9"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Trebuchet MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkMagenta
        Me.Label2.Location = New System.Drawing.Point(20, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(178, 29)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Initialization..."
        '
        'PanelUpdateNotFound
        '
        Me.PanelUpdateNotFound.Controls.Add(Me.infoLink3)
        Me.PanelUpdateNotFound.Controls.Add(Me.infoLink2)
        Me.PanelUpdateNotFound.Controls.Add(Me.infoLink1)
        Me.PanelUpdateNotFound.Controls.Add(Me.Label10)
        Me.PanelUpdateNotFound.Controls.Add(Me.Panel2)
        Me.PanelUpdateNotFound.Controls.Add(Me.Label7)
        Me.PanelUpdateNotFound.Controls.Add(Me.Label3)
        Me.PanelUpdateNotFound.Location = New System.Drawing.Point(890, 9)
        Me.PanelUpdateNotFound.Name = "PanelUpdateNotFound"
        Me.PanelUpdateNotFound.Size = New System.Drawing.Size(600, 400)
        Me.PanelUpdateNotFound.TabIndex = 3
        '
        'infoLink3
        '
        Me.infoLink3.AutoSize = True
        Me.infoLink3.BackColor = System.Drawing.Color.Transparent
        Me.infoLink3.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.infoLink3.LinkColor = System.Drawing.SystemColors.ControlText
        Me.infoLink3.Location = New System.Drawing.Point(23, 285)
        Me.infoLink3.Name = "infoLink3"
        Me.infoLink3.Size = New System.Drawing.Size(63, 18)
        Me.infoLink3.TabIndex = 8
        Me.infoLink3.TabStop = True
        Me.infoLink3.Text = "infoLink3"
        '
        'infoLink2
        '
        Me.infoLink2.AutoSize = True
        Me.infoLink2.BackColor = System.Drawing.Color.Transparent
        Me.infoLink2.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.infoLink2.LinkColor = System.Drawing.SystemColors.ControlText
        Me.infoLink2.Location = New System.Drawing.Point(23, 257)
        Me.infoLink2.Name = "infoLink2"
        Me.infoLink2.Size = New System.Drawing.Size(63, 18)
        Me.infoLink2.TabIndex = 7
        Me.infoLink2.TabStop = True
        Me.infoLink2.Text = "infoLink2"
        '
        'infoLink1
        '
        Me.infoLink1.AutoSize = True
        Me.infoLink1.BackColor = System.Drawing.Color.Transparent
        Me.infoLink1.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.infoLink1.LinkColor = System.Drawing.SystemColors.ControlText
        Me.infoLink1.Location = New System.Drawing.Point(23, 229)
        Me.infoLink1.Name = "infoLink1"
        Me.infoLink1.Size = New System.Drawing.Size(63, 18)
        Me.infoLink1.TabIndex = 3
        Me.infoLink1.TabStop = True
        Me.infoLink1.Text = "infoLink1"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Trebuchet MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DarkMagenta
        Me.Label10.Location = New System.Drawing.Point(20, 183)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(111, 29)
        Me.Label10.TabIndex = 6
        Me.Label10.Text = "Info links"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.DarkMagenta
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Location = New System.Drawing.Point(0, 340)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(600, 60)
        Me.Panel2.TabIndex = 5
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button3.Location = New System.Drawing.Point(430, 15)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(150, 30)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Finish"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(23, 60)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(557, 103)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Label7"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Trebuchet MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkMagenta
        Me.Label3.Location = New System.Drawing.Point(20, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(203, 29)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "No new version..."
        '
        'PanelUpdateNewVersion
        '
        Me.PanelUpdateNewVersion.Controls.Add(Me.Panel1)
        Me.PanelUpdateNewVersion.Controls.Add(Me.Label6)
        Me.PanelUpdateNewVersion.Controls.Add(Me.Label4)
        Me.PanelUpdateNewVersion.Location = New System.Drawing.Point(846, 415)
        Me.PanelUpdateNewVersion.Name = "PanelUpdateNewVersion"
        Me.PanelUpdateNewVersion.Size = New System.Drawing.Size(600, 400)
        Me.PanelUpdateNewVersion.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkMagenta
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Location = New System.Drawing.Point(0, 340)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(600, 60)
        Me.Panel1.TabIndex = 4
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button5.Location = New System.Drawing.Point(274, 15)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(150, 30)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Not now"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button4.Location = New System.Drawing.Point(430, 15)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(150, 30)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Install"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label6.Location = New System.Drawing.Point(23, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(557, 247)
        Me.Label6.TabIndex = 3
        Me.Label6.Text = "Label6"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Trebuchet MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkMagenta
        Me.Label4.Location = New System.Drawing.Point(20, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(352, 29)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "New version has been released!"
        '
        'PanelUpdateDownloadingNewVersion
        '
        Me.PanelUpdateDownloadingNewVersion.Controls.Add(Me.Panel3)
        Me.PanelUpdateDownloadingNewVersion.Controls.Add(Me.Label8)
        Me.PanelUpdateDownloadingNewVersion.Controls.Add(Me.Label5)
        Me.PanelUpdateDownloadingNewVersion.Location = New System.Drawing.Point(226, 415)
        Me.PanelUpdateDownloadingNewVersion.Name = "PanelUpdateDownloadingNewVersion"
        Me.PanelUpdateDownloadingNewVersion.Size = New System.Drawing.Size(600, 400)
        Me.PanelUpdateDownloadingNewVersion.TabIndex = 5
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.DarkMagenta
        Me.Panel3.Controls.Add(Me.ProgressBar2)
        Me.Panel3.Location = New System.Drawing.Point(0, 340)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(600, 60)
        Me.Panel3.TabIndex = 4
        '
        'ProgressBar2
        '
        Me.ProgressBar2.Location = New System.Drawing.Point(20, 20)
        Me.ProgressBar2.MarqueeAnimationSpeed = 25
        Me.ProgressBar2.Name = "ProgressBar2"
        Me.ProgressBar2.Size = New System.Drawing.Size(560, 20)
        Me.ProgressBar2.TabIndex = 2
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Trebuchet MS", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label8.Location = New System.Drawing.Point(23, 300)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(23, 18)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "..."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Trebuchet MS", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkMagenta
        Me.Label5.Location = New System.Drawing.Point(20, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(312, 29)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "Downloading new version..."
        '
        'startVisualUpdate
        '
        Me.startVisualUpdate.Interval = 500
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(629, 9)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(255, 112)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = resources.GetString("Label22.Text")
        '
        'NET3
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(600, 400)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.PanelUpdateDownloadingNewVersion)
        Me.Controls.Add(Me.PanelUpdateNewVersion)
        Me.Controls.Add(Me.PanelUpdateNotFound)
        Me.Controls.Add(Me.PanelUpdateInProgress)
        Me.Font = New System.Drawing.Font("Trebuchet MS", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "NET3"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Window size: 616x438"
        Me.PanelUpdateInProgress.ResumeLayout(False)
        Me.PanelUpdateInProgress.PerformLayout()
        Me.PanelUpdateNotFound.ResumeLayout(False)
        Me.PanelUpdateNotFound.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.PanelUpdateNewVersion.ResumeLayout(False)
        Me.PanelUpdateNewVersion.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.PanelUpdateDownloadingNewVersion.ResumeLayout(False)
        Me.PanelUpdateDownloadingNewVersion.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelUpdateInProgress As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PanelUpdateNotFound As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PanelUpdateNewVersion As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PanelUpdateDownloadingNewVersion As System.Windows.Forms.Panel
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents startVisualUpdate As System.Windows.Forms.Timer
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents infoLink1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents infoLink3 As System.Windows.Forms.LinkLabel
    Friend WithEvents infoLink2 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label22 As System.Windows.Forms.Label
End Class
