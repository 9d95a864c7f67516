' A placeholder command for menu options: it is always executable and, when run, shows an
' informational message box, whatever parameter it receives.
Imports System.Windows

Public NotInheritable Class OpcionNoImplementadaCommand
    Inherits DelegateCommand


    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "Opción No Implementada"
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)
        ' The box is modal and blocks until OK is pressed; RightAlign right-aligns the message
        ' text.
        MessageBox.Show(messageBoxText:="Esta opción no está implementada",
                        caption:="Opción no implementada",
                        button:=MessageBoxButton.OK,
                        icon:=MessageBoxImage.Information,
                        defaultResult:=MessageBoxResult.OK,
                        options:=MessageBoxOptions.RightAlign)
    End Sub

    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean
            ' The result is True for any parameter, so the command is never disabled.
            Return True
    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Me._disposedValue Then Exit Sub

        Me._disposedValue = True
        If disposing Then
        End If
        MyBase.Dispose(True)
    End Sub

End Class
