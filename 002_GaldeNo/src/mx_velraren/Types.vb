' Declares the callback signature raised when an asynchronous guardar call completes.
Namespace mx_velraren
    <System.CodeDom.Compiler.GeneratedCode("System.Web.Services", "4.7.2558.0")>
    Public Delegate Sub guardarCompletedEventHandler(ByVal sender As Object, ByVal e As guardarCompletedEventArgs)
End Namespace
