' Produces a long text report about one word search held in a DatosDeBusquedasVO, and exposes it
' as a simple command whose output is kept in ListadoGenerado. The VO is stored through the
' DatosDeBusqueda setter, which ignores Nothing and keeps what ToClone returns. ToInforme picks
' one of two bodies by whether the result text is empty. Both bodies sit between the Cabecera
' header and the PieDelListado footer, and all three are built with StringWriter in the current
' culture. CanExecute reports whether search data is present, and Dispose releases the VO and
' clears the cached state.
Imports System.Globalization
Imports System.IO


Public Class PalabraEncontradasInforme
    Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla, IDisposable


    '--Palabras encontradas en la búsqueda 
    Private campoDatosDeBusqueda As DatosDeBusquedasVO
    ''' <summary>
    ''' Because the setter ignores Nothing, a held value can only be replaced through the property,
    ''' never cleared.
    ''' </summary>
    Public Property DatosDeBusqueda As DatosDeBusquedasVO
        Get
            Return campoDatosDeBusqueda
        End Get
        Set(value As DatosDeBusquedasVO)
            If value Is Nothing Then Return
            campoDatosDeBusqueda = value.ToClone
        End Set
    End Property

    ''' <summary>
    ''' Filled only by ExecuteTrabajo through its backing field; it stays Nothing until then and is
    ''' set back to Nothing by Dispose.
    ''' </summary>
    Public ReadOnly Property ListadoGenerado As String



    ''' <summary>
    ''' Seventy dashes used as the rule line in the header and footer; Dispose sets it to Nothing.
    ''' </summary>
    Private campoSeparadorInformes As String = New String("-"c, 70)

    '--MIEMBROS INTERFAZ Dll_Wpf_UC_Libreria_2020.Util.Interfaces.INotificaCambiosEnComandsCanExecute
    Public Event CanExecuteChanged As EventHandler Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.INotificaCambiosEnComandsCanExecute.CanExecuteChanged
    ''' <summary>
    ''' Last answer from CanExecute; starting at True means the first False result raises
    ''' CanExecuteChanged.
    ''' </summary>
    Private campoCanExecuteAnterior As Boolean = True

    '--/FIN MIEMBROS INTERFAZ Dll_Wpf_UC_Libreria_2020.Util.Interfaces.INotificaCambiosEnComandsCanExecute

    Private campoDisposedValue As Boolean


    ''' <summary>
    ''' Instances from CreateNew or Create start with a VO from DatosDeBusquedasVO.CreateNew, and
    ''' Create keeps it when given Nothing.
    ''' </summary>
    Protected Sub New()
        DatosDeBusqueda = DatosDeBusquedasVO.CreateNew
    End Sub

    Public Shared Function CreateNew() As PalabraEncontradasInforme
        Return New PalabraEncontradasInforme
    End Function

    Public Shared Function Create(paramDatosDeBusqueda As DatosDeBusquedasVO) As PalabraEncontradasInforme
        ' The initializer runs the setter after the parameterless constructor, so the given VO
        ' replaces the default one unless it is Nothing.
        Return New PalabraEncontradasInforme With {.DatosDeBusqueda = paramDatosDeBusqueda}
    End Function

    ''' <summary>
    ''' Unlike Create, this constructor sets no default first: passing Nothing leaves
    ''' DatosDeBusqueda as Nothing, and CanExecute then returns False.
    ''' </summary>
    Sub New(paramDatosDeBusqueda As DatosDeBusquedasVO)
        DatosDeBusqueda = paramDatosDeBusqueda
    End Sub

    ''' <summary>
    ''' Header shared by both report bodies: title, date and time, source file, searched word and a
    ''' count line. Labels are padded to 28 columns, and each missing value is replaced by a fixed
    ''' notice.
    ''' </summary>
    Private Function Cabecera() As String

        Using escritor As New StringWriter(CultureInfo.CurrentCulture)

            escritor.WriteLine()
            escritor.WriteLine()
            escritor.WriteLine()


            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine("BUSQUEDAS INEITOR")
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine("- Información sobre el resultado de la búsqueda")
            escritor.WriteLine(campoSeparadorInformes)

            escritor.WriteLine("{0,-28} [{1}]", "- Fecha y hora ............:", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))

            escritor.Write("{0,-28}", "- Texto en el que se busca.:")
            If DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty Then
                escritor.WriteLine(" [{0}]", "No se dispone de este valor")
            Else
                escritor.WriteLine(" [{0}]", DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.FullName)
            End If

            escritor.Write("{0,-28}", "- La palabra que se busca..:")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.PalabraQueSeBusca) Then
                escritor.WriteLine(" [{0}]", "No se dispone de este valor")
            Else
                escritor.WriteLine(" [{0}]", DatosDeBusqueda.PalabraQueSeBusca)
            End If

            escritor.Write("{0,-28}", "- Núm. Items encontrados ..:")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.TextoConElResultadoDeLaBusqueda) Then
                escritor.WriteLine(" [{0}]", "No se ha encontrado ningún resultado en esta búsqueda")
            Else
                ' The line count comes from the VO's own counter, while the size is the result
                ' text's character count.
                escritor.WriteLine(" [{0}] lineas, que ocupan [{1}] bytes", DatosDeBusqueda.PalabraQueSeBuscaNumeroItemsEncontrados, DatosDeBusqueda.TextoConElResultadoDeLaBusqueda.Length)
            End If

            escritor.WriteLine(campoSeparadorInformes)
            escritor.Write("")
            escritor.Flush()
            Return escritor.ToString()

        End Using

    End Function

    ''' <summary>
    ''' Footer repeating the VO's inputs and outputs, each with its HaCambiado flag where the value
    ''' is present. Nine blank lines and three rule lines set it apart from the listing above.
    ''' </summary>
    Private Function PieDelListado() As String
        Using escritor As New StringWriter(CultureInfo.CurrentCulture)
            escritor.WriteLine()

            For iLinea = 1 To 8
                escritor.WriteLine("")
            Next

            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine(campoSeparadorInformes)

            escritor.WriteLine()
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine("Información complementaria sobre la obtención de la lista de ficheros")
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine()

            escritor.WriteLine("- Directorio inicial de búsqueda")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.DirectorioInicialDeBusquedaString) Then
                escritor.WriteLine("   {0,-15} [{1}]", "NULL ", "No se dispone de este valor")
            Else
                escritor.WriteLine("   {0,-15} [{1}]", "Nombre ", DatosDeBusqueda.DirectorioInicialDeBusquedaString)
            End If
            escritor.WriteLine()

            escritor.WriteLine("- El nombre del fichero con el texto en la que se realiza la búsqueda")
            ' The HaCambiado and Nombre lines appear only when a file name is present; otherwise a
            ' single NULL line is written.
            If DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty Then
                escritor.WriteLine("   {0,-15} [{1}]", "NULL ", "No se dispone de este valor")
            Else
                escritor.WriteLine("   {0,-15} [{1}]", "Ha cambiado", DatosDeBusqueda.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda)
                escritor.WriteLine("   {0,-15} [{1}]", "Nombre", DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.FullName)

            End If
            escritor.WriteLine()

#Disable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas
            escritor.WriteLine("- El texto que contiene los nombres de los ficheros")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda) Then
                escritor.WriteLine("   {0,-15} [{1}]", "NULL ", "No se dispone de este valor")
            Else
                escritor.WriteLine("   {0,-15} [{1}]", "Ha cambiado", DatosDeBusqueda.HaCambiadoTextoEnElQueSeRealizaLaBusqueda)

                ' Counts line breaks by length difference: each Environment.NewLine becomes three
                ' characters, so a two-character newline adds one per break. For example, "x\r\ny"
                ' (4 chars) becomes 5, giving 1.
                Dim textWithNewLinesReplaced As String = DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Replace(Environment.NewLine, "ÇÇÇ")
                Dim numeroItems As Integer = textWithNewLinesReplaced.Length - DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Length
                escritor.WriteLine("   {0,-15} [{1}]", "Núm. Items ", numeroItems)
                escritor.WriteLine("   {0,-15} [{1}]", "Tamaño (bytes)", DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Length)

            End If
            escritor.WriteLine()
#Enable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas

            escritor.WriteLine()
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine("Resultado de la búsqueda")
            escritor.WriteLine(campoSeparadorInformes)
            escritor.WriteLine()

            escritor.WriteLine("- La palabra que se busca")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.PalabraQueSeBusca) Then
                escritor.WriteLine("   {0,-15} [{1}]", "NULL ", "No se dispone de este valor")
            Else
                escritor.WriteLine("   {0,-15} [{1}]", "Ha cambiado", DatosDeBusqueda.HaCambiadoLaPalabraQueSeBusca)
                escritor.WriteLine("   {0,-15} [{1}]", "Palabra ", DatosDeBusqueda.PalabraQueSeBusca)
            End If
            escritor.WriteLine()

            escritor.WriteLine("- Información sobre la lista que contiene el resultado de la búsqueda")
            If String.IsNullOrWhiteSpace(DatosDeBusqueda.TextoConElResultadoDeLaBusqueda) Then
                escritor.WriteLine("   {0,-15} [{1}]", "NULL ", "No se dispone de este valor")
            Else
                escritor.WriteLine("   {0,-15} [{1}]", "Ha cambiado", DatosDeBusqueda.HaCambiadoElResultadoDeLaBusqueda)
                ' Here the item count is the VO's counter, not a count of line breaks as for the
                ' searched text above.
                escritor.WriteLine("   {0,-15} [{1}]", "Núm. Items ", DatosDeBusqueda.PalabraQueSeBuscaNumeroItemsEncontrados)
                escritor.WriteLine("   {0,-15} [{1}]", "Tamaño (bytes)", DatosDeBusqueda.TextoConElResultadoDeLaBusqueda.Length)
            End If

            escritor.WriteLine()
            escritor.WriteLine("----")
            escritor.WriteLine("/Eof Informe")


            escritor.Write("")

            escritor.Flush()
            Return escritor.ToString()

        End Using

    End Function

    ''' <summary>
    ''' Body used when there are results: header, then the result text verbatim between markers,
    ''' then the footer. WriteLine after Cabecera adds one more break after the header's closing
    ''' rule line.
    ''' </summary>
    Private Function InformeResultadosPositivos() As String
        Using escritor As New StringWriter(CultureInfo.CurrentCulture)

            escritor.WriteLine(Cabecera())
            escritor.WriteLine("----")
            escritor.WriteLine("Listado de Items")
            escritor.WriteLine("----")
            escritor.WriteLine(DatosDeBusqueda.TextoConElResultadoDeLaBusqueda)
            escritor.WriteLine("----")
            escritor.WriteLine("/Eof Listado de items")

            escritor.WriteLine(PieDelListado())


            escritor.Write("")

            escritor.Flush()
            Return escritor.ToString()
        End Using
    End Function

    ''' <summary>
    ''' Body used when the result text is empty: the same header and footer, with a notice in place
    ''' of the listing.
    ''' </summary>
    Private Function InformeNoHayResultadosEnLaBusqueda() As String
        Using escritor As New StringWriter(CultureInfo.CurrentCulture)

            escritor.WriteLine(Cabecera())
            escritor.WriteLine("")
            escritor.WriteLine("ATENCION")
            escritor.WriteLine("No se ha encontrado ningún resultado en esta búsqueda")
            escritor.WriteLine("----")
            escritor.WriteLine("/Eof Listado de items")

            escritor.WriteLine(PieDelListado())

            escritor.Write("")

            escritor.Flush()
            Return escritor.ToString()
        End Using
    End Function

    Public Function ToInforme() As String

        ' Only a zero-length result text selects the no-results body; any other text, whitespace
        ' included, is listed as results.
        If DatosDeBusqueda.TextoConElResultadoDeLaBusqueda.Length = 0 Then
            Return InformeNoHayResultadosEnLaBusqueda()
        Else
            Return InformeResultadosPositivos()
        End If
    End Function


    '--MIEMBROS INTERFAZ Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla
    Public Function CanExecute() As Boolean Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla.CanExecute


        Dim valorDeSalida As Boolean

        'si no hay informacion, o no se ha lanzado un  proceso de busqueda...
        If DatosDeBusqueda Is Nothing OrElse
           DatosDeBusqueda.IsEmpty Then
            valorDeSalida = False
        Else
            valorDeSalida = True
        End If

        ' Listeners hear of a change only when the answer differs from the last call's.
        If Not Object.Equals(campoCanExecuteAnterior, valorDeSalida) Then
            campoCanExecuteAnterior = valorDeSalida
            RaiseEvent CanExecuteChanged(Me, New EventArgs)
        End If

        Return valorDeSalida

    End Function


    Public Sub ExecuteTrabajo() Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla.ExecuteTrabajo
        ' Builds the report and keeps it in ListadoGenerado; nothing is displayed here, so callers
        ' read the property afterwards.
        _ListadoGenerado = ToInforme()
    End Sub


    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return campoDisposedValue
        End Get
    End Property

    Protected Overridable Sub Dispose(paramQuienMeLLama As Boolean)
        ' The flag is set before any cleanup, so a second Dispose call does nothing.
        If Not campoDisposedValue Then

            campoDisposedValue = True
            ' The VO is disposed only on an explicit Dispose call; the remaining fields are reset
            ' either way.
            If paramQuienMeLLama Then
                If Me.DatosDeBusqueda IsNot Nothing Then
                    Me.DatosDeBusqueda.Dispose()
                    ' The field itself, as the setter ignores Nothing.
                    Me.campoDatosDeBusqueda = Nothing
                End If

            End If
            Me.campoSeparadorInformes = Nothing
            _ListadoGenerado = Nothing
            Me.campoCanExecuteAnterior = False
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
End Class
