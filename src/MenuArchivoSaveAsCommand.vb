' A save-as menu command that registers a Ctrl+A gesture and takes its class name as
' ComandoNombre. Its can-execute predicate returns False for every parameter, so controls bound to
' it stay disabled.
Imports System.ComponentModel
Imports System.Windows

Public Class MenuArchivoSaveAsCommand
    Inherits DelegateCommand

    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .KeyGesture = New Input.KeyGesture(Input.Key.A, Input.ModifierKeys.Control, "Examinar disco [Ctrl+A]")
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "llama al método Save As del modelo. Recibe un objeto ModeloVista que contiene la referencia al modelo"
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)
    End Sub

    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean

            If parameter Is Nothing Then Return False

            ' The ValidationResult is built with isValid False, so IsValid is False and a non-null
            ' parameter is refused as well.
            Return New Controls.ValidationResult(False, "Error indefinido").IsValid

    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Me._disposedValue Then Exit Sub

        Me._disposedValue = True
        If disposing Then
        End If
        MyBase.Dispose(True)
    End Sub

End Class
