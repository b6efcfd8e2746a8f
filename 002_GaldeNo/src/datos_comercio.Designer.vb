<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class datos_comercio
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(datos_comercio))
        Me.TitleLabel = New System.Windows.Forms.Label
        Me.SubtitleLabel = New System.Windows.Forms.Label
        Me.AddressLabel = New System.Windows.Forms.Label
        Me.ContactLabel = New System.Windows.Forms.Label
        Me.DateLabel = New System.Windows.Forms.Label
        Me.HeadingLabel = New System.Windows.Forms.Label
        Me.BranchNameTextBox = New System.Windows.Forms.TextBox
        Me.AddressLine1TextBox = New System.Windows.Forms.TextBox
        Me.AddressLine2TextBox = New System.Windows.Forms.TextBox
        Me.AddressLine3TextBox = New System.Windows.Forms.TextBox
        Me.SaveButton = New System.Windows.Forms.Button
        Me.SkipButton = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.Location = New System.Drawing.Point(72, 18)
        Me.TitleLabel.Name = "Ltitulo"
        Me.TitleLabel.Size = New System.Drawing.Size(161, 19)
        Me.TitleLabel.TabIndex = 21
        Me.TitleLabel.Text = "Datos del Comercio"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'SubtitleLabel
        '
        Me.SubtitleLabel.AutoSize = True
        Me.SubtitleLabel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SubtitleLabel.Location = New System.Drawing.Point(87, 46)
        Me.SubtitleLabel.Name = "Label1"
        Me.SubtitleLabel.Size = New System.Drawing.Size(135, 18)
        Me.SubtitleLabel.TabIndex = 22
        Me.SubtitleLabel.Text = "Descripcion comercio:"
        Me.SubtitleLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AddressLabel
        '
        Me.AddressLabel.AutoSize = True
        Me.AddressLabel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddressLabel.Location = New System.Drawing.Point(3, 139)
        Me.AddressLabel.Name = "Label2"
        Me.AddressLabel.Size = New System.Drawing.Size(105, 18)
        Me.AddressLabel.TabIndex = 23
        Me.AddressLabel.Text = "Linea Direccion1:"
        Me.AddressLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ContactLabel
        '
        Me.ContactLabel.AutoSize = True
        Me.ContactLabel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactLabel.Location = New System.Drawing.Point(14, 172)
        Me.ContactLabel.Name = "Label3"
        Me.ContactLabel.Size = New System.Drawing.Size(94, 18)
        Me.ContactLabel.TabIndex = 24
        Me.ContactLabel.Text = "Linea Direccion2"
        Me.ContactLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'DateLabel
        '
        Me.DateLabel.AutoSize = True
        Me.DateLabel.Font = New System.Drawing.Font("Tahoma", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DateLabel.Location = New System.Drawing.Point(38, 206)
        Me.DateLabel.Name = "Label4"
        Me.DateLabel.Size = New System.Drawing.Size(70, 18)
        Me.DateLabel.TabIndex = 25
        Me.DateLabel.Text = "Linea Direccion3:"
        Me.DateLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'HeadingLabel
        '
        Me.HeadingLabel.AutoSize = True
        Me.HeadingLabel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeadingLabel.Location = New System.Drawing.Point(110, 105)
        Me.HeadingLabel.Name = "Label5"
        Me.HeadingLabel.Size = New System.Drawing.Size(84, 19)
        Me.HeadingLabel.TabIndex = 26
        Me.HeadingLabel.Text = "Sucursal(ES)"
        Me.HeadingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BranchNameTextBox
        '
        Me.BranchNameTextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BranchNameTextBox.Location = New System.Drawing.Point(41, 67)
        Me.BranchNameTextBox.Name = "tb_nombreSucursal"
        Me.BranchNameTextBox.Size = New System.Drawing.Size(241, 20)
        Me.BranchNameTextBox.TabIndex = 27
        Me.BranchNameTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'AddressLine1TextBox
        '
        Me.AddressLine1TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AddressLine1TextBox.Location = New System.Drawing.Point(114, 139)
        Me.AddressLine1TextBox.Name = "tbdireccion1"
        Me.AddressLine1TextBox.Size = New System.Drawing.Size(188, 20)
        Me.AddressLine1TextBox.TabIndex = 28
        '
        'AddressLine2TextBox
        '
        Me.AddressLine2TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AddressLine2TextBox.Location = New System.Drawing.Point(114, 170)
        Me.AddressLine2TextBox.Name = "tbdireccion2"
        Me.AddressLine2TextBox.Size = New System.Drawing.Size(188, 20)
        Me.AddressLine2TextBox.TabIndex = 29
        '
        'AddressLine3TextBox
        '
        Me.AddressLine3TextBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AddressLine3TextBox.Location = New System.Drawing.Point(114, 204)
        Me.AddressLine3TextBox.Name = "tbdireccion3"
        Me.AddressLine3TextBox.Size = New System.Drawing.Size(188, 20)
        Me.AddressLine3TextBox.TabIndex = 30
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.SaveButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.SaveButton.FlatAppearance.BorderSize = 0
        Me.SaveButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SaveButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SaveButton.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.SaveButton.ForeColor = System.Drawing.Color.White
        Me.SaveButton.Location = New System.Drawing.Point(169, 254)
        Me.SaveButton.Name = "B_guardar"
        Me.SaveButton.Size = New System.Drawing.Size(133, 32)
        Me.SaveButton.TabIndex = 31
        Me.SaveButton.Text = "Guardar"
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'SkipButton
        '
        Me.SkipButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.SkipButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.SkipButton.FlatAppearance.BorderSize = 0
        Me.SkipButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.SkipButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.SkipButton.Font = New System.Drawing.Font("Tahoma", 11.0!)
        Me.SkipButton.ForeColor = System.Drawing.Color.White
        Me.SkipButton.Location = New System.Drawing.Point(17, 254)
        Me.SkipButton.Name = "btOmitir"
        Me.SkipButton.Size = New System.Drawing.Size(133, 32)
        Me.SkipButton.TabIndex = 32
        Me.SkipButton.Text = "Omitir"
        Me.SkipButton.UseVisualStyleBackColor = False
        '
        'datos_comercio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ClientSize = New System.Drawing.Size(314, 298)
        Me.Controls.Add(Me.SkipButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.AddressLine3TextBox)
        Me.Controls.Add(Me.AddressLine2TextBox)
        Me.Controls.Add(Me.AddressLine1TextBox)
        Me.Controls.Add(Me.BranchNameTextBox)
        Me.Controls.Add(Me.HeadingLabel)
        Me.Controls.Add(Me.DateLabel)
        Me.Controls.Add(Me.ContactLabel)
        Me.Controls.Add(Me.AddressLabel)
        Me.Controls.Add(Me.SubtitleLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "datos_comercio"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "."
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents SubtitleLabel As System.Windows.Forms.Label
    Friend WithEvents AddressLabel As System.Windows.Forms.Label
    Friend WithEvents ContactLabel As System.Windows.Forms.Label
    Friend WithEvents DateLabel As System.Windows.Forms.Label
    Friend WithEvents HeadingLabel As System.Windows.Forms.Label
    Friend WithEvents BranchNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressLine1TextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressLine2TextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddressLine3TextBox As System.Windows.Forms.TextBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents SkipButton As System.Windows.Forms.Button
End Class
