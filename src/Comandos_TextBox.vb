' Three WPF commands that act on a TextBox passed as the command parameter: one clears its text,
' one copies all of it to the clipboard and then puts the caret and selection back, and one fills
' it with a path picked in an open-file dialog. Each class hands its shared cmdExecute and
' cmdCanExecute to the DelegateCommand constructor and then sets its name, description and, for
' two of them, a key gesture. For the clear and copy commands, the can-execute checks repeat the
' guards in execute, so a null, non-TextBox or empty parameter disables them.
Imports System.Windows
Imports System.Windows.Controls

Public Class TextBoxBorrarElContenidoCommand
    Inherits DelegateCommand

    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .KeyGesture = New Input.KeyGesture(Input.Key.D, Input.ModifierKeys.Control, "Borrar [Ctrl+D]")
            ' GetCurrentMethod is this constructor here, so DeclaringType gives this class and
            ' ComandoNombre becomes "TextBoxBorrarElContenidoCommand".
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "Borra el contenido de texto de un control textBox pasado por parámetro"
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)

        If parameter Is Nothing Then Return
        Dim objeto_a_manipular_textBox As TextBox = TryCast(parameter, TextBox)
        If objeto_a_manipular_textBox Is Nothing Then Return
        ' Empty text leaves nothing to clear; cmdCanExecute already reports False in this case, so
        ' this only matters when Execute is called directly.
        If objeto_a_manipular_textBox.Text.Length <= 0 Then Return
        objeto_a_manipular_textBox.Clear()
    End Sub


    ''' <summary>
    ''' True only for a TextBox holding at least one character, so a bound button becomes enabled
    ''' once the user types into the box and WPF re-queries the command.
    ''' </summary>
    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean
            If parameter Is Nothing Then Return False

            Dim objeto_a_manipular_textBox As TextBox = TryCast(parameter, TextBox)
            If objeto_a_manipular_textBox Is Nothing Then Return False

            Return objeto_a_manipular_textBox.Text.Length > 0

    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        ' Repeated Dispose calls return here without touching the base again.
        If Me._disposedValue Then Exit Sub

        Me._disposedValue = True
        If disposing Then
        End If
        MyBase.Dispose(True)
    End Sub

End Class

Public NotInheritable Class TextBoxCopiarTodoCommand
    Inherits DelegateCommand

    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "Copiar todo el contenido del textBox en el portapapeles"
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)

        If parameter Is Nothing Then Return
        Dim objeto_a_manipular_textBox As TextBox = TryCast(parameter, TextBox)
        If objeto_a_manipular_textBox Is Nothing Then Return
        If objeto_a_manipular_textBox.Text.Length <= 0 Then Return

        ' Start, length and caret are saved before SelectAll, because SelectAll overwrites all
        ' three.
        Dim posic_actual As Integer = objeto_a_manipular_textBox.SelectionStart
        Dim elem_selec_actuales As Integer = objeto_a_manipular_textBox.SelectionLength
        Dim posic_caret_actual As Integer = objeto_a_manipular_textBox.CaretIndex
        'Copiar todo el contenido para pegarlo en otro programa
        objeto_a_manipular_textBox.SelectAll()
        ' Copy puts the current selection on the clipboard, and SelectAll has just widened it to
        ' the whole text.
        objeto_a_manipular_textBox.Copy()

        'Situar el cursor donde estaba puesto
        objeto_a_manipular_textBox.CaretIndex = posic_caret_actual
        objeto_a_manipular_textBox.SelectionStart = posic_actual
        ' Length is set last so the original span comes back after the start has moved; for
        ' example, start 2 and length 3 on "hola mundo" selects "la " again.
        objeto_a_manipular_textBox.SelectionLength = elem_selec_actuales
    End Sub


    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean
            If parameter Is Nothing Then Return False

            Dim objeto_a_manipular_textBox As TextBox = TryCast(parameter, TextBox)
            If objeto_a_manipular_textBox Is Nothing Then Return False

            Return objeto_a_manipular_textBox.Text.Length > 0

    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Me._disposedValue Then Exit Sub

        Me._disposedValue = True
        If disposing Then
        End If
        MyBase.Dispose(True)
    End Sub

End Class

Public NotInheritable Class TextBoxLoadNombreFicheroCommand
    Inherits DelegateCommand

    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "Buscar un nombre de fichero en el disco duro con un cuadro [OpenFileDialog] y 
                                          cargarlo en un control TextBox recibido por parámetro"
            .KeyGesture = New Input.KeyGesture(Input.Key.A, Input.ModifierKeys.Control, "Examinar disco [Ctrl+A]")
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)

        If parameter Is Nothing Then Return
        Dim objeto_a_manipular_textBox As TextBox = TryCast(parameter, TextBox)
        If objeto_a_manipular_textBox Is Nothing Then Return

        Dim dlgAbrirFichero As Microsoft.Win32.OpenFileDialog
        dlgAbrirFichero = New Microsoft.Win32.OpenFileDialog
        With dlgAbrirFichero
            .Title = "Abrir archivo ..."
            ' Pre-filling FileName with the current text opens the dialog on the path already in
            ' the box.
            If Not String.IsNullOrEmpty(objeto_a_manipular_textBox.Text) Then
                .FileName = objeto_a_manipular_textBox.Text
            End If
            .Filter = "Todos los archivos (*.*)|*.*"
            .FilterIndex = 1
            ' With these checks, the dialog rejects a typed path whose folder does not exist or
            ' whose name is invalid, before it returns.
            .CheckPathExists = True
            .ValidateNames = True
        End With

        Dim resultadoDelDialogo = dlgAbrirFichero.ShowDialog()
        ' ShowDialog returns a nullable Boolean, so the text is replaced only on an explicit True;
        ' cancelling leaves the box unchanged.
        If resultadoDelDialogo = True Then
            objeto_a_manipular_textBox.Text = dlgAbrirFichero.FileName
        End If
    End Sub


    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean
            ' Always enabled, even without a TextBox; in that case cmdExecute simply returns.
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
