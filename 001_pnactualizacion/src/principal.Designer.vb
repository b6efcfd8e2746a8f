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
        Me.ProgressBarControl = New System.Windows.Forms.ProgressBar()
        Me.Label1Control = New System.Windows.Forms.Label()
        Me.Label3Control = New System.Windows.Forms.Label()
        Me.NotifyIconControl = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.MinimizeButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.PictureBoxControl = New System.Windows.Forms.PictureBox()
        CType(Me.PictureBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProgressBar1
        '
        Me.ProgressBarControl.Location = New System.Drawing.Point(80, 46)
        Me.ProgressBarControl.MarqueeAnimationSpeed = 10
        Me.ProgressBarControl.Name = "ProgressBar1"
        Me.ProgressBarControl.Size = New System.Drawing.Size(230, 24)
        Me.ProgressBarControl.TabIndex = 0
        '
        'Label1
        '
        Me.Label1Control.AutoSize = True
        Me.Label1Control.BackColor = System.Drawing.Color.White
        Me.Label1Control.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1Control.Location = New System.Drawing.Point(77, 10)
        Me.Label1Control.Name = "Label1"
        Me.Label1Control.Size = New System.Drawing.Size(119, 15)
        Me.Label1Control.TabIndex = 1
        Me.Label1Control.Text = "Descargando archivos"
        '
        'Label3
        '
        Me.Label3Control.AutoSize = True
        Me.Label3Control.BackColor = System.Drawing.Color.White
        Me.Label3Control.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3Control.Location = New System.Drawing.Point(77, 27)
        Me.Label3Control.Name = "Label3"
        Me.Label3Control.Size = New System.Drawing.Size(106, 15)
        Me.Label3Control.TabIndex = 4
        Me.Label3Control.Text = "Del 0% al Finalizar"
        '
        'Nicon
        '
        Me.NotifyIconControl.Icon = CType(resources.GetObject("Nicon.Icon"), System.Drawing.Icon)
        Me.NotifyIconControl.Text = "Pro net "
        Me.NotifyIconControl.Visible = True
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
        Me.PictureBoxControl.BackColor = System.Drawing.Color.White
        Me.PictureBoxControl.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBoxControl.Location = New System.Drawing.Point(1, 5)
        Me.PictureBoxControl.Name = "PictureBox1"
        Me.PictureBoxControl.Size = New System.Drawing.Size(67, 60)
        Me.PictureBoxControl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxControl.TabIndex = 8
        Me.PictureBoxControl.TabStop = False
        '
        'principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(326, 77)
        Me.Controls.Add(Me.MinimizeButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.PictureBoxControl)
        Me.Controls.Add(Me.Label3Control)
        Me.Controls.Add(Me.Label1Control)
        Me.Controls.Add(Me.ProgressBarControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Actualizaciones DRARODEX 2.0"
        Me.TopMost = True
        CType(Me.PictureBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProgressBarControl As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1Control As System.Windows.Forms.Label
    Friend WithEvents Label3Control As System.Windows.Forms.Label
    Friend WithEvents NotifyIconControl As System.Windows.Forms.NotifyIcon
    Friend WithEvents PictureBoxControl As System.Windows.Forms.PictureBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MinimizeButton As System.Windows.Forms.Button
End Class
