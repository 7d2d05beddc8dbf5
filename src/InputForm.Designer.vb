<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InputForm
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.tbx_ShpFilePath = New System.Windows.Forms.TextBox()
        Me.tbx_AATFilePath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btn_ShpFileChooser = New System.Windows.Forms.Button()
        Me.btn_AATFileChooser = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.lblStatusText = New System.Windows.Forms.Label()
        Me.txt_Version = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(279, 183)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Go!"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'tbx_ShpFilePath
        '
        Me.tbx_ShpFilePath.Location = New System.Drawing.Point(12, 40)
        Me.tbx_ShpFilePath.Name = "tbx_ShpFilePath"
        Me.tbx_ShpFilePath.Size = New System.Drawing.Size(560, 20)
        Me.tbx_ShpFilePath.TabIndex = 2
        '
        'tbx_AATFilePath
        '
        Me.tbx_AATFilePath.Location = New System.Drawing.Point(12, 95)
        Me.tbx_AATFilePath.Name = "tbx_AATFilePath"
        Me.tbx_AATFilePath.Size = New System.Drawing.Size(560, 20)
        Me.tbx_AATFilePath.TabIndex = 3
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Input Shape File"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 77)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Output AAT File"
        '
        'btn_ShpFileChooser
        '
        Me.btn_ShpFileChooser.Location = New System.Drawing.Point(594, 37)
        Me.btn_ShpFileChooser.Name = "btn_ShpFileChooser"
        Me.btn_ShpFileChooser.Size = New System.Drawing.Size(26, 23)
        Me.btn_ShpFileChooser.TabIndex = 6
        Me.btn_ShpFileChooser.Text = "..."
        Me.btn_ShpFileChooser.UseVisualStyleBackColor = True
        '
        'btn_AATFileChooser
        '
        Me.btn_AATFileChooser.Location = New System.Drawing.Point(594, 93)
        Me.btn_AATFileChooser.Name = "btn_AATFileChooser"
        Me.btn_AATFileChooser.Size = New System.Drawing.Size(26, 23)
        Me.btn_AATFileChooser.TabIndex = 7
        Me.btn_AATFileChooser.Text = "..."
        Me.btn_AATFileChooser.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.DefaultExt = "SHP"
        Me.OpenFileDialog1.Filter = "Shape Files (*.shp)|*.shp|All files (*.*)|*.*"
        Me.OpenFileDialog1.Title = "Choose the Shape File to import"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.DefaultExt = "aat"
        Me.SaveFileDialog1.Filter = "AZM Data Files (*.aat)|*.aat|All files (*.*)|*.*"
        Me.SaveFileDialog1.Title = "Choose the AAT file to create"
        '
        'lblStatusText
        '
        Me.lblStatusText.AutoSize = True
        Me.lblStatusText.Location = New System.Drawing.Point(36, 141)
        Me.lblStatusText.Name = "lblStatusText"
        Me.lblStatusText.Size = New System.Drawing.Size(0, 13)
        Me.lblStatusText.TabIndex = 9
        '
        'txt_Version
        '
        Me.txt_Version.AutoSize = True
        Me.txt_Version.Location = New System.Drawing.Point(9, 193)
        Me.txt_Version.Name = "txt_Version"
        Me.txt_Version.Size = New System.Drawing.Size(42, 13)
        Me.txt_Version.TabIndex = 10
        Me.txt_Version.Text = "Version"
        '
        'InputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(632, 218)
        Me.Controls.Add(Me.txt_Version)
        Me.Controls.Add(Me.lblStatusText)
        Me.Controls.Add(Me.btn_AATFileChooser)
        Me.Controls.Add(Me.btn_ShpFileChooser)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.tbx_AATFilePath)
        Me.Controls.Add(Me.tbx_ShpFilePath)
        Me.Controls.Add(Me.Button1)
        Me.Name = "InputForm"
        Me.Text = "AZTool Shape File Convertor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tbx_ShpFilePath As System.Windows.Forms.TextBox
    Friend WithEvents tbx_AATFilePath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btn_ShpFileChooser As System.Windows.Forms.Button
    Friend WithEvents btn_AATFileChooser As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblStatusText As System.Windows.Forms.Label
    Friend WithEvents txt_Version As System.Windows.Forms.Label

End Class
