' Stand-in for the maker's library Wpf_UC_Libreria_2020: the program's log beside it.
Imports System.Globalization
Imports System.IO

Namespace Util.Log

    Public Enum MyEventLogEntryType
        Information
        WarningEntry
        ErrorEntry
        AplicacionStartup
    End Enum

    Public Class LineaLog2020
        Public Property EntryType As MyEventLogEntryType
        Public Property LocalizacionDelEvento As String = String.Empty
        Public Property TextoDelEvento As String = String.Empty

        Public Sub New()
        End Sub

        Public Sub New(paramTipo As MyEventLogEntryType, paramLocalizacion As String, paramTexto As String)
            EntryType = paramTipo
            LocalizacionDelEvento = paramLocalizacion
            TextoDelEvento = paramTexto
        End Sub

        ''' <summary>
        ''' Date, type, location and text on one line (the text may hold breaks of its own).
        ''' </summary>
        Public Function WriteLineaLog() As String
            Return String.Format(CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm:ss} [{1}] [{2}] {3}", DateTime.Now, EntryType, LocalizacionDelEvento, TextoDelEvento)
        End Function
    End Class

    ''' <summary>
    ''' WriteEntry appends a line to &lt;nombreAplicacion&gt;.log beside the program.
    ''' </summary>
    Public Class LogAplicacion2020
        Implements IDisposable

        Private ReadOnly campoRutaFichero As String

        Public Sub New(paramNombreAplicacion As String)
            campoRutaFichero = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, paramNombreAplicacion & ".log")
        End Sub

        Public Sub WriteEntry(paramLinea As LineaLog2020)
            File.AppendAllText(campoRutaFichero, paramLinea.WriteLineaLog() & Environment.NewLine)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
