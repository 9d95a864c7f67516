' A help window that fills a text box with the application description and remembers its placement
' between runs. On Initialized it first fills the text, then reads position, size, topmost flag,
' window state and font slider value from an INI file. On Closing it writes the same values back.
' Both methods derive the INI file name from the running module and the section from the class
' name, so they always address the same entries.
Imports System.ComponentModel



Class WindowAyudaContenidos
#If DEBUG Then
#Const OPTION_NLOG_CONFIGURATION = ""
#Const ENABLE_NLOG_IN_ALLS = 1
#Const DISABLE_ALL_NLOG = 0
#End If
#Const ENABLE_CONTRACT = 1

    '---
    Private Const CLAVE_LEFT As String = "Left"
    ''' <summary>
    ''' Key names shared by LeerDatosVentanaDeIni and GuardarDatosVentanaEnIni; renaming one leaves
    ''' values already stored under the old name unread.
    ''' </summary>
    Private Const CLAVE_TOP As String = "Top"
    Private Const CLAVE_WIDTH As String = "Width"
    Private Const CLAVE_HEIGHT As String = "Height"
    Private Const CLAVE_TOP_MOST As String = "TopMost"
    Private Const CLAVE_WINDOW_STATE As String = "WindowState"
    '---

    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        ' Runs once per window during Initialized, so the stored placement is applied before the
        ' window is first shown.
        InicializacionCamposFormulario()

        '---
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' Every close path (close command, right click, system close) passes through here, so
    ''' placement is saved however the window is dismissed; an exception from saving propagates out
    ''' of this handler.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        '---
        GuardarDatosVentanaEnIni()
    End Sub

    Private Sub InicializacionCamposFormulario()
        'Rellenar los campos con el texto de la ayuda

        textBoxContenidos.Text = GenerarTextoContenidos

    End Sub

#Region "Gestión de archivos INI para guardar la ubicación y el tamaño de la ventana"
    Private Sub LeerDatosVentanaDeIni()
        Try

            ' Module.Name is the module's file name, e.g. "App.exe" gives "App". Every window in
            ' the module shares that INI file and is separated only by the section, here
            ' "WindowAyudaContenidos".
            Dim nombreFichero_SinExtension As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod.Module.Name)
            Dim nombreSeccion As String = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name

            'Utilizamos el archivo INI a través de la DLL.
            Using Ini = New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(nombreFichero_SinExtension)

                ' A stored Left of 0 (the default when the key is missing) is taken as "never
                ' saved", so on a first run the XAML size and position are kept.
                If Ini.GetDouble(nombreSeccion, CLAVE_LEFT, 0) > 0 Then
                    ' With CenterOwner the centred position is kept, but the stored Width and
                    ' Height are still applied below.
                    If Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner Then
                        'No pisamos el valor 'Left' y 'Top' porque hemos arrancado automáticamente con los datos del 'Owner'.
                    Else
                        Me.Left = Ini.GetDouble(nombreSeccion, CLAVE_LEFT, 0)
                        Me.Top = Ini.GetDouble(nombreSeccion, CLAVE_TOP, 0)
                    End If

                    Me.Width = Ini.GetDouble(nombreSeccion, CLAVE_WIDTH, 0)
                    Me.Height = Ini.GetDouble(nombreSeccion, CLAVE_HEIGHT, 0)
                End If
                ' Topmost and WindowState are read even when no placement was stored, falling back
                ' to False and Normal.
                Me.Topmost = Ini.GetBoolean(nombreSeccion, CLAVE_TOP_MOST, False)
                ' The stored integer is the one GuardarDatosVentanaEnIni writes with CInt, e.g.
                ' "2" restores Maximized.
                Me.WindowState = Ini.GetInt32(nombreSeccion, CLAVE_WINDOW_STATE, WindowState.Normal)
                ' Key literal and default 10 must stay in step with the matching WriteValue in
                ' GuardarDatosVentanaEnIni.
                Me.sliderFontSize.Value = Ini.GetInt32(nombreSeccion, "SliderFontSizeValue", 10)

            End Using

        Catch ex As Exception
            'Se ha producido un Error .
            Using ficheroTextoSalida As New IO.StringWriter
                ' Any read failure is rethrown with a framed message and the original kept as
                ' InnerException, so it escapes Window_Initialized.
                ficheroTextoSalida.WriteLine("---")
                ficheroTextoSalida.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                ficheroTextoSalida.WriteLine(ex.Message)
                ficheroTextoSalida.WriteLine(" /Eof")
                ficheroTextoSalida.Flush()
                Throw New Exception(ficheroTextoSalida.ToString(), ex)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()
        Try

            Dim nombreFichero_SinExtension As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod.Module.Name)
            Dim nombreSeccion As String = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name

            'Utilizamos el archivo INI a través de la DLL.
            Using Ini = New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(nombreFichero_SinExtension)

                ' Left, Top, Width and Height are only the normal-state rectangle while the window
                ' is Normal. Otherwise RestoreBounds supplies it. A maximized window whose normal
                ' size was 800x600 therefore stores 800x600 plus WindowState 2, and the next run
                ' restores that size and then maximizes.
                If Me.WindowState = Windows.WindowState.Normal Then
                    Ini.WriteValue(nombreSeccion, CLAVE_LEFT, Me.Left)
                    Ini.WriteValue(nombreSeccion, CLAVE_TOP, Me.Top)
                    Ini.WriteValue(nombreSeccion, CLAVE_WIDTH, Me.Width)
                    Ini.WriteValue(nombreSeccion, CLAVE_HEIGHT, Me.Height)
                Else
                    Ini.WriteValue(nombreSeccion, CLAVE_LEFT, Me.RestoreBounds.Left)
                    Ini.WriteValue(nombreSeccion, CLAVE_TOP, Me.RestoreBounds.Top)
                    Ini.WriteValue(nombreSeccion, CLAVE_WIDTH, Me.RestoreBounds.Width)
                    Ini.WriteValue(nombreSeccion, CLAVE_HEIGHT, Me.RestoreBounds.Height)
                End If
                Ini.WriteValue(nombreSeccion, CLAVE_TOP_MOST, Me.Topmost)
                ' Stored as the enum's integer text so GetInt32 can read it back.
                Ini.WriteValue(nombreSeccion, CLAVE_WINDOW_STATE, CInt(Me.WindowState).ToString)
                Ini.WriteValue(nombreSeccion, "SliderFontSizeValue", Me.sliderFontSize.Value)
                Ini.Flush()

            End Using
        Catch ex As Exception
            'Se ha producido un Error .
            Using ficheroTextoSalida As New IO.StringWriter
                ficheroTextoSalida.WriteLine("---")
                ficheroTextoSalida.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                ficheroTextoSalida.WriteLine(ex.Message)
                ficheroTextoSalida.WriteLine(" /Eof")
                ficheroTextoSalida.Flush()
                Throw New Exception(ficheroTextoSalida.ToString(), ex)
            End Using
        End Try
    End Sub
#End Region

    Private Sub CloseCommandBinding_Executed(sender As Object, e As Input.ExecutedRoutedEventArgs)
        AccionCerrarVentana()

    End Sub
    ''' <summary>
    ''' Always enabled, so the close command never greys out.
    ''' </summary>
    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub


    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

    ''' <summary>
    ''' DragMove requires the left button to be down, which this check guarantees.
    ''' </summary>
    Private Sub Window_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        If e.ChangedButton = Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub

    ''' <summary>
    ''' A right click anywhere on the window closes it, which also triggers the save in
    ''' Window_Closing.
    ''' </summary>
    Private Sub Window_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
        AccionCerrarVentana()

    End Sub

    ''' <summary>
    ''' Creates a new TextoDescripcionAplicacion on each read; Protected Friend lets other code in
    ''' the assembly fetch the same text.
    ''' </summary>
    Protected Friend ReadOnly Property GenerarTextoContenidos As String
        Get
            Dim objetoTexto As New Util.Menus.TextoDescripcionAplicacion
            Return objetoTexto.GetDescripcion
        End Get
    End Property


End Class
