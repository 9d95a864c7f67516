' Saves this window's position, size, Topmost flag and WindowState to an INI file and restores
' them. Settings are read when the window raises Initialized and written when it raises Closing,
' so both methods must use the same file, section and key names: "Left", "Top", "Width", "Height",
' "Topmost" and "WindowState". The window closes through a close command or a right click. A left
' press drags it, and a double click tries to open a web address.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Input
Imports Dll_Wpf_UC_Libreria_2020.Util.Ini

''' <summary>
''' Interaction logic for WindowMuestraFotoJalvavel.xaml
''' </summary>
Partial Public Class WindowMuestraFotoJalvavel
    Inherits Window

#Region "CONSTRUCTOR"
    Public Sub New()
        ' Cargar cadena de caracteres desde el recurso .xaml
        Me.InitializeComponent()
    End Sub
#End Region 'CONSTRUCTOR

#Region "INIT y CLOSING"
    ''' <summary>
    ''' Reads the saved settings during initialization, before the window is first shown, so the
    ''' restored bounds apply from its first appearance.
    ''' </summary>
    Private Sub Window_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
        LeerDatosVentanaDeIni()
    End Sub

    ''' <summary>
    ''' Saves on every close, whether it comes from the command, a right click or the system. An
    ''' exception while saving propagates out of this handler.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        GuardarDatosVentanaEnIni()
    End Sub

#End Region 'INIT y CLOSING


#Region "DATOS INTERFAZ"
    Private Sub LeerDatosVentanaDeIni()
        'Estos son los datos
        ' Left
        ' Top
        ' Width
        ' Height
        ' TopMost
        ' WindowState>normal_maximixed_minimized
        Try
            ' The file name is the module name without its extension, for example "App.exe" gives
            ' "App". Every window in the same module therefore shares one file, kept apart by
            ' section.
            Dim nombreFicheroINI As String = System.IO.Path.GetFileNameWithoutExtension(System.Reflection.MethodBase.GetCurrentMethod().Module.Name)
            ' The section is the declaring type's name, "WindowMuestraFotoJalvavel", so each
            ' window class keeps its own group of keys.
            Dim nombreSeccionINI As String = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            Using iniFile = New IniFile(nombreFicheroINI)
                'Tiene que tener algo, en este caso usa el Left como ReferenciaInicial, 
                'si supiese como ver si el INI existe lo comentaria.
                If iniFile.GetDouble(nombreSeccionINI, "Left", 0) > 0 Then
                    'En la recuperación de valores si está centrada en la ventana principal, pasa de recuperar estos dos valores.
                    If WindowStartupLocation <> WindowStartupLocation.CenterOwner Then
                        Me.Left = iniFile.GetDouble(nombreSeccionINI, "Left", 0)
                        Me.Top = iniFile.GetDouble(nombreSeccionINI, "Top", 0)
                    End If
                    ' Width and Height are restored only when the stored Left is above 0. A window
                    ' saved at Left 0 or at a negative Left keeps its XAML size and position.
                    Me.Width = iniFile.GetDouble(nombreSeccionINI, "Width", 0)
                    Me.Height = iniFile.GetDouble(nombreSeccionINI, "Height", 0)
                End If
                Me.Topmost = iniFile.GetBoolean(nombreSeccionINI, "Topmost", False)
                ' The stored integer is assigned to the enum, pairing with the CInt write below.
                ' For example, a maximized window stores 2 and reopens maximized.
                Me.WindowState = iniFile.GetInt32(nombreSeccionINI, "WindowState", WindowState.Normal)
            End Using
        Catch ex As Exception
            Using sw As New StringWriter()
                sw.WriteLine("---")
                sw.WriteLine("Ocurrió durante el proceso de Lectura de datos de 'INI' ")
                sw.WriteLine(ex.Message)
                sw.WriteLine(" /Eof")
                sw.Flush()
                ' Keeps the original exception as InnerException and frames its message between
                ' "---" and " /Eof".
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
                ' When the window is maximized or minimized, Left, Top, Width and Height describe
                ' that state. Writing RestoreBounds instead lets the next opening restore the
                ' normal bounds, while WindowState reapplies the saved state.
                If Me.WindowState = Windows.WindowState.Normal Then
                    iniFile.WriteValue(nombreSeccionINI, "Left", Me.Left)
                    iniFile.WriteValue(nombreSeccionINI, "Top", Me.Top)
                    iniFile.WriteValue(nombreSeccionINI, "Width", Me.Width)
                    iniFile.WriteValue(nombreSeccionINI, "Height", Me.Height)
                Else
                    iniFile.WriteValue(nombreSeccionINI, "Left", Me.RestoreBounds.Left)
                    iniFile.WriteValue(nombreSeccionINI, "Top", Me.RestoreBounds.Top)
                    iniFile.WriteValue(nombreSeccionINI, "Width", Me.RestoreBounds.Width)
                    iniFile.WriteValue(nombreSeccionINI, "Height", Me.RestoreBounds.Height)
                End If
                iniFile.WriteValue(nombreSeccionINI, "Topmost", Me.Topmost)
                iniFile.WriteValue(nombreSeccionINI, "WindowState", CInt(Me.WindowState).ToString)
                ' Flushes so the written values are persisted before the IniFile is disposed.
                iniFile.Flush()
            End Using
        Catch ex As Exception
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



#Region "LOGICA Y MANEJO DE LA VENTANA"

    Private Sub AccionCerrarVentana()
        Me.Close()
    End Sub

    Private Sub CloseCommandBinding_Executed(sender As Object, e As ExecutedRoutedEventArgs)
        AccionCerrarVentana()
        ' Marks the command as handled so it does not route further.
        e.Handled = True
    End Sub

    Private Sub Window_MouseRightButtonDown(sender As Object, e As Input.MouseButtonEventArgs)
        AccionCerrarVentana()
        e.Handled = True
    End Sub

    Private Sub Window_MouseDown(sender As Object, e As MouseButtonEventArgs)
        If e.ChangedButton = MouseButton.Left Then
            ' DragMove requires the left button to be down, which is why it is guarded by the
            ' ChangedButton check.
            Me.DragMove()
        End If
        e.Handled = True
    End Sub

    Private Sub Window_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs)
        Try
            Process.Start("www.autor-ejemplo.example")
        Catch ex As Exception

        End Try
        e.Handled = True
    End Sub
#End Region 'LOGICA Y MANEJO DE LA VENTANA

End Class
