<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class creditodebito
    Inherits GaldeNo.masterInterior

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataPictureBox = New System.Windows.Forms.PictureBox()
        Me.SignoPesoLabel = New System.Windows.Forms.Label()
        Me.ImporteLabel = New System.Windows.Forms.Label()
        Me.ImporteTextBox = New System.Windows.Forms.TextBox()
        Me.SecondPictureBox = New System.Windows.Forms.PictureBox()
        Me.FirstPictureBox = New System.Windows.Forms.PictureBox()
        Me.ChargeButton = New System.Windows.Forms.Button()
        Me.AddConceptButton = New System.Windows.Forms.Button()
        Me.AddReferenceButton = New System.Windows.Forms.Button()
        Me.ConceptHintLabel = New System.Windows.Forms.Label()
        Me.ReferenceHintLabel = New System.Windows.Forms.Label()
        Me.AmountSuffixLabel = New System.Windows.Forms.Label()
        Me.EmailHintLabel = New System.Windows.Forms.Label()
        Me.AddEmailButton = New System.Windows.Forms.Button()
        Me.EmailTextBox = New System.Windows.Forms.TextBox()
        Me.NameButton = New System.Windows.Forms.Button()
        Me.NameHintLabel = New System.Windows.Forms.Label()
        Me.NameTextBox = New System.Windows.Forms.TextBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.ConceptTextBox = New System.Windows.Forms.TextBox()
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        CType(Me.DataPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FirstPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataPictureBox
        '
        Me.DataPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataPictureBox.Location = New System.Drawing.Point(12, 224)
        Me.DataPictureBox.Name = "PB_datos"
        Me.DataPictureBox.Size = New System.Drawing.Size(597, 97)
        Me.DataPictureBox.TabIndex = 98
        Me.DataPictureBox.TabStop = False
        Me.DataPictureBox.Visible = False
        '
        'SignoPesoLabel
        '
        Me.SignoPesoLabel.AutoSize = True
        Me.SignoPesoLabel.Font = New System.Drawing.Font("Arial Black", 24.0!)
        Me.SignoPesoLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.SignoPesoLabel.Location = New System.Drawing.Point(82, 45)
        Me.SignoPesoLabel.Name = "LsignoPeso"
        Me.SignoPesoLabel.Size = New System.Drawing.Size(33, 39)
        Me.SignoPesoLabel.TabIndex = 85
        Me.SignoPesoLabel.Text = ""
        '
        'ImporteLabel
        '
        Me.ImporteLabel.AutoSize = True
        Me.ImporteLabel.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImporteLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ImporteLabel.Location = New System.Drawing.Point(14, 55)
        Me.ImporteLabel.Name = "Limporte"
        Me.ImporteLabel.Size = New System.Drawing.Size(62, 18)
        Me.ImporteLabel.TabIndex = 84
        Me.ImporteLabel.Text = ""
        '
        'ImporteTextBox
        '
        Me.ImporteTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ImporteTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ImporteTextBox.Font = New System.Drawing.Font("Arial Black", 24.0!)
        Me.ImporteTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.ImporteTextBox.Location = New System.Drawing.Point(126, 44)
        Me.ImporteTextBox.MaxLength = 10
        Me.ImporteTextBox.Name = "TBimporte"
        Me.ImporteTextBox.Size = New System.Drawing.Size(202, 40)
        Me.ImporteTextBox.TabIndex = 1
        Me.ImporteTextBox.Text = "0.00"
        '
        'SecondPictureBox
        '
        Me.SecondPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.SecondPictureBox.ErrorImage = Nothing
        Me.SecondPictureBox.InitialImage = Nothing
        Me.SecondPictureBox.Location = New System.Drawing.Point(116, 30)
        Me.SecondPictureBox.Name = "PictureBox2"
        Me.SecondPictureBox.Size = New System.Drawing.Size(220, 60)
        Me.SecondPictureBox.TabIndex = 89
        Me.SecondPictureBox.TabStop = False
        '
        'FirstPictureBox
        '
        Me.FirstPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FirstPictureBox.Location = New System.Drawing.Point(0, 293)
        Me.FirstPictureBox.Name = "PictureBox1"
        Me.FirstPictureBox.Size = New System.Drawing.Size(597, 97)
        Me.FirstPictureBox.TabIndex = 95
        Me.FirstPictureBox.TabStop = False
        '
        'ChargeButton
        '
        Me.ChargeButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ChargeButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ChargeButton.FlatAppearance.BorderSize = 0
        Me.ChargeButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ChargeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChargeButton.Font = New System.Drawing.Font("Arial Black", 11.0!)
        Me.ChargeButton.ForeColor = System.Drawing.Color.White
        Me.ChargeButton.Location = New System.Drawing.Point(356, 31)
        Me.ChargeButton.Name = "Bcobrar"
        Me.ChargeButton.Size = New System.Drawing.Size(235, 59)
        Me.ChargeButton.TabIndex = 4
        Me.ChargeButton.Text = "Aceptar"
        Me.ChargeButton.UseVisualStyleBackColor = False
        '
        'AddConceptButton
        '
        Me.AddConceptButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddConceptButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddConceptButton.FlatAppearance.BorderSize = 0
        Me.AddConceptButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddConceptButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddConceptButton.Font = New System.Drawing.Font("Arial Black", 11.0!)
        Me.AddConceptButton.ForeColor = System.Drawing.Color.White
        Me.AddConceptButton.Location = New System.Drawing.Point(162, 188)
        Me.AddConceptButton.Name = "AgregarConcepto"
        Me.AddConceptButton.Size = New System.Drawing.Size(145, 30)
        Me.AddConceptButton.TabIndex = 106
        Me.AddConceptButton.Text = "Concepto(F6)"
        Me.AddConceptButton.UseVisualStyleBackColor = False
        '
        'AddReferenceButton
        '
        Me.AddReferenceButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddReferenceButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddReferenceButton.FlatAppearance.BorderSize = 0
        Me.AddReferenceButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddReferenceButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddReferenceButton.Font = New System.Drawing.Font("Arial Black", 11.0!)
        Me.AddReferenceButton.ForeColor = System.Drawing.Color.White
        Me.AddReferenceButton.Location = New System.Drawing.Point(313, 188)
        Me.AddReferenceButton.Name = "AgregarRef"
        Me.AddReferenceButton.Size = New System.Drawing.Size(145, 30)
        Me.AddReferenceButton.TabIndex = 107
        Me.AddReferenceButton.Text = "Referencia(F7)"
        Me.AddReferenceButton.UseVisualStyleBackColor = False
        '
        'ConceptHintLabel
        '
        Me.ConceptHintLabel.AutoSize = True
        Me.ConceptHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ConceptHintLabel.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConceptHintLabel.ForeColor = System.Drawing.Color.White
        Me.ConceptHintLabel.Location = New System.Drawing.Point(164, 189)
        Me.ConceptHintLabel.Name = "Label3"
        Me.ConceptHintLabel.Size = New System.Drawing.Size(19, 13)
        Me.ConceptHintLabel.TabIndex = 110
        Me.ConceptHintLabel.Text = "F6"
        '
        'ReferenceHintLabel
        '
        Me.ReferenceHintLabel.AutoSize = True
        Me.ReferenceHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ReferenceHintLabel.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceHintLabel.ForeColor = System.Drawing.Color.White
        Me.ReferenceHintLabel.Location = New System.Drawing.Point(313, 189)
        Me.ReferenceHintLabel.Name = "Label4"
        Me.ReferenceHintLabel.Size = New System.Drawing.Size(25, 13)
        Me.ReferenceHintLabel.TabIndex = 134
        Me.ReferenceHintLabel.Text = "F11"
        '
        'AmountSuffixLabel
        '
        Me.AmountSuffixLabel.AutoSize = True
        Me.AmountSuffixLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.AmountSuffixLabel.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountSuffixLabel.ForeColor = System.Drawing.Color.Black
        Me.AmountSuffixLabel.Location = New System.Drawing.Point(316, 31)
        Me.AmountSuffixLabel.Name = "Label2"
        Me.AmountSuffixLabel.Size = New System.Drawing.Size(19, 13)
        Me.AmountSuffixLabel.TabIndex = 133
        Me.AmountSuffixLabel.Text = "F5"
        '
        'EmailHintLabel
        '
        Me.EmailHintLabel.AutoSize = True
        Me.EmailHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.EmailHintLabel.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailHintLabel.ForeColor = System.Drawing.Color.White
        Me.EmailHintLabel.Location = New System.Drawing.Point(465, 189)
        Me.EmailHintLabel.Name = "Label5"
        Me.EmailHintLabel.Size = New System.Drawing.Size(25, 13)
        Me.EmailHintLabel.TabIndex = 136
        Me.EmailHintLabel.Text = "F12"
        '
        'AddEmailButton
        '
        Me.AddEmailButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddEmailButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddEmailButton.FlatAppearance.BorderSize = 0
        Me.AddEmailButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddEmailButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddEmailButton.Font = New System.Drawing.Font("Arial Black", 11.0!)
        Me.AddEmailButton.ForeColor = System.Drawing.Color.White
        Me.AddEmailButton.Location = New System.Drawing.Point(465, 188)
        Me.AddEmailButton.Name = "AgregarCorreo"
        Me.AddEmailButton.Size = New System.Drawing.Size(145, 30)
        Me.AddEmailButton.TabIndex = 135
        Me.AddEmailButton.Text = "Correo(F12)"
        Me.AddEmailButton.UseVisualStyleBackColor = False
        '
        'EmailTextBox
        '
        Me.EmailTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.EmailTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.EmailTextBox.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.EmailTextBox.Location = New System.Drawing.Point(17, 246)
        Me.EmailTextBox.MaxLength = 100
        Me.EmailTextBox.Multiline = True
        Me.EmailTextBox.Name = "tbCorreo"
        Me.EmailTextBox.Size = New System.Drawing.Size(584, 68)
        Me.EmailTextBox.TabIndex = 137
        Me.EmailTextBox.Visible = False
        '
        'NameButton
        '
        Me.NameButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.NameButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.NameButton.FlatAppearance.BorderSize = 0
        Me.NameButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NameButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NameButton.Font = New System.Drawing.Font("Arial Black", 11.0!)
        Me.NameButton.ForeColor = System.Drawing.Color.White
        Me.NameButton.Location = New System.Drawing.Point(12, 188)
        Me.NameButton.Name = "BTnombre"
        Me.NameButton.Size = New System.Drawing.Size(145, 30)
        Me.NameButton.TabIndex = 140
        Me.NameButton.Text = "Nombre(F5)"
        Me.NameButton.UseVisualStyleBackColor = False
        '
        'NameHintLabel
        '
        Me.NameHintLabel.AutoSize = True
        Me.NameHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.NameHintLabel.Font = New System.Drawing.Font("Arial Black", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameHintLabel.ForeColor = System.Drawing.Color.White
        Me.NameHintLabel.Location = New System.Drawing.Point(14, 189)
        Me.NameHintLabel.Name = "Label6"
        Me.NameHintLabel.Size = New System.Drawing.Size(19, 13)
        Me.NameHintLabel.TabIndex = 141
        Me.NameHintLabel.Text = "F6"
        '
        'NameTextBox
        '
        Me.NameTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NameTextBox.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NameTextBox.Location = New System.Drawing.Point(17, 246)
        Me.NameTextBox.MaxLength = 100
        Me.NameTextBox.Multiline = True
        Me.NameTextBox.Name = "tbNombre"
        Me.NameTextBox.Size = New System.Drawing.Size(584, 68)
        Me.NameTextBox.TabIndex = 143
        Me.NameTextBox.Visible = False
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.StatusLabel.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.StatusLabel.Location = New System.Drawing.Point(16, 227)
        Me.StatusLabel.Name = "Ldato"
        Me.StatusLabel.Size = New System.Drawing.Size(71, 18)
        Me.StatusLabel.TabIndex = 144
        Me.StatusLabel.Text = "Concepto"
        Me.StatusLabel.Visible = False
        '
        'ConceptTextBox
        '
        Me.ConceptTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ConceptTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ConceptTextBox.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConceptTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ConceptTextBox.Location = New System.Drawing.Point(17, 246)
        Me.ConceptTextBox.MaxLength = 100
        Me.ConceptTextBox.Multiline = True
        Me.ConceptTextBox.Name = "TBconcepto"
        Me.ConceptTextBox.Size = New System.Drawing.Size(584, 68)
        Me.ConceptTextBox.TabIndex = 145
        Me.ConceptTextBox.Visible = False
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ReferenceTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReferenceTextBox.Font = New System.Drawing.Font("Arial Black", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ReferenceTextBox.Location = New System.Drawing.Point(17, 246)
        Me.ReferenceTextBox.MaxLength = 100
        Me.ReferenceTextBox.Multiline = True
        Me.ReferenceTextBox.Name = "TBreferencia"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(584, 68)
        Me.ReferenceTextBox.TabIndex = 146
        Me.ReferenceTextBox.Visible = False
        '
        'creditodebito
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(634, 426)
        Me.Controls.Add(Me.ReferenceTextBox)
        Me.Controls.Add(Me.ConceptTextBox)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.NameTextBox)
        Me.Controls.Add(Me.NameHintLabel)
        Me.Controls.Add(Me.NameButton)
        Me.Controls.Add(Me.EmailTextBox)
        Me.Controls.Add(Me.EmailHintLabel)
        Me.Controls.Add(Me.AddEmailButton)
        Me.Controls.Add(Me.ReferenceHintLabel)
        Me.Controls.Add(Me.AmountSuffixLabel)
        Me.Controls.Add(Me.ConceptHintLabel)
        Me.Controls.Add(Me.AddReferenceButton)
        Me.Controls.Add(Me.AddConceptButton)
        Me.Controls.Add(Me.DataPictureBox)
        Me.Controls.Add(Me.ChargeButton)
        Me.Controls.Add(Me.SignoPesoLabel)
        Me.Controls.Add(Me.ImporteLabel)
        Me.Controls.Add(Me.ImporteTextBox)
        Me.Controls.Add(Me.SecondPictureBox)
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "creditodebito"
        Me.Controls.SetChildIndex(Me.SecondPictureBox, 0)
        Me.Controls.SetChildIndex(Me.ImporteTextBox, 0)
        Me.Controls.SetChildIndex(Me.ImporteLabel, 0)
        Me.Controls.SetChildIndex(Me.SignoPesoLabel, 0)
        Me.Controls.SetChildIndex(Me.ChargeButton, 0)
        Me.Controls.SetChildIndex(Me.DataPictureBox, 0)
        Me.Controls.SetChildIndex(Me.AddConceptButton, 0)
        Me.Controls.SetChildIndex(Me.AddReferenceButton, 0)
        Me.Controls.SetChildIndex(Me.ConceptHintLabel, 0)
        Me.Controls.SetChildIndex(Me.AmountSuffixLabel, 0)
        Me.Controls.SetChildIndex(Me.ReferenceHintLabel, 0)
        Me.Controls.SetChildIndex(Me.AddEmailButton, 0)
        Me.Controls.SetChildIndex(Me.EmailHintLabel, 0)
        Me.Controls.SetChildIndex(Me.EmailTextBox, 0)
        Me.Controls.SetChildIndex(Me.NameButton, 0)
        Me.Controls.SetChildIndex(Me.NameHintLabel, 0)
        Me.Controls.SetChildIndex(Me.NameTextBox, 0)
        Me.Controls.SetChildIndex(Me.StatusLabel, 0)
        Me.Controls.SetChildIndex(Me.ConceptTextBox, 0)
        Me.Controls.SetChildIndex(Me.ReferenceTextBox, 0)
        CType(Me.DataPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SecondPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FirstPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SignoPesoLabel As System.Windows.Forms.Label
    Friend WithEvents ImporteLabel As System.Windows.Forms.Label
    Friend WithEvents ImporteTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SecondPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents FirstPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents DataPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ChargeButton As System.Windows.Forms.Button
    Friend WithEvents AddConceptButton As System.Windows.Forms.Button
    Friend WithEvents AddReferenceButton As System.Windows.Forms.Button
    Friend WithEvents ConceptHintLabel As System.Windows.Forms.Label
    Friend WithEvents ReferenceHintLabel As System.Windows.Forms.Label
    Friend WithEvents AmountSuffixLabel As System.Windows.Forms.Label
    Friend WithEvents EmailHintLabel As System.Windows.Forms.Label
    Friend WithEvents AddEmailButton As System.Windows.Forms.Button
    Friend WithEvents EmailTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NameButton As System.Windows.Forms.Button
    Friend WithEvents NameHintLabel As System.Windows.Forms.Label
    Friend WithEvents NameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents ConceptTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
End Class
