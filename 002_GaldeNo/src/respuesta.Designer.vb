<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class respuesta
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(respuesta))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimerCerrar = New System.Windows.Forms.Timer(Me.components)
        Me.LabelRespuesta = New System.Windows.Forms.Label()
        Me.Bcerrar = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.White
        Me.Label1.Font = New System.Drawing.Font(StringTable.ResolveString(18822160), 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(91, 18)
        Me.Label1.Name = StringTable.ResolveString(18812575)
        Me.Label1.Size = New System.Drawing.Size(178, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = StringTable.ResolveString(18840270)
        '
        'TimerCerrar
        '
        Me.TimerCerrar.Interval = 6000
        '
        'LabelRespuesta
        '
        Me.LabelRespuesta.AutoSize = True
        Me.LabelRespuesta.BackColor = System.Drawing.Color.White
        Me.LabelRespuesta.Font = New System.Drawing.Font(StringTable.ResolveString(18822160), 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelRespuesta.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelRespuesta.Location = New System.Drawing.Point(91, 41)
        Me.LabelRespuesta.Name = StringTable.ResolveString(18840303)
        Me.LabelRespuesta.Size = New System.Drawing.Size(65, 15)
        Me.LabelRespuesta.TabIndex = 2
        Me.LabelRespuesta.Text = StringTable.ResolveString(18814347)
        '
        'Bcerrar
        '
        Me.Bcerrar.BackColor = System.Drawing.Color.Transparent
        Me.Bcerrar.FlatAppearance.BorderSize = 0
        Me.Bcerrar.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Bcerrar.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Bcerrar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bcerrar.ForeColor = System.Drawing.Color.DimGray
        Me.Bcerrar.Location = New System.Drawing.Point(334, 3)
        Me.Bcerrar.Name = StringTable.ResolveString(18828641)
        Me.Bcerrar.Size = New System.Drawing.Size(27, 23)
        Me.Bcerrar.TabIndex = 3
        Me.Bcerrar.UseVisualStyleBackColor = False
        '
        'respuesta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BackgroundImage = ImageResources.ResponseBackground()
        Me.ClientSize = New System.Drawing.Size(364, 84)
        Me.Controls.Add(Me.Bcerrar)
        Me.Controls.Add(Me.LabelRespuesta)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject(StringTable.ResolveString(18812227)), System.Drawing.Icon)
        Me.Name = StringTable.ResolveString(18828613)
        Me.Text = StringTable.ResolveString(18828613)
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimerCerrar As System.Windows.Forms.Timer
    Friend WithEvents LabelRespuesta As System.Windows.Forms.Label
    Friend WithEvents Bcerrar As System.Windows.Forms.Button
End Class
