Imports Dll_Wpf_UC_Libreria_2020.Util.Ensamblado

''' <summary>
''' Shows the copyright notice that the About box reads from the assembly.
''' </summary>
Public Class WindowAyudaLicencia

    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Me.textBoxCopyRight.Text = New WrapperLecturaFicheroAssemblyInfo().AssemblyCopyright
    End Sub

    Private Sub CloseCommandBinding_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)
        Me.Close()
    End Sub

    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub

    ''' <summary>
    ''' With no title bar, the left button drags the window; a right click closes it.
    ''' </summary>
    Private Sub Window_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        If e.ChangedButton = System.Windows.Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub

    Private Sub Window_MouseRightButtonDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        Me.Close()
    End Sub

End Class
