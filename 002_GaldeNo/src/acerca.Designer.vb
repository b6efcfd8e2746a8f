<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class acerca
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(acerca))
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.AuthorizedLabel = New System.Windows.Forms.Label()
        Me.CompanyLabel = New System.Windows.Forms.Label()
        Me.CopyrightLabel = New System.Windows.Forms.Label()
        Me.ProtectedLabel = New System.Windows.Forms.Label()
        Me.ContactLabel = New System.Windows.Forms.Label()
        Me.VersionLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TitleLabel
        '
        Me.TitleLabel.AutoSize = True
        Me.TitleLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.TitleLabel.Location = New System.Drawing.Point(6, 17)
        Me.TitleLabel.Name = StringTable.ResolveString(18814800)
        Me.TitleLabel.Size = New System.Drawing.Size(162, 18)
        Me.TitleLabel.TabIndex = 85
        Me.TitleLabel.Text = StringTable.ResolveString(18814828)
        '
        'AuthorizedLabel
        '
        Me.AuthorizedLabel.AutoSize = True
        Me.AuthorizedLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AuthorizedLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.AuthorizedLabel.Location = New System.Drawing.Point(6, 47)
        Me.AuthorizedLabel.Name = StringTable.ResolveString(18814734)
        Me.AuthorizedLabel.Size = New System.Drawing.Size(238, 18)
        Me.AuthorizedLabel.TabIndex = 86
        Me.AuthorizedLabel.Text = StringTable.ResolveString(18814750)
        '
        'CompanyLabel
        '
        Me.CompanyLabel.AutoSize = True
        Me.CompanyLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CompanyLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CompanyLabel.Location = New System.Drawing.Point(236, 29)
        Me.CompanyLabel.Name = StringTable.ResolveString(18814923)
        Me.CompanyLabel.Size = New System.Drawing.Size(0, 18)
        Me.CompanyLabel.TabIndex = 87
        '
        'CopyrightLabel
        '
        Me.CopyrightLabel.AutoSize = True
        Me.CopyrightLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CopyrightLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.CopyrightLabel.Location = New System.Drawing.Point(6, 74)
        Me.CopyrightLabel.Name = StringTable.ResolveString(18814944)
        Me.CopyrightLabel.Size = New System.Drawing.Size(467, 18)
        Me.CopyrightLabel.TabIndex = 88
        Me.CopyrightLabel.Text = StringTable.ResolveString(18814961)
        '
        'ProtectedLabel
        '
        Me.ProtectedLabel.AutoSize = True
        Me.ProtectedLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProtectedLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ProtectedLabel.Location = New System.Drawing.Point(6, 134)
        Me.ProtectedLabel.Name = StringTable.ResolveString(18814531)
        Me.ProtectedLabel.Size = New System.Drawing.Size(608, 72)
        Me.ProtectedLabel.TabIndex = 89
        Me.ProtectedLabel.Text = resources.GetString(StringTable.ResolveString(18814544))
        '
        'ContactLabel
        '
        Me.ContactLabel.AutoSize = True
        Me.ContactLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ContactLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.ContactLabel.Location = New System.Drawing.Point(6, 237)
        Me.ContactLabel.Name = StringTable.ResolveString(18814570)
        Me.ContactLabel.Size = New System.Drawing.Size(373, 54)
        Me.ContactLabel.TabIndex = 90
        Me.ContactLabel.Text = StringTable.ResolveString(18814586)
        '
        'VersionLabel
        '
        Me.VersionLabel.AutoSize = True
        Me.VersionLabel.Font = New System.Drawing.Font(StringTable.ResolveString(18814790), 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.VersionLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer), CType(CType(107, Byte), Integer))
        Me.VersionLabel.Location = New System.Drawing.Point(486, 324)
        Me.VersionLabel.Name = StringTable.ResolveString(18814710)
        Me.VersionLabel.Size = New System.Drawing.Size(101, 18)
        Me.VersionLabel.TabIndex = 93
        Me.VersionLabel.Text = StringTable.ResolveString(18814593)
        '
        'acerca
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.ClientSize = New System.Drawing.Size(634, 426)
        Me.Controls.Add(Me.VersionLabel)
        Me.Controls.Add(Me.ContactLabel)
        Me.Controls.Add(Me.ProtectedLabel)
        Me.Controls.Add(Me.CopyrightLabel)
        Me.Controls.Add(Me.CompanyLabel)
        Me.Controls.Add(Me.AuthorizedLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = StringTable.ResolveString(18814619)
        Me.Controls.SetChildIndex(Me.TitleLabel, 0)
        Me.Controls.SetChildIndex(Me.AuthorizedLabel, 0)
        Me.Controls.SetChildIndex(Me.CompanyLabel, 0)
        Me.Controls.SetChildIndex(Me.CopyrightLabel, 0)
        Me.Controls.SetChildIndex(Me.ProtectedLabel, 0)
        Me.Controls.SetChildIndex(Me.ContactLabel, 0)
        Me.Controls.SetChildIndex(Me.VersionLabel, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents AuthorizedLabel As System.Windows.Forms.Label
    Friend WithEvents CompanyLabel As System.Windows.Forms.Label
    Friend WithEvents CopyrightLabel As System.Windows.Forms.Label
    Friend WithEvents ProtectedLabel As System.Windows.Forms.Label
    Friend WithEvents ContactLabel As System.Windows.Forms.Label
    Friend WithEvents VersionLabel As System.Windows.Forms.Label
End Class
