<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class configImpresora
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(configImpresora))
        Me.PrinterLabel = New System.Windows.Forms.Label()
        Me.PercentageBox = New System.Windows.Forms.TextBox()
        Me.PercentageLabel = New System.Windows.Forms.Label()
        Me.AutoCutCheckBox = New System.Windows.Forms.CheckBox()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PrinterComboBox = New System.Windows.Forms.ComboBox()
        Me.GenericCheckBox = New System.Windows.Forms.CheckBox()
        Me.CutTextBox = New System.Windows.Forms.TextBox()
        Me.CutLabel = New System.Windows.Forms.Label()
        Me.CenterTextBox = New System.Windows.Forms.TextBox()
        Me.CenterLabel = New System.Windows.Forms.Label()
        Me.LeftTextBox = New System.Windows.Forms.TextBox()
        Me.LeftLabel = New System.Windows.Forms.Label()
        Me.RightTextBox = New System.Windows.Forms.TextBox()
        Me.RightLabel = New System.Windows.Forms.Label()
        Me.EscapeGroupBox = New System.Windows.Forms.GroupBox()
        Me.StartTextBox = New System.Windows.Forms.TextBox()
        Me.StartLabel = New System.Windows.Forms.Label()
        Me.EndLabel = New System.Windows.Forms.Label()
        Me.EndTextBox = New System.Windows.Forms.TextBox()
        Me.EscapeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PrinterLabel
        '
        Me.PrinterLabel.AutoSize = True
        Me.PrinterLabel.Location = New System.Drawing.Point(21, 29)
        Me.PrinterLabel.Name = "Label1"
        Me.PrinterLabel.Size = New System.Drawing.Size(121, 13)
        Me.PrinterLabel.TabIndex = 0
        Me.PrinterLabel.Text = "Controlador de impresora"
        '
        'PercentageBox
        '
        Me.PercentageBox.Location = New System.Drawing.Point(148, 57)
        Me.PercentageBox.Name = "TBPorcentaje"
        Me.PercentageBox.Size = New System.Drawing.Size(281, 20)
        Me.PercentageBox.TabIndex = 3
        '
        'PercentageLabel
        '
        Me.PercentageLabel.AutoSize = True
        Me.PercentageLabel.Location = New System.Drawing.Point(35, 60)
        Me.PercentageLabel.Name = "Label2"
        Me.PercentageLabel.Size = New System.Drawing.Size(107, 13)
        Me.PercentageLabel.TabIndex = 2
        Me.PercentageLabel.Text = "Nombre de impresora"
        '
        'AutoCutCheckBox
        '
        Me.AutoCutCheckBox.AutoSize = True
        Me.AutoCutCheckBox.Location = New System.Drawing.Point(148, 93)
        Me.AutoCutCheckBox.Name = "CBCorteAutomatico"
        Me.AutoCutCheckBox.Size = New System.Drawing.Size(269, 17)
        Me.AutoCutCheckBox.TabIndex = 5
        Me.AutoCutCheckBox.Text = "Solicitar el corte de papel después de imprimir comprobantes"
        Me.AutoCutCheckBox.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.SaveButton.Location = New System.Drawing.Point(227, 384)
        Me.SaveButton.Name = "guardar"
        Me.SaveButton.Size = New System.Drawing.Size(121, 23)
        Me.SaveButton.TabIndex = 6
        Me.SaveButton.Text = "Guardar y cerrar"
        Me.SaveButton.UseVisualStyleBackColor = False
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(356, 384)
        Me.CloseButton.Name = "Button2"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 7
        Me.CloseButton.Text = "Salir"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'PrinterComboBox
        '
        Me.PrinterComboBox.FormattingEnabled = True
        Me.PrinterComboBox.Location = New System.Drawing.Point(148, 26)
        Me.PrinterComboBox.Name = "CBimpresoras"
        Me.PrinterComboBox.Size = New System.Drawing.Size(281, 21)
        Me.PrinterComboBox.TabIndex = 8
        '
        'GenericCheckBox
        '
        Me.GenericCheckBox.AutoSize = True
        Me.GenericCheckBox.Location = New System.Drawing.Point(148, 116)
        Me.GenericCheckBox.Name = "CBgenerica"
        Me.GenericCheckBox.Size = New System.Drawing.Size(172, 17)
        Me.GenericCheckBox.TabIndex = 9
        Me.GenericCheckBox.Text = "El controlador es genérico (texto)"
        Me.GenericCheckBox.UseVisualStyleBackColor = True
        '
        'CutTextBox
        '
        Me.CutTextBox.Location = New System.Drawing.Point(119, 107)
        Me.CutTextBox.Name = "IG_corte"
        Me.CutTextBox.Size = New System.Drawing.Size(281, 20)
        Me.CutTextBox.TabIndex = 11
        Me.CutTextBox.Text = "Comandos de corte"
        '
        'CutLabel
        '
        Me.CutLabel.AutoSize = True
        Me.CutLabel.Location = New System.Drawing.Point(6, 110)
        Me.CutLabel.Name = "Label3"
        Me.CutLabel.Size = New System.Drawing.Size(76, 13)
        Me.CutLabel.TabIndex = 10
        Me.CutLabel.Text = "Cmd del Corte"
        '
        'CenterTextBox
        '
        Me.CenterTextBox.Location = New System.Drawing.Point(119, 30)
        Me.CenterTextBox.Name = "IG_centro"
        Me.CenterTextBox.Size = New System.Drawing.Size(281, 20)
        Me.CenterTextBox.TabIndex = 13
        Me.CenterTextBox.Text = "Centrar Letra"
        '
        'CenterLabel
        '
        Me.CenterLabel.AutoSize = True
        Me.CenterLabel.Location = New System.Drawing.Point(6, 33)
        Me.CenterLabel.Name = "Label4"
        Me.CenterLabel.Size = New System.Drawing.Size(83, 13)
        Me.CenterLabel.TabIndex = 12
        Me.CenterLabel.Text = "Centrar el texto"
        '
        'LeftTextBox
        '
        Me.LeftTextBox.Location = New System.Drawing.Point(119, 56)
        Me.LeftTextBox.Name = "IG_izq"
        Me.LeftTextBox.Size = New System.Drawing.Size(281, 20)
        Me.LeftTextBox.TabIndex = 15
        Me.LeftTextBox.Text = "Izquierda texto"
        '
        'LeftLabel
        '
        Me.LeftLabel.AutoSize = True
        Me.LeftLabel.Location = New System.Drawing.Point(6, 59)
        Me.LeftLabel.Name = "Label5"
        Me.LeftLabel.Size = New System.Drawing.Size(104, 13)
        Me.LeftLabel.TabIndex = 14
        Me.LeftLabel.Text = "Justificar a izquierda"
        '
        'RightTextBox
        '
        Me.RightTextBox.Location = New System.Drawing.Point(119, 82)
        Me.RightTextBox.Name = "IG_der"
        Me.RightTextBox.Size = New System.Drawing.Size(281, 20)
        Me.RightTextBox.TabIndex = 17
        Me.RightTextBox.Text = "Derecha texto"
        '
        'RightLabel
        '
        Me.RightLabel.AutoSize = True
        Me.RightLabel.Location = New System.Drawing.Point(6, 85)
        Me.RightLabel.Name = "Label6"
        Me.RightLabel.Size = New System.Drawing.Size(101, 13)
        Me.RightLabel.TabIndex = 16
        Me.RightLabel.Text = "Justificar a derecha"
        '
        'EscapeGroupBox
        '
        Me.EscapeGroupBox.Controls.Add(Me.StartTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.StartLabel)
        Me.EscapeGroupBox.Controls.Add(Me.EndLabel)
        Me.EscapeGroupBox.Controls.Add(Me.EndTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.CenterLabel)
        Me.EscapeGroupBox.Controls.Add(Me.RightTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.CutLabel)
        Me.EscapeGroupBox.Controls.Add(Me.RightLabel)
        Me.EscapeGroupBox.Controls.Add(Me.CutTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.LeftTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.CenterTextBox)
        Me.EscapeGroupBox.Controls.Add(Me.LeftLabel)
        Me.EscapeGroupBox.Location = New System.Drawing.Point(24, 157)
        Me.EscapeGroupBox.Name = "grupo_escape"
        Me.EscapeGroupBox.Size = New System.Drawing.Size(405, 204)
        Me.EscapeGroupBox.TabIndex = 18
        Me.EscapeGroupBox.TabStop = False
        Me.EscapeGroupBox.Text = "Secuencia de escape de la impresora configurada"
        '
        'StartTextBox
        '
        Me.StartTextBox.Location = New System.Drawing.Point(119, 132)
        Me.StartTextBox.Name = "IG_inic"
        Me.StartTextBox.Size = New System.Drawing.Size(281, 20)
        Me.StartTextBox.TabIndex = 21
        Me.StartTextBox.Text = "Comandos de inicio"
        '
        'StartLabel
        '
        Me.StartLabel.AutoSize = True
        Me.StartLabel.Location = New System.Drawing.Point(6, 160)
        Me.StartLabel.Name = "Label7"
        Me.StartLabel.Size = New System.Drawing.Size(45, 13)
        Me.StartLabel.TabIndex = 18
        Me.StartLabel.Text = "Comando"
        '
        'EndLabel
        '
        Me.EndLabel.AutoSize = True
        Me.EndLabel.Location = New System.Drawing.Point(6, 135)
        Me.EndLabel.Name = "Label8"
        Me.EndLabel.Size = New System.Drawing.Size(50, 13)
        Me.EndLabel.TabIndex = 20
        Me.EndLabel.Text = "Comando"
        '
        'EndTextBox
        '
        Me.EndTextBox.Location = New System.Drawing.Point(119, 157)
        Me.EndTextBox.Name = "IG_fin"
        Me.EndTextBox.Size = New System.Drawing.Size(281, 20)
        Me.EndTextBox.TabIndex = 19
        '
        'configImpresora
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(466, 434)
        Me.Controls.Add(Me.EscapeGroupBox)
        Me.Controls.Add(Me.GenericCheckBox)
        Me.Controls.Add(Me.PrinterComboBox)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.AutoCutCheckBox)
        Me.Controls.Add(Me.PercentageBox)
        Me.Controls.Add(Me.PercentageLabel)
        Me.Controls.Add(Me.PrinterLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "configImpresora"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configurar impresora"
        Me.TopMost = True
        Me.EscapeGroupBox.ResumeLayout(False)
        Me.EscapeGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrinterLabel As System.Windows.Forms.Label
    Friend WithEvents PercentageBox As System.Windows.Forms.TextBox
    Friend WithEvents PercentageLabel As System.Windows.Forms.Label
    Friend WithEvents AutoCutCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents PrinterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents GenericCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CutTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CutLabel As System.Windows.Forms.Label
    Friend WithEvents CenterTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CenterLabel As System.Windows.Forms.Label
    Friend WithEvents LeftTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LeftLabel As System.Windows.Forms.Label
    Friend WithEvents RightTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RightLabel As System.Windows.Forms.Label
    Friend WithEvents EscapeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents StartTextBox As System.Windows.Forms.TextBox
    Friend WithEvents StartLabel As System.Windows.Forms.Label
    Friend WithEvents EndLabel As System.Windows.Forms.Label
    Friend WithEvents EndTextBox As System.Windows.Forms.TextBox
End Class
