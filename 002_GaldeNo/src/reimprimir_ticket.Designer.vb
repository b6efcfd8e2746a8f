<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class reimprimir_ticket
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(reimprimir_ticket))
        Me.TBfolio = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Ltitulo = New System.Windows.Forms.Label()
        Me.Lsalir = New System.Windows.Forms.Label()
        Me.Bimprimir = New System.Windows.Forms.Button()
        Me.B_imp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TBfolio
        '
        Me.TBfolio.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TBfolio.Location = New System.Drawing.Point(24, 153)
        Me.TBfolio.MaxLength = 10
        Me.TBfolio.Name = "TBfolio"
        Me.TBfolio.Size = New System.Drawing.Size(242, 20)
        Me.TBfolio.TabIndex = 22
        Me.TBfolio.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(80, 130)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 18)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "ESCRIBA EL FOLIO"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Ltitulo
        '
        Me.Ltitulo.AutoSize = True
        Me.Ltitulo.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Ltitulo.Location = New System.Drawing.Point(68, 23)
        Me.Ltitulo.Name = "Ltitulo"
        Me.Ltitulo.Size = New System.Drawing.Size(175, 19)
        Me.Ltitulo.TabIndex = 20
        Me.Ltitulo.Text = "IMPRIMIR TICKET"
        Me.Ltitulo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Lsalir
        '
        Me.Lsalir.AutoSize = True
        Me.Lsalir.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Lsalir.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Lsalir.ForeColor = System.Drawing.Color.FromArgb(CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer), CType(CType(47, Byte), Integer))
        Me.Lsalir.Location = New System.Drawing.Point(2, 252)
        Me.Lsalir.Name = "Lsalir"
        Me.Lsalir.Size = New System.Drawing.Size(185, 14)
        Me.Lsalir.TabIndex = 24
        Me.Lsalir.Text = "PRESIONE ESC. PARA SALIR"
        Me.Lsalir.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Bimprimir
        '
        Me.Bimprimir.BackColor = System.Drawing.Color.DarkGray
        Me.Bimprimir.FlatAppearance.BorderSize = 0
        Me.Bimprimir.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Bimprimir.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.Bimprimir.ForeColor = System.Drawing.Color.Black
        Me.Bimprimir.Location = New System.Drawing.Point(24, 183)
        Me.Bimprimir.Name = "Bimprimir"
        Me.Bimprimir.Size = New System.Drawing.Size(242, 30)
        Me.Bimprimir.TabIndex = 26
        Me.Bimprimir.Text = "IMPRIMIR"
        Me.Bimprimir.UseVisualStyleBackColor = False
        '
        'B_imp
        '
        Me.B_imp.BackColor = System.Drawing.Color.FromArgb(CType(CType(8, Byte), Integer), CType(CType(111, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.B_imp.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.B_imp.FlatAppearance.BorderSize = 0
        Me.B_imp.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.B_imp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.B_imp.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.B_imp.ForeColor = System.Drawing.Color.White
        Me.B_imp.Location = New System.Drawing.Point(24, 58)
        Me.B_imp.Name = "B_imp"
        Me.B_imp.Size = New System.Drawing.Size(242, 32)
        Me.B_imp.TabIndex = 27
        Me.B_imp.Text = "IMPRIMIR ULTIMO"
        Me.B_imp.UseVisualStyleBackColor = False
        '
        'reimprimir_ticket
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.ClientSize = New System.Drawing.Size(286, 272)
        Me.Controls.Add(Me.B_imp)
        Me.Controls.Add(Me.Bimprimir)
        Me.Controls.Add(Me.Lsalir)
        Me.Controls.Add(Me.TBfolio)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Ltitulo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "reimprimir_ticket"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "reimprimir_ticket"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TBfolio As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Ltitulo As System.Windows.Forms.Label
    Friend WithEvents Lsalir As System.Windows.Forms.Label
    Friend WithEvents Bimprimir As System.Windows.Forms.Button
    Friend WithEvents B_imp As System.Windows.Forms.Button
End Class
