Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Responde desde fuera del programa los cuadros modales (MsgBox, ShowDialog) que abre una acción:
' un temporizador del hilo de la interfaz anota el texto de cada cuadro y lo cierra con la respuesta dada.
Public Class Dialogos
    Public Shared Function Responder(accion As Action, Optional respuesta As DialogResult = DialogResult.OK, Optional alAbrir As Action(Of Form) = Nothing) As List(Of String)
        Dim textos As New List(Of String)
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Modal Then Continue For
                                   Dim campo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                   textos.Add(If(campo Is Nothing, f.Name, CStr(campo.GetValue(f))))
                                   If alAbrir IsNot Nothing Then alAbrir(f)
                                   f.DialogResult = respuesta
                               Next
                           End Sub
        t.Start()
        Try
            accion()
        Finally
            t.Stop()
        End Try
        Return textos
    End Function
End Class
