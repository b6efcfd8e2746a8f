''' <summary>
''' On load, sets the client size and progress text, centres four controls horizontally from that
''' size, hides the terminal picture, then calls AppHelpers.Wait.
''' </summary>
Public Class DraroDex
    Private Sub DraroDex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.ClientSize = New System.Drawing.Size(470, 189)
        ProgressLabel.Text = "Cargando manifiestos"

        ' Centring must follow the resize above: with width 470, a 446-wide label gets Left 12.
        TitleLabel.Left = CInt(Me.ClientSize.Width / 2 - TitleLabel.Width / 2)
        ' CInt rounds halves to even, so a 101-wide label gives 235 - 50.5 = 184.5, which becomes
        ' Left 184.
        ProgressLabel.Left = CInt(Me.ClientSize.Width / 2 - ProgressLabel.Width / 2)
        InstructionLabel.Left = CInt(Me.ClientSize.Width / 2 - InstructionLabel.Width / 2)
        GifPicture.Left = CInt(Me.ClientSize.Width / 2 - GifPicture.Width / 2)
        TerminalPicture.Visible = False
        AppHelpers.Wait(0.01)
    End Sub
End Class
