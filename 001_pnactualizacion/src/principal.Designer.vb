<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class principal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(principal))
        Me.DownloadProgressBar = New System.Windows.Forms.ProgressBar()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.DetailLabel = New System.Windows.Forms.Label()
        Me.TrayIcon = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MinimizeButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.LogoPicture = New System.Windows.Forms.PictureBox()
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.DownloadProgressBar.Location = New System.Drawing.Point(80, 46)
        Me.DownloadProgressBar.MarqueeAnimationSpeed = 10
        Me.DownloadProgressBar.Name = "ProgressBar1"
        Me.DownloadProgressBar.Size = New System.Drawing.Size(230, 24)
        Me.DownloadProgressBar.TabIndex = 0
        '
        'Label1
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.BackColor = System.Drawing.Color.White
        Me.StatusLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusLabel.Location = New System.Drawing.Point(77, 10)
        Me.StatusLabel.Name = "Label1"
        Me.StatusLabel.Size = New System.Drawing.Size(119, 15)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.Text = "Descargando archivos"
        '
        'Label3
        '
        Me.DetailLabel.AutoSize = True
        Me.DetailLabel.BackColor = System.Drawing.Color.White
        Me.DetailLabel.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DetailLabel.Location = New System.Drawing.Point(77, 27)
        Me.DetailLabel.Name = "Label3"
        Me.DetailLabel.Size = New System.Drawing.Size(106, 15)
        Me.DetailLabel.TabIndex = 4
        Me.DetailLabel.Text = "Del 0% al Finalizar"
        '
        'Nicon
        '
        Me.TrayIcon.Icon = CType(resources.GetObject("Nicon.Icon"), System.Drawing.Icon)
        Me.TrayIcon.Text = "Pro net "
        Me.TrayIcon.Visible = True
        '
        'Bminimizar
        '
        Me.MinimizeButton.BackColor = System.Drawing.Color.Transparent
        Me.MinimizeButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.MinimizeButton.Image = CType(resources.GetObject("Bminimizar.Image"), System.Drawing.Image)
        Me.MinimizeButton.Location = New System.Drawing.Point(275, 1)
        Me.MinimizeButton.Name = "Bminimizar"
        Me.MinimizeButton.Size = New System.Drawing.Size(23, 22)
        Me.MinimizeButton.TabIndex = 11
        Me.MinimizeButton.UseVisualStyleBackColor = False
        '
        'Bcerrar
        '
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CloseButton.Image = CType(resources.GetObject("Bcerrar.Image"), System.Drawing.Image)
        Me.CloseButton.Location = New System.Drawing.Point(301, 1)
        Me.CloseButton.Name = "Bcerrar"
        Me.CloseButton.Size = New System.Drawing.Size(23, 22)
        Me.CloseButton.TabIndex = 10
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.LogoPicture.BackColor = System.Drawing.Color.White
        Me.LogoPicture.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.LogoPicture.Location = New System.Drawing.Point(1, 5)
        Me.LogoPicture.Name = "PictureBox1"
        Me.LogoPicture.Size = New System.Drawing.Size(67, 60)
        Me.LogoPicture.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.LogoPicture.TabIndex = 8
        Me.LogoPicture.TabStop = False
        '
        'principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(326, 77)
        Me.Controls.Add(Me.MinimizeButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.LogoPicture)
        Me.Controls.Add(Me.DetailLabel)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.DownloadProgressBar)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizaciones DRARODEX 2.0"
        Me.TopMost = True
        CType(Me.LogoPicture, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DownloadProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents DetailLabel As System.Windows.Forms.Label
    Friend WithEvents TrayIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents LogoPicture As System.Windows.Forms.PictureBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MinimizeButton As System.Windows.Forms.Button
End Class
