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
        Me.MenuPrincipal = New System.Windows.Forms.MenuStrip
        Me.OperacionesMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConfiguracionMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CreditoDebitoMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.PromocionesMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ServiciosMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.TicketWebMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ReimprimirMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.VerificacionMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CancelacionMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ImpresoraMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ComercioMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.AcercaMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.StatusLabel = New System.Windows.Forms.Label
        Me.MenuPrincipal.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuPrincipal
        '
        Me.MenuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OperacionesMenu, Me.ConfiguracionMenu, Me.AcercaMenu})
        Me.MenuPrincipal.Location = New System.Drawing.Point(0, 0)
        Me.MenuPrincipal.Name = "MenuPrincipal"
        Me.MenuPrincipal.TabIndex = 0
        '
        'menu entries
        '
        Me.OperacionesMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreditoDebitoMenu, Me.PromocionesMenu, Me.ServiciosMenu, Me.TicketWebMenu, Me.ReimprimirMenu, Me.VerificacionMenu, Me.CancelacionMenu})
        Me.OperacionesMenu.Name = "OperacionesMenu"
        Me.OperacionesMenu.Text = "Operaciones"
        Me.ConfiguracionMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ImpresoraMenu, Me.ComercioMenu})
        Me.ConfiguracionMenu.Name = "ConfiguracionMenu"
        Me.ConfiguracionMenu.Text = "Configuración"
        Me.CreditoDebitoMenu.Name = "CreditoDebitoMenu"
        Me.CreditoDebitoMenu.Text = "Crédito/Débito"
        Me.PromocionesMenu.Name = "PromocionesMenu"
        Me.PromocionesMenu.Text = "Promociones"
        Me.ServiciosMenu.Name = "ServiciosMenu"
        Me.ServiciosMenu.Text = "Servicios"
        Me.TicketWebMenu.Name = "TicketWebMenu"
        Me.TicketWebMenu.Text = "Ticket web"
        Me.ReimprimirMenu.Name = "ReimprimirMenu"
        Me.ReimprimirMenu.Text = "Reimprimir ticket"
        Me.VerificacionMenu.Name = "VerificacionMenu"
        Me.VerificacionMenu.Text = "Verificación"
        Me.CancelacionMenu.Name = "CancelacionMenu"
        Me.CancelacionMenu.Text = "Cancelación"
        Me.ImpresoraMenu.Name = "ImpresoraMenu"
        Me.ImpresoraMenu.Text = "Impresora"
        Me.ComercioMenu.Name = "ComercioMenu"
        Me.ComercioMenu.Text = "Datos del comercio"
        Me.AcercaMenu.Name = "AcercaMenu"
        Me.AcercaMenu.Text = "Acerca de"
        '
        'StatusLabel
        '
        Me.StatusLabel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(640, 23)
        Me.StatusLabel.TabIndex = 1
        Me.StatusLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'principal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(640, 460)
        Me.Controls.Add(Me.StatusLabel)
        Me.Controls.Add(Me.MenuPrincipal)
        Me.MainMenuStrip = Me.MenuPrincipal
        Me.Name = "principal"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Drarodex"
        Me.MenuPrincipal.ResumeLayout(False)
        Me.MenuPrincipal.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents OperacionesMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConfiguracionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CreditoDebitoMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PromocionesMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ServiciosMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TicketWebMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReimprimirMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents VerificacionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CancelacionMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImpresoraMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComercioMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AcercaMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
End Class
