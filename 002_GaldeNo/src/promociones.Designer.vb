<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class promociones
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
        Me.PromotionCombo = New System.Windows.Forms.ComboBox()
        Me.PesoSignLabel = New System.Windows.Forms.Label()
        Me.AmountLabel = New System.Windows.Forms.Label()
        Me.AmountBox = New System.Windows.Forms.TextBox()
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.PayPromoButton = New System.Windows.Forms.Button()
        Me.CaptionLabel = New System.Windows.Forms.Label()
        Me.AddReferenceButton = New System.Windows.Forms.Button()
        Me.AddConceptButton = New System.Windows.Forms.Button()
        Me.ReferenceHintLabel = New System.Windows.Forms.Label()
        Me.ConceptHintLabel = New System.Windows.Forms.Label()
        Me.AmountHintLabel = New System.Windows.Forms.Label()
        Me.DataPictureBox = New System.Windows.Forms.PictureBox()
        Me.EmailHintLabel = New System.Windows.Forms.Label()
        Me.AddEmailButton = New System.Windows.Forms.Button()
        Me.NameHintLabel = New System.Windows.Forms.Label()
        Me.AddNameButton = New System.Windows.Forms.Button()
        Me.NameBox = New System.Windows.Forms.TextBox()
        Me.ConceptBox = New System.Windows.Forms.TextBox()
        Me.ReferenceBox = New System.Windows.Forms.TextBox()
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.EmailBox = New System.Windows.Forms.TextBox()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PromotionCombo
        '
        Me.PromotionCombo.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PromotionCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PromotionCombo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PromotionCombo.Font = New System.Drawing.Font("Arial", 11.25!)
        Me.PromotionCombo.FormattingEnabled = True
        Me.PromotionCombo.Location = New System.Drawing.Point(12, 41)
        Me.PromotionCombo.Name = "CBseleccionePromocion"
        Me.PromotionCombo.Size = New System.Drawing.Size(239, 26)
        Me.PromotionCombo.TabIndex = 5
        '
        'PesoSignLabel
        '
        Me.PesoSignLabel.AutoSize = True
        Me.PesoSignLabel.Font = New System.Drawing.Font("Arial", 24.0!)
        Me.PesoSignLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.PesoSignLabel.Location = New System.Drawing.Point(335, 22)
        Me.PesoSignLabel.Name = "LsignoPeso"
        Me.PesoSignLabel.Size = New System.Drawing.Size(33, 39)
        Me.PesoSignLabel.TabIndex = 111
        Me.PesoSignLabel.Text = "$"
        '
        'AmountLabel
        '
        Me.AmountLabel.AutoSize = True
        Me.AmountLabel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.AmountLabel.Location = New System.Drawing.Point(272, 32)
        Me.AmountLabel.Name = "Limporte"
        Me.AmountLabel.Size = New System.Drawing.Size(62, 18)
        Me.AmountLabel.TabIndex = 110
        Me.AmountLabel.Text = "Importe:"
        '
        'AmountBox
        '
        Me.AmountBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.AmountBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AmountBox.Font = New System.Drawing.Font("Arial", 24.0!)
        Me.AmountBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.AmountBox.Location = New System.Drawing.Point(380, 22)
        Me.AmountBox.MaxLength = 10
        Me.AmountBox.Name = "TBimporte"
        Me.AmountBox.Size = New System.Drawing.Size(225, 40)
        Me.AmountBox.TabIndex = 6
        Me.AmountBox.Text = "0.00"
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.LogoPictureBox.ErrorImage = Nothing
        Me.LogoPictureBox.InitialImage = Nothing
        Me.LogoPictureBox.Location = New System.Drawing.Point(374, 12)
        Me.LogoPictureBox.Name = "PictureBox2"
        Me.LogoPictureBox.Size = New System.Drawing.Size(235, 60)
        Me.LogoPictureBox.TabIndex = 112
        Me.LogoPictureBox.TabStop = False
        '
        'PayPromoButton
        '
        Me.PayPromoButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.PayPromoButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.PayPromoButton.FlatAppearance.BorderSize = 0
        Me.PayPromoButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PayPromoButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PayPromoButton.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.PayPromoButton.ForeColor = System.Drawing.Color.White
        Me.PayPromoButton.Location = New System.Drawing.Point(12, 113)
        Me.PayPromoButton.Name = "BcobrarPromo"
        Me.PayPromoButton.Size = New System.Drawing.Size(597, 55)
        Me.PayPromoButton.TabIndex = 9
        Me.PayPromoButton.Text = "PROCESAR"
        Me.PayPromoButton.UseVisualStyleBackColor = False
        '
        'CaptionLabel
        '
        Me.CaptionLabel.AutoSize = True
        Me.CaptionLabel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CaptionLabel.ForeColor = System.Drawing.Color.Black
        Me.CaptionLabel.Location = New System.Drawing.Point(14, 19)
        Me.CaptionLabel.Name = "Label"
        Me.CaptionLabel.Size = New System.Drawing.Size(199, 18)
        Me.CaptionLabel.TabIndex = 120
        Me.CaptionLabel.Text = "PROMOCIONES VIGENTES"
        '
        'AddReferenceButton
        '
        Me.AddReferenceButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddReferenceButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddReferenceButton.FlatAppearance.BorderSize = 0
        Me.AddReferenceButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddReferenceButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddReferenceButton.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.AddReferenceButton.ForeColor = System.Drawing.Color.White
        Me.AddReferenceButton.Location = New System.Drawing.Point(312, 234)
        Me.AddReferenceButton.Name = "AgregarRef"
        Me.AddReferenceButton.Size = New System.Drawing.Size(145, 30)
        Me.AddReferenceButton.TabIndex = 127
        Me.AddReferenceButton.Text = "AGREGAR REFERENCIA"
        Me.AddReferenceButton.UseVisualStyleBackColor = False
        '
        'AddConceptButton
        '
        Me.AddConceptButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddConceptButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddConceptButton.FlatAppearance.BorderSize = 0
        Me.AddConceptButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddConceptButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddConceptButton.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.AddConceptButton.ForeColor = System.Drawing.Color.White
        Me.AddConceptButton.Location = New System.Drawing.Point(162, 234)
        Me.AddConceptButton.Name = "AgregarConcepto"
        Me.AddConceptButton.Size = New System.Drawing.Size(145, 30)
        Me.AddConceptButton.TabIndex = 126
        Me.AddConceptButton.Text = "AGREGAR CONCEPTO"
        Me.AddConceptButton.UseVisualStyleBackColor = False
        '
        'ReferenceHintLabel
        '
        Me.ReferenceHintLabel.AutoSize = True
        Me.ReferenceHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ReferenceHintLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceHintLabel.ForeColor = System.Drawing.Color.White
        Me.ReferenceHintLabel.Location = New System.Drawing.Point(163, 237)
        Me.ReferenceHintLabel.Name = "Label3"
        Me.ReferenceHintLabel.Size = New System.Drawing.Size(19, 13)
        Me.ReferenceHintLabel.TabIndex = 131
        Me.ReferenceHintLabel.Text = "F7"
        '
        'ConceptHintLabel
        '
        Me.ConceptHintLabel.AutoSize = True
        Me.ConceptHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ConceptHintLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConceptHintLabel.ForeColor = System.Drawing.Color.Black
        Me.ConceptHintLabel.Location = New System.Drawing.Point(587, 13)
        Me.ConceptHintLabel.Name = "Label2"
        Me.ConceptHintLabel.Size = New System.Drawing.Size(19, 13)
        Me.ConceptHintLabel.TabIndex = 130
        Me.ConceptHintLabel.Text = "F12"
        '
        'AmountHintLabel
        '
        Me.AmountHintLabel.AutoSize = True
        Me.AmountHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AmountHintLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountHintLabel.ForeColor = System.Drawing.Color.White
        Me.AmountHintLabel.Location = New System.Drawing.Point(313, 237)
        Me.AmountHintLabel.Name = "Label4"
        Me.AmountHintLabel.Size = New System.Drawing.Size(25, 13)
        Me.AmountHintLabel.TabIndex = 132
        Me.AmountHintLabel.Text = "F11"
        '
        'DataPictureBox
        '
        Me.DataPictureBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.DataPictureBox.Location = New System.Drawing.Point(8, 276)
        Me.DataPictureBox.Name = "PB_datos"
        Me.DataPictureBox.Size = New System.Drawing.Size(601, 100)
        Me.DataPictureBox.TabIndex = 143
        Me.DataPictureBox.TabStop = False
        Me.DataPictureBox.Visible = False
        '
        'EmailHintLabel
        '
        Me.EmailHintLabel.AutoSize = True
        Me.EmailHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.EmailHintLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailHintLabel.ForeColor = System.Drawing.Color.White
        Me.EmailHintLabel.Location = New System.Drawing.Point(466, 238)
        Me.EmailHintLabel.Name = "Label5"
        Me.EmailHintLabel.Size = New System.Drawing.Size(25, 13)
        Me.EmailHintLabel.TabIndex = 146
        Me.EmailHintLabel.Text = "F12"
        '
        'AddEmailButton
        '
        Me.AddEmailButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddEmailButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddEmailButton.FlatAppearance.BorderSize = 0
        Me.AddEmailButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddEmailButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddEmailButton.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.AddEmailButton.ForeColor = System.Drawing.Color.White
        Me.AddEmailButton.Location = New System.Drawing.Point(465, 234)
        Me.AddEmailButton.Name = "AgregarCorreo"
        Me.AddEmailButton.Size = New System.Drawing.Size(145, 30)
        Me.AddEmailButton.TabIndex = 145
        Me.AddEmailButton.Text = "AGREGAR CORREO"
        Me.AddEmailButton.UseVisualStyleBackColor = False
        '
        'NameHintLabel
        '
        Me.NameHintLabel.AutoSize = True
        Me.NameHintLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.NameHintLabel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameHintLabel.ForeColor = System.Drawing.Color.White
        Me.NameHintLabel.Location = New System.Drawing.Point(12, 237)
        Me.NameHintLabel.Name = "Label6"
        Me.NameHintLabel.Size = New System.Drawing.Size(19, 13)
        Me.NameHintLabel.TabIndex = 148
        Me.NameHintLabel.Text = "F6"
        '
        'AddNameButton
        '
        Me.AddNameButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AddNameButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.AddNameButton.FlatAppearance.BorderSize = 0
        Me.AddNameButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AddNameButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.AddNameButton.Font = New System.Drawing.Font("Arial", 11.0!)
        Me.AddNameButton.ForeColor = System.Drawing.Color.White
        Me.AddNameButton.Location = New System.Drawing.Point(11, 234)
        Me.AddNameButton.Name = "btNombre"
        Me.AddNameButton.Size = New System.Drawing.Size(145, 30)
        Me.AddNameButton.TabIndex = 147
        Me.AddNameButton.Text = "AGREGAR NOMBRE"
        Me.AddNameButton.UseVisualStyleBackColor = False
        '
        'NameBox
        '
        Me.NameBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.NameBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.NameBox.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NameBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.NameBox.Location = New System.Drawing.Point(15, 297)
        Me.NameBox.MaxLength = 100
        Me.NameBox.Multiline = True
        Me.NameBox.Name = "tbNombre"
        Me.NameBox.Size = New System.Drawing.Size(592, 68)
        Me.NameBox.TabIndex = 149
        Me.NameBox.Visible = False
        '
        'ConceptBox
        '
        Me.ConceptBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ConceptBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ConceptBox.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ConceptBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ConceptBox.Location = New System.Drawing.Point(15, 297)
        Me.ConceptBox.MaxLength = 100
        Me.ConceptBox.Multiline = True
        Me.ConceptBox.Name = "TBconcepto"
        Me.ConceptBox.Size = New System.Drawing.Size(592, 68)
        Me.ConceptBox.TabIndex = 150
        Me.ConceptBox.Visible = False
        '
        'ReferenceBox
        '
        Me.ReferenceBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ReferenceBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReferenceBox.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ReferenceBox.Location = New System.Drawing.Point(15, 297)
        Me.ReferenceBox.MaxLength = 100
        Me.ReferenceBox.Multiline = True
        Me.ReferenceBox.Name = "tbReferencia"
        Me.ReferenceBox.Size = New System.Drawing.Size(592, 68)
        Me.ReferenceBox.TabIndex = 151
        Me.ReferenceBox.Visible = False
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.MessageLabel.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MessageLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.MessageLabel.Location = New System.Drawing.Point(13, 278)
        Me.MessageLabel.Name = "Ldato"
        Me.MessageLabel.Size = New System.Drawing.Size(79, 18)
        Me.MessageLabel.TabIndex = 152
        Me.MessageLabel.Text = "REFERENCIA"
        Me.MessageLabel.Visible = False
        '
        'EmailBox
        '
        Me.EmailBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.EmailBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.EmailBox.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.EmailBox.Location = New System.Drawing.Point(15, 297)
        Me.EmailBox.MaxLength = 100
        Me.EmailBox.Multiline = True
        Me.EmailBox.Name = "tbcorreo"
        Me.EmailBox.Size = New System.Drawing.Size(592, 68)
        Me.EmailBox.TabIndex = 153
        Me.EmailBox.Visible = False
        '
        'promociones
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(634, 426)
        Me.Controls.Add(Me.EmailBox)
        Me.Controls.Add(Me.MessageLabel)
        Me.Controls.Add(Me.ReferenceBox)
        Me.Controls.Add(Me.ConceptBox)
        Me.Controls.Add(Me.NameBox)
        Me.Controls.Add(Me.NameHintLabel)
        Me.Controls.Add(Me.AddNameButton)
        Me.Controls.Add(Me.EmailHintLabel)
        Me.Controls.Add(Me.AddEmailButton)
        Me.Controls.Add(Me.DataPictureBox)
        Me.Controls.Add(Me.AmountHintLabel)
        Me.Controls.Add(Me.ReferenceHintLabel)
        Me.Controls.Add(Me.ConceptHintLabel)
        Me.Controls.Add(Me.AddReferenceButton)
        Me.Controls.Add(Me.AddConceptButton)
        Me.Controls.Add(Me.CaptionLabel)
        Me.Controls.Add(Me.PayPromoButton)
        Me.Controls.Add(Me.PesoSignLabel)
        Me.Controls.Add(Me.AmountLabel)
        Me.Controls.Add(Me.AmountBox)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.Controls.Add(Me.PromotionCombo)
        Me.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "promociones"
        Me.Controls.SetChildIndex(Me.PromotionCombo, 0)
        Me.Controls.SetChildIndex(Me.LogoPictureBox, 0)
        Me.Controls.SetChildIndex(Me.AmountBox, 0)
        Me.Controls.SetChildIndex(Me.AmountLabel, 0)
        Me.Controls.SetChildIndex(Me.PesoSignLabel, 0)
        Me.Controls.SetChildIndex(Me.PayPromoButton, 0)
        Me.Controls.SetChildIndex(Me.CaptionLabel, 0)
        Me.Controls.SetChildIndex(Me.AddConceptButton, 0)
        Me.Controls.SetChildIndex(Me.AddReferenceButton, 0)
        Me.Controls.SetChildIndex(Me.ConceptHintLabel, 0)
        Me.Controls.SetChildIndex(Me.ReferenceHintLabel, 0)
        Me.Controls.SetChildIndex(Me.AmountHintLabel, 0)
        Me.Controls.SetChildIndex(Me.DataPictureBox, 0)
        Me.Controls.SetChildIndex(Me.AddEmailButton, 0)
        Me.Controls.SetChildIndex(Me.EmailHintLabel, 0)
        Me.Controls.SetChildIndex(Me.AddNameButton, 0)
        Me.Controls.SetChildIndex(Me.NameHintLabel, 0)
        Me.Controls.SetChildIndex(Me.NameBox, 0)
        Me.Controls.SetChildIndex(Me.ConceptBox, 0)
        Me.Controls.SetChildIndex(Me.ReferenceBox, 0)
        Me.Controls.SetChildIndex(Me.MessageLabel, 0)
        Me.Controls.SetChildIndex(Me.EmailBox, 0)
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PromotionCombo As System.Windows.Forms.ComboBox
    Friend WithEvents PesoSignLabel As System.Windows.Forms.Label
    Friend WithEvents AmountLabel As System.Windows.Forms.Label
    Friend WithEvents AmountBox As System.Windows.Forms.TextBox
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents PayPromoButton As System.Windows.Forms.Button
    Friend WithEvents CaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AddReferenceButton As System.Windows.Forms.Button
    Friend WithEvents AddConceptButton As System.Windows.Forms.Button
    Friend WithEvents ReferenceHintLabel As System.Windows.Forms.Label
    Friend WithEvents ConceptHintLabel As System.Windows.Forms.Label
    Friend WithEvents AmountHintLabel As System.Windows.Forms.Label
    Friend WithEvents DataPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents EmailHintLabel As System.Windows.Forms.Label
    Friend WithEvents AddEmailButton As System.Windows.Forms.Button
    Friend WithEvents NameHintLabel As System.Windows.Forms.Label
    Friend WithEvents AddNameButton As System.Windows.Forms.Button
    Friend WithEvents NameBox As System.Windows.Forms.TextBox
    Friend WithEvents ConceptBox As System.Windows.Forms.TextBox
    Friend WithEvents ReferenceBox As System.Windows.Forms.TextBox
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents EmailBox As System.Windows.Forms.TextBox
End Class
