<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicenseForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LicenseForm))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.KryptonLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonLabel
        Me.DialogButtonBarPanel1 = New LORVETRO.DialogButtonBarPanel
        Me.Button1 = New System.Windows.Forms.Button
        Me.DialogTitle1 = New LORVETRO.DialogTitle
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DialogButtonBarPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'KryptonLabel1
        '
        Me.KryptonLabel1.Location = New System.Drawing.Point(43, 45)
        Me.KryptonLabel1.Name = "KryptonLabel1"
        Me.KryptonLabel1.Size = New System.Drawing.Size(429, 36)
        Me.KryptonLabel1.TabIndex = 3
        Me.KryptonLabel1.Values.Text = ""
        '
        'DialogButtonBarPanel1
        '
        Me.DialogButtonBarPanel1.Controls.Add(Me.Button1)
        Me.DialogButtonBarPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DialogButtonBarPanel1.Location = New System.Drawing.Point(0, 106)
        Me.DialogButtonBarPanel1.Name = "DialogButtonBarPanel1"
        Me.DialogButtonBarPanel1.Size = New System.Drawing.Size(494, 41)
        Me.DialogButtonBarPanel1.TabIndex = 2
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(407, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = ""
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DialogTitle1
        '
        Me.DialogTitle1.LabelStyle = ComponentFactory.Krypton.Toolkit.LabelStyle.TitleControl
        Me.DialogTitle1.Location = New System.Drawing.Point(42, 10)
        Me.DialogTitle1.Name = "DialogTitle1"
        Me.DialogTitle1.Size = New System.Drawing.Size(153, 30)
        Me.DialogTitle1.StateNormal.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.DialogTitle1.StateNormal.ShortText.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DialogTitle1.TabIndex = 0
        Me.DialogTitle1.Values.Text = ""
        '
        'LicenseForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(494, 147)
        Me.Controls.Add(Me.KryptonLabel1)
        Me.Controls.Add(Me.DialogButtonBarPanel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.DialogTitle1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 175)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 175)
        Me.Name = "LicenseForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DialogButtonBarPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DialogTitle1 As LORVETRO.DialogTitle
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DialogButtonBarPanel1 As LORVETRO.DialogButtonBarPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents KryptonLabel1 As ComponentFactory.Krypton.Toolkit.KryptonLabel
End Class
