' Stores this WPF window's bounds, topmost flag and state in an INI file and restores them.
' Reading happens on Initialized and writing on Closing. Both use a file named after the running
' module without its extension and a section named after the class. Either step, on failure,
' throws a new exception carrying a formatted report and the original error as inner exception.
' Close command, right-click and left-drag handlers complete the window's behaviour.
Imports System.ComponentModel
Imports System.IO
Imports System.Globalization
Imports System.Runtime.CompilerServices

Public Class WindowAyudaSiHaySoporteTecnico

#Region "Const. Nombres de campos del fichero *.ini y su programa *.exe .config "
    ''' <summary>
    ''' Inicializar Ventana 
    ''' </summary>
    Private Const WIN_LEFT As String = "Left"
    ''' <summary>
    ''' Reading and writing both depend on these key names; changing one leaves the earlier stored
    ''' value unread.
    ''' </summary>
    Private Const WIN_TOP As String = "Top"
    Private Const WIN_WIDTH As String = "Width"
    Private Const WIN_HEIGHT As String = "Height"
    Private Const WIN_TOP_MOST As String = "TopMost"
    Private Const WIN_WINDOW_STATE As String = "WindowState"
#End Region
#Region "Inicializacion Ventana"
    ''' <summary>
    ''' Initialized occurs during construction, before the window appears, so saved bounds are in
    ''' place at first display.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        'Comprobaciones previas.

        InicializacionCamposFormulario()

        ' Lectura del archivo INI
        Call LeerDatosVentanaDeIni()

    End Sub
    ''' <summary>
    ''' Saving happens on every close; an exception from it is not caught here and leaves the
    ''' handler.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call GuardarDatosVentanaEnIni()
    End Sub
    Private Sub InicializacionCamposFormulario()

    End Sub
#End Region
#Region "Lectura y Guardar Datos"
    Private Sub LeerDatosVentanaDeIni()

        Try


            ' With the extension stripped, a module "App.exe" gives "App", so all windows using
            ' this scheme in one module write to the same file.
            Dim nombreFichero As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name) 'Esto indicará el nombre de nuestro proyecto

            Dim nombreSeccion As String

            ' The section is the class name, so each window's keys stay separate inside the shared
            ' file.
            nombreSeccion = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name

            Using ventana_ini As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(nombreFichero)

                ' A Left of 0 or below, or no key at all (default 0), is read as nothing saved, so
                ' width and height also keep their XAML values.
                If ventana_ini.GetDouble(nombreSeccion, WIN_LEFT, 0) > 0 Then
                    ' With CenterOwner, the stored position is ignored and only the size is
                    ' applied.
                    If WindowStartupLocation <> System.Windows.WindowStartupLocation.CenterOwner Then
                        Me.Left = ventana_ini.GetDouble(nombreSeccion, WIN_LEFT, 0)
                        Me.Top = ventana_ini.GetDouble(nombreSeccion, WIN_TOP, 0)
                    End If
                    Me.Width = ventana_ini.GetDouble(nombreSeccion, WIN_WIDTH, 0)
                    Me.Height = ventana_ini.GetDouble(nombreSeccion, WIN_HEIGHT, 0)
                End If

                Me.Topmost = ventana_ini.GetBoolean(nombreSeccion, WIN_TOP_MOST, False)
                ' The integer converts to the WPF enum: 0 Normal, 1 Minimized, 2 Maximized, so a
                ' saved 1 reopens the window minimized.
                Me.WindowState = ventana_ini.GetInt32(nombreSeccion, WIN_WINDOW_STATE, WindowState.Normal)

            End Using
        Catch ex As Exception

            Dim MsgDeErrorAlUsuario As String

            ' En caso de error, dejaremos el 'throw' que saca el msg de error al usuario.

            Using sr As New StringWriter(CultureInfo.CurrentCulture)
                sr.WriteLine("----")
                ' The label is padded to 16 characters, left-aligned, so the values line up.
                sr.WriteLine("{0,-16} [{1}]", "Fecha local ", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))

                sr.WriteLine("ERROR {0} > {1} > {2}",
                             System.Reflection.MethodBase.GetCurrentMethod().Module.Name,
                             System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name,
                             System.Reflection.MethodBase.GetCurrentMethod().Name)

                sr.WriteLine("Problemas durante el proceso de Lectura de datos de 'INI' ")
                sr.WriteLine("----")
                sr.WriteLine("Mensaje de error del sistema:")

                If ex Is Nothing Then
                    sr.WriteLine("Problema, el valor de la excepción recibida es Null")
                Else
                    If ex.GetType() Is Nothing Then
                        sr.WriteLine("Problema, el valor de la excepción [ex.GetType] recibida es Null")
                    Else
                        sr.WriteLine("GetType: [{0}]", ex.GetType().ToString())
                    End If

                    sr.WriteLine("Message: [{0}]", ex.Message)
                End If

                sr.WriteLine("/ Eof")
                sr.Flush()

                MsgDeErrorAlUsuario = sr.ToString()

            End Using

            ' Wrapping keeps the original exception as InnerException, with its type and stack
            ' trace.
            Throw New Exception(MsgDeErrorAlUsuario, ex)

        End Try
    End Sub
    Private Sub GuardarDatosVentanaEnIni()

        Try


            Dim nombreFichero As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name) 'Esto indicará el nombre de nuestro proyecto

            Dim nombreSeccion As String

            nombreSeccion = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name

            Using ventana_ini As New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(nombreFichero)

                ' Outside Normal state the live bounds are not the restorable ones, so
                ' RestoreBounds is saved instead; a maximized window saves its normal rectangle,
                ' e.g. 100,100,800,600, rather than the full-screen one.
                If Me.WindowState = System.Windows.WindowState.Normal Then
                    ventana_ini.WriteValue(nombreSeccion, WIN_LEFT, Me.Left)
                    ventana_ini.WriteValue(nombreSeccion, WIN_TOP, Me.Top)
                    ventana_ini.WriteValue(nombreSeccion, WIN_WIDTH, Me.Width)
                    ventana_ini.WriteValue(nombreSeccion, WIN_HEIGHT, Me.Height)
                Else
                    ventana_ini.WriteValue(nombreSeccion, WIN_LEFT, Me.RestoreBounds.Left)
                    ventana_ini.WriteValue(nombreSeccion, WIN_TOP, Me.RestoreBounds.Top)
                    ventana_ini.WriteValue(nombreSeccion, WIN_WIDTH, Me.RestoreBounds.Width)
                    ventana_ini.WriteValue(nombreSeccion, WIN_HEIGHT, Me.RestoreBounds.Height)
                End If
                ventana_ini.WriteValue(nombreSeccion, WIN_TOP_MOST, Me.Topmost)
                ' Written as integer text, matching the GetInt32 read.
                ventana_ini.WriteValue(nombreSeccion, WIN_WINDOW_STATE, CInt(Me.WindowState).ToString())
                ' Flush is called before the Using block disposes the file object, so a write
                ' failure is reported inside the Try.
                ventana_ini.Flush()
            End Using
        Catch ex As Exception

            Dim MsgDeErrorAlUsuario As String

            ' En caso de error, dejaremos el 'throw' que saca el msg de error al usuario.

            Using sr As New StringWriter(CultureInfo.CurrentCulture)
                sr.WriteLine("----")
                sr.WriteLine("{0,-16} [{1}]", "Fecha local ", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))

                sr.WriteLine("ERROR {0} > {1} > {2}",
                             System.Reflection.MethodBase.GetCurrentMethod().Module.Name,
                             System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name,
                             System.Reflection.MethodBase.GetCurrentMethod().Name)

                sr.WriteLine("Problemas durante el proceso de escritura de datos de 'INI' ")
                sr.WriteLine("----")
                sr.WriteLine("Mensaje de error del sistema:")

                If ex Is Nothing Then
                    sr.WriteLine("Problema, el valor de la excepción recibida es Null")
                Else
                    If ex.GetType() Is Nothing Then
                        sr.WriteLine("Problema, el valor de la excepción [ex.GetType] recibida es Null")
                    Else
                        sr.WriteLine("GetType: [{0}]", ex.GetType().ToString())
                    End If

                    sr.WriteLine("Message: [{0}]", ex.Message)
                End If

                sr.WriteLine("/ Eof")
                sr.Flush()

                MsgDeErrorAlUsuario = sr.ToString()

            End Using

            Throw New Exception(MsgDeErrorAlUsuario, ex)

        End Try
    End Sub
#End Region
#Region "Botones para los XAML"
    ''' <summary>
    ''' Wired from the XAML command binding, since these handlers have no Handles clause.
    ''' </summary>
    Private Sub CloseCommandBinding_Executed(sender As Object, e As System.Windows.Input.ExecutedRoutedEventArgs)
        Call AccionCerrarVentana()
    End Sub
    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As System.Windows.Input.CanExecuteRoutedEventArgs)
        ' The close command is never disabled.
        e.CanExecute = True
    End Sub
    Private Sub AccionCerrarVentana()

        Me.Close()

    End Sub
    Private Sub Window_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)
        ' DragMove requires the left button to be down, otherwise it throws, hence the check.
        If e.ChangedButton = System.Windows.Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub
    ''' <summary>
    ''' Right-clicking closes the window, which fires Closing and saves its layout.
    ''' </summary>
    Private Sub Window_MouseRightButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
        AccionCerrarVentana()
    End Sub
#End Region

End Class
