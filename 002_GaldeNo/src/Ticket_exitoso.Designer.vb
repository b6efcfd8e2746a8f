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
        Me.LcantidadsG = New System.Windows.Forms.Label
        Me.obtMonto = New System.Windows.Forms.Label
        Me.Monto_subgiro = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'LcantidadsG
        '
        Me.LcantidadsG.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LcantidadsG.Location = New System.Drawing.Point(12, 12)
        Me.LcantidadsG.Name = "LcantidadsG"
        Me.LcantidadsG.Size = New System.Drawing.Size(257, 20)
        Me.LcantidadsG.TabIndex = 0
        Me.LcantidadsG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'obtMonto
        '
        Me.obtMonto.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.obtMonto.Location = New System.Drawing.Point(12, 42)
        Me.obtMonto.Name = "obtMonto"
        Me.obtMonto.Size = New System.Drawing.Size(257, 20)
        Me.obtMonto.TabIndex = 1
        Me.obtMonto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Monto_subgiro
        '
        Me.Monto_subgiro.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Monto_subgiro.Location = New System.Drawing.Point(12, 74)
        Me.Monto_subgiro.Name = "Monto_subgiro"
        Me.Monto_subgiro.Size = New System.Drawing.Size(257, 20)
        Me.Monto_subgiro.TabIndex = 2
        Me.Monto_subgiro.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ticket_exitoso
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(281, 106)
        Me.Controls.Add(Me.Monto_subgiro)
        Me.Controls.Add(Me.obtMonto)
        Me.Controls.Add(Me.LcantidadsG)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Ticket_exitoso"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ticket_exitoso"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LcantidadsG As System.Windows.Forms.Label
    Friend WithEvents obtMonto As System.Windows.Forms.Label
    Friend WithEvents Monto_subgiro As System.Windows.Forms.Label
End Class
