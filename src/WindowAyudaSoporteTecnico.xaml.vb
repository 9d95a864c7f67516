Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Dll_Wpf_UC_Libreria_2020.Util.Ini

''' <summary>
''' Interaction logic for WindowAyudaSoporteTecnico.xaml
''' </summary>
Partial Public Class WindowAyudaSoporteTecnico
    Inherits Window

#Region "CONSTRUCTOR"
    Public Sub New()
        ' Cargar cadena de caracteres desde el recurso .xaml
        Me.InitializeComponent()
    End Sub
#End Region 'CONSTRUCTOR

#Region "INIT y CLOSING"
    ''' <summary>
    ''' Runs inside InitializeComponent, before the window is shown, so the restored position, size
    ''' and state apply from the first layout.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        InicializacionCamposFormulario()
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' Every close path (the close button, the Close command and a right click) ends here, so the
    ''' settings are saved on each close.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        GuardarDatosVentanaEnIni()
    End Sub

#End Region 'INIT y CLOSING

#Region "DATOS INTERFAZ"
    Private Sub InicializacionCamposFormulario()

    End Sub

    ''' <summary>
    ''' A missing value falls back to its default. A saved Left of 0 or less counts as nothing
    ''' stored, so position and size keep their designed values. Topmost and WindowState are still
    ''' read.
    ''' </summary>
    Private Sub LeerDatosVentanaDeIni()
        'Estos son los datos
        ' Left
        ' Top
        ' Width
        ' Height
        ' TopMost
        ' WindowState>normal_maximixed_minimized
        Try
            ' The IniFile is built from the module name without its extension. Values are grouped
            ' under the class name, so each window keeps its own entries.
            Dim nombreFicheroINI As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreSeccionINI As String = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            Using iniFile = New IniFile(nombreFicheroINI)
                'Tiene que tener algo, en este caso usa el Left como ReferenciaInicial, 
                'si supiese como ver si el INI existe lo comentaria.
                If iniFile.GetDouble(nombreSeccionINI, CLAVE_LEFT, 0) > 0 Then
                    'En la recuperación de valores si está centrada en la ventana principal, pasa de recuperar estos dos valores.
                    If WindowStartupLocation <> WindowStartupLocation.CenterOwner Then
                        ' Under CenterOwner the owner decides the placement, so only the width and
                        ' height are restored.
                        Me.Left = iniFile.GetDouble(nombreSeccionINI, CLAVE_LEFT, 0)
                        Me.Top = iniFile.GetDouble(nombreSeccionINI, CLAVE_TOP, 0)
                    End If
                    Me.Width = iniFile.GetDouble(nombreSeccionINI, CLAVE_WIDTH, 0)
                    Me.Height = iniFile.GetDouble(nombreSeccionINI, CLAVE_HEIGHT, 0)
                End If
                Me.Topmost = iniFile.GetBoolean(nombreSeccionINI, CLAVE_TOP_MOST, False)
                Me.WindowState = iniFile.GetInt32(nombreSeccionINI, CLAVE_WINDOW_STATE, WindowState.Normal)
            End Using
        Catch ex As Exception
            ' Errors are not swallowed. They are rethrown with the original as the inner
            ' exception. Because this runs during initialization, a failed read reaches the code
            ' that creates the window.
            Using sw As New StringWriter()
                sw.WriteLine("---")
                sw.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                sw.WriteLine(ex.Message)
                sw.WriteLine(" /Eof")
                sw.Flush()
                Throw New Exception(sw.ToString(), ex)
            End Using
        End Try
    End Sub

    Private Sub GuardarDatosVentanaEnIni()
        'Estos son los datos
        ' Left
        ' Top
        ' Width
        ' Height
        ' TopMost
        ' WindowState>normal_maximixed_minimized
        'Este código va con cada WindowTal.XAML.VB 
        'OJO: Esta forma de grabar solo se ha testeado en WIN10
        Try
            Dim nombreFicheroINI As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name)
            Dim nombreSeccionINI As String = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            Using iniFile = New IniFile(nombreFicheroINI)
                ' When maximized or minimized, Left, Top, Width and Height do not give the normal
                ' frame. RestoreBounds does. For example, a window maximized from 200,150 at
                ' 800x600 stores those four numbers, not the screen size.
                If Me.WindowState = Windows.WindowState.Normal Then
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_LEFT, Me.Left)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_TOP, Me.Top)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_WIDTH, Me.Width)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_HEIGHT, Me.Height)
                Else
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_LEFT, Me.RestoreBounds.Left)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_TOP, Me.RestoreBounds.Top)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_WIDTH, Me.RestoreBounds.Width)
                    iniFile.WriteValue(nombreSeccionINI, CLAVE_HEIGHT, Me.RestoreBounds.Height)
                End If
                iniFile.WriteValue(nombreSeccionINI, CLAVE_TOP_MOST, Me.Topmost)
                iniFile.WriteValue(nombreSeccionINI, CLAVE_WINDOW_STATE, CInt(Me.WindowState).ToString)
                iniFile.Flush()
            End Using
        Catch ex As Exception
            ' A write failure is rethrown in the same way, so it surfaces from Close.
            Using sw As New StringWriter()
                sw.WriteLine("---")
                sw.WriteLine("Ocurrió durante el proceso de escritura de datos de 'INI' ")
                sw.WriteLine(ex.Message)
                sw.WriteLine(" /Eof")
                sw.Flush()
                Throw New Exception(sw.ToString(), ex)
            End Using
        End Try
    End Sub

#End Region 'DATOS INTERFAZ

#Region "CLAVES FICHERO INI"
    Private Const CLAVE_LEFT As String = "Left"
    Private Const CLAVE_TOP As String = "Top"
    Private Const CLAVE_WIDTH As String = "Width"
    Private Const CLAVE_HEIGHT As String = "Height"
    Private Const CLAVE_TOP_MOST As String = "TopMost"
    Private Const CLAVE_WINDOW_STATE As String = "WindowState"
#End Region 'CLAVES FICHERO INI

#Region "LOGICA Y MANEJO DE LA VENTANA"
    Private Sub CloseCommandBinding_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionCerrarVentana()
    End Sub
    Private Sub CloseCommandBinding_CanExecute(sender As Object, e As CanExecuteRoutedEventArgs)
        ' Close is always allowed, so the close button is never disabled.
        e.CanExecute = True
    End Sub
    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

    Private Sub Window_MouseDown(sender As Object, e As MouseButtonEventArgs)
        ' Pressing on any free part of the window with the left button drags it, because the
        ' window handles MouseDown itself; DragMove throws for any other button.
        If e.ChangedButton = MouseButton.Left Then
            Me.DragMove()
        End If
    End Sub
    Private Sub Window_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
        ' A right click anywhere closes the window and saves its settings like any other close.
        AccionCerrarVentana()
    End Sub
#End Region 'LOGICA Y MANEJO DE LA VENTANA

End Class
