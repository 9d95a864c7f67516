Imports System.IO
Imports System.Windows
Imports Dll_Wpf_UC_Libreria_2020.LayerAccesoDatos
Imports Dll_Wpf_UC_Libreria_2020.Util.Lanzar

''' <summary>
''' Opens the help screens, the web encyclopedia and the system tools for one owner window. It holds
''' only that window reference, which it drops on Dispose.
''' </summary>
Friend NotInheritable Class WpfMenuAyuda
    Implements IDisposable

#Region "VARIABLES LOCALES"


#End Region 'VARIABLES LOCALES

#Region "VARIABLES PUBLICAS"
    ''' <summary>
    ''' Shared by all instances, so the help sound plays only on the first contents request of the
    ''' process. Nothing here sets it back to True. The contents window itself opens on every
    ''' request.
    ''' </summary>
    Private Shared SEMAFORO_SUENA_HELP As Boolean = True

#End Region 'VARIABLES PUBLICAS

#Region "BINDINGS"

    Private Property Owner As Window = Nothing

#End Region 'BINDINGS

#Region "CONSTRUCTOR"

    Public Sub New(paramVentanaPadre As Window)
        Me.Owner = paramVentanaPadre
    End Sub

#End Region 'CONSTRUCTOR

#Region "INICIALIZACION BINGIN"


#End Region 'INICIALIZACION BINGIN

#Region "VISUALIZAR VENTANAS DE AYUDA"
    ''' <summary>
    ''' Does nothing for a null window. The owner is assigned only when one was given, so the dialog
    ''' can stay above it. ShowDialog blocks until the user closes the dialog, and it is not reused
    ''' afterwards.
    ''' </summary>
    Private Sub AccionLanzaVentana(paramVentanaQueSeMuestra As Window)
        If paramVentanaQueSeMuestra IsNot Nothing Then
            If Me.Owner IsNot Nothing Then
                paramVentanaQueSeMuestra.Owner = Me.Owner
            End If
            paramVentanaQueSeMuestra.ShowDialog()
            paramVentanaQueSeMuestra.Close()
        End If
    End Sub

    ''' <summary>
    ''' The sound is gated by the shared flag, but the window is not, so every call opens a new
    ''' contents dialog.
    ''' </summary>
    Friend Sub AccionMenuAyudaContenidos()
        'Desactivo el botón que estoy pulsando para que no se pulse dos veces
        'en milisegundos mientras recupero.
        'Añado nuevo titulo al antes que pase a recuperar fichero de ayuda

        'Mientras no vuelva a recuperar la Ayuda
        'Pongo un semáforo para evitar mil ventanas abiertas de ayudas
        If SEMAFORO_SUENA_HELP Then
            SEMAFORO_SUENA_HELP = False
            Using sonidoHelp As New ReproducirSonidoHelp()
                sonidoHelp.ExecuteTrabajo()
            End Using
        End If
        'Invoco a la ventana que se pretende
        Dim ventanaAyudaContenidos As New WindowAyudaContenidos()
        'Aquí deberían estar todas las ventanas que se muestran modaless.
        AccionLanzaVentana(ventanaAyudaContenidos)
    End Sub

    Friend Sub AccionMenuAyudaWikipedia()
        ' The address goes to the shell's default handler. No exception is caught here, so a
        ' failure reaches the caller.
        Process.Start("https://es.wikipedia.org/")
    End Sub

    Friend Sub AccionMenuAyudaLicencia()
        'Invoco a la ventana que se pretende
        Dim ventanaLicencia As New WindowAyudaLicencia()
        'Aquí deberían estar todas las ventanas que se muestran modaless.
        AccionLanzaVentana(ventanaLicencia)
    End Sub

    Friend Sub AccionMenuAyudaSoporteTecnico()
        'Invoco a la ventana que se pretende
        Dim ventanaSoporteTecnico As New WindowAyudaSiHaySoporteTecnico()
        'Aquí deberían estar todas las ventanas que se muestran modaless.
        AccionLanzaVentana(ventanaSoporteTecnico)
    End Sub

    Friend Sub AccionMenuAyudaAcercaDe()
        Dim ventanaAcercaDe As New WindowAyudaAcercaDe()
        AccionLanzaVentana(ventanaAcercaDe)
    End Sub

    Friend Sub AccionMenuAyudaInformarError()
        ' The bug report goes through the library helper. This class shows no message of its own
        ' for it.
        WpfLanzarCorreoInformarDeUnBug.InformarDeUnBug()
    End Sub

    ''' <summary>
    ''' Each tool launcher reports its result as a ValidationResult instead of throwing. A message
    ''' appears only when IsValid is False, and it uses ErrorContent as its text.
    ''' </summary>
    Public Sub WpfLanzarAyudaHerramientaInformacionDelSistema()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaInformacionDelSistema.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub

    Public Sub WpfLanzarAyudaHerramientaMonitorDeRecursos()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaMonitorDeRecursos.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub
    Public Sub WpfLanzarAyudaHerramientaMonitorDeRendimiento()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaMonitorDeRendimiento.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub

    Public Sub WpfLanzarAyudaHerramientaPanelDeControl()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaPanelDeControl.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub

    Public Sub WpfLanzarAyudaHerramientaSimboloDelSistema()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaSimboloDelSistema.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub
    Public Sub WpfLanzarAyudaHerramientaVersionWindows()
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarAyudaHerramientaVersionWindows.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub

    Public Sub WpfLanzarAyudaHerramientaDiagnosticoDirectX()
        ' Same pattern as the other tool launchers. The helper name is used as it stands.
        Dim quePasaControlValidacionExito As System.Windows.Controls.ValidationResult = WpfLanzarAydaHerrDiagnosticoDirectX.TryLanzarAyudaHerramienta()
        If Not quePasaControlValidacionExito.IsValid Then
            AuxiliarMensajeBox(quePasaControlValidacionExito.ErrorContent.ToString)
        End If
    End Sub


    ''' <summary>
    ''' Frames the text between a "Descripción" header and a "/Eof" line. It then shows a modal
    ''' error box with only an OK button.
    ''' </summary>
    Private Sub AuxiliarMensajeBox(paramMensaje As String)
        Const CaptionWindows = "Problema"
        Dim mensajeAcomodado As String
        Using sw As New StringWriter()
            sw.WriteLine("Descripción  : ")
            sw.WriteLine(paramMensaje)
            sw.WriteLine("/Eof")
            sw.Flush()
            mensajeAcomodado = sw.ToString()
        End Using
        Const button = MessageBoxButton.OK
        Const icono = MessageBoxImage.Error
        Const defaultResult = MessageBoxResult.OK
        Const optionsFlags = MessageBoxOptions.None
        MessageBox.Show(mensajeAcomodado, CaptionWindows, button, icono, defaultResult, optionsFlags)
    End Sub
#End Region 'VISUALIZAR VENTANAS DE AYUDA


#Region "IDisposable Support"
    Private _disposedValue As Boolean ' To detect redundant calls

    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return _disposedValue
        End Get
    End Property

    ' IDisposable
    Protected Sub Dispose(quienMeLLama As Boolean)
        ' The flag is set before any cleanup, so a second Dispose call does nothing.
        If Not _disposedValue Then
            _disposedValue = True
            If quienMeLLama Then
                ' Only the reference to the owner is released. The owner window itself is left
                ' open.
                If Me.Owner IsNot Nothing Then Me.Owner = Nothing
            End If
        End If
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'IDisposable Support


End Class
