<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Settings))
        Me.KryptonPanel1 = New ComponentFactory.Krypton.Toolkit.KryptonPanel()
        Me.KryptonLabel3 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonRadioButton2 = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.KryptonRadioButton1 = New ComponentFactory.Krypton.Toolkit.KryptonRadioButton()
        Me.KryptonLabel2 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.KryptonButton2 = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.KryptonButton1 = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.KryptonButton3 = New ComponentFactory.Krypton.Toolkit.KryptonButton()
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KryptonPanel1
        '
        Me.KryptonPanel1.Controls.Add(Me.KryptonButton3)
        Me.KryptonPanel1.Controls.Add(Me.KryptonLabel3)
        Me.KryptonPanel1.Controls.Add(Me.KryptonRadioButton2)
        Me.KryptonPanel1.Controls.Add(Me.KryptonRadioButton1)
        Me.KryptonPanel1.Controls.Add(Me.KryptonLabel2)
        Me.KryptonPanel1.Controls.Add(Me.KryptonButton2)
        Me.KryptonPanel1.Controls.Add(Me.KryptonButton1)
        Me.KryptonPanel1.Controls.Add(Me.KryptonLabel1)
        Me.KryptonPanel1.Controls.Add(Me.PictureBox1)
        Me.KryptonPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonPanel1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonPanel1.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17298
        Me.KryptonPanel1.Size = New System.Drawing.Size(369, 172)
        Me.KryptonPanel1.TabIndex = 0
        '
        'KryptonLabel3
        '
        Me.KryptonLabel3.Location = New System.Drawing.Point(12, 91)
        Me.KryptonLabel3.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17299
        Me.KryptonLabel3.Size = New System.Drawing.Size(293, 20)
        Me.KryptonLabel3.TabIndex = 7
        Me.KryptonLabel3.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17197
        '
        'KryptonRadioButton2
        '
        Me.KryptonRadioButton2.Checked = True
        Me.KryptonRadioButton2.Location = New System.Drawing.Point(286, 65)
        Me.KryptonRadioButton2.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17300
        Me.KryptonRadioButton2.Size = New System.Drawing.Size(48, 20)
        Me.KryptonRadioButton2.TabIndex = 6
        Me.KryptonRadioButton2.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17196
        '
        'KryptonRadioButton1
        '
        Me.KryptonRadioButton1.Location = New System.Drawing.Point(247, 65)
        Me.KryptonRadioButton1.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17301
        Me.KryptonRadioButton1.Size = New System.Drawing.Size(33, 20)
        Me.KryptonRadioButton1.TabIndex = 5
        Me.KryptonRadioButton1.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17195
        '
        'KryptonLabel2
        '
        Me.KryptonLabel2.Location = New System.Drawing.Point(12, 65)
        Me.KryptonLabel2.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17302
        Me.KryptonLabel2.Size = New System.Drawing.Size(229, 20)
        Me.KryptonLabel2.TabIndex = 4
        Me.KryptonLabel2.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17194
        '
        'KryptonButton2
        '
        Me.KryptonButton2.Enabled = False
        Me.KryptonButton2.Location = New System.Drawing.Point(171, 135)
        Me.KryptonButton2.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17303
        Me.KryptonButton2.Size = New System.Drawing.Size(90, 25)
        Me.KryptonButton2.TabIndex = 3
        Me.KryptonButton2.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17193
        '
        'KryptonButton1
        '
        Me.KryptonButton1.Location = New System.Drawing.Point(267, 135)
        Me.KryptonButton1.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17304
        Me.KryptonButton1.Size = New System.Drawing.Size(90, 25)
        Me.KryptonButton1.TabIndex = 2
        Me.KryptonButton1.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17192
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.LabelStyle = CType(6, ComponentFactory.Krypton.Toolkit.LabelStyle)
        Me.KryptonLabel1.Location = New System.Drawing.Point(50, 17)
        Me.KryptonLabel1.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17305
        Me.KryptonLabel1.Size = New System.Drawing.Size(91, 26)
        Me.KryptonLabel1.TabIndex = 1
        Me.KryptonLabel1.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._16249
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = CType(resources.GetObject(Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17306), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 12)
        Me.PictureBox1.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17307
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'KryptonButton3
        '
        Me.KryptonButton3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.KryptonButton3.Location = New System.Drawing.Point(12, 135)
        Me.KryptonButton3.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17308
        Me.KryptonButton3.Size = New System.Drawing.Size(135, 25)
        Me.KryptonButton3.TabIndex = 8
        Me.KryptonButton3.Values.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17307
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(369, 172)
        Me.Controls.Add(Me.KryptonPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject(Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._16251), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(375, 200)
        Me.MinimumSize = New System.Drawing.Size(375, 200)
        Me.Name = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._17309
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = Global.ElsaNo.Emergency.ERSBerlin.My.Resources.StringBox._16249
        CType(Me.KryptonPanel1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPanel1.ResumeLayout(False)
        Me.KryptonPanel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents KryptonPanel1 As ComponentFactory.Krypton.Toolkit.KryptonPanel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonButton1 As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonButton2 As ComponentFactory.Krypton.Toolkit.KryptonButton
    Friend WithEvents KryptonLabel3 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonRadioButton2 As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents KryptonRadioButton1 As ComponentFactory.Krypton.Toolkit.KryptonRadioButton
    Friend WithEvents KryptonLabel2 As ComponentFactory.Krypton.Toolkit.KryptonLabel
    Friend WithEvents KryptonButton3 As ComponentFactory.Krypton.Toolkit.KryptonButton
End Class
