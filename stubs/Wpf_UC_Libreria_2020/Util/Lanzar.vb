' Stand-in for the maker's library Wpf_UC_Libreria_2020: starting Notepad, links, mail and the
' system's tools. Where a program is absent, the callers' failure path runs.
Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Controls

Namespace Util.Lanzar

    Public NotInheritable Class WpfLanzarNotepad
        ''' <summary>
        ''' Writes the text to a new .txt file in the temp folder and opens it in Notepad.
        ''' </summary>
        Public Shared Sub MostarTextoToNotePad(paramTexto As String)
            Dim fichero As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".txt")
            File.WriteAllText(fichero, paramTexto)
            AbrirConNotepad(fichero)
        End Sub

        ''' <summary>
        ''' Notepad is found through PATH.
        ''' </summary>
        Friend Shared Sub AbrirConNotepad(paramFichero As String)
            Process.Start(New ProcessStartInfo("notepad", """" & paramFichero & """") With {.UseShellExecute = False})
        End Sub
    End Class

    Public NotInheritable Class WpfLanzarLink
        ''' <summary>
        ''' Opens a file or an address with the system's default handler, as a double click does.
        ''' False when it cannot.
        ''' </summary>
        Public Shared Function TryDobleClick(paramRuta As String) As Boolean
            Try
                Process.Start(New ProcessStartInfo(paramRuta) With {.UseShellExecute = True})
                Return True
            Catch ex As Exception When TypeOf ex Is Win32Exception OrElse TypeOf ex Is InvalidOperationException OrElse TypeOf ex Is FileNotFoundException
                Return False
            End Try
        End Function
    End Class

    Public NotInheritable Class WpfLanzarCorreoInformarDeUnBug
        ''' <summary>
        ''' Opens a new mail whose subject names the program and its version.
        ''' </summary>
        Public Shared Sub InformarDeUnBug()
            Dim programa As AssemblyName = Assembly.GetEntryAssembly().GetName()
            WpfLanzarLink.TryDobleClick("mailto:?subject=" & Uri.EscapeDataString($"{programa.Name} V{programa.Version} - Informe de un error"))
        End Sub
    End Class

    Friend Module LanzadorDeHerramientas
        ''' <summary>
        ''' Starts a program found through PATH: ValidResult when it started, else why not.
        ''' </summary>
        Friend Function TryLanzarPrograma(paramPrograma As String) As ValidationResult
            Try
                Process.Start(New ProcessStartInfo(paramPrograma) With {.UseShellExecute = False})
                Return ValidationResult.ValidResult
            Catch ex As Exception When TypeOf ex Is Win32Exception OrElse TypeOf ex Is InvalidOperationException
                Return New ValidationResult(False, $"No se ha podido lanzar [{paramPrograma}]: {ex.Message}")
            End Try
        End Function
    End Module

    Public NotInheritable Class WpfLanzarAyudaHerramientaInformacionDelSistema
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("msinfo32")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAyudaHerramientaMonitorDeRecursos
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("resmon")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAyudaHerramientaMonitorDeRendimiento
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("perfmon")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAyudaHerramientaPanelDeControl
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("control")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAyudaHerramientaSimboloDelSistema
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("cmd")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAyudaHerramientaVersionWindows
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("winver")
        End Function
    End Class

    Public NotInheritable Class WpfLanzarAydaHerrDiagnosticoDirectX
        Public Shared Function TryLanzarAyudaHerramienta() As ValidationResult
            Return TryLanzarPrograma("dxdiag")
        End Function
    End Class

End Namespace

Namespace LayerAccesoDatos

    ''' <summary>
    ''' ExecuteTrabajo plays the system's information sound.
    ''' </summary>
    Public Class ReproducirSonidoHelp
        Implements IDisposable

        Public Sub ExecuteTrabajo()
            Global.System.Media.SystemSounds.Asterisk.Play()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
