' Help window for the directory dialog: it shows a fixed explanatory text, can be dragged from any
' point, closes on right-click or the close command, and keeps its geometry, topmost flag, window
' state and font-size slider between runs. Initialization fills the text and then reads the saved
' settings from an INI file, and closing writes them back. Both INI methods name the file after
' the running module without its extension and use the class name as the section, so reads and
' writes use the same entries. An INI failure is rethrown as a new exception that wraps the
' original.
Imports System
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input

Public Class WindowsEscojeDirectorioDialogAyudaContenidos

#Region "Generar el contenido del la ayuda"

    ''' <summary>
    ''' Generar el texto del mensaje de la ayuda
    ''' </summary>
    Protected Friend ReadOnly Property GenerarTextoContenidos As String

        Get

            Using ZStringWriter As New System.IO.StringWriter

                ZStringWriter.WriteLine(" ******************************************")
                ZStringWriter.WriteLine(" **   Herramienta     BusquedasIneitor   ** ")
                ZStringWriter.WriteLine(" ******************************************")
                ZStringWriter.WriteLine("")
                ZStringWriter.WriteLine("Esta pantalla de dialogo es la que se encarga de generar el fichero de texto con los nombres de fichero completo.")
                ZStringWriter.WriteLine("")
                ZStringWriter.WriteLine("Para ello se pide un directorio, que sera le directorio padre del que se buscaran de forma recursiva (incluyendo los subdirectorios), todos los ficheros  para generar la lista .")
                ZStringWriter.WriteLine("")
                ZStringWriter.WriteLine("En segundo lugar, se pide el nombre de fichero con el que se guardará la lista obtenida.")
                ZStringWriter.WriteLine("")

                ZStringWriter.Flush()

                Return ZStringWriter.ToString

            End Using

        End Get

    End Property

#End Region

#Region "Comandos y Metodos de la ventana"

    Private Sub CloseCommandBinding_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)
        AccionCerrarVentana()
    End Sub

    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub

    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

#End Region

#Region "Para poder mover la ventana sin tener el foco el control en el Grid del 'Title'"

    ''' <summary>
    ''' Permitir mover la ventana pulsando sobre cualquier parte dentro la misma
    ''' </summary>
    Private Sub Window_MouseDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        ' Only the left button starts DragMove, which needs that button held down; a right press
        ' closes the window through Window_MouseRightButtonDown instead.
        If e.ChangedButton = MouseButton.Left Then
            DragMove()
        End If
    End Sub

    ''' <summary>
    ''' Boton derecho, cerrar la ventana
    ''' </summary>
    Private Sub Window_MouseRightButtonDown(ByVal sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

        AccionCerrarVentana()

    End Sub

#End Region

#Region " Llamada a las inicializaciones "

    ''' <summary>
    ''' Inicializar los campos del Formulario
    ''' </summary>
    Private Sub Window_Initialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Initialized

        ' The help text is set before the INI values are applied, so an INI error escapes this
        ' handler with the text already filled in.
        Me.InicializacionCamposFormulario()

        Me.LeerDatosVentanaDeIni()
    End Sub

    Private Sub InicializacionCamposFormulario()

        Me.textBoxContenidos.Text = GenerarTextoContenidos
    End Sub

    ''' <summary>
    ''' Leer los datos necesarios para la pantalla del Fichero INI
    ''' </summary>
    Private Sub LeerDatosVentanaDeIni()

        Try


            ' For a module named App.exe the INI name becomes App; GuardarDatosVentanaEnIni
            ' derives the same name and section, so saved values are found again here.
            Dim zNombreFichIni As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name)
            Dim zSectionIni As String = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name

            Using zIniFile As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(zNombreFichIni)

                ' A missing entry reads as 0, so geometry is restored only after a save with a
                ' positive Left; for example, Left 120 restores position and size, while Left 0 or
                ' a negative value keeps the size and position from the markup.
                If zIniFile.GetDouble(zSectionIni, "Left", 0) > 0 Then

                    ' When the window is centred on its owner the saved position is skipped so
                    ' centring wins, but the saved size still applies.
                    If Not Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner Then
                        Me.Left = zIniFile.GetDouble(zSectionIni, "Left", 0)
                        Me.Top = zIniFile.GetDouble(zSectionIni, "Top", 0)
                    End If

                    Me.Width = zIniFile.GetDouble(zSectionIni, "Width", 0)
                    Me.Height = zIniFile.GetDouble(zSectionIni, "Height", 0)

                End If

                Me.Topmost = zIniFile.GetBoolean(zSectionIni, "Topmost", False)
                ' The state is stored as its integer value and cast back here, with Normal as the
                ' default when the entry is absent.
                Me.WindowState = CType(zIniFile.GetInt32(zSectionIni, "WindowState", WindowState.Normal), System.Windows.WindowState)

                ' The slider falls back to 10 when no value was saved.
                Me.sliderFontSize.Value = zIniFile.GetDouble(zSectionIni, "sliderFontSize", 10)

            End Using


        Catch ex As Exception

            Using zSW As New System.IO.StringWriter

                zSW.WriteLine("---")
                zSW.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                zSW.WriteLine(ex.Message)
                zSW.WriteLine(" /Eof")

                zSW.Flush()

                ' The original exception becomes InnerException, and its message is placed between
                ' a "---" line and a " /Eof" line.
                Throw New Exception(zSW.ToString, ex)
            End Using

        End Try

    End Sub

    ''' <summary>
    ''' Grabar los datos necesarios para la pantalla del Fichero INI
    ''' </summary>
    Private Sub GuardarDatosVentanaEnIni()

        Try

            Dim zNombreFichIni As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name)
            Dim zSectionIni As String = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name

            Using zIniFile As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(zNombreFichIni)


                ' While maximized or minimized, RestoreBounds holds the normal-state rectangle, so
                ' the saved geometry is the one the window returns to rather than the maximized
                ' one.
                If Me.WindowState = Windows.WindowState.Normal Then

                    zIniFile.WriteValue(zSectionIni, "Left", Me.Left)
                    zIniFile.WriteValue(zSectionIni, "Top", Me.Top)
                    zIniFile.WriteValue(zSectionIni, "Width", Me.Width)
                    zIniFile.WriteValue(zSectionIni, "Height", Me.Height)

                Else

                    zIniFile.WriteValue(zSectionIni, "Left", Me.RestoreBounds.Left)
                    zIniFile.WriteValue(zSectionIni, "Top", Me.RestoreBounds.Top)
                    zIniFile.WriteValue(zSectionIni, "Width", Me.RestoreBounds.Width)
                    zIniFile.WriteValue(zSectionIni, "Height", Me.RestoreBounds.Height)

                End If

                zIniFile.WriteValue(zSectionIni, "Topmost", Me.Topmost)
                ' Written as an integer string so the GetInt32 read in LeerDatosVentanaDeIni can
                ' cast it back to a WindowState.
                zIniFile.WriteValue(zSectionIni, "WindowState", CInt(Me.WindowState).ToString)

                zIniFile.WriteValue(zSectionIni, "sliderFontSize", sliderFontSize.Value)

                zIniFile.Flush()

            End Using

        Catch ex As Exception

            Using zSW As New System.IO.StringWriter

                zSW.WriteLine("---")
                zSW.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                zSW.WriteLine(ex.Message)
                zSW.WriteLine(" /Eof")

                zSW.Flush()

                Throw New Exception(zSW.ToString, ex)
            End Using

        End Try

    End Sub

    ''' <summary>
    ''' Closing is raised for every call to Close, so settings are saved whether the window closes
    ''' by command, by right-click or from the title bar.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        GuardarDatosVentanaEnIni()

    End Sub

#End Region

End Class
