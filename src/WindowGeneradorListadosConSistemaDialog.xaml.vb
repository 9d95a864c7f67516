Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports Dll_Wpf_UC_Libreria_2020.Util.Ini
Imports System.Windows
Imports System.Windows.Shell
Imports System.Windows.Markup
Imports System.Windows.Input
Imports System.Windows.Controls
Imports Dll_Wpf_UC_Libreria_2020.Util.Directorios
Imports Dll_Wpf_UC_Libreria_2020.Util.NomFic
Imports Dll_Wpf_UC_Libreria_2020.Util.IO
Imports Dll_Wpf_UC_Libreria_2020.Util.Lanzar
Imports System.Text

''' <summary>
''' Dialog that writes a batch script producing a recursive dir listing and a tree listing of a
''' chosen folder, then launches it. It restores and saves its own position and size through an INI
''' file.
''' </summary>
Public Class WindowGeneradorListadosConSistemaDialog
    ''' <summary>
    ''' Holds the dir listing name after Aceptar.
    ''' </summary>
    Private campoNombreFicheroParaGrabarLaListaObtenida As NombreDeFichero2020
    Public Sub New()
        'llamada requerida por el diseñador
        InitializeComponent()
    End Sub


    'EVENTOS ...........................................................................................................
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        ' Initialized is raised once InitializeComponent has applied the XAML, so these values
        ' override the XAML size and WindowStartupLocation is already set when it is tested.
        LeerDatosVentanaDeIni()
    End Sub

    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Aceptar and Cancelar both end in Close, so geometry is saved on every way out of the
        ' window.
        GuardarDatosVentanaEnIni()
    End Sub


    ''' <summary>
    ''' Restores position, size, Topmost and WindowState from this window's INI section.
    ''' </summary>
    Private Sub LeerDatosVentanaDeIni()
        Dim NombreFicheroSinPath As String
        Dim NombreSeccion As String

        Try
            'Nombre completo del fichero de configuracion (ini)
            'asignamos el nombre dle fichero, cadena normalmente identica
            'al nombre del assembly
            NombreFicheroSinPath = Path.GetFileNameWithoutExtension(MethodInfo _
                                                                    .GetCurrentMethod().Module.Name)
            'Esta seccion tiene un valor fijo, si el fichero es exclusivo de la
            'aplicacion podemos poner un valor fijo.
            'Si en el fichero INI se van a guardar los valores de mas de una
            'ventana ponemos el nombre de la ventana , por si se llaman a mas de 
            'una ventana diferente si queremos grabar los datos INI para cada ventana diferente
            NombreSeccion = MethodInfo.GetCurrentMethod().DeclaringType.Name


            ' The file name is the module file name without extension (App.exe gives App) and the
            ' section is the declaring class name. GuardarDatosVentanaEnIni derives both the same
            ' way, so it writes exactly the keys read here.
            Using MisDatosIni As IniFile = New IniFile(NombreFicheroSinPath)

                ' Saved geometry is applied only when the stored Left is above zero. On first run
                ' the key is missing, the default 0 applies, and the XAML size of 640x320 stays. A
                ' window saved at Left 0, or on a monitor left of the primary one with a negative
                ' Left, is not restored either.
                If MisDatosIni.GetDouble(NombreSeccion, "Left", 0) > 0 Then
                    ' With CenterOwner the owner-based placement wins and only the size is
                    ' restored.
                    If Me.WindowStartupLocation <> WindowStartupLocation.CenterOwner Then
                        Me.Left = MisDatosIni.GetDouble(NombreSeccion, "Left", 0)
                        Me.Top = MisDatosIni.GetDouble(NombreSeccion, "Top", 0)
                    End If

                    Me.Width = MisDatosIni.GetDouble(NombreSeccion, "Width", 0)
                    Me.Height = MisDatosIni.GetDouble(NombreSeccion, "Height", 0)
                End If
                'Si no hay WindowsState en el "ini" se obtendra el valor por "Normal"
                Me.Topmost = MisDatosIni.GetBoolean(NombreSeccion, "Topmost", False)
                'En el fichero INI se graba como número, y al leerlo lo convertimos en
                'su estado original.
                Me.WindowState = CType(MisDatosIni.GetInt32(NombreSeccion, "WindowState", WindowState.Normal), WindowState)

            End Using

        Catch ex As Exception
            Using Mensaje As New StringWriter
                Mensaje.WriteLine("---")
                Mensaje.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                Mensaje.WriteLine(ex.Message)
                Mensaje.WriteLine(" /Eof")
                Mensaje.Flush()
                ' The original exception is kept as InnerException, and the message is framed by
                ' the "---" and "/Eof" lines.
                Throw New Exception(Mensaje.ToString, ex)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Saves position, size, Topmost and WindowState to this window's INI section.
    ''' </summary>
    Private Sub GuardarDatosVentanaEnIni()
        Dim NombreFicheroSinPath As String
        Dim NombreSeccion As String

        Try
            'asignamos el nombre dle fichero, cadena normalmente identica
            'al nombre del assembly
            NombreFicheroSinPath = Path.GetFileNameWithoutExtension(MethodInfo _
                                                                    .GetCurrentMethod().Module.Name)
            'Esta seccion tiene un valor fijo, si el fichero es exclusivo de la
            'aplicacion podemos poner un valor fijo.
            'Si en el fichero INI se van a guardar los valores de mas de una
            'ventana ponemos el nombre de la ventana , por si se llaman a mas de 
            'una ventana diferente si queremos grabar los datos INI para cada ventana diferente
            NombreSeccion = MethodInfo.GetCurrentMethod().DeclaringType.Name

            Using MisDatosIni As IniFile = New IniFile(NombreFicheroSinPath)
                ' When minimized or maximized, RestoreBounds supplies the normal-state bounds, so
                ' reopening does not start with full-screen sizes as the normal size.
                If Me.WindowState = WindowState.Normal Then
                    MisDatosIni.WriteValue(NombreSeccion, "Left", Me.Left)
                    MisDatosIni.WriteValue(NombreSeccion, "Top", Me.Top)
                    MisDatosIni.WriteValue(NombreSeccion, "Width", Me.Width)
                    MisDatosIni.WriteValue(NombreSeccion, "Height", Me.Height)

                Else
                    'usamos RestoreBounds para poder grabar el tamaño original
                    ' no hacerlo si la ventana está mazimizada
                    ' Para ventanas Maximizadas siempre se leera con el tamaño completo (Maximizado)
                    MisDatosIni.WriteValue(NombreSeccion, "Left", Me.RestoreBounds.Left)
                    MisDatosIni.WriteValue(NombreSeccion, "Top", Me.RestoreBounds.Top)
                    MisDatosIni.WriteValue(NombreSeccion, "Width", Me.RestoreBounds.Width)
                    MisDatosIni.WriteValue(NombreSeccion, "Height", Me.RestoreBounds.Height)
                End If

                MisDatosIni.WriteValue(NombreSeccion, "Topmost", Me.Topmost)
                MisDatosIni.WriteValue(NombreSeccion, "WindowState", CInt(Me.WindowState).ToString)

                MisDatosIni.Flush()

            End Using
        Catch ex As Exception
            Using Mensaje As New StringWriter
                Mensaje.WriteLine("---")
                Mensaje.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                Mensaje.WriteLine(ex.Message)
                Mensaje.WriteLine(" /Eof")
                Mensaje.Flush()
                Throw New Exception(Mensaje.ToString, ex)
            End Using
        End Try
    End Sub


#Region "Campos publicos"
    ''' <summary>
    ''' Directorio inicial que se va a explorar
    ''' </summary>
    Public Property ZDirectorioInicialString As String
        Get
            Return ControlOpenFolderParaExplorar.ZText
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the control never holds Nothing.
            If value Is Nothing Then
                ControlOpenFolderParaExplorar.ZText = String.Empty
            Else
                ControlOpenFolderParaExplorar.ZText = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Nombre del fichero en el que se van a grabar los datos de la búsqueda DIR que se genera
    ''' Nombre del fichero con la instrucción 'dir'
    ''' Con ese mismo nombre se genera un segundo fichero añadiendo el texto "Tree" 
    ''' Tree muestra la estructura de las carpetas de una unidad o de una ruta de acceso determinada. 
    '''    Si se especifica "Unidad", el comando asciende desde la unidad especificada. 
    '''    Si no se especifica "Unidad", el comando asciende desde la unidad actual. 
    ''' </summary>
    Public Property ZNombreFicheroParaGrabarLaListaObtenida As NombreDeFichero2020
        Get
            ' Returns the dir listing set by Aceptar, or whatever the caller assigned before that.
            Return campoNombreFicheroParaGrabarLaListaObtenida
        End Get
        Set(value As NombreDeFichero2020)
            If value Is Nothing Then
                Me.ControlTextBoxNombreFinalFicheroGenerado.ZText = String.Empty
                campoNombreFicheroParaGrabarLaListaObtenida = Nothing
            Else
                Me.ControlTextBoxNombreFinalFicheroGenerado.ZText = value.NombreCompletoFicheroString
                'Completo
                campoNombreFicheroParaGrabarLaListaObtenida = value
            End If
        End Set
    End Property

#End Region

#Region "Asociados con Botones Aceptar y Cancelar"
    ''' <summary>
    ''' Bound through ApplicationCommands.New, so the button, the Archivo &gt; Aceptar menu item and
    ''' that command's Ctrl+N gesture all arrive here. Enter does too, since the button is
    ''' IsDefault.
    ''' </summary>
    Private Sub BotonAceptarCommandBinding_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        'Codigo que se ejecuta al lanzar el evento 'click' sobre el boton
        AccionBotonAceptar()
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub


    ''' <summary>
    ''' El boton 'Aceptar' solo  se puede presionar si los datos de entrada no son NULOS
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BotonAceptarCommandBinding_CanExecute(sender As Object,
                                             e As CanExecuteRoutedEventArgs)
        'el boton 'ButtonAceptar' se activa si los tres cuadros de texto tienen datos

        If String.IsNullOrWhiteSpace(ControlOpenFolderParaExplorar.ZText) _
            OrElse String.IsNullOrWhiteSpace(ControlOpenFolderParaGuardarResultados.ZText) _
            OrElse String.IsNullOrWhiteSpace(ControlTextBoxSoloNombreFichero.ZText) Then
            'Deshabilitar el boton 'ButtonAceptar'
            e.CanExecute = False
        Else
            'habilitar el boton 'ButtonAceptar'
            e.CanExecute = True
        End If
        'marcamos que el evento se ha completado completamente 
        e.Handled = True
    End Sub


    Private Sub BotonCancelarCommandBinding_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        'Codigo que se ejecuta al lanzar el evento 'click' sobre el boton
        AccionBotonCancelar()
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub

    Private Sub BotonCancelarCommandBinding_CanExecute(sender As Object,
                    e As CanExecuteRoutedEventArgs)
        ' Cancelar is always available, even with empty fields.
        e.CanExecute = True
        'marcamos que el evento se ha completado completamente 
        e.Handled = True
    End Sub

#End Region

#Region "Menu principal"
    ''' <summary>
    ''' Reached through ApplicationCommands.Help, which also carries the F1 gesture.
    ''' </summary>
    Private Sub MenuAyudaContenidosCmd_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        'Codigo que se ejecuta al lanzar el evento 'click' sobre el MenuAyuda-Contenidos
        AccionMenuAyudaContenidos()
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub

#End Region

    Private Sub ControlOpenFolderParaExplorar_ZTextChanged(sender As Object, e As TextChangedEventArgs) _
                Handles ControlOpenFolderParaExplorar.ZTextChanged
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub

    Private Sub ControlOpenFolderParaGuardarResultados_ZTextChanged(sender As Object, e As TextChangedEventArgs) _
                            Handles ControlOpenFolderParaGuardarResultados.ZTextChanged

        If Not String.IsNullOrWhiteSpace(ControlOpenFolderParaGuardarResultados.ZText) Then
            Dim Ahora As DateTime
            Ahora = DateTime.Now
            'Ruta y carpeta
            Dim Ruta As String
            Dim CarpetaUltima As String
            Dim Extension As String
            Ruta = ControlOpenFolderParaGuardarResultados.ZText
            CarpetaUltima = UtilDirectorios.RutaExtraerLaUltimaCarpeta(ControlOpenFolderParaGuardarResultados.ZText)
            ' Builds a name of the form yyyy-MM-dd_<last folder>, with the year padded to four
            ' digits and the month and day to two. A results folder ending in Fotos proposes a
            ' name like yyyy-MM-dd_Fotos.
            CarpetaUltima = String.Format("{0,4:0000}-{1,2:00}-{2,2:00}_{3}", Ahora.Year, Ahora.Month, Ahora.Day, CarpetaUltima)
            Extension = ".txt"

            ' Each change of the results folder replaces whatever name the user had typed.
            Me.ControlTextBoxSoloNombreFichero.ZText = CarpetaUltima
            ' The folder text and the name are joined with no separator added, so the results
            ' folder must end in a path separator for the file to land inside it: C:\Res\ plus
            ' lista plus .txt gives C:\Res\lista.txt.
            Me.ControlTextBoxNombreFinalFicheroGenerado.ZText = String.Format("{0}{1}{2}", Ruta, Me.ControlTextBoxSoloNombreFichero.ZText, Extension)
        End If
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub


    Private Sub ControlTextBoxSoloNombreFichero_ZValueChanged(sender As Object, e As RoutedEventArgs) _
                Handles ControlTextBoxSoloNombreFichero.ZValueChanged

        If Not String.IsNullOrWhiteSpace(ControlOpenFolderParaGuardarResultados.ZText) Then
            'Ruta y carpeta
            Dim Ruta As String
            Dim Nombre As String
            Dim Extension As String
            Ruta = ControlOpenFolderParaGuardarResultados.ZText
            Nombre = ControlTextBoxSoloNombreFichero.ZText
            Extension = ".txt"

            ' Keeps the full name in step with edits to the name box. The .txt extension is always
            ' appended, so a name typed as lista.txt becomes lista.txt.txt.
            Me.ControlTextBoxNombreFinalFicheroGenerado.ZText = String.Format("{0}{1}{2}", Ruta, Nombre, Extension)
        End If
        'Todo Ok efectuado este evento
        e.Handled = True
    End Sub

#Region "Code Behind"

    Private Sub AccionBotonAceptar()
        ' The listing task runs first. If it throws, DialogResult is never set and the window
        ' stays open.
        TareaDelBotonAceptar()
        ' Setting DialogResult is only valid on a window opened with ShowDialog, so this dialog
        ' must be shown modally.
        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub AccionBotonCancelar()
        Me.DialogResult = False
        Me.Close()
    End Sub

    Private Sub AccionMenuAyudaContenidos()
        'Submuestra el mensaje en pantalla, por si quieren capturarlo en ciertos casos
        MostrarMensajeError()
    End Sub

    ''' <summary>
    ''' Returns the shown text so a caller can reuse it. The MessageBox result is not used.
    ''' </summary>
    Private Function MostrarMensajeError() As String
        Dim MensajeAmostrar As String
        Dim TituloBoxMensaje As String
        Dim Buttons As MessageBoxButton
        Dim icon As MessageBoxImage
        Dim DefaultResult As MessageBoxResult
        Dim Options As MessageBoxOptions

        TituloBoxMensaje = "Ayuda - Contenidos"
        'Componer el mensaje
        Using MensajeError As New StringWriter
            MensajeError.WriteLine("DESCRIPCION  : ")
            MensajeError.WriteLine("De momento, no existe una ayuda especifica")
            MensajeError.WriteLine("para esta ventana de dialogo.")
            'Especificar la descripción para terminar el mensaje
            MensajeError.WriteLine("/Eof")
            MensajeError.Flush()
            MensajeAmostrar = MensajeError.ToString
        End Using
        'MessageBox.tipos
        Buttons = MessageBoxButton.OK
        icon = MessageBoxImage.Information
        DefaultResult = MessageBoxResult.OK
        Options = MessageBoxOptions.None
        MessageBox.Show(MensajeAmostrar, TituloBoxMensaje, Buttons, icon, DefaultResult, Options)
        Return MensajeAmostrar
    End Function

#End Region

    Private Sub TareaDelBotonAceptar()

        Dim CadenaDirectorioExplorar As String = ControlOpenFolderParaExplorar.ZText
        'Se crea un fichero "bat" que se lanza para obtener el listado
        Dim Resultado As NombreDeFichero2020 = New NombreDeFichero2020(ControlTextBoxNombreFinalFicheroGenerado.ZText)
        ' The script sits beside the listing with the same base name: C:\Res\lista.txt gives
        ' C:\Res\lista.bat.
        Dim NombreBat As String = UtilExtension.CambiarLaExtension(Resultado.FullName, "bat")
        Dim NombreDeFicheroBat As NombreDeFichero2020 = New NombreDeFichero2020(NombreBat)
        Dim NombreFicheroDirSoloRuta As String
        Dim NombreFicheroDirSoloNombreSinExtension As String
        Dim NombreFicheroDirSoloExtension As String
        Dim NombreFicheroDir As String
        Dim NombreFicheroDirTree As String
        Dim proceso As String

        'Carga los datos para rellenar el fichero 'bat' que genera el fichero dir/tree
        NombreFicheroDirSoloRuta = Resultado.Ruta
        NombreFicheroDirSoloNombreSinExtension = Resultado.GetFileNameWithoutExtension
        NombreFicheroDirSoloExtension = Resultado.Extension

        ' Rebuilds the full name from its parts, so it names the same file as the name box.
        NombreFicheroDir = Path.Combine(NombreFicheroDirSoloRuta, NombreFicheroDirSoloNombreSinExtension &
                                    NombreFicheroDirSoloExtension)

        ' The tree listing adds Tree to the base name: lista.txt gives listaTree.txt in the same
        ' folder.
        NombreFicheroDirTree = Path.Combine(NombreFicheroDirSoloRuta, NombreFicheroDirSoloNombreSinExtension &
                                            "Tree" & NombreFicheroDirSoloExtension)

        Dim NombreFicheroDirNombreDeFichero As NombreDeFichero2020 = New NombreDeFichero2020(NombreFicheroDir)

        Dim NombreFicheroDirTreeNombreDeFichero As NombreDeFichero2020 = New NombreDeFichero2020(NombreFicheroDirTree)

        'PRIMERO CARGO LOS DATOS DL PROCESO QUE EJECUTA EL FICHERO BAT
        'Rellenar el proceso del fichero BAT: ejecuta listado DIR y Listado TREE
        'En las siguiente capturas se muestra el resultado que genera la instruccion
        'TREE /A
        '|   carpeta1
        '|       nombrefichero.txt
        '|           otrofichero.txt
        '|       carpeta2
        '\---carpeta2.1
        '|   nombrefichero.txt
        '\       otrofichero.txt
        Using FicheroBat As New StringWriter
            FicheroBat.Write("")
            FicheroBat.WriteLine("ECHO off")
            FicheroBat.WriteLine("REM -----------------------------------------------")
            ' The "F" pattern writes the full date and time in the current culture's format.
            FicheroBat.WriteLine("REM Fecha local de generacion de este fichero [{0}]", DateTime.Now.ToString("F"))
            FicheroBat.WriteLine("REM Proceso que realiza:")
            FicheroBat.WriteLine("REM Genera dos listados de los ficheros  contenidos en el")
            FicheroBat.WriteLine("REM el directorio [{0}] y de forma recursiva en sus subdirectorios", CadenaDirectorioExplorar)
            FicheroBat.WriteLine("REM -----------------------------------------------")

            FicheroBat.WriteLine("REM Instruccion dir [<path>] /B/OG/On/S/Q ")
            FicheroBat.WriteLine("REM Ayuda en : https://docs.microsoft.com/es-es/windows-server/administration/windows-commands/dir ")
            FicheroBat.WriteLine("REM Parametros")
            FicheroBat.WriteLine("REM /b" & vbTab & "Muestra una lista completa de directorios y archivos, sin informacion adicional.")
            FicheroBat.WriteLine("REM /o [[:] <sortorder> ]" & vbTab & "Ordena la salida segun SortOrder, que puede ser cualquier combinacion de los valores siguientes:")
            FicheroBat.WriteLine("REM        n -alfabeticamente por nombre")
            FicheroBat.WriteLine("REM        g -grupos directorios primero")
            FicheroBat.WriteLine("REM /s" & vbTab & "Muestra todas las apariciones del nombre de archivo especificado en el directorio especificado y en todos los subdirectorios.")
            FicheroBat.WriteLine("REM /q" & vbTab & "Muestra informacion de propiedad del archivo.")
            FicheroBat.WriteLine("REM ")
            FicheroBat.WriteLine("REM ")
            FicheroBat.WriteLine("REM Instruccion tree [<path>] /A /F")
            FicheroBat.WriteLine("REM Ayuda en : https://docs.microsoft.com/es-es/windows-server/administration/windows-commands/tree")
            FicheroBat.WriteLine("REM Parametros")
            FicheroBat.WriteLine("REM /a" & vbTab & "Especifica que se usen caracteres de texto en lugar de caracteres graficos para mostrar las lineas que vinculan subdirectorios.")
            FicheroBat.WriteLine("REM /f" & vbTab & "Muestra los nombres de los archivos de cada directorio.")
            FicheroBat.WriteLine("REM ")
            FicheroBat.WriteLine("REM -----------------------------------------------")
            FicheroBat.WriteLine("ECHO Directorio inicial: ""{0}""", CadenaDirectorioExplorar)
            FicheroBat.WriteLine("REM   A) listado obtenido con la instrucción dir  [{0}]", NombreFicheroDirNombreDeFichero.FullName)
            FicheroBat.WriteLine("REM   B) listado obtenido con la instrucción Tree [{0}]", NombreFicheroDirTreeNombreDeFichero.FullName)
            FicheroBat.WriteLine("REM -----------------------------------------------")
            FicheroBat.WriteLine("REM ")

            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO ............................................................")
            FicheroBat.WriteLine("ECHO Creacion de un fichero de texto conteniendo una lista de ficheros")
            FicheroBat.WriteLine("ECHO Directorio inicial: ""{0}""", CadenaDirectorioExplorar)
            FicheroBat.WriteLine("ECHO ............................................................")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO  A) Generando listado con instruccion dir")
            FicheroBat.WriteLine("ECHO  -Espera a que termine")
            ' The paths are quoted so folders with spaces work, and > replaces any listing already
            ' there.
            FicheroBat.WriteLine("DIR ""{0}"" /B/OG/ON/S/Q >""{1}""", CadenaDirectorioExplorar, NombreFicheroDirNombreDeFichero.FullName)
            FicheroBat.WriteLine("ECHO  - Completado")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO B) Generando listado con instruccion tree")
            FicheroBat.WriteLine("ECHO - Espera a que termine")
            FicheroBat.WriteLine("TREE ""{0}"" /A /F >""{1}""", CadenaDirectorioExplorar, NombreFicheroDirTreeNombreDeFichero.FullName)
            FicheroBat.WriteLine("ECHO - Completado")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO .")
            FicheroBat.WriteLine("ECHO  Proceso terminado")
            FicheroBat.WriteLine("ECHO .")
            ' pause keeps the console open until a key is pressed, so the user sees the completion
            ' lines before EXIT closes it.
            FicheroBat.WriteLine("pause")
            FicheroBat.WriteLine("ECHO on")

            FicheroBat.WriteLine("EXIT")

            FicheroBat.Flush()
            proceso = FicheroBat.ToString
        End Using

        'SEGUNDO: GRABAR EL PROCESO EN EL FICHERO BAT PARA QUE LO LEA
        'Y GENERE EL FICHERO CON LOS DATOS DE DIRECTORIO A EXPLORAR
        'Crearemos un fichero de texto (.bat) un fichero "borrable"
        Using EjecutarFichero As New FileSaveTxtCqs2021(NombreDeFicheroBat.NombreFicheroFileInfo)
            'La codificacion es la OEM de la consola, la que lee cmd, para no perder las tildes ni la ñ
            EjecutarFichero.Codificacion = System.Text.Encoding.GetEncoding(Globalization.CultureInfo.CurrentCulture.TextInfo.OEMCodePage)
            EjecutarFichero.TextoQueSeGrabaEnDisco = proceso

            EjecutarFichero.ExecuteTrabajo()


        End Using


        WpfLanzarLink.TryDobleClick(NombreDeFicheroBat.FullName)

        ' Callers get the dir listing path; the Tree file lies beside it under the name built
        ' above.
        Me.campoNombreFicheroParaGrabarLaListaObtenida = NombreFicheroDirNombreDeFichero


    End Sub

End Class
