<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ticketWeb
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ticketWeb))
        Me.Laviso = New System.Windows.Forms.Label
        Me.TBfolio = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Ltitulo = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Laviso.AutoSize = True
        Me.Laviso.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Laviso.ForeColor = System.Drawing.Color.Red
        Me.Laviso.Location = New System.Drawing.Point(71, 84)
        Me.Laviso.Name = "Label2"
        Me.Laviso.Size = New System.Drawing.Size(0, 14)
        Me.Laviso.TabIndex = 19
        '
        'TBfolio
        '
        Me.TBfolio.Location = New System.Drawing.Point(64, 60)
        Me.TBfolio.MaxLength = 10
        Me.TBfolio.Name = "TBfolio"
        Me.TBfolio.Size = New System.Drawing.Size(172, 20)
        Me.TBfolio.TabIndex = 18
        Me.TBfolio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(239, 14)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Introduzca el folio del archivo digitalizado:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Ltitulo
        '
        Me.Ltitulo.AutoSize = True
        Me.Ltitulo.Font = New System.Drawing.Font("Verdana", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltitulo.Location = New System.Drawing.Point(99, 12)
        Me.Ltitulo.Name = "Ltitulo"
        Me.Ltitulo.Size = New System.Drawing.Size(93, 16)
        Me.Ltitulo.TabIndex = 16
        Me.Ltitulo.Text = "TicketWeb"
        Me.Ltitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ticketWeb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.ClientSize = New System.Drawing.Size(281, 111)
        Me.Controls.Add(Me.Laviso)
        Me.Controls.Add(Me.TBfolio)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Ltitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ticketWeb"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ticketWeb"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Laviso As System.Windows.Forms.Label
    Friend WithEvents TBfolio As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Ltitulo As System.Windows.Forms.Label
End Class
