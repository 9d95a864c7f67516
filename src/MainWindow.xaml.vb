' This is the main window of a search tool. One DirectorDeBusquedas object holds the search data
' (start directory, the list file to search in, the word searched for) and runs the search. On
' Initialized the object is created and then filled from an INI section named after this class. On
' Closing the window geometry and search data are written back, and then the object is disposed.
' The two text controls feed the data through their ZValueChanged handlers, the generate button
' fills it from a dialog, and the accept command copies the current values in before calling
' ExecuteTrabajo.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Input
Imports Dll_Wpf_UC_Libreria_2020
Imports Dll_Wpf_UC_Libreria_2020.Util.Ini
Imports Dll_Wpf_UC_Libreria_2020.Util.Menus.WpfMenuMisHerramientas

Public Class MainWindow

    'Este va a ser el objeto que va a tener un contenido válido cuando pulsemos Generar Fichero De Busqueda
    'Una vez generado dispone toda la lista de ficheros y directorios dentro del mismo , y
    ' es el objeto que al cerrar la ventana grabara los datos en el fichero INI
    'El valor de este objeto se recupera de los datos que han quedado grabados en el INI de la ultima ejecucion

    Private ObjetoContenidoDirectorBusquedas As DirectorDeBusquedas


    ''' <summary>
    ''' Initialized fires before the window is shown, so the INI values are applied before the first
    ''' layout. LeerDatosVentanaDeIni writes straight into
    ''' ObjetoContenidoDirectorBusquedas.DatosDeBusqueda, so with the object still Nothing every
    ''' read below would fail and end in the wrapped exception of its Catch.
    ''' </summary>
    Private Sub MainWindow_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        'Esta linea SIMPRE debe estar antes que LeerDatosVentanaDeIni
        'Aqui se crea al iniciar el Main Window ...
        ObjetoContenidoDirectorBusquedas = DirectorDeBusquedas.CreateNew()
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' The save must come before Dispose because GuardarDatosVentanaEnIni reads DatosDeBusqueda. If
    ''' the save throws, the exception leaves this handler and the Dispose block below does not run.
    ''' </summary>
    Private Sub MainWindow_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        GuardarDatosVentanaEnIni()
        If ObjetoContenidoDirectorBusquedas IsNot Nothing Then
            'Aqui limpieza del espacio de memoria reservado para este objeto
            ObjetoContenidoDirectorBusquedas.Dispose()
            ObjetoContenidoDirectorBusquedas = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The file key is the module name without its extension, so a module "Buscador.exe" gives
    ''' "Buscador". The section is the declaring type's name, "MainWindow". GuardarDatosVentanaEnIni
    ''' derives both the same way, so the two methods agree on where data lives only while both stay
    ''' in this class and module.
    ''' </summary>
    Private Sub LeerDatosVentanaDeIni()
        Try
            Dim nombreDeFichero As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreDeSeccion As String = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using Ini As New IniFile(nombreDeFichero)
                ' A missing Left key yields the default 0, so on a first run the XAML size and
                ' position are kept. A stored Left of 0 or less, such as a window placed on a
                ' monitor to the left of the primary one, also skips the whole block, Width and
                ' Height included.
                If Ini.GetDouble(nombreDeSeccion, "Left", 0) > 0 Then
                    ' With CenterOwner, WPF's owner-centred placement keeps priority over the
                    ' saved position, while the saved size is still applied.
                    If Me.WindowStartupLocation <> WindowStartupLocation.CenterOwner Then
                        Me.Left = Ini.GetDouble(nombreDeSeccion, "Left", 0)
                        Me.Top = Ini.GetDouble(nombreDeSeccion, "Top", 0)
                    End If
                    Me.Width = Ini.GetDouble(nombreDeSeccion, "Width", 0)
                    Me.Height = Ini.GetDouble(nombreDeSeccion, "Height", 0)
                End If

                Me.Topmost = Ini.GetBoolean(nombreDeSeccion, "Topmost", False)
                ' WindowState is stored as its integer value (see the write of "WindowState"), so
                ' a stored 2 comes back as Maximized. A missing key falls back to Normal.
                Me.WindowState = CType(Ini.GetInt32(nombreDeSeccion, "WindowState", WindowState.Normal), WindowState)

                '-----------------------------------------------------------------------------------
                ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.DirectorioInicialDeBusquedaString =
                Ini.GetString(nombreDeSeccion, "DatosDeBusquedaVODirectorioInicialString", String.Empty)
                '-----------------------------------------------------------------------------------
                ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.NombreCompletoFicheroString =
                Ini.GetString(nombreDeSeccion, "DatosDeBusquedaVO.NombreFicheroString", String.Empty)
                '-----------------------------------------------------------------------------------
                ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca =
                Ini.GetString(nombreDeSeccion, "DatosDeBusquedaVOPalabraQueSeBuscaString", String.Empty)

                ' The controls are loaded from DatosDeBusqueda after it has been filled, so the
                ' screen shows exactly what was read from the INI.
                ControlFicheroDeBusqueda.ZText = ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.NombreCompletoFicheroString
                ControlPalabraBuscada.ZText = ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca
                '-----------------------------------------------------------------------------------
                'Hay que inicializar esta respectivamente a falso
                ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.HaCambiadoLaPalabraQueSeBusca = False
                ' These resets come after all the assignments and ZText updates above, so whatever
                ' those steps do to the two flags, the session starts with both cleared.
                ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False

            End Using
        Catch ex As Exception
            ' The original exception is kept as InnerException, and its message is framed between
            ' "---" and " /Eof" with a line naming the INI read. The new exception leaves the
            ' Initialized handler.
            Using swInner = New StringWriter()
                swInner.WriteLine("---")
                swInner.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                swInner.WriteLine(ex.Message)
                swInner.WriteLine(" /Eof")
                swInner.Flush()
                Throw New Exception(swInner.ToString(), ex)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Key names here must match those read in LeerDatosVentanaDeIni character for character, or
    ''' saved values are silently replaced by defaults on the next start.
    ''' </summary>
    Private Sub GuardarDatosVentanaEnIni()
        Try
            Dim nombreDeFichero As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreDeSeccion As String = MethodBase.GetCurrentMethod().DeclaringType.Name

            Using Ini As New IniFile(nombreDeFichero)
                ' When maximized or minimized, Left/Top/Width/Height describe that state, so
                ' RestoreBounds, the normal-state rectangle, is saved instead. For example, a
                ' window maximized from 800x600 stores 800x600, and the next start restores that
                ' size and then applies WindowState.
                If Me.WindowState = WindowState.Normal Then
                    Ini.WriteValue(nombreDeSeccion, "Left", Left)
                    Ini.WriteValue(nombreDeSeccion, "Top", Top)
                    Ini.WriteValue(nombreDeSeccion, "Width", Me.Width)
                    Ini.WriteValue(nombreDeSeccion, "Height", Me.Height)
                Else
                    Ini.WriteValue(nombreDeSeccion, "Left", RestoreBounds.Left)
                    Ini.WriteValue(nombreDeSeccion, "Top", RestoreBounds.Top)
                    Ini.WriteValue(nombreDeSeccion, "Width", RestoreBounds.Width)
                    Ini.WriteValue(nombreDeSeccion, "Height", RestoreBounds.Height)
                End If

                Ini.WriteValue(nombreDeSeccion, "Topmost", Topmost)
                ' Saved as an integer string so that GetInt32 in LeerDatosVentanaDeIni can read it
                ' back and cast it to the enum.
                Ini.WriteValue(nombreDeSeccion, "WindowState", CInt(WindowState).ToString())
                '-----------------------------------------------------------------------------------
                Ini.WriteValue(nombreDeSeccion, "DatosDeBusquedaVOHaCambiadoLaPalabraQueSeBusca", ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.HaCambiadoLaPalabraQueSeBusca)
                Ini.WriteValue(nombreDeSeccion, "DatosDeBusquedaVOHaCambiadoNombreFichero", ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda)
                '-----------------------------------------------------------------------------------
                Ini.WriteValue(nombreDeSeccion, "DatosDeBusquedaVODirectorioInicialString", ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.DirectorioInicialDeBusquedaString)
                ' The key includes a dot, unlike its neighbours, and must stay identical to the
                ' one read at load. The value written is FullName, and at load it is assigned back
                ' through NombreCompletoFicheroString.
                Ini.WriteValue(nombreDeSeccion, "DatosDeBusquedaVO.NombreFicheroString", ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.FullName)
                Ini.WriteValue(nombreDeSeccion, "DatosDeBusquedaVOPalabraQueSeBuscaString", ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca)
                '-----------------------------------------------------------------------------------
                Ini.Flush()

            End Using
        Catch ex As Exception
            ' Same wrapping as in LeerDatosVentanaDeIni. Here it is raised from the Closing
            ' handler.
            Using swInner = New StringWriter()
                swInner.WriteLine("---")
                swInner.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                swInner.WriteLine(ex.Message)
                swInner.WriteLine(" /Eof")
                swInner.Flush()
                Throw New Exception(swInner.ToString(), ex)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Only the existence of the two named controls is checked; they can still be Nothing while the
    ''' window is being built. Setting Handled stops the query from routing further up the tree.
    ''' </summary>
    Private Sub OpcionMenuSiempreSeEjecutaCmd_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        'ATENCION ESta funcion de "CanExecute" SIEMPRE se va a ejecutar , por tanto, no debe haber ni
        'accessos a disco porque son muy lentos y por tanto si se escriben o leen de fichero se ejecutarían muchas muchas
        'veces , luego no debe haber nada que or ejemplo lea ficheros para ver  si existen...
        'Esto solo vale para este caso , no aplica para otros controles que también dependen de un CanExecute

        If ControlFicheroDeBusqueda Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        If ControlPalabraBuscada Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If

        e.CanExecute = True
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Besides existence, both texts must have length above zero. Whitespace counts as text here: a
    ''' word of "  " enables the command, even though ControlPalabraBuscada_TextChanged ignores it
    ''' and does not copy it into DatosDeBusqueda.
    ''' </summary>
    Private Sub OpcionMenuDebeHaberAlgunTextoEnElTextBox_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        If ControlFicheroDeBusqueda Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        If ControlPalabraBuscada Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If

        If ControlFicheroDeBusqueda.ZText.Length = 0 Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        If ControlPalabraBuscada.ZText.Length = 0 Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        e.CanExecute = True
        e.Handled = True

    End Sub


#Region "MenuFichero"


    ''' <summary>
    ''' Nothing here clears DatosDeBusqueda, and both change handlers return early on blank text.
    ''' The previous file and word therefore stay in the data object and are what
    ''' GuardarDatosVentanaEnIni saves on close.
    ''' </summary>
    Private Sub MenuFicheroNewCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        ControlFicheroDeBusqueda.ZText = String.Empty
        ControlPalabraBuscada.ZText = String.Empty
        e.Handled = True
    End Sub

    Private Sub MenuFicheroOpenCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Throw New NotImplementedException("MenuFicheroOpenCmd_Executed")
    End Sub

    Private Sub MenuFicheroPrintCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Throw New NotImplementedException("MenuFicheroPrintCmd_Executed")
    End Sub

    Private Sub MenuFicheroEnviarEmailCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Throw New NotImplementedException("MenuFicheroEnviarEmailCmd_Executed")
    End Sub

    ''' <summary>
    ''' Close raises Closing, so this menu path also saves to the INI and disposes the search
    ''' object.
    ''' </summary>
    Private Sub MenuFicheroClose_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Me.Close()
        e.Handled = True
    End Sub

#End Region
#Region "MenuVentana"
    ''' <summary>
    ''' Topmost follows the check state of the menu item and is saved by GuardarDatosVentanaEnIni on
    ''' close.
    ''' </summary>
    Private Sub MenuVentanaSiempreVisibleCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Me.Topmost = MenuVentanaSiempreVisible.IsChecked
        e.Handled = True
    End Sub

#End Region
#Region "MenuHErramientas"
    ''' <summary>
    ''' The Accion methods of the tools menu are called unqualified through the Imports of
    ''' WpfMenuMisHerramientas.
    ''' </summary>
    Private Sub MenuHerramientasCalculadoraCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionMenuHerramientasCalculadora()
        e.Handled = True
    End Sub

    Private Sub MenuHerramientasNotepadCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionMenuHerramientasBlokDeNotas()
        e.Handled = True
    End Sub
    Private Sub MenuHerramientasNavegadorCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionMenuHerramientasNavegador()
        e.Handled = True
    End Sub
    Private Sub MenuHerramientasOpcionesCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionMenuHerramientasOpciones()
        e.Handled = True
    End Sub
#End Region
#Region "MenuMusica"
    ''' <summary>
    ''' The web address is handed to Process.Start, and any exception from starting it is caught
    ''' here, so the click never propagates an error.
    ''' </summary>
    Private Sub MenuMusicaKamakawiwo_Click(sender As Object, e As RoutedEventArgs)
        Try
            System.Diagnostics.Process.Start("https://www.youtube.com/watch?v=V1bFr2SWP1I")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuMusicaEricClapton_Click(sender As Object, e As RoutedEventArgs)
        Try
            System.Diagnostics.Process.Start("https://www.youtube.com/watch?v=zWI4-uLCosU")
        Catch ex As Exception

        End Try

    End Sub

    Private Sub MenuMusicaCatStevensFatherAndSon_Click(sender As Object, e As RoutedEventArgs)
        Try
            System.Diagnostics.Process.Start("https://www.youtube.com/watch?v=4vHyzGslkWM")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Unlike the other music items, this one opens its address through the library's
    ''' WpfLanzarLink.TryDobleClick.
    ''' </summary>
    Private Sub MenuMusicaAdele_Click(sender As Object, e As RoutedEventArgs)
        Try
            Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarLink.TryDobleClick("https://www.youtube.com/watch?v=fh3gQsNXMQU")
        Catch ex As Exception

        End Try

    End Sub
#End Region
#Region "MenuAyuda"
    ''' <summary>
    ''' Each help command builds a WpfMenuAyuda bound to this window inside Using, so the helper is
    ''' disposed right after its single action. These handlers leave e.Handled unset.
    ''' </summary>
    Private Sub MenuAyudaContenidosCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaContenidos()
        End Using
    End Sub
    Private Sub MenuAyudaWikipediaPaginaInicioCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaWikipedia()
        End Using
    End Sub
    Private Sub MenuAyudaLicenciaCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaLicencia()
        End Using
    End Sub
    Private Sub MenuAyudaSoporteTecnicoCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaSoporteTecnico()
        End Using
    End Sub
    Private Sub MenuAyudaInformacionSistemaWinInstaladoCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaInformacionDelSistema()
        End Using
    End Sub
    Private Sub MenuAyudaInformacionSistemaDxDiagCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaDiagnosticoDirectX()
        End Using
    End Sub
    Private Sub MenuAyudaMonitorDeRecursosCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaMonitorDeRecursos()
        End Using
    End Sub
    Private Sub MenuAyudaMonitorDeRendimientoCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaMonitorDeRendimiento()
        End Using
    End Sub
    Private Sub MenuAyudaPanelDeControlCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaPanelDeControl()
        End Using
    End Sub
    Private Sub MenuAyudaSimboloDelSistemaCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaSimboloDelSistema()
        End Using
    End Sub
    Private Sub MenuAyudaVersionWindowsCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.WpfLanzarAyudaHerramientaVersionWindows()
        End Using
    End Sub
    Private Sub MenuAyudaInformarErrorCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaInformarError()
        End Using
    End Sub
    Private Sub MenuAyudaProporcionarSugerenciaCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaInformarError()
        End Using
    End Sub
    Private Sub MenuAyudaAcercaDeCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        Using Menu As New WpfMenuAyuda(Me)
            Menu.AccionMenuAyudaAcercaDe()
        End Using
    End Sub

#End Region
#Region "BotonAceptarCmd"
    ''' <summary>
    ''' WPF only calls this when BotonAceptarCmd_CanExecute has reported True, so both controls
    ''' exist and both texts are non-empty here.
    ''' </summary>
    Private Sub BotonAceptarCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionBotonAceptarBuscar()
    End Sub

    ''' <summary>
    ''' The rules match OpcionMenuDebeHaberAlgunTextoEnElTextBox_CanExecute; a change to one should
    ''' be mirrored in the other to keep the button and the menu in step.
    ''' </summary>
    Private Sub BotonAceptarCmd_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        If ControlFicheroDeBusqueda Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        If ControlPalabraBuscada Is Nothing Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If

        If ControlFicheroDeBusqueda.ZText.Length = 0 Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        If ControlPalabraBuscada.ZText.Length = 0 Then
            e.CanExecute = False
            e.Handled = True
            Exit Sub
        End If
        e.CanExecute = True
        e.Handled = True

    End Sub
#End Region

    Private Sub ButtonGenerarFicheroBusqueda_Click(sender As Object, e As RoutedEventArgs)
        AccionBotonGenerarFicheroBusqueda()
    End Sub

    ''' <summary>
    ''' ShowDialog returns a nullable Boolean, so "= True" holds only for an accepted dialog. A
    ''' cancelled or closed dialog (False or Nothing) leaves the screen and the data unchanged.
    ''' Setting ZText first and assigning the dialog's own NombreDeFichero2020 last means
    ''' DatosDeBusqueda ends with the dialog's instance rather than one rebuilt from the text.
    ''' </summary>
    Private Sub AccionBotonGenerarFicheroBusqueda()
        Dim VentanaSeleccionProceso As New WindowEleccionDeProcesoDialog
        If VentanaSeleccionProceso.ShowDialog() = True Then
            ControlFicheroDeBusqueda.ZText = VentanaSeleccionProceso.ZNombreFicheroParaGrabarLaListaObtenida.NombreCompletoFicheroString
            ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.DirectorioInicialDeBusquedaString = VentanaSeleccionProceso.ZDirectorioInicialString
            ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = VentanaSeleccionProceso.ZNombreFicheroParaGrabarLaListaObtenida
        End If
    End Sub

    ''' <summary>
    ''' On every non-blank change, a new NombreDeFichero2020 is built from the text. Blank text is
    ''' ignored, so emptying the box keeps the last file name. Unlike the word handler, there is no
    ''' Nothing check, so this relies on Initialized having created the search object first.
    ''' </summary>
    Private Sub ControlFicheroDeBusqueda_TextChanged(sender As Object, e As RoutedEventArgs) Handles ControlFicheroDeBusqueda.ZValueChanged
        If String.IsNullOrWhiteSpace(ControlFicheroDeBusqueda.ZText) Then
            Exit Sub
        End If
        ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = New Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020(ControlFicheroDeBusqueda.ZText)
    End Sub

    ''' <summary>
    ''' The stored name wins if it is not empty. Otherwise the box text is used, and otherwise a new
    ''' empty name is returned. For example, an empty stored name and a box holding "C:\lista.txt"
    ''' give a new object built from that text; the stored name itself is not changed by this
    ''' getter.
    ''' </summary>
    Public ReadOnly Property ZNombreFicheroParaGrabarLaListaObtenida As Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020
        Get
            If Not ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty Then
                Return ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda
            Else
                If Not String.IsNullOrWhiteSpace(ControlFicheroDeBusqueda.ZText) Then
                    Return New Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020(ControlFicheroDeBusqueda.ZText)
                Else
                    Return Dll_Wpf_UC_Libreria_2020.Util.NomFic.NombreDeFichero2020.CreateNew
                End If
            End If

        End Get
    End Property
    ''' <summary>
    ''' The old result text is cleared whenever a new word is stored, so a result from an earlier
    ''' search is never left paired with a different word.
    ''' </summary>
    Private Sub ControlPalabraBuscada_TextChanged(sender As Object, e As RoutedEventArgs) Handles ControlPalabraBuscada.ZValueChanged
        If ObjetoContenidoDirectorBusquedas Is Nothing Then
            Exit Sub
        End If
        If String.IsNullOrWhiteSpace(ControlPalabraBuscada.ZText) Then
            Exit Sub
        End If
        ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca = ControlPalabraBuscada.ZText
        ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda = String.Empty
    End Sub
    ''' <summary>
    ''' Get reads the screen, not DatosDeBusqueda. Set updates both the control and the data object.
    ''' </summary>
    Public Property ZPalabraQueSeBusca As String
        Get
            Return ControlPalabraBuscada.ZText
        End Get
        Set(value As String)
            ControlPalabraBuscada.ZText = value
            ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca = value
        End Set
    End Property

    ''' <summary>
    ''' Ejecuta el proceso de buscar usando los datos que hay en pantalla
    ''' Si ha sido previamente seleccionado un fichero lo usa , y si no lo ha sido uasa el texto 
    ''' que haya en el EditBox
    ''' </summary>
    Private Sub AccionBotonAceptarBuscar()
        ' Through the property this is a self-assignment when a name is already stored. Otherwise
        ' it fills the name from the box, or with an empty name.
        ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = ZNombreFicheroParaGrabarLaListaObtenida
        ' The getter returns the raw control text, so a whitespace-only word that the change
        ' handler skipped is copied in here before ExecuteTrabajo runs.
        ObjetoContenidoDirectorBusquedas.DatosDeBusqueda.PalabraQueSeBusca = ZPalabraQueSeBusca
        ObjetoContenidoDirectorBusquedas.ExecuteTrabajo()
    End Sub

End Class
