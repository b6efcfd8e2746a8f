<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class servicios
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
        Me.ReferenceTextBox = New System.Windows.Forms.TextBox()
        Me.ReferenceBackdrop = New System.Windows.Forms.PictureBox()
        Me.ChargeButton = New System.Windows.Forms.Button()
        Me.AmountSignLabel = New System.Windows.Forms.Label()
        Me.AmountCaptionLabel = New System.Windows.Forms.Label()
        Me.AmountTextBox = New System.Windows.Forms.TextBox()
        Me.AmountBackdrop = New System.Windows.Forms.PictureBox()
        Me.ReferenceLabel = New System.Windows.Forms.Label()
        Me.PanelBackdrop = New System.Windows.Forms.PictureBox()
        Me.ServiceLabel = New System.Windows.Forms.Label()
        Me.ServiceComboBox = New System.Windows.Forms.ComboBox()
        Me.AvailableBalanceLabel = New System.Windows.Forms.Label()
        Me.BalanceCaptionLabel = New System.Windows.Forms.Label()
        Me.PesoSignLabel = New System.Windows.Forms.Label()
        Me.AmountValueLabel2 = New System.Windows.Forms.Label()
        Me.BalanceBackdrop = New System.Windows.Forms.PictureBox()
        Me.ServiceGroupBox = New System.Windows.Forms.GroupBox()
        CType(Me.ReferenceBackdrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AmountBackdrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelBackdrop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BalanceBackdrop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServiceGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'ReferenceTextBox
        '
        Me.ReferenceTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ReferenceTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ReferenceTextBox.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ReferenceTextBox.Location = New System.Drawing.Point(40, 58)
        Me.ReferenceTextBox.MaxLength = 100
        Me.ReferenceTextBox.Multiline = True
        Me.ReferenceTextBox.Name = "TBreferencia"
        Me.ReferenceTextBox.Size = New System.Drawing.Size(523, 69)
        Me.ReferenceTextBox.TabIndex = 201
        Me.ReferenceTextBox.Text = "Pago de recibos electricos"
        '
        'ReferenceBackdrop
        '
        Me.ReferenceBackdrop.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.ReferenceBackdrop.ErrorImage = Nothing
        Me.ReferenceBackdrop.InitialImage = Nothing
        Me.ReferenceBackdrop.Location = New System.Drawing.Point(32, 50)
        Me.ReferenceBackdrop.Name = "PictureBox4"
        Me.ReferenceBackdrop.Size = New System.Drawing.Size(549, 90)
        Me.ReferenceBackdrop.TabIndex = 209
        Me.ReferenceBackdrop.TabStop = False
        '
        'ChargeButton
        '
        Me.ChargeButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ChargeButton.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.ChargeButton.FlatAppearance.BorderSize = 0
        Me.ChargeButton.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ChargeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChargeButton.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 11.0!)
        Me.ChargeButton.ForeColor = System.Drawing.Color.White
        Me.ChargeButton.Location = New System.Drawing.Point(379, 151)
        Me.ChargeButton.Name = "Bcobrar"
        Me.ChargeButton.Size = New System.Drawing.Size(202, 60)
        Me.ChargeButton.TabIndex = 205
        Me.ChargeButton.Text = "CONTINUAR"
        Me.ChargeButton.UseVisualStyleBackColor = False
        '
        'AmountSignLabel
        '
        Me.AmountSignLabel.AutoSize = True
        Me.AmountSignLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AmountSignLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 24.0!)
        Me.AmountSignLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.AmountSignLabel.Location = New System.Drawing.Point(102, 166)
        Me.AmountSignLabel.Name = "Label5"
        Me.AmountSignLabel.Size = New System.Drawing.Size(33, 39)
        Me.AmountSignLabel.TabIndex = 207
        Me.AmountSignLabel.Text = "$"
        '
        'AmountCaptionLabel
        '
        Me.AmountCaptionLabel.AutoSize = True
        Me.AmountCaptionLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.AmountCaptionLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountCaptionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.AmountCaptionLabel.Location = New System.Drawing.Point(37, 176)
        Me.AmountCaptionLabel.Name = "Label6"
        Me.AmountCaptionLabel.Size = New System.Drawing.Size(62, 18)
        Me.AmountCaptionLabel.TabIndex = 206
        Me.AmountCaptionLabel.Text = "Importe"
        '
        'AmountTextBox
        '
        Me.AmountTextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.AmountTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.AmountTextBox.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 24.0!)
        Me.AmountTextBox.ForeColor = System.Drawing.Color.FromArgb(CType(CType(61, Byte), Integer), CType(CType(124, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.AmountTextBox.Location = New System.Drawing.Point(146, 165)
        Me.AmountTextBox.Name = "TBimporte"
        Me.AmountTextBox.Size = New System.Drawing.Size(202, 40)
        Me.AmountTextBox.TabIndex = 204
        Me.AmountTextBox.Text = "0"
        '
        'AmountBackdrop
        '
        Me.AmountBackdrop.BackColor = System.Drawing.Color.FromArgb(CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer), CType(CType(234, Byte), Integer))
        Me.AmountBackdrop.ErrorImage = Nothing
        Me.AmountBackdrop.InitialImage = Nothing
        Me.AmountBackdrop.Location = New System.Drawing.Point(136, 151)
        Me.AmountBackdrop.Name = "PictureBox1"
        Me.AmountBackdrop.Size = New System.Drawing.Size(220, 60)
        Me.AmountBackdrop.TabIndex = 208
        Me.AmountBackdrop.TabStop = False
        '
        'ReferenceLabel
        '
        Me.ReferenceLabel.AutoSize = True
        Me.ReferenceLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ReferenceLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReferenceLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ReferenceLabel.Location = New System.Drawing.Point(36, 28)
        Me.ReferenceLabel.Name = "Lreferencia"
        Me.ReferenceLabel.Size = New System.Drawing.Size(83, 19)
        Me.ReferenceLabel.TabIndex = 203
        Me.ReferenceLabel.Text = "Referencia"
        '
        'PanelBackdrop
        '
        Me.PanelBackdrop.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.PanelBackdrop.Location = New System.Drawing.Point(21, 19)
        Me.PanelBackdrop.Name = "PictureBox3"
        Me.PanelBackdrop.Size = New System.Drawing.Size(572, 227)
        Me.PanelBackdrop.TabIndex = 202
        Me.PanelBackdrop.TabStop = False
        '
        'ServiceLabel
        '
        Me.ServiceLabel.AutoSize = True
        Me.ServiceLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServiceLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ServiceLabel.Location = New System.Drawing.Point(38, 44)
        Me.ServiceLabel.Name = "Label3"
        Me.ServiceLabel.Size = New System.Drawing.Size(145, 18)
        Me.ServiceLabel.TabIndex = 200
        Me.ServiceLabel.Text = "Proveedor de servicio"
        '
        'ServiceComboBox
        '
        Me.ServiceComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ServiceComboBox.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ServiceComboBox.FormattingEnabled = True
        Me.ServiceComboBox.Items.AddRange(New Object() {"CFE"})
        Me.ServiceComboBox.Location = New System.Drawing.Point(41, 69)
        Me.ServiceComboBox.Name = "CBservicios"
        Me.ServiceComboBox.Size = New System.Drawing.Size(263, 27)
        Me.ServiceComboBox.TabIndex = 199
        '
        'AvailableBalanceLabel
        '
        Me.AvailableBalanceLabel.AutoSize = True
        Me.AvailableBalanceLabel.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.AvailableBalanceLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AvailableBalanceLabel.ForeColor = System.Drawing.Color.White
        Me.AvailableBalanceLabel.Location = New System.Drawing.Point(442, 58)
        Me.AvailableBalanceLabel.Name = "LimporteDisponible"
        Me.AvailableBalanceLabel.Size = New System.Drawing.Size(73, 39)
        Me.AvailableBalanceLabel.TabIndex = 198
        Me.AvailableBalanceLabel.Text = "1000"
        '
        'BalanceCaptionLabel
        '
        Me.BalanceCaptionLabel.AutoSize = True
        Me.BalanceCaptionLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BalanceCaptionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.BalanceCaptionLabel.Location = New System.Drawing.Point(330, 79)
        Me.BalanceCaptionLabel.Name = "Label1"
        Me.BalanceCaptionLabel.Size = New System.Drawing.Size(78, 18)
        Me.BalanceCaptionLabel.TabIndex = 197
        Me.BalanceCaptionLabel.Text = "Disponible"
        '
        'PesoSignLabel
        '
        Me.PesoSignLabel.AutoSize = True
        Me.PesoSignLabel.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 24.0!)
        Me.PesoSignLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.PesoSignLabel.Location = New System.Drawing.Point(403, 58)
        Me.PesoSignLabel.Name = "LsignoPeso"
        Me.PesoSignLabel.Size = New System.Drawing.Size(33, 39)
        Me.PesoSignLabel.TabIndex = 195
        Me.PesoSignLabel.Text = "$"
        '
        'AmountValueLabel2
        '
        Me.AmountValueLabel2.AutoSize = True
        Me.AmountValueLabel2.Font = New System.Drawing.Font(My.Computer.Audio.GetType.Name, 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AmountValueLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.AmountValueLabel2.Location = New System.Drawing.Point(350, 58)
        Me.AmountValueLabel2.Name = "Limporte"
        Me.AmountValueLabel2.Size = New System.Drawing.Size(58, 18)
        Me.AmountValueLabel2.TabIndex = 194
        Me.AmountValueLabel2.Text = "Importe"
        '
        'BalanceBackdrop
        '
        Me.BalanceBackdrop.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.BalanceBackdrop.ErrorImage = Nothing
        Me.BalanceBackdrop.InitialImage = Nothing
        Me.BalanceBackdrop.Location = New System.Drawing.Point(436, 43)
        Me.BalanceBackdrop.Name = "PictureBox2"
        Me.BalanceBackdrop.Size = New System.Drawing.Size(169, 60)
        Me.BalanceBackdrop.TabIndex = 196
        Me.BalanceBackdrop.TabStop = False
        '
        'ServiceGroupBox
        '
        Me.ServiceGroupBox.Controls.Add(Me.AmountTextBox)
        Me.ServiceGroupBox.Controls.Add(Me.ReferenceTextBox)
        Me.ServiceGroupBox.Controls.Add(Me.ReferenceLabel)
        Me.ServiceGroupBox.Controls.Add(Me.ReferenceBackdrop)
        Me.ServiceGroupBox.Controls.Add(Me.AmountSignLabel)
        Me.ServiceGroupBox.Controls.Add(Me.AmountCaptionLabel)
        Me.ServiceGroupBox.Controls.Add(Me.AmountBackdrop)
        Me.ServiceGroupBox.Controls.Add(Me.ChargeButton)
        Me.ServiceGroupBox.Controls.Add(Me.PanelBackdrop)
        Me.ServiceGroupBox.Location = New System.Drawing.Point(12, 144)
        Me.ServiceGroupBox.Name = "gb_servicio"
        Me.ServiceGroupBox.Size = New System.Drawing.Size(610, 257)
        Me.ServiceGroupBox.TabIndex = 210
        Me.ServiceGroupBox.TabStop = False
        Me.ServiceGroupBox.Text = "Datos de sub-servicio"
        '
        'servicios
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer), CType(CType(252, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(634, 426)
        Me.Controls.Add(Me.ServiceGroupBox)
        Me.Controls.Add(Me.ServiceLabel)
        Me.Controls.Add(Me.ServiceComboBox)
        Me.Controls.Add(Me.AvailableBalanceLabel)
        Me.Controls.Add(Me.BalanceCaptionLabel)
        Me.Controls.Add(Me.PesoSignLabel)
        Me.Controls.Add(Me.AmountValueLabel2)
        Me.Controls.Add(Me.BalanceBackdrop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "servicios"
        Me.Text = "GaldeNo"
        CType(Me.ReferenceBackdrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AmountBackdrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelBackdrop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BalanceBackdrop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ServiceGroupBox.ResumeLayout(False)
        Me.ServiceGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ReferenceTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ReferenceBackdrop As System.Windows.Forms.PictureBox
    Friend WithEvents ChargeButton As System.Windows.Forms.Button
    Friend WithEvents AmountSignLabel As System.Windows.Forms.Label
    Friend WithEvents AmountCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents AmountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AmountBackdrop As System.Windows.Forms.PictureBox
    Friend WithEvents ReferenceLabel As System.Windows.Forms.Label
    Friend WithEvents PanelBackdrop As System.Windows.Forms.PictureBox
    Friend WithEvents ServiceLabel As System.Windows.Forms.Label
    Friend WithEvents ServiceComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AvailableBalanceLabel As System.Windows.Forms.Label
    Friend WithEvents BalanceCaptionLabel As System.Windows.Forms.Label
    Friend WithEvents PesoSignLabel As System.Windows.Forms.Label
    Friend WithEvents AmountValueLabel2 As System.Windows.Forms.Label
    Friend WithEvents BalanceBackdrop As System.Windows.Forms.PictureBox
    Friend WithEvents ServiceGroupBox As System.Windows.Forms.GroupBox
End Class
