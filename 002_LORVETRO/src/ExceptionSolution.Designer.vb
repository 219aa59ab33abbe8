<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExceptionSolution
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExceptionSolution))
        Me.DialogButtonBarPanel1 = New LORVETRO.DialogButtonBarPanel
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.DialogTitle1 = New LORVETRO.DialogTitle
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.KryptonWrapLabel1 = New ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
        Me.DialogButtonBarPanel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DialogButtonBarPanel1
        '
        Me.DialogButtonBarPanel1.Controls.Add(Me.Button3)
        Me.DialogButtonBarPanel1.Controls.Add(Me.Button2)
        Me.DialogButtonBarPanel1.Controls.Add(Me.Button1)
        Me.DialogButtonBarPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DialogButtonBarPanel1.Location = New System.Drawing.Point(0, 106)
        Me.DialogButtonBarPanel1.Name = ""
        Me.DialogButtonBarPanel1.Size = New System.Drawing.Size(494, 41)
        Me.DialogButtonBarPanel1.TabIndex = 2
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(205, 9)
        Me.Button3.Name = ""
        Me.Button3.Size = New System.Drawing.Size(95, 23)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = ""
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(306, 9)
        Me.Button2.Name = ""
        Me.Button2.Size = New System.Drawing.Size(95, 23)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = ""
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(407, 9)
        Me.Button1.Name = ""
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = ""
        Me.Button1.UseVisualStyleBackColor = True
        '
        'DialogTitle1
        '
        Me.DialogTitle1.LabelStyle = CType(6, ComponentFactory.Krypton.Toolkit.LabelStyle)
        Me.DialogTitle1.Location = New System.Drawing.Point(42, 10)
        Me.DialogTitle1.Name = ""
        Me.DialogTitle1.Size = New System.Drawing.Size(143, 30)
        Me.DialogTitle1.StateNormal.ShortText.Color1 = System.Drawing.Color.FromArgb(CType(CType(20, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(85, Byte), Integer))
        Me.DialogTitle1.StateNormal.ShortText.Font = New System.Drawing.Font("", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DialogTitle1.TabIndex = 0
        Me.DialogTitle1.Values.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = ""
        Me.PictureBox1.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'KryptonWrapLabel1
        '
        Me.KryptonWrapLabel1.AutoSize = False
        Me.KryptonWrapLabel1.Font = New System.Drawing.Font("", 9.0!)
        Me.KryptonWrapLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(57, Byte), Integer), CType(CType(91, Byte), Integer))
        Me.KryptonWrapLabel1.Location = New System.Drawing.Point(47, 45)
        Me.KryptonWrapLabel1.Name = ""
        Me.KryptonWrapLabel1.Size = New System.Drawing.Size(435, 58)
        Me.KryptonWrapLabel1.Text = ""
        '
        'ExceptionSolution
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(494, 147)
        Me.Controls.Add(Me.KryptonWrapLabel1)
        Me.Controls.Add(Me.DialogButtonBarPanel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.DialogTitle1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(500, 175)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 175)
        Me.Name = ""
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = ""
        Me.DialogButtonBarPanel1.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DialogTitle1 As LORVETRO.DialogTitle
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents DialogButtonBarPanel1 As LORVETRO.DialogButtonBarPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents KryptonWrapLabel1 As ComponentFactory.Krypton.Toolkit.KryptonWrapLabel
End Class
