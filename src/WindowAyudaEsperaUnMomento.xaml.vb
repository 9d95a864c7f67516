''' <summary>
''' A wait window that restores its position, size, topmost flag and window state from an INI
''' section named after the class when initialized, and writes them back when closing. It follows
''' the same read and write scheme as the help window but stores no font size, and its field
''' initialization step does nothing, so Initialized only loads placement. Left drag moves it, and
''' right click or the close command closes it. It also exposes a read-only ZIsClosed flag backed by
''' _ZIsClosed.
''' </summary>
Class WindowAyudaEsperaUnMomento

#Const ENABLE_CONTRACT = 1

    '---
    Private Const CLAVE_LEFT As String = "Left"
    ''' <summary>
    ''' Key names shared by the read and write methods; the section differs from other windows, so
    ''' identical key names do not collide.
    ''' </summary>
    Private Const CLAVE_TOP As String = "Top"
    Private Const CLAVE_WIDTH As String = "Width"
    Private Const CLAVE_HEIGHT As String = "Height"
    Private Const CLAVE_TOP_MOST As String = "TopMost"
    Private Const CLAVE_WINDOW_STATE As String = "WindowState"
    '---

    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        ' Currently a no-op; kept before the INI read so any future field setup happens before
        ' placement is applied.
        InicializacionCamposFormulario()

        '---
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' Saving here covers every way the window can close, including right click and the close
    ''' command.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '---
        GuardarDatosVentanaEnIni()
    End Sub

    Private Sub InicializacionCamposFormulario()

    End Sub

#Region "Gestión de archivos INI para guardar la ubicación y el tamaño de la ventana"
    Private Sub LeerDatosVentanaDeIni()
        Try

            ' Module file name without extension; for "App.exe" the file is "App" and the section
            ' is "WindowAyudaEsperaUnMomento".
            Dim nombreFichero_SinExtension As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod.Module.Name)
            Dim nombreSeccion As String = System.Reflection.MethodBase.GetCurrentMethod.DeclaringType.Name


            'Utilizamos el archivo INI a través de la DLL.
            Using Ini = New Dll_Wpf_UC_Libreria_2020.Util.Ini.IniFile(nombreFichero_SinExtension)

                ' A missing or zero Left means no earlier save, so size and position stay as
                ' defined in XAML.
                If Ini.GetDouble(nombreSeccion, CLAVE_LEFT, 0) > 0 Then
                    ' When centred on the owner only the stored size is applied; the owner decides
                    ' the position.
                    If Me.WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner Then
                        'No pisamos el valor 'Left' y 'Top' porque hemos arrancado automáticamente con los datos del 'Owner'.
                    Else
                        Me.Left = Ini.GetDouble(nombreSeccion, CLAVE_LEFT, 0)
                        Me.Top = Ini.GetDouble(nombreSeccion, CLAVE_TOP, 0)
                    End If

                    Me.Width = Ini.GetDouble(nombreSeccion, CLAVE_WIDTH, 0)
                    Me.Height = Ini.GetDouble(nombreSeccion, CLAVE_HEIGHT, 0)
                End If
                ' Read unconditionally, defaulting to not topmost and Normal.
                Me.Topmost = Ini.GetBoolean(nombreSeccion, CLAVE_TOP_MOST, False)
                ' Integer written by CInt in GuardarDatosVentanaEnIni, e.g. 1 restores Minimized.
                Me.WindowState = Ini.GetInt32(nombreSeccion, CLAVE_WINDOW_STATE, WindowState.Normal)

            End Using

        Catch ex As Exception
            'Se ha producido un Error .
            Using ficheroTextoSalida As New IO.StringWriter
                ' Read errors are wrapped with the original as InnerException and rethrown into
                ' Window_Initialized.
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

                ' Only in Normal state do Left, Top, Width and Height hold the rectangle worth
                ' restoring. When maximized or minimized, RestoreBounds gives the normal
                ' rectangle, so reopening does not reuse a full-screen size as the normal one.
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
                ' Written as integer text so the read side's GetInt32 round-trips it.
                Ini.WriteValue(nombreSeccion, CLAVE_WINDOW_STATE, CInt(Me.WindowState).ToString)
                Ini.Flush()
            End Using
        Catch ex As Exception
            'Se ha producido un Error .
            Using ficheroTextoSalida As New IO.StringWriter
                ' Write errors are wrapped the same way and rethrown out of Window_Closing.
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
    ''' The close command is always available.
    ''' </summary>
    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As Input.CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub


    ''' <summary>
    ''' Single close path shared by the command binding and the right click handler.
    ''' </summary>
    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

    Private _ZIsClosed As Boolean = False
    ''' <summary>
    ''' Read-only outside the class; its value comes only from _ZIsClosed.
    ''' </summary>
    Friend ReadOnly Property ZIsClosed As Boolean
        Get
            Return _ZIsClosed
        End Get
    End Property

    Private Sub Window_MouseDown(sender As Object, e As Input.MouseButtonEventArgs)
        ' Restricted to the left button because DragMove requires it to be pressed.
        If e.ChangedButton = Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub

    ''' <summary>
    ''' Right click closes the window, which runs the save in Window_Closing.
    ''' </summary>
    Private Sub Window_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
        AccionCerrarVentana()

    End Sub


End Class
