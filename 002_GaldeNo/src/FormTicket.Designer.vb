<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTicket
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTicket))
        Me.NoButton = New System.Windows.Forms.Button()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.PrintYesButton = New System.Windows.Forms.Button()
        Me.UploadButton = New System.Windows.Forms.Button()
        Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.TypeComboBox = New System.Windows.Forms.ComboBox()
        Me.FileGroup = New System.Windows.Forms.GroupBox()
        Me.FileTextBox = New System.Windows.Forms.TextBox()
        Me.ExamineButton = New System.Windows.Forms.Button()
        Me.FolioLabel = New System.Windows.Forms.Label()
        Me.PrintNoButton = New System.Windows.Forms.Button()
        Me.FileGroup.SuspendLayout()
        Me.SuspendLayout()
        '
        'NoButton
        '
        Me.NoButton.BackColor = System.Drawing.Color.SteelBlue
        Me.NoButton.FlatAppearance.BorderSize = 0
        Me.NoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NoButton.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 10.0!)
        Me.NoButton.ForeColor = System.Drawing.Color.White
        Me.NoButton.Location = New System.Drawing.Point(27, 134)
        Me.NoButton.Name = Global.GaldeNo.StringTable.ResolveString(18817153)
        Me.NoButton.Size = New System.Drawing.Size(311, 42)
        Me.NoButton.TabIndex = 19
        Me.NoButton.Text = Global.GaldeNo.StringTable.ResolveString(18817174)
        Me.NoButton.UseVisualStyleBackColor = False
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18822160), 10.0!)
        Me.MessageLabel.Location = New System.Drawing.Point(8, 39)
        Me.MessageLabel.Name = Global.GaldeNo.StringTable.ResolveString(18812575)
        Me.MessageLabel.Size = New System.Drawing.Size(357, 16)
        Me.MessageLabel.TabIndex = 17
        Me.MessageLabel.Text = Global.GaldeNo.StringTable.ResolveString(18817198)
        Me.MessageLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18822160), 12.0!, System.Drawing.FontStyle.Bold)
        Me.TitleLabel.Location = New System.Drawing.Point(134, 14)
        Me.TitleLabel.Name = Global.GaldeNo.StringTable.ResolveString(18818410)
        Me.TitleLabel.Size = New System.Drawing.Size(110, 19)
        Me.TitleLabel.TabIndex = 16
        Me.TitleLabel.Text = Global.GaldeNo.StringTable.ResolveString(18820968)
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PrintYesButton
        '
        Me.PrintYesButton.BackColor = System.Drawing.Color.SteelBlue
        Me.PrintYesButton.FlatAppearance.BorderSize = 0
        Me.PrintYesButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintYesButton.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 10.0!)
        Me.PrintYesButton.ForeColor = System.Drawing.Color.White
        Me.PrintYesButton.Location = New System.Drawing.Point(26, 83)
        Me.PrintYesButton.Name = Global.GaldeNo.StringTable.ResolveString(18820985)
        Me.PrintYesButton.Size = New System.Drawing.Size(141, 42)
        Me.PrintYesButton.TabIndex = 20
        Me.PrintYesButton.Text = Global.GaldeNo.StringTable.ResolveString(18820891)
        Me.PrintYesButton.UseVisualStyleBackColor = False
        '
        'UploadButton
        '
        Me.UploadButton.BackColor = System.Drawing.Color.Navy
        Me.UploadButton.FlatAppearance.BorderSize = 0
        Me.UploadButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.UploadButton.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 9.0!)
        Me.UploadButton.ForeColor = System.Drawing.Color.White
        Me.UploadButton.Location = New System.Drawing.Point(212, 17)
        Me.UploadButton.Name = Global.GaldeNo.StringTable.ResolveString(18820918)
        Me.UploadButton.Size = New System.Drawing.Size(109, 27)
        Me.UploadButton.TabIndex = 21
        Me.UploadButton.Text = Global.GaldeNo.StringTable.ResolveString(18821059)
        Me.UploadButton.UseVisualStyleBackColor = False
        '
        'FileDialog
        '
        Me.FileDialog.FileName = Global.GaldeNo.StringTable.ResolveString(18821079)
        '
        'TypeComboBox
        '
        Me.TypeComboBox.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.TypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TypeComboBox.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 9.0!)
        Me.TypeComboBox.FormattingEnabled = True
        Me.TypeComboBox.Items.AddRange(New Object() {Global.GaldeNo.StringTable.ResolveString(18821097), Global.GaldeNo.StringTable.ResolveString(18821114), Global.GaldeNo.StringTable.ResolveString(18821007)})
        Me.TypeComboBox.Location = New System.Drawing.Point(13, 21)
        Me.TypeComboBox.Name = Global.GaldeNo.StringTable.ResolveString(18821017)
        Me.TypeComboBox.Size = New System.Drawing.Size(181, 23)
        Me.TypeComboBox.TabIndex = 22
        '
        'FileGroup
        '
        Me.FileGroup.Controls.Add(Me.FileTextBox)
        Me.FileGroup.Controls.Add(Me.UploadButton)
        Me.FileGroup.Controls.Add(Me.ExamineButton)
        Me.FileGroup.Controls.Add(Me.TypeComboBox)
        Me.FileGroup.Location = New System.Drawing.Point(14, 184)
        Me.FileGroup.Name = Global.GaldeNo.StringTable.ResolveString(18822200)
        Me.FileGroup.Size = New System.Drawing.Size(348, 90)
        Me.FileGroup.TabIndex = 24
        Me.FileGroup.TabStop = False
        Me.FileGroup.Text = Global.GaldeNo.StringTable.ResolveString(18821034)
        '
        'FileTextBox
        '
        Me.FileTextBox.BackColor = System.Drawing.SystemColors.ControlLight
        Me.FileTextBox.Location = New System.Drawing.Point(13, 57)
        Me.FileTextBox.Name = Global.GaldeNo.StringTable.ResolveString(18820707)
        Me.FileTextBox.ReadOnly = True
        Me.FileTextBox.Size = New System.Drawing.Size(181, 20)
        Me.FileTextBox.TabIndex = 25
        '
        'ExamineButton
        '
        Me.ExamineButton.BackColor = System.Drawing.Color.SteelBlue
        Me.ExamineButton.FlatAppearance.BorderSize = 0
        Me.ExamineButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ExamineButton.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 9.0!)
        Me.ExamineButton.ForeColor = System.Drawing.Color.White
        Me.ExamineButton.Location = New System.Drawing.Point(212, 50)
        Me.ExamineButton.Name = Global.GaldeNo.StringTable.ResolveString(18820723)
        Me.ExamineButton.Size = New System.Drawing.Size(109, 27)
        Me.ExamineButton.TabIndex = 23
        Me.ExamineButton.Text = Global.GaldeNo.StringTable.ResolveString(18820611)
        Me.ExamineButton.UseVisualStyleBackColor = False
        '
        'FolioLabel
        '
        Me.FolioLabel.AutoSize = True
        Me.FolioLabel.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18822160), 10.0!)
        Me.FolioLabel.Location = New System.Drawing.Point(122, 57)
        Me.FolioLabel.Name = Global.GaldeNo.StringTable.ResolveString(18820625)
        Me.FolioLabel.Size = New System.Drawing.Size(136, 16)
        Me.FolioLabel.TabIndex = 26
        Me.FolioLabel.Text = Global.GaldeNo.StringTable.ResolveString(18820642)
        Me.FolioLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'PrintNoButton
        '
        Me.PrintNoButton.BackColor = System.Drawing.Color.SteelBlue
        Me.PrintNoButton.FlatAppearance.BorderSize = 0
        Me.PrintNoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PrintNoButton.Font = New System.Drawing.Font(Global.GaldeNo.StringTable.ResolveString(18812647), 10.0!)
        Me.PrintNoButton.ForeColor = System.Drawing.Color.White
        Me.PrintNoButton.Location = New System.Drawing.Point(196, 83)
        Me.PrintNoButton.Name = Global.GaldeNo.StringTable.ResolveString(18820670)
        Me.PrintNoButton.Size = New System.Drawing.Size(141, 42)
        Me.PrintNoButton.TabIndex = 27
        Me.PrintNoButton.Text = Global.GaldeNo.StringTable.ResolveString(18820818)
        Me.PrintNoButton.UseVisualStyleBackColor = False
        '
        'FormTicket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(372, 282)
        Me.Controls.Add(Me.PrintNoButton)
        Me.Controls.Add(Me.FolioLabel)
        Me.Controls.Add(Me.FileGroup)
        Me.Controls.Add(Me.PrintYesButton)
        Me.Controls.Add(Me.NoButton)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject(Global.GaldeNo.StringTable.ResolveString(18812227)), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = Global.GaldeNo.StringTable.ResolveString(18820829)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = Global.GaldeNo.StringTable.ResolveString(18820850)
        Me.FileGroup.ResumeLayout(False)
        Me.FileGroup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NoButton As System.Windows.Forms.Button
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents PrintYesButton As System.Windows.Forms.Button
    Friend WithEvents UploadButton As System.Windows.Forms.Button
    Friend WithEvents FileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FileGroup As System.Windows.Forms.GroupBox
    Friend WithEvents FileTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ExamineButton As System.Windows.Forms.Button
    Friend WithEvents FolioLabel As System.Windows.Forms.Label
    Friend WithEvents PrintNoButton As System.Windows.Forms.Button
End Class
