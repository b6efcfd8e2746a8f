<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DraroDex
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DraroDex))
        Me.GifPicture = New System.Windows.Forms.PictureBox()
        Me.InstructionLabel = New System.Windows.Forms.Label()
        Me.ProgressLabel = New System.Windows.Forms.Label()
        Me.TitleLabel = New System.Windows.Forms.Label()
        Me.TerminalPicture = New System.Windows.Forms.PictureBox()
        CType(Me.GifPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TerminalPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GifPicture
        '
        Me.GifPicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(46, Byte), Integer), CType(CType(46, Byte), Integer))
        Me.GifPicture.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.GifPicture.Image = CType(resources.GetObject("PB_gif.Image"), System.Drawing.Image)
        Me.GifPicture.Location = New System.Drawing.Point(127, 107)
        Me.GifPicture.Name = "PB_gif"
        Me.GifPicture.Size = New System.Drawing.Size(206, 48)
        Me.GifPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.GifPicture.TabIndex = 0
        Me.GifPicture.TabStop = False
        '
        'InstructionLabel
        '
        Me.InstructionLabel.BackColor = System.Drawing.Color.Transparent
        Me.InstructionLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InstructionLabel.ForeColor = System.Drawing.Color.White
        Me.InstructionLabel.Location = New System.Drawing.Point(12, 81)
        Me.InstructionLabel.Name = "Linstruccion"
        Me.InstructionLabel.Size = New System.Drawing.Size(446, 23)
        Me.InstructionLabel.TabIndex = 5
        Me.InstructionLabel.Text = "Introduce tu registro"
        Me.InstructionLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressLabel
        '
        Me.ProgressLabel.BackColor = System.Drawing.Color.Transparent
        Me.ProgressLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressLabel.ForeColor = System.Drawing.Color.White
        Me.ProgressLabel.Location = New System.Drawing.Point(8, 56)
        Me.ProgressLabel.Name = "Lprogreso"
        Me.ProgressLabel.Size = New System.Drawing.Size(446, 23)
        Me.ProgressLabel.TabIndex = 4
        Me.ProgressLabel.Text = "Cargando manifiestos"
        Me.ProgressLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TitleLabel
        '
        Me.TitleLabel.BackColor = System.Drawing.Color.Transparent
        Me.TitleLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TitleLabel.ForeColor = System.Drawing.Color.White
        Me.TitleLabel.Location = New System.Drawing.Point(12, 26)
        Me.TitleLabel.Name = "Ltitulo"
        Me.TitleLabel.Size = New System.Drawing.Size(446, 23)
        Me.TitleLabel.TabIndex = 3
        Me.TitleLabel.Text = "Pro Net VISUAL MANIFIESTO"
        Me.TitleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TerminalPicture
        '
        Me.TerminalPicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.TerminalPicture.Image = CType(resources.GetObject("PB_terminal.Image"), System.Drawing.Image)
        Me.TerminalPicture.Location = New System.Drawing.Point(160, 152)
        Me.TerminalPicture.Name = "PB_terminal"
        Me.TerminalPicture.Size = New System.Drawing.Size(164, 119)
        Me.TerminalPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.TerminalPicture.TabIndex = 6
        Me.TerminalPicture.TabStop = False
        '
        'DraroDex
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(485, 278)
        Me.Controls.Add(Me.TerminalPicture)
        Me.Controls.Add(Me.ProgressLabel)
        Me.Controls.Add(Me.InstructionLabel)
        Me.Controls.Add(Me.TitleLabel)
        Me.Controls.Add(Me.GifPicture)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DraroDex"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DraroDex"
        Me.TopMost = True
        CType(Me.GifPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TerminalPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GifPicture As System.Windows.Forms.PictureBox
    Friend WithEvents InstructionLabel As System.Windows.Forms.Label
    Friend WithEvents ProgressLabel As System.Windows.Forms.Label
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents TerminalPicture As System.Windows.Forms.PictureBox
End Class
