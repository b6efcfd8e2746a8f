<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ssr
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
        Me.TBnip = New System.Windows.Forms.TextBox
        Me.Lmensaje = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Ltitulo
        '
        Me.Ltitulo.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltitulo.Location = New System.Drawing.Point(12, 12)
        Me.Ltitulo.Name = "Ltitulo"
        Me.Ltitulo.Size = New System.Drawing.Size(257, 20)
        Me.Ltitulo.TabIndex = 1
        Me.Ltitulo.Text = "Introduzca la clave"
        Me.Ltitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TBnip
        '
        Me.TBnip.Location = New System.Drawing.Point(64, 45)
        Me.TBnip.MaxLength = 20
        Me.TBnip.Name = "TBnip"
        Me.TBnip.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TBnip.Size = New System.Drawing.Size(152, 20)
        Me.TBnip.TabIndex = 0
        Me.TBnip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Lmensaje
        '
        Me.Lmensaje.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lmensaje.ForeColor = System.Drawing.Color.Red
        Me.Lmensaje.Location = New System.Drawing.Point(12, 78)
        Me.Lmensaje.Name = "Lmensaje"
        Me.Lmensaje.Size = New System.Drawing.Size(257, 20)
        Me.Lmensaje.TabIndex = 2
        Me.Lmensaje.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Ssr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(281, 111)
        Me.Controls.Add(Me.Lmensaje)
        Me.Controls.Add(Me.TBnip)
        Me.Controls.Add(Me.Ltitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Ssr"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Ssr"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Ltitulo As System.Windows.Forms.Label
    Friend WithEvents TBnip As System.Windows.Forms.TextBox
    Friend WithEvents Lmensaje As System.Windows.Forms.Label
End Class
