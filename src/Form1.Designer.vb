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
        Me.components = New System.ComponentModel.Container()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.Allumer_Button = New System.Windows.Forms.Button()
        Me.Eteindre_button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.VolumeBox = New System.Windows.Forms.GroupBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.TrackBar1 = New System.Windows.Forms.TrackBar()
        Me.Mute_Button = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.COM_Select_Box = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TV_Box = New System.Windows.Forms.ComboBox()
        Me.Answer_Box = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.VolumeBox.SuspendLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SerialPort1
        '
        '
        'Allumer_Button
        '
        Me.Allumer_Button.BackColor = System.Drawing.Color.Lime
        Me.Allumer_Button.Location = New System.Drawing.Point(22, 58)
        Me.Allumer_Button.Name = "Allumer_Button"
        Me.Allumer_Button.Size = New System.Drawing.Size(88, 36)
        Me.Allumer_Button.TabIndex = 0
        Me.Allumer_Button.Text = "Allumer"
        Me.Allumer_Button.UseVisualStyleBackColor = False
        '
        'Eteindre_button
        '
        Me.Eteindre_button.BackColor = System.Drawing.Color.Red
        Me.Eteindre_button.Location = New System.Drawing.Point(186, 58)
        Me.Eteindre_button.Name = "Eteindre_button"
        Me.Eteindre_button.Size = New System.Drawing.Size(86, 36)
        Me.Eteindre_button.TabIndex = 1
        Me.Eteindre_button.Text = "Éteindre"
        Me.Eteindre_button.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(380, 259)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(105, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Programmeur: Paul R."
        '
        'VolumeBox
        '
        Me.VolumeBox.BackColor = System.Drawing.Color.Transparent
        Me.VolumeBox.Controls.Add(Me.ProgressBar1)
        Me.VolumeBox.Controls.Add(Me.TrackBar1)
        Me.VolumeBox.Controls.Add(Me.Mute_Button)
        Me.VolumeBox.ForeColor = System.Drawing.Color.White
        Me.VolumeBox.Location = New System.Drawing.Point(22, 100)
        Me.VolumeBox.Name = "VolumeBox"
        Me.VolumeBox.Size = New System.Drawing.Size(259, 147)
        Me.VolumeBox.TabIndex = 6
        Me.VolumeBox.TabStop = False
        Me.VolumeBox.Text = "Volume"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(19, 82)
        Me.ProgressBar1.Maximum = 60
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(221, 23)
        Me.ProgressBar1.TabIndex = 8
        '
        'TrackBar1
        '
        Me.TrackBar1.BackColor = System.Drawing.Color.White
        Me.TrackBar1.Location = New System.Drawing.Point(19, 31)
        Me.TrackBar1.Maximum = 60
        Me.TrackBar1.Name = "TrackBar1"
        Me.TrackBar1.Size = New System.Drawing.Size(221, 45)
        Me.TrackBar1.TabIndex = 7
        '
        'Mute_Button
        '
        Me.Mute_Button.ForeColor = System.Drawing.Color.Lime
        Me.Mute_Button.Location = New System.Drawing.Point(88, 114)
        Me.Mute_Button.Name = "Mute_Button"
        Me.Mute_Button.Size = New System.Drawing.Size(75, 23)
        Me.Mute_Button.TabIndex = 6
        Me.Mute_Button.Text = "MUTE OFF"
        Me.Mute_Button.UseVisualStyleBackColor = True
        '
        'Timer1
        '
        '
        'COM_Select_Box
        '
        Me.COM_Select_Box.FormattingEnabled = True
        Me.COM_Select_Box.Location = New System.Drawing.Point(338, 26)
        Me.COM_Select_Box.Name = "COM_Select_Box"
        Me.COM_Select_Box.Size = New System.Drawing.Size(121, 21)
        Me.COM_Select_Box.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(271, 29)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Select Port:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(31, 29)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Select TV:"
        '
        'TV_Box
        '
        Me.TV_Box.FormattingEnabled = True
        Me.TV_Box.Items.AddRange(New Object() {"Panasonic", "Sharp"})
        Me.TV_Box.Location = New System.Drawing.Point(96, 26)
        Me.TV_Box.Name = "TV_Box"
        Me.TV_Box.Size = New System.Drawing.Size(150, 21)
        Me.TV_Box.TabIndex = 12
        '
        'Answer_Box
        '
        Me.Answer_Box.Location = New System.Drawing.Point(338, 217)
        Me.Answer_Box.Name = "Answer_Box"
        Me.Answer_Box.Size = New System.Drawing.Size(121, 20)
        Me.Answer_Box.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(288, 220)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(45, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Answer:"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.panasonic_tx_p42x10
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(487, 281)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Answer_Box)
        Me.Controls.Add(Me.TV_Box)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.COM_Select_Box)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Eteindre_button)
        Me.Controls.Add(Me.Allumer_Button)
        Me.Controls.Add(Me.VolumeBox)
        Me.Name = "Form1"
        Me.Text = "TV Control RS232"
        Me.VolumeBox.ResumeLayout(False)
        Me.VolumeBox.PerformLayout()
        CType(Me.TrackBar1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents Allumer_Button As System.Windows.Forms.Button
    Friend WithEvents Eteindre_button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents VolumeBox As System.Windows.Forms.GroupBox
    Friend WithEvents Mute_Button As System.Windows.Forms.Button
    Friend WithEvents TrackBar1 As System.Windows.Forms.TrackBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents COM_Select_Box As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TV_Box As System.Windows.Forms.ComboBox
    Friend WithEvents Answer_Box As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
