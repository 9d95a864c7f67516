Option Explicit On
Option Strict On
Option Infer Off

Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows

Imports Dll_Wpf_UC_Libreria_2020


''' <summary>
''' Lógica de interacción para WindowEleccionDeProcesoDialog.xaml
''' </summary>
Public Class WindowEleccionDeProcesoDialog
    Inherits System.Windows.Window


    'ATRIBUTOS
    Private campoDirectorioInicialString As String

    Private campoNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020

    'ATRIBUTOS PROPERTY

    ' _______________________________________________________________

    Public ReadOnly Property ZDirectorioInicialString As String
        Get
            Return campoDirectorioInicialString
        End Get
    End Property

    Public ReadOnly Property ZNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020
        Get
            Return campoNombreFicheroParaGrabarLaListaObtenida
        End Get
    End Property


    'METODOS
    ' _______________________________________________________________

    Private Sub Window_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized
        ' Initialized fires after the XAML is loaded, so the radio buttons exist and the size is
        ' applied before the first layout.
        LeerDatosVentanaDeIni()
    End Sub

    Private Sub Window_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Closing runs for Accept, Cancel and the title-bar close alike, so the state is saved on
        ' every exit.
        GuardarDatosVentanaEnIni()
    End Sub

    ' _______________________________________________________________

    Private Sub LeerDatosVentanaDeIni()
        Try
            Dim locNombreDeSeccionEnIni As String
            ' The module file name without extension is passed to IniFile, and the class name is
            ' the first argument of every Get and Write call, so each window keeps its own group
            ' of keys.
            locNombreDeSeccionEnIni = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)

            Dim locNombreDeClaseEnIni As String
            locNombreDeClaseEnIni = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using miIni As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(locNombreDeSeccionEnIni)
                With miIni

                    ' A missing key reads as 0, so on first run the XAML size of 450x300 is kept.
                    ' A window saved at Left 0 or at a negative Left also keeps that default size.
                    If (.GetDouble(locNombreDeClaseEnIni, "Left", 0) > 0) Then
                        'solo leerá estos datos si el valor Left> 0
                        If (Me.WindowStartupLocation <> WindowStartupLocation.CenterOwner) Then
                            ' The position is skipped when the window is centred on its owner, so
                            ' the owner placement wins over the stored one.
                            Me.Left = .GetDouble(locNombreDeClaseEnIni, "Left", 0)
                            Me.Top = .GetDouble(locNombreDeClaseEnIni, "Top", 0)
                        End If
                        Me.Width = .GetDouble(locNombreDeClaseEnIni, "Width", 0)
                        Me.Height = .GetDouble(locNombreDeClaseEnIni, "Height", 0)

                    End If
                    Me.Topmost = .GetBoolean(locNombreDeClaseEnIni, "Topmost", False)

                    ' The stored integer is cast straight to WindowState; a missing key gives 0,
                    ' which is Normal.
                    Me.WindowState = CType(.GetInt32(locNombreDeClaseEnIni, "WindowState", 0), WindowState)

                    ' These defaults (False and True) match the XAML, where the operating-system
                    ' option starts checked.
                    Me.RadioButtonUsandoProgramacionInterna.IsChecked = .GetBoolean(locNombreDeClaseEnIni, "RadioButtonUsandoProgramacionInterna", False)
                    Me.RadioButtonUsandoSistemaOperativo.IsChecked = .GetBoolean(locNombreDeClaseEnIni, "RadioButtonUsandoSistemaOperativo", True)

                End With
            End Using

        Catch ex As Exception
            ' error con mensaje incluido:
            Using miSW As New StringWriter
                miSW.WriteLine("---")
                miSW.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                miSW.WriteLine(ex.Message)
                miSW.WriteLine(" /Eof")
                miSW.Flush()
                ' The original exception is kept as InnerException beneath the added context text.
                Throw New Exception(miSW.ToString, ex)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()
        Try
            Dim locNombreDeSeccionEnIni As String
            locNombreDeSeccionEnIni = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)

            Dim locNombreDeClaseEnIni As String
            locNombreDeClaseEnIni = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using miIni As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(locNombreDeSeccionEnIni)
                With miIni
                    If (Me.WindowState = WindowState.Normal) Then
                        .WriteValue(locNombreDeClaseEnIni, "Left", Me.Left)
                        .WriteValue(locNombreDeClaseEnIni, "Top", Me.Top)
                        .WriteValue(locNombreDeClaseEnIni, "Width", Me.Width)
                        .WriteValue(locNombreDeClaseEnIni, "Height", Me.Height)
                    Else
                        ' When maximized or minimized, RestoreBounds holds the normal-state
                        ' rectangle. Storing it means the next open restores a usable size and not
                        ' the maximized one.
                        .WriteValue(locNombreDeClaseEnIni, "Left", Me.RestoreBounds.Left)
                        .WriteValue(locNombreDeClaseEnIni, "Top", Me.RestoreBounds.Top)
                        .WriteValue(locNombreDeClaseEnIni, "Width", Me.RestoreBounds.Width)
                        .WriteValue(locNombreDeClaseEnIni, "Height", Me.RestoreBounds.Height)
                    End If
                    .WriteValue(locNombreDeClaseEnIni, "Topmost", Me.Topmost)
                    .WriteValue(locNombreDeClaseEnIni, "WindowState", CInt(Me.WindowState).ToString())

                    ' IsChecked is nullable; Convert.ToBoolean turns Nothing into False.
                    .WriteValue(locNombreDeClaseEnIni, "RadioButtonUsandoProgramacionInterna", Convert.ToBoolean(Me.RadioButtonUsandoProgramacionInterna.IsChecked))
                    .WriteValue(locNombreDeClaseEnIni, "RadioButtonUsandoSistemaOperativo", Convert.ToBoolean(Me.RadioButtonUsandoSistemaOperativo.IsChecked))

                    .Flush()
                End With
            End Using

        Catch ex As Exception
            ' error con mensaje incluido:
            Using miSW As New StringWriter
                miSW.WriteLine("---")
                miSW.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                miSW.WriteLine(ex.Message)
                miSW.WriteLine(" /Eof")
                miSW.Flush()
                Throw New Exception(miSW.ToString, ex)
            End Using
        End Try
    End Sub

    ' __________________________________________________________________

    Private Sub BotonAceptarCommandBinding_Executed(sender As Object, e As Input.ExecutedRoutedEventArgs)
        AccionBotonAceptar()

        e.Handled = True
    End Sub

    Private Sub BotonAceptarCommandBinding_CanExecute(sender As Object, e As Input.CanExecuteRoutedEventArgs)
        ' Accept and Cancel are always enabled; validation happens in the child dialogs.
        e.CanExecute = True
        e.Handled = True
    End Sub

    Private Sub BotonCancelarCommandBinding_Executed(sender As Object, e As Input.ExecutedRoutedEventArgs)
        AccionBotonCancelar()

        e.Handled = True
    End Sub

    Private Sub BotonCancelarCommandBinding_CanExecute(sender As Object, e As Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
        e.Handled = True
    End Sub

    ' _______________________________________________________________


    Private Sub MenuAyudaContenidosCmd_Executed(sender As Object, e As Input.ExecutedRoutedEventArgs)

        AccionMenuAudaContendios()

        e.Handled = True
    End Sub

    ' _______________________________________________________________

    Private Sub AccionBotonAceptar()
        Dim locEsCorrectaLaAccion As Boolean

        ' When this is False the chosen sub-dialog was cancelled and this window has already been
        ' closed with DialogResult False, so returning here avoids setting DialogResult on a
        ' closed window, which WPF rejects with an exception.
        locEsCorrectaLaAccion = CodigoAccionBotonAceptar()

        If locEsCorrectaLaAccion = False Then
            Return
        End If

        ' Establece la propiedad DialogResult en true para devolver el foco a la ventana de llamada
        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub AccionBotonCancelar()
        ' Establece la propiedad DialogResult en false para devolver el foco a la ventana de llamada
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub AccionMenuAudaContendios()
        Dim miVentana As System.Windows.Window

        miVentana = New WindowEleccionDeProcesoDialogAyudaContenidos()
        miVentana.Owner = Me

        miVentana.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner

        miVentana.ShowDialog()
        miVentana.Close()

    End Sub

    ''' <summary>
    ''' Si la acción es correcta, 
    ''' debe rellenar los valores a devolver
    ''' </summary>
    ''' <returns></returns>
    Private Function CodigoAccionBotonAceptar() As Boolean
        Dim EsCorrectoLoCliente As Boolean
        EsCorrectoLoCliente = False

        Dim miVentana As WindowsEscojeDirectorioDialog
        Dim miVentana2 As WindowGeneradorListadosConSistemaDialog

        ' Both checks run, and the shared GroupName keeps at most one button checked. If the INI
        ' leaves neither checked, the result stays False and the dialog stays open.
        If Me.RadioButtonUsandoProgramacionInterna.IsChecked = True Then

            EsCorrectoLoCliente = True

            miVentana = New WindowsEscojeDirectorioDialog()

            miVentana.Owner = Me

            miVentana.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner

            ' The fields are only assigned after a child dialog returns True, so on first use
            ' these pass Nothing.
            miVentana.ZDirectorioInicialString = Me.ZDirectorioInicialString
            miVentana.ZNombreFicheroParaGrabarLaListaObtenida = Me.ZNombreFicheroParaGrabarLaListaObtenida

            If miVentana.ShowDialog() = True Then

                'devolver 
                campoDirectorioInicialString = miVentana.ZDirectorioInicialString
                campoNombreFicheroParaGrabarLaListaObtenida = miVentana.ZNombreFicheroParaGrabarLaListaObtenida

            Else
                EsCorrectoLoCliente = False
                ' Cancelling the sub-dialog also closes this dialog with DialogResult False.
                AccionBotonCancelar()

            End If

        End If

        ' ______________________________________________________

        If Me.RadioButtonUsandoSistemaOperativo.IsChecked = True Then

            EsCorrectoLoCliente = True

            miVentana2 = New WindowGeneradorListadosConSistemaDialog()

            miVentana2.Owner = Me

            miVentana2.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner

            miVentana2.ZDirectorioInicialString = Me.ZDirectorioInicialString
            miVentana2.ZNombreFicheroParaGrabarLaListaObtenida = Me.ZNombreFicheroParaGrabarLaListaObtenida

            If miVentana2.ShowDialog() = True Then

                'devolver 
                campoDirectorioInicialString = miVentana2.ZDirectorioInicialString
                campoNombreFicheroParaGrabarLaListaObtenida = miVentana2.ZNombreFicheroParaGrabarLaListaObtenida

            Else
                EsCorrectoLoCliente = False
                AccionBotonCancelar()

            End If

        End If


        ' __________________________________________

        'devolver este valor
        Return EsCorrectoLoCliente

    End Function

    ' _______________________________________________________________

End Class
