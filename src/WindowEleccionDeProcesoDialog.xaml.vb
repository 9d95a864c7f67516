' Dialog that asks the user which of two ways to obtain a file listing to use, then hands over to
' the matching child dialog. Accepting runs CodigoAccionBotonAceptar, which opens either
' WindowsEscojeDirectorioDialog (internal option) or WindowGeneradorListadosConSistemaDialog
' (operating-system option). It passes both fields down and copies them back only when that child
' returns True. The caller reads the outcome through the two read-only Z properties after
' ShowDialog returns. Window position, size, state, Topmost and both radio choices are loaded from
' an INI file on Initialized and written back on Closing, so the last choice reappears next time.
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

    ''' <summary>
    ''' Like the directory field above, this is only written in CodigoAccionBotonAceptar from a
    ''' child dialog that returned True, and its current value is handed to the next child dialog as
    ''' a starting value.
    ''' </summary>
    Private campoNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020

    'ATRIBUTOS PROPERTY

    ' _______________________________________________________________

    Public ReadOnly Property ZDirectorioInicialString As String
        Get
            Return campoDirectorioInicialString
        End Get
    End Property

    ''' <summary>
    ''' Callers should read this after the dialog closed with DialogResult True, because only a
    ''' successful child dialog updates the backing field.
    ''' </summary>
    Public ReadOnly Property ZNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020
        Get
            Return campoNombreFicheroParaGrabarLaListaObtenida
        End Get
    End Property


    'METODOS
    ' _______________________________________________________________

    Private Sub Window_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized
        ' Initialized fires before the window is shown, so the saved size, position and radio
        ' choice are applied before the user sees the dialog.
        LeerDatosVentanaDeIni()
    End Sub

    Private Sub Window_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        ' Accept, Cancel and the title bar close button all end in Close, so saving here records
        ' the settings on every exit.
        GuardarDatosVentanaEnIni()
    End Sub

    ' _______________________________________________________________

    Private Sub LeerDatosVentanaDeIni()
        Try
            Dim locNombreDeFicheroIni As String
            ' The INI name is the running module's file name without its extension; for example, a
            ' module named Programa.exe gives Programa.
            locNombreDeFicheroIni = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)

            Dim locNombreDeSeccionEnIni As String
            ' The section is this class's name, so other windows that use the same INI file keep
            ' separate sections.
            locNombreDeSeccionEnIni = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using miIni As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(locNombreDeFicheroIni)
                With miIni

                    ' A stored Left of 0 or less skips restoring both position and size; 0 is also
                    ' the default for a missing entry, so on first run the XAML size is kept.
                    If (.GetDouble(locNombreDeSeccionEnIni, "Left", 0) > 0) Then
                        'solo leerá estos datos si el valor Left> 0
                        If (Me.WindowStartupLocation <> WindowStartupLocation.CenterOwner) Then
                            ' Position is applied only when the window is not centred on its
                            ' owner, so a CenterOwner dialog stays centred but still gets its
                            ' saved size.
                            Me.Left = .GetDouble(locNombreDeSeccionEnIni, "Left", 0)
                            Me.Top = .GetDouble(locNombreDeSeccionEnIni, "Top", 0)
                        End If
                        Me.Width = .GetDouble(locNombreDeSeccionEnIni, "Width", 0)
                        Me.Height = .GetDouble(locNombreDeSeccionEnIni, "Height", 0)

                    End If
                    Me.Topmost = .GetBoolean(locNombreDeSeccionEnIni, "Topmost", False)

                    ' WindowState was saved as its integer value, so it is read back with GetInt32
                    ' and cast; a missing entry gives Normal.
                    Me.WindowState = CType(.GetInt32(locNombreDeSeccionEnIni, "WindowState", WindowState.Normal), WindowState)

                    ' Each radio button has its own key, and the defaults leave the
                    ' operating-system option checked on first run.
                    Me.RadioButtonUsandoProgramacionInterna.IsChecked = .GetBoolean(locNombreDeSeccionEnIni, "RadioButtonUsandoProgramacionInterna", False)
                    Me.RadioButtonUsandoSistemaOperativo.IsChecked = .GetBoolean(locNombreDeSeccionEnIni, "RadioButtonUsandoSistemaOperativo", True)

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
                ' A read failure is rethrown as a new Exception whose message frames the original
                ' message, with the original exception kept as InnerException.
                Throw New Exception(miSW.ToString, ex)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()
        Try
            Dim locNombreDeFicheroIni As String
            locNombreDeFicheroIni = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)

            Dim locNombreDeSeccionEnIni As String
            locNombreDeSeccionEnIni = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using miIni As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(locNombreDeFicheroIni)
                With miIni
                    ' When the window is maximized or minimized, RestoreBounds holds the rectangle
                    ' it would return to, and that rectangle is stored instead; WindowState
                    ' separately records the maximized or minimized state.
                    If (Me.WindowState = WindowState.Normal) Then
                        .WriteValue(locNombreDeSeccionEnIni, "Left", Me.Left)
                        .WriteValue(locNombreDeSeccionEnIni, "Top", Me.Top)
                        .WriteValue(locNombreDeSeccionEnIni, "Width", Me.Width)
                        .WriteValue(locNombreDeSeccionEnIni, "Height", Me.Height)
                    Else
                        .WriteValue(locNombreDeSeccionEnIni, "Left", Me.RestoreBounds.Left)
                        .WriteValue(locNombreDeSeccionEnIni, "Top", Me.RestoreBounds.Top)
                        .WriteValue(locNombreDeSeccionEnIni, "Width", Me.RestoreBounds.Width)
                        .WriteValue(locNombreDeSeccionEnIni, "Height", Me.RestoreBounds.Height)
                    End If
                    .WriteValue(locNombreDeSeccionEnIni, "Topmost", Me.Topmost)
                    ' The value is stored as an integer string so LeerDatosVentanaDeIni can read
                    ' it back with GetInt32.
                    .WriteValue(locNombreDeSeccionEnIni, "WindowState", CInt(Me.WindowState).ToString())

                    ' IsChecked is a nullable Boolean; Convert.ToBoolean turns an unset value into
                    ' False before it is written.
                    .WriteValue(locNombreDeSeccionEnIni, "RadioButtonUsandoProgramacionInterna", Convert.ToBoolean(Me.RadioButtonUsandoProgramacionInterna.IsChecked))
                    .WriteValue(locNombreDeSeccionEnIni, "RadioButtonUsandoSistemaOperativo", Convert.ToBoolean(Me.RadioButtonUsandoSistemaOperativo.IsChecked))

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
                ' Uses the same wrapping as the read path; because this runs from Window_Closing,
                ' the exception propagates out of the closing handler.
                Throw New Exception(miSW.ToString, ex)
            End Using
        End Try
    End Sub

    ' __________________________________________________________________

    Private Sub BotonAceptarCommandBinding_Executed(sender As Object, e As Input.ExecutedRoutedEventArgs)
        AccionBotonAceptar()

        ' Marking the routed command handled stops it from bubbling further to outer command
        ' bindings.
        e.Handled = True
    End Sub

    Private Sub BotonAceptarCommandBinding_CanExecute(sender As Object, e As Input.CanExecuteRoutedEventArgs)
        ' Accept is always enabled; the check for a chosen option happens inside
        ' CodigoAccionBotonAceptar.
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

        AccionMenuAyudaContenidos()

        e.Handled = True
    End Sub

    ' _______________________________________________________________

    Private Sub AccionBotonAceptar()
        Dim locEsCorrectaLaAccion As Boolean

        locEsCorrectaLaAccion = CodigoAccionBotonAceptar()

        ' False covers two cases. If no radio button is checked, the dialog simply stays open. If
        ' a child dialog was cancelled, AccionBotonCancelar has already closed this window, so
        ' closing again must be skipped.
        If locEsCorrectaLaAccion = False Then
            Return
        End If

        ' Establece la propiedad DialogResult en true para devolver el foco a la ventana de llamada
        Me.DialogResult = True
        ' Setting DialogResult on a window opened with ShowDialog already closes it; Close is
        ' called afterwards as well.
        Me.Close()
    End Sub

    Private Sub AccionBotonCancelar()
        ' Establece la propiedad DialogResult en false para devolver el foco a la ventana de llamada
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub AccionMenuAyudaContenidos()
        Dim miVentana As System.Windows.Window

        ' The help window is modal and owned by this dialog, so it opens centred over it and
        ' blocks it until dismissed.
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
        Dim esCorrectaLaAccion As Boolean
        esCorrectaLaAccion = False

        Dim miVentanaEscojeDirectorio As WindowsEscojeDirectorioDialog
        Dim miVentanaGenerador As WindowGeneradorListadosConSistemaDialog

        ' Internal option: the directory chooser gets the current directory and file name, and on
        ' True its values replace this dialog's fields.
        If Me.RadioButtonUsandoProgramacionInterna.IsChecked = True Then

            esCorrectaLaAccion = True

            miVentanaEscojeDirectorio = New WindowsEscojeDirectorioDialog()

            miVentanaEscojeDirectorio.Owner = Me

            miVentanaEscojeDirectorio.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner

            miVentanaEscojeDirectorio.ZDirectorioInicialString = Me.ZDirectorioInicialString
            miVentanaEscojeDirectorio.ZNombreFicheroParaGrabarLaListaObtenida = Me.ZNombreFicheroParaGrabarLaListaObtenida

            If miVentanaEscojeDirectorio.ShowDialog() = True Then

                'devolver 
                campoDirectorioInicialString = miVentanaEscojeDirectorio.ZDirectorioInicialString
                campoNombreFicheroParaGrabarLaListaObtenida = miVentanaEscojeDirectorio.ZNombreFicheroParaGrabarLaListaObtenida

            Else
                esCorrectaLaAccion = False
                ' Cancelling the child also cancels this dialog: it closes with DialogResult False
                ' and both fields keep their previous values.
                AccionBotonCancelar()

            End If

        End If

        ' ______________________________________________________

        If Me.RadioButtonUsandoSistemaOperativo.IsChecked = True Then

            ' Operating-system option: same hand-over, with the listing generator dialog. The two
            ' If blocks are independent checks, so if both ran, the result reflects the later one.
            esCorrectaLaAccion = True

            miVentanaGenerador = New WindowGeneradorListadosConSistemaDialog()

            miVentanaGenerador.Owner = Me

            miVentanaGenerador.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner

            miVentanaGenerador.ZDirectorioInicialString = Me.ZDirectorioInicialString
            miVentanaGenerador.ZNombreFicheroParaGrabarLaListaObtenida = Me.ZNombreFicheroParaGrabarLaListaObtenida

            If miVentanaGenerador.ShowDialog() = True Then

                'devolver 
                campoDirectorioInicialString = miVentanaGenerador.ZDirectorioInicialString
                campoNombreFicheroParaGrabarLaListaObtenida = miVentanaGenerador.ZNombreFicheroParaGrabarLaListaObtenida

            Else
                esCorrectaLaAccion = False
                AccionBotonCancelar()

            End If

        End If


        ' __________________________________________

        'devolver este valor
        Return esCorrectaLaAccion

    End Function

    ' _______________________________________________________________

End Class
