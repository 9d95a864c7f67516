Imports System.Reflection
Imports System.IO
Imports System.Windows

Imports Dll_Wpf_UC_Libreria_2020.Util.Ini
Imports Dll_Wpf_UC_Libreria_2020.Util.Ensamblado
Imports Dll_Wpf_UC_Libreria_2020.Util.Lanzar
Partial Public Class WindowAyudaAcercaDe

    ''' <summary>
    ''' Key names inside the INI section; the read and write routines share them, so renaming one
    ''' orphans any previously saved value.
    ''' </summary>
    Private Const CLAVE_LEFT As String = "Left"
    Private Const CLAVE_TOP As String = "Top"
    Private Const CLAVE_WIDTH As String = "Width"
    Private Const CLAVE_HEIGHT As String = "Height"
    Private Const CLAVE_TOP_MOST As String = "TopMost"
    Private Const CLAVE_WINDOW_STATE As String = "WindowState"


    ''' <summary>
    ''' Initialized runs before the window is first shown, so geometry applied here is in place at
    ''' first display; text fields are filled before the INI is read.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        Call InicializacionCamposFormulario()
        Call LeerDatosVentanaDeIni()
    End Sub


    ''' <summary>
    ''' Saved during Closing, while the window still reports its final bounds and state.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Call GuardarDatosVentanaEnIni()
    End Sub

    Private Sub InicializacionCamposFormulario()
        Dim infoEnsamblado As New WrapperLecturaFicheroAssemblyInfo()
        Me.textBoxName.Text = infoEnsamblado.AssemblyTitle
        ' The version helper is disposable, so it is released as soon as the text has been read.
        Using versionInfo As New Util.Menus.GetVersionInfo(NameOf(WindowAyudaAcercaDe))
            Me.textBoxVersion.Text = versionInfo.GetVersionFechaCompilacion()
        End Using

        Me.textBoxCopyRight.Text = infoEnsamblado.AssemblyCopyright
        Me.textBoxDescripcion.Text = infoEnsamblado.AssemblyDescription
    End Sub

    Private Sub LeerDatosVentanaDeIni()
        Try
            ' The extension is stripped from the module name, so a module named App.exe gives App,
            ' and the section becomes WindowAyudaAcercaDe.
            Dim nombreDeFichero As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreDeSeccion As String = MethodBase.GetCurrentMethod().DeclaringType().Name
            Using ficheroIni As New IniFile(nombreDeFichero)
                ' A stored Left above zero is taken as proof that geometry was saved; with no
                ' entry the default 0 fails the test and the XAML size and location stay.
                If ficheroIni.GetDouble(nombreDeSeccion, CLAVE_LEFT, 0) > 0 Then
                    ' When centred on the owner, position comes from the owner, so only the size
                    ' is restored.
                    If Me.WindowStartupLocation <> Windows.WindowStartupLocation.CenterOwner Then
                        Me.Left = ficheroIni.GetDouble(nombreDeSeccion, CLAVE_LEFT, 0)
                        Me.Top = ficheroIni.GetDouble(nombreDeSeccion, CLAVE_TOP, 0)
                    End If
                    Me.Width = ficheroIni.GetDouble(nombreDeSeccion, CLAVE_WIDTH, 0)
                    Me.Height = ficheroIni.GetDouble(nombreDeSeccion, CLAVE_HEIGHT, 0)
                End If
                Me.Topmost = ficheroIni.GetBoolean(nombreDeSeccion, CLAVE_TOP_MOST, False)
                ' The value is stored as the enum's integer, so 0 gives Normal and 2 gives
                ' Maximized.
                Me.WindowState = ficheroIni.GetInt32(nombreDeSeccion, CLAVE_WINDOW_STATE, WindowState.Normal)
            End Using
        Catch ex As Exception
            Using sw As New StringWriter
                sw.WriteLine("---")
                sw.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                sw.WriteLine(ex.Message)
                sw.WriteLine(" /Eof")
                sw.Flush()
                ' The original exception becomes InnerException, so callers get the context text
                ' and the cause together.
                Throw New Exception(sw.ToString, ex)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()

        Try
            Dim nombreDeFichero As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreDeSeccion As String = MethodBase.GetCurrentMethod().DeclaringType().Name
            Using ficheroIni As New IniFile(nombreDeFichero)
                ' While maximized or minimized, Left and Width describe that state; RestoreBounds
                ' keeps the normal rectangle, so the next opening gets a usable size before the
                ' saved state is reapplied.
                If Me.WindowState = Windows.WindowState.Normal Then
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_LEFT, Me.Left)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_TOP, Me.Top)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_WIDTH, Me.Width)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_HEIGHT, Me.Height)
                Else
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_LEFT, Me.RestoreBounds.Left)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_TOP, Me.RestoreBounds.Top)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_WIDTH, Me.RestoreBounds.Width)
                    ficheroIni.WriteValue(nombreDeSeccion, CLAVE_HEIGHT, Me.RestoreBounds.Height)
                End If
                ficheroIni.WriteValue(nombreDeSeccion, CLAVE_TOP_MOST, Me.Topmost)
                ' Written as an integer so the reading routine can parse it back with GetInt32.
                ficheroIni.WriteValue(nombreDeSeccion, CLAVE_WINDOW_STATE, CInt(Me.WindowState).ToString())
                ficheroIni.Flush()
            End Using
        Catch ex As Exception
            Using sw As New StringWriter
                sw.WriteLine("---")
                sw.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                sw.WriteLine(ex.Message)
                sw.WriteLine(" /Eof")
                sw.Flush()
                Throw New Exception(sw.ToString, ex)
            End Using
        End Try
    End Sub

    Private Sub CloseCommandBinding_Executed(sender As Object, e As Windows.Input.ExecutedRoutedEventArgs)
        Call AccionCerrarVentana()
    End Sub

    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As Windows.Input.CanExecuteRoutedEventArgs)
        ' Always true, so the close command stays enabled.
        e.CanExecute = True
    End Sub

    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

    Private Sub Window_MouseDown(sender As Object, e As Windows.Input.MouseButtonEventArgs)
        ' DragMove throws unless the left button is down, hence the button check.
        If e.ChangedButton = Windows.Input.MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub

    ''' <summary>
    ''' A right-click anywhere on the window closes it.
    ''' </summary>
    Private Sub Window_MouseRightButtonDown(sender As Object, e As Windows.Input.MouseButtonEventArgs)
        Call AccionCerrarVentana()
    End Sub

    Private Sub HiperlinkDescripcionAmpliada_Click(sender As Object, e As RoutedEventArgs)
        ' Owner plus CenterOwner centres the dialog over this window, and ShowDialog blocks until
        ' it is dismissed.
        Dim ventanaContenidos As WindowAyudaContenidos = New WindowAyudaContenidos With {.Owner = Me, .WindowStartupLocation = Windows.WindowStartupLocation.CenterOwner}
        ventanaContenidos.ShowDialog()
        ventanaContenidos.Close()

    End Sub

    Private Sub HiperlinkHacerSugerencia_Click(sender As Object, e As RoutedEventArgs)
        Call WpfLanzarCorreoInformarDeUnBug.InformarDeUnBug()
    End Sub

    Private Sub ButtonImagenAutor_Click(sender As Object, e As RoutedEventArgs)
        Dim foto As New WindowMuestraFotoJalvavel
        foto.ShowDialog()
    End Sub
End Class
