' Stand-in del Drarodex.exe publicado: al arrancar deja iniciado.txt junto a sí mismo.
Module Marcador
    Sub Main()
        System.IO.File.WriteAllText(System.IO.Path.Combine(System.Windows.Forms.Application.StartupPath, "iniciado.txt"), Environment.CommandLine)
    End Sub
End Module
