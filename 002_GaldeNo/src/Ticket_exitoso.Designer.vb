<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ticket_exitoso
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
        Me.Ltitulo = New System.Windows.Forms.Label
        Me.Lmonto = New System.Windows.Forms.Label
        Me.Lestado = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Ltitulo
        '
        Me.Ltitulo.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltitulo.Location = New System.Drawing.Point(12, 12)
        Me.Ltitulo.Name = "LcantidadsG"
        Me.Ltitulo.Size = New System.Drawing.Size(257, 20)
        Me.Ltitulo.TabIndex = 0
        Me.Ltitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lmonto
        '
        Me.Lmonto.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lmonto.Location = New System.Drawing.Point(12, 42)
        Me.Lmonto.Name = "obtMonto"
        Me.Lmonto.Size = New System.Drawing.Size(257, 20)
        Me.Lmonto.TabIndex = 1
        Me.Lmonto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Monto_subgiro
        '
        Me.Lestado.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lestado.Location = New System.Drawing.Point(12, 74)
        Me.Lestado.Name = "Monto_subgiro"
        Me.Lestado.Size = New System.Drawing.Size(257, 20)
        Me.Lestado.TabIndex = 2
        Me.Lestado.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ticket_exitoso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(281, 106)
        Me.Controls.Add(Me.Lestado)
        Me.Controls.Add(Me.Lmonto)
        Me.Controls.Add(Me.Ltitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Ticket_exitoso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ticket_exitoso"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Ltitulo As System.Windows.Forms.Label
    Friend WithEvents Lmonto As System.Windows.Forms.Label
    Friend WithEvents Lestado As System.Windows.Forms.Label
End Class
