' A help window that shows a fixed text banner, can be dragged with the left mouse button, and
' closes on the close command or a right click. When it initializes, it fills the text box and
' then restores its size, position, topmost flag, window state and font-size slider from an INI
' section. When it closes, it writes those values back to the same section. Reading and writing
' build the file and section names the same way, so the two always match.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Input
Imports Dll_Wpf_UC_Libreria_2020.Util.Ini

Public Class WindowEleccionDeProcesoDialogAyudaContenidos
    Inherits Window

    ''' <summary>
    ''' The close command and a right click both end in the same close routine.
    ''' </summary>
    Private Sub CloseCommandBinding_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionCerrarVentana()
    End Sub

    ''' <summary>
    ''' The close command is never disabled.
    ''' </summary>
    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        e.CanExecute = True
    End Sub

    Private Sub AccionCerrarVentana()
        Close()
    End Sub


    ''' <summary>
    ''' Only a left-button press starts a drag, so other buttons keep their own handling.
    ''' </summary>
    Private Sub Window_MouseDown(sender As Object, e As MouseButtonEventArgs)
        If e.ChangedButton = MouseButton.Left Then
            DragMove()
        End If
    End Sub

    Private Sub Window_MouseRightButtonDown(sender As Object, e As MouseButtonEventArgs)
        AccionCerrarVentana()
    End Sub

    ''' <summary>
    ''' The text box is filled before the INI values are applied, so saved settings such as the
    ''' slider value act on content that is already present.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        InicializacionCamposFormulario()
        '----------------------------------
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' Saving happens on Closing, while the window and its slider still hold their final values.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        GuardarDatosVentanaEnIni()
    End Sub

    Private Sub InicializacionCamposFormulario()
        'CODIGO AL inicio de la ventana 
        '------------------------------
        Me.textBoxContenidos.Text = GenerarTextoContenidos
    End Sub

    Private Sub LeerDatosVentanaDeIni()
        Try
            ' The file name is the running module's name without its extension, so "App.exe" gives
            ' "App".
            Dim nombreFicheroIni As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            ' The section name is this class's name, so each window class keeps its own section in
            ' the shared file.
            Dim nombreSeccionIni As String = MethodBase.GetCurrentMethod().DeclaringType.Name
            Using ficheroIni As New IniFile(nombreFicheroIni)
                ' Stored bounds are applied only when the saved Left is above 0, so a missing
                ' entry leaves the XAML size. A window saved at Left 0 or at a negative position
                ' also keeps its default size and place.
                If ficheroIni.GetDouble(nombreSeccionIni, "Left", 0) > 0 Then
                    ' A window centred on its owner keeps that placement and takes only the saved
                    ' size.
                    If Not WindowStartupLocation = WindowStartupLocation.CenterOwner Then
                        Me.Left = ficheroIni.GetDouble(nombreSeccionIni, "Left", 0)
                        Me.Top = ficheroIni.GetDouble(nombreSeccionIni, "Top", 0)
                    End If
                    Me.Width = ficheroIni.GetDouble(nombreSeccionIni, "Width", 0)
                    Me.Height = ficheroIni.GetDouble(nombreSeccionIni, "Height", 0)
                End If
                Me.Topmost = ficheroIni.GetBoolean(nombreSeccionIni, "Topmost", False)
                ' The state is stored as an integer and converted back to the enum, with Normal as
                ' the default.
                Me.WindowState = ficheroIni.GetInt32(nombreSeccionIni, "WindowState", WindowState.Normal)
                Me.sliderFontSize.Value = ficheroIni.GetDouble(nombreSeccionIni, "sliderFontSize", 10)
            End Using
        Catch exIniFileDataRead As Exception
            ' The read error is wrapped with a header and rethrown, with the original exception as
            ' the inner one.
            Using swExTxtIni = New StringWriter
                swExTxtIni.WriteLine("---")
                swExTxtIni.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                swExTxtIni.WriteLine(exIniFileDataRead.Message)
                swExTxtIni.WriteLine(" /Eof")
                swExTxtIni.Flush()
                Throw New Exception(swExTxtIni.ToString(), exIniFileDataRead)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()
        Try
            Dim nombreFicheroIni As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreSeccionIni As String = MethodBase.GetCurrentMethod().DeclaringType.Name
            Using ficheroIni As New IniFile(nombreFicheroIni)
                ' When the window is maximized or minimized, RestoreBounds is saved instead, so
                ' the next start gets the normal size rather than the full-screen one.
                If WindowState = WindowState.Normal Then
                    ficheroIni.WriteValue(nombreSeccionIni, "Left", Left)
                    ficheroIni.WriteValue(nombreSeccionIni, "Top", Top)
                    ficheroIni.WriteValue(nombreSeccionIni, "Width", Width)
                    ficheroIni.WriteValue(nombreSeccionIni, "Height", Height)
                Else
                    ficheroIni.WriteValue(nombreSeccionIni, "Left", RestoreBounds.Left)
                    ficheroIni.WriteValue(nombreSeccionIni, "Top", RestoreBounds.Top)
                    ficheroIni.WriteValue(nombreSeccionIni, "Width", RestoreBounds.Width)
                    ficheroIni.WriteValue(nombreSeccionIni, "Height", RestoreBounds.Height)
                End If
                ficheroIni.WriteValue(nombreSeccionIni, "Topmost", Topmost)
                ' The state is written as its integer value, matching the GetInt32 read.
                ficheroIni.WriteValue(nombreSeccionIni, "WindowState", CInt(WindowState).ToString)
                ficheroIni.WriteValue(nombreSeccionIni, "sliderFontSize", Me.sliderFontSize.Value)
                ficheroIni.Flush()
            End Using
        Catch exIniFileDataWrite As Exception
            Using swExTxtIni = New StringWriter
                swExTxtIni.WriteLine("---")
                swExTxtIni.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                swExTxtIni.WriteLine(exIniFileDataWrite.Message)
                swExTxtIni.WriteLine(" /Eof")
                swExTxtIni.Flush()
                Throw New Exception(swExTxtIni.ToString(), exIniFileDataWrite)
            End Using
        End Try
    End Sub

    ''' <summary>
    ''' Builds the fixed three-line banner that is shown in the text box.
    ''' </summary>
    Protected Friend ReadOnly Property GenerarTextoContenidos As String
        Get
            Using swContenidos = New StringWriter
                swContenidos.WriteLine(" ******************************************")
                swContenidos.WriteLine(" **   Herramienta     BusquedasIneitor   ** ")
                swContenidos.WriteLine(" ******************************************")
                swContenidos.Flush()
                Return swContenidos.ToString
            End Using
        End Get
    End Property
End Class
