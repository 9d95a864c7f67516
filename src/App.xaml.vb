Imports System.IO
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Threading
Imports Dll_Wpf_UC_Libreria_2020
Imports Dll_Wpf_UC_Libreria_2020.Util.Lanzar
Imports Dll_Wpf_UC_Libreria_2020.Util.Log

Partial Public Class Application
	Inherits System.Windows.Application

	''' <summary> 
	''' Nombre de la aplicacion
	''' </summary>
	Private Shared ReadOnly campoNombreAplicacion As String = Path.GetFileNameWithoutExtension(MethodBase.GetCurrentMethod().Module.Name)
	Private Shared ReadOnly campoVersionInfo As Version = Assembly.GetExecutingAssembly.GetName.Version

	Private Sub VentanaNoHayPermisosDeEscritura()
		Dim vtnError = New WindowMensajeNoHayPermisosDeEscritura()
		vtnError.ShowDialog()
		vtnError.Close()
		vtnError = Nothing
		' Shutdown raises the Exit event, so the exit entry is still written after the notice
		' closes.
		My.Application.Shutdown(8344)
	End Sub


#Region "Acciones Básicas de control de errores que personalizan mis Entradas de Log"

	''' <summary>
	'''  Método común para escribir una entrada informativa en el log de la aplicación
	''' </summary>
	''' <param name="paramTextoLog">The Log´s content to write in LogApplication</param>
	''' <param name="paramRutaCompletaClaseLlamadora">System generate it automaticaly with de ruta completa of Class location</param>
	Public Sub WriteEntryInfo(ByVal paramTextoLog As String, <System.Runtime.CompilerServices.CallerFilePath> Optional ByVal paramRutaCompletaClaseLlamadora As String = Nothing)

		' Null, empty or whitespace-only text writes nothing, and the caller lookup is skipped.
		If (String.IsNullOrWhiteSpace(paramTextoLog)) Then Exit Sub

		' CallerFilePath is the caller's source file path, filled in at compile time;
		' "C:\src\MainWindow.xaml.vb" becomes "MainWindow.xaml", since only the last extension is
		' removed.
		Dim miNombreDeLaClaseLlamadora As String = AuxWriteSimpleLogLocalizarLLamador(paramRutaCompletaClaseLlamadora)

		Dim miObjetolog As LineaLog2020 = New LineaLog2020(MyEventLogEntryType.Information, miNombreDeLaClaseLlamadora, paramTextoLog)

		' A new log object is opened and disposed for each entry, so nothing stays open between
		' writes.
		Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
			miLogAplicacion.WriteEntry(miObjetolog)
		End Using

	End Sub

	''' <summary>
	'''  Función Auxiliar Extrae de la ruta completa el nombre de la clase que origina el mensaje log 
	''' </summary>
	''' <param name="paramRutaCompletaClaseLlamadora">System generate it automaticaly with de ruta completa of Class location</param>
	''' <returns>the name of the Class </returns>
	Private Function AuxWriteSimpleLogLocalizarLLamador(paramRutaCompletaClaseLlamadora As String) As String

		' Stays empty when no path is given or the path has invalid characters, so the entry is
		' logged with no class name.
		Dim queNombreDeLaClaseLlamadora As String = String.Empty

		Try
			If Not (paramRutaCompletaClaseLlamadora Is Nothing) Then
				queNombreDeLaClaseLlamadora = IO.Path.GetFileNameWithoutExtension(paramRutaCompletaClaseLlamadora)
			End If

		Catch ex As ArgumentException
			'Si el argumento tiene caracteres inválidos
			queNombreDeLaClaseLlamadora = String.Empty

		Catch ex As Exception

			Dim queTextoLog As String
			Using miTEXTO = New IO.StringWriter()
				miTEXTO.WriteLine("Función AuxWriteSimpleLogLocalizarLLamador(paramRutaCompletaClaseLlamadora")
				miTEXTO.WriteLine("{0,-30} - [{1}] ", "Valor Ruta Completa Clase Llamadora   ", paramRutaCompletaClaseLlamadora)
				miTEXTO.WriteLine("---")
				miTEXTO.WriteLine("Función Auxiliar")
				miTEXTO.WriteLine("Extrae de la ruta completa el nombre de la clase que origina el mensaje log")
				miTEXTO.WriteLine("Error indefinido del tipo [System.Exception]")
				miTEXTO.Flush()
				queTextoLog = miTEXTO.ToString
			End Using

			' The second argument is taken as the caller path, so this entry is logged under the
			' class name "Clase application".
			WriteEntryError(queTextoLog, "Clase application")

		End Try

		Return queNombreDeLaClaseLlamadora
	End Function

	''' <summary>
	'''  Función común repetitiva para guardar en el log de la aplicación
	''' </summary>
	''' <param name="paramTextoLog">The Log´s content to write in LogApplication</param>
	''' <param name="paramRutaCompletaClaseLlamadora">System generate it automaticaly with de ruta completa of Class location</param>
	Public Sub WriteEntryError(ByVal paramTextoLog As String, <System.Runtime.CompilerServices.CallerFilePath> Optional ByVal paramRutaCompletaClaseLlamadora As String = Nothing)

		If (String.IsNullOrWhiteSpace(paramTextoLog)) Then Exit Sub

		Dim miNombreDeLaClaseLlamadora As String = AuxWriteSimpleLogLocalizarLLamador(paramRutaCompletaClaseLlamadora)

		Dim miObjetolog As LineaLog2020 = New LineaLog2020(MyEventLogEntryType.ErrorEntry, miNombreDeLaClaseLlamadora, paramTextoLog)

		Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
			miLogAplicacion.WriteEntry(miObjetolog)
		End Using

	End Sub

	''' <summary>
	'''  Método común repetitivo propio de esta aplicación para escribir en el log de la aplicación de manera automatica
	''' </summary>
	''' <param name="paramTextoLog">The Log´s content to write in LogApplication</param>
	''' <param name="paramRutaCompletaClaseLlamadora">System generate it automaticaly with de ruta completa of Class location</param>
	Public Sub WriteEntryWarning(ByVal paramTextoLog As String, <System.Runtime.CompilerServices.CallerFilePath> Optional ByVal paramRutaCompletaClaseLlamadora As String = Nothing)

		If (String.IsNullOrWhiteSpace(paramTextoLog)) Then Exit Sub

		Dim miNombreDeLaClaseLlamadora As String = AuxWriteSimpleLogLocalizarLLamador(paramRutaCompletaClaseLlamadora)

		Dim miObjetoLog As LineaLog2020 = New LineaLog2020(MyEventLogEntryType.WarningEntry, miNombreDeLaClaseLlamadora, paramTextoLog)
		Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
			miLogAplicacion.WriteEntry(miObjetoLog)
		End Using

	End Sub

#End Region

	''' <summary>
	''' Runs on the Startup event, before the window named by StartupUri is created.
	''' </summary>
	Private Sub Application_Startup(ByVal sender As Object, ByVal e As StartupEventArgs) Handles Me.Startup

		' $ trazas log
		Dim registroInicio As LineaLog2020 = New LineaLog2020 With {
			.EntryType = MyEventLogEntryType.AplicacionStartup,
			.LocalizacionDelEvento = $"{campoNombreAplicacion} V{campoVersionInfo.Major}.{campoVersionInfo.Minor}",
			.TextoDelEvento = "Application Startup"
		}

		Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
			miLogAplicacion.WriteEntry(registroInicio)
		End Using


	End Sub

	Private Sub Application_Exit(ByVal sender As Object, ByVal e As ExitEventArgs) Handles Me.Exit

		' $ trazas log
		Dim registroSalida As LineaLog2020 = New LineaLog2020 With {
			.EntryType = MyEventLogEntryType.AplicacionStartup,
			.LocalizacionDelEvento = $"{campoNombreAplicacion} V{campoVersionInfo.Major}.{campoVersionInfo.Minor}",
			.TextoDelEvento = "Application Exit"
		}


		Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
			miLogAplicacion.WriteEntry(registroSalida)
		End Using


	End Sub

	Private Sub Application_DispatcherUnhandledException(ByVal sender As Object, ByVal e As DispatcherUnhandledExceptionEventArgs) Handles Me.DispatcherUnhandledException

		' Exact type match: a subclass of UnauthorizedAccessException does not open the permission
		' notice and goes to the general error branch instead.
		If e.Exception.GetType() Is GetType(UnauthorizedAccessException) Then
			VentanaNoHayPermisosDeEscritura()
		Else
			' $ trazas log
			Dim registroExcepcionNoControlada As LineaLog2020 = New LineaLog2020 With {
				.EntryType = MyEventLogEntryType.ErrorEntry,
				.LocalizacionDelEvento = $"{campoNombreAplicacion} V{campoVersionInfo.Major}.{campoVersionInfo.Minor}"
			}

			' Uses the current culture, so the "F" date pattern below follows the user's regional
			' settings.
			Using miTEXTO = New IO.StringWriter(System.Globalization.CultureInfo.CurrentCulture)

				miTEXTO.WriteLine("----")
				miTEXTO.WriteLine("{0,-16} [{1}]", "Fecha local ", Date.Now.ToString("F"))
				' GetCurrentMethod names this handler, not the method that threw; the failing site
				' only appears in the full exception text below.
				miTEXTO.WriteLine("ERROR {0} > {1} > {2}", MethodBase.GetCurrentMethod().Module.Name, MethodBase.GetCurrentMethod().DeclaringType.Name, MethodBase.GetCurrentMethod().Name)
				miTEXTO.WriteLine("Error no previsto.")
				miTEXTO.WriteLine("Mensaje de error del sistema:")
				miTEXTO.WriteLine("GetType: [{0}]", e.Exception.GetType().ToString)
				miTEXTO.WriteLine("Message: [{0}]", e.Exception.Message)
				miTEXTO.WriteLine("----")
				miTEXTO.WriteLine("----")
				miTEXTO.WriteLine("Message completo: ")
				miTEXTO.WriteLine(e.Exception.ToString())
				miTEXTO.WriteLine("/ Eof")
				miTEXTO.Flush()

				registroExcepcionNoControlada.TextoDelEvento = miTEXTO.ToString

			End Using

			' Notepad shows the entry before the log write, so the text is seen even if writing to
			' the log fails; that failure then opens a second Notepad with its own exception.
			WpfLanzarNotepad.MostarTextoToNotePad(registroExcepcionNoControlada.WriteLineaLog())
			Try
				Using miLogAplicacion As New LogAplicacion2020(campoNombreAplicacion)
					miLogAplicacion.WriteEntry(registroExcepcionNoControlada)
				End Using
			Catch ex As Exception
				WpfLanzarNotepad.MostarTextoToNotePad(ex.ToString())
			End Try

		End If

	End Sub


End Class
