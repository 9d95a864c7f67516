' Dialog that lets the user pick a root directory, whose files are listed by an embedded search
' control, and a target file name, then writes that list as text to the file when accepted. Its
' two properties forward to the embedded controls, so a caller sets the initial directory and
' target before showing the dialog and reads them back afterwards. Accept is enabled only once all
' three inputs exist, and accepting saves first, then sets DialogResult to True and closes.
Imports System
Imports System.Windows
Imports System.Windows.Controls

Public Class WindowsEscojeDirectorioDialog

#Region "Properties"

    ''' <summary>
    ''' Nothing is stored as an empty string, so the Length check in
    ''' BotonAceptarCommandBinding_CanExecute does not meet Nothing through this property.
    ''' </summary>
    Public Property ZDirectorioInicialString As String
        Get
            Return Me.ControlBusquedaDeFicheros.ZDirectorioInicialString
        End Get

        Set(value As String)

            If value Is Nothing Then
                Me.ControlBusquedaDeFicheros.ZDirectorioInicialString = String.Empty
            Else
                Me.ControlBusquedaDeFicheros.ZDirectorioInicialString = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new file-name object from the save control's current text, so changing a
    ''' returned object does not change the dialog; writes copy only the full name string into the
    ''' control.
    ''' </summary>
    Public Property ZNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020
        Get

            Dim zNom As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020 = Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020.CreateNew()

            zNom.NombreCompletoFicheroString = Me.ControlSaveFile.ZText
            Return zNom

        End Get
        Set(value As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020)

            If value Is Nothing Then
                Me.ControlSaveFile.ZText = String.Empty
            Else
                Me.ControlSaveFile.ZText = value.NombreCompletoFicheroString
            End If
        End Set
    End Property

#End Region

#Region "Comandos"

    Private Sub BotonAceptarCommandBinding_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)

        AccionBotonAceptar()
        e.Handled = True

    End Sub

    Private Sub BotonAceptarCommandBinding_CanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)

        ' Accept stays disabled while the directory is empty, the search found no files, or no
        ' target name was typed; for example, a chosen directory holding zero files keeps it off.
        If Me.ControlBusquedaDeFicheros.ZDirectorioInicialString.Length = 0 OrElse Me.ControlBusquedaDeFicheros.ZColeccionObservableFicherosEncontradosFI.Count = 0 OrElse Me.ControlSaveFile.ZText.Length = 0 Then
            e.CanExecute = False
        Else
            e.CanExecute = True
        End If

        e.Handled = True

    End Sub

    Private Sub BotonCancelarCommandBinding_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)

        AccionBotonCancelar()
        e.Handled = True

    End Sub

    Private Sub BotonCancelarCommandBinding_CanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)

        e.CanExecute = True
        e.Handled = True

    End Sub

    Private Sub MenuAyudaContenidosCmd_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)

        AccionMenuAyudaContenidos()

    End Sub

#End Region

#Region "Acciones"

    ''' <summary>
    ''' The list is written before DialogResult is set, so an exception while saving leaves
    ''' DialogResult unset.
    ''' </summary>
    Private Sub AccionBotonAceptar()

        SaveListaFicheros()

        Me.DialogResult = True
        Me.Close()

    End Sub

    Private Sub AccionBotonCancelar()

        Me.DialogResult = False
        Me.Close()

    End Sub

    Private Sub AccionMenuAyudaContenidos()

        Dim zVenAyudaContenidos As WindowsEscojeDirectorioDialogAyudaContenidos = New WindowsEscojeDirectorioDialogAyudaContenidos
        zVenAyudaContenidos.ShowDialog()
        zVenAyudaContenidos.Close()

    End Sub

#End Region

#Region "Guardar la ultima lista obtenida"

    Private Sub SaveListaFicheros()

        ' Obtener la lista de ficheros en formato texto.
        Dim zListaObtenida As String = ControlBusquedaDeFicheros.ZListaDeFicherosEnFormatoTexto

        ' An empty list or an empty target name ends the method without writing, yet
        ' AccionBotonAceptar still sets DialogResult to True afterwards.
        If zListaObtenida.Length = 0 Then
            Return
        End If

        ' Obtener el nombre del fichero donde se va a guardar la lista
        If ZNombreFicheroParaGrabarLaListaObtenida.IsEmpty() Then
            Return
        End If

        ' Using disposes the writer even when ExecuteTrabajo throws.
        Using zFileSaveTxt As New Dll_Wpf_UC_Libreria_2020.Util.IO.FileSaveTxtCqs2021(ZNombreFicheroParaGrabarLaListaObtenida.NombreFicheroFileInfo)

            zFileSaveTxt.TextoQueSeGrabaEnDisco = zListaObtenida

            zFileSaveTxt.ExecuteTrabajo()

        End Using

    End Sub

#End Region


End Class
