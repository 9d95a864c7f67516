Imports System.IO
Imports Dll_Wpf_UC_Libreria_2020.Util.NomFic
Imports Xunit

''' <summary>
''' The search as MainWindow runs it: a DirectorDeBusquedas whose file name and word are set right
''' before ExecuteTrabajo, on listing files written into a temp folder.
''' </summary>
Public Class BusquedaTests

    ''' <summary>
    ''' The folder is created once, when the class is first used, and CreateDirectory returns it if
    ''' it already exists. Every listing gets a GUID name, so tests never share a file; earlier
    ''' listings stay in place.
    ''' </summary>
    Private Shared ReadOnly CarpetaListados As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "BusquedasTests")).FullName

    Private Shared Function EscribirListado(ParamArray paramLineas As String()) As NombreDeFichero2020
        Dim fichero As String = Path.Combine(CarpetaListados, Guid.NewGuid().ToString("N") & ".lst")
        File.WriteAllLines(fichero, paramLineas)
        Return New NombreDeFichero2020(fichero)
    End Function

    ''' <summary>
    ''' As MainWindow.AccionBotonAceptarBuscar: file name and word, then ExecuteTrabajo.
    ''' </summary>
    Private Shared Sub Buscar(paramDirector As DirectorDeBusquedas, paramListado As NombreDeFichero2020, paramPalabra As String)
        paramDirector.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = paramListado
        paramDirector.DatosDeBusqueda.PalabraQueSeBusca = paramPalabra
        paramDirector.ExecuteTrabajo()
    End Sub

    ''' <summary>
    ''' Splitting on CR and LF separately and dropping empty entries gives one entry per line for
    ''' CRLF text. An empty result gives an empty array.
    ''' </summary>
    Private Shared Function Lineas(paramTexto As String) As String()
        Return paramTexto.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    ''' <summary>
    ''' The texts that reach Notepad while the action runs: the new .txt files in the temp folder.
    ''' </summary>
    Private Shared Function TextosMostradosEnNotepad(paramAccion As Action) As List(Of String)
        ' Any .txt file that another process creates in the temp folder meanwhile is also
        ' returned. The tests only use Assert.Contains on this list, so such extra entries do not
        ' make them fail.
        Dim antes As New HashSet(Of String)(Directory.GetFiles(Path.GetTempPath(), "*.txt"))
        paramAccion()
        Return Directory.GetFiles(Path.GetTempPath(), "*.txt").Where(Function(f) Not antes.Contains(f)).Select(Function(f) File.ReadAllText(f)).ToList()
    End Function

    Private Shared Function Informe(paramDatos As DatosDeBusquedasVO) As String
        ' ListadoGenerado is read before Using disposes the report, so the returned text is
        ' already taken when the report is disposed.
        Using informeBusqueda As New PalabraEncontradasInforme(paramDatos)
            informeBusqueda.ExecuteTrabajo()
            Return informeBusqueda.ListadoGenerado
        End Using
    End Function

    <Fact>
    Public Sub Buscar_DevuelveLasLineasQueContienenLaPalabraSinDistinguirMayusculas()
        ' Searching "toSOS" in these four lines matches Tosos in the first name, the TOSOS folder
        ' and the sintosos inside a word, but not Denia. So three lines are expected, in file
        ' order.
        Dim listado = EscribirListado("C:\Fotos\2021-08-04_082_Tosos_PantanoDeLasTorcas.jpg",
                                      "C:\Fotos\2021-08-05_001_Denia_Playa.jpg",
                                      "C:\Fotos\TOSOS\presa.jpg",
                                      "C:\Fotos\sintosos.txt")
        Using director = DirectorDeBusquedas.CreateNew()
            Dim mostrados = TextosMostradosEnNotepad(Sub() Buscar(director, listado, "toSOS"))

            Dim esperadas = {"C:\Fotos\2021-08-04_082_Tosos_PantanoDeLasTorcas.jpg", "C:\Fotos\TOSOS\presa.jpg", "C:\Fotos\sintosos.txt"}
            Assert.Equal(esperadas, Lineas(director.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda))
            Dim informeBusqueda As String = Informe(director.DatosDeBusqueda)
            Assert.All(esperadas, Sub(linea) Assert.Contains(linea, informeBusqueda))
            Assert.DoesNotContain("Denia", informeBusqueda)
            ' The text shown in Notepad names a found file and the word as typed, in brackets.
            Assert.Contains(mostrados, Function(texto) texto.Contains("PantanoDeLasTorcas") AndAlso texto.Contains("[toSOS]"))
            ' One search leaves exactly one entry in the history, holding the word with the case
            ' it was typed in.
            Assert.Equal("toSOS", Assert.Single(director.DatosPalabrasBuscadasLista.ListaPalabrasBuscadas).PalabraBuscada)
        End Using
    End Sub

    <Fact>
    Public Sub Buscar_PalabraQueNoEstaEnElListado_DaElInformeSinResultados()
        Using director = DirectorDeBusquedas.CreateNew()
            Buscar(director, EscribirListado("C:\Fotos\Denia.jpg", "C:\Fotos\Tosos.jpg"), "Zaragoza")

            ' With no match, the result is an empty string rather than null, and the report
            ' carries the ATENCION line instead.
            Assert.Equal(String.Empty, director.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda)
            Dim informeBusqueda As String = Informe(director.DatosDeBusqueda)
            Assert.Contains("ATENCION" & Environment.NewLine & "No se ha encontrado ningún resultado en esta búsqueda", informeBusqueda)
            Assert.Equal("Zaragoza", Assert.Single(director.DatosPalabrasBuscadasLista.ListaPalabrasBuscadas).PalabraBuscada)
        End Using
    End Sub

    <Fact>
    Public Sub Buscar_SinFicheroOSinPalabra_LanzaArgumentException()
        Using director = DirectorDeBusquedas.CreateNew()
            ' Only the word is set here, so the listing's file name is missing when ExecuteTrabajo
            ' runs.
            director.DatosDeBusqueda.PalabraQueSeBusca = "Tosos"
            Assert.Throws(Of ArgumentException)(Sub() director.ExecuteTrabajo())
        End Using
        Using director = DirectorDeBusquedas.CreateNew()
            ' A word made only of spaces counts as missing too.
            Assert.Throws(Of ArgumentException)(Sub() Buscar(director, EscribirListado("C:\Fotos\Tosos.jpg"), "   "))
        End Using
    End Sub

    <Fact>
    Public Sub CambiarDeListado_InformaDeLasPalabrasBuscadasLasOlvidaYBuscaEnElNuevo()
        Using director = DirectorDeBusquedas.CreateNew()
            Buscar(director, EscribirListado("C:\Viejo\Tosos_1.jpg"), "TOSOS")

            ' As MainWindow.ControlFicheroDeBusqueda_TextChanged: a new file name in the data.
            Dim nuevo = EscribirListado("D:\Nuevo\tosos_2.jpg", "D:\Nuevo\Denia.jpg")
            ' Assigning a new file name alone, with no ExecuteTrabajo, shows a report of the words
            ' searched so far and clears the history. The report is recognised by its title and a
            ' cell holding TOSOS. The clone is a separate instance with an equal name.
            Dim mostrados = TextosMostradosEnNotepad(Sub() director.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = nuevo.Clone())

            Assert.Contains(mostrados, Function(texto) texto.Contains("BUSQUEDAS INEITOR") AndAlso texto.Contains("| TOSOS "))
            Assert.Empty(director.DatosPalabrasBuscadasLista.ListaPalabrasBuscadas)

            Buscar(director, nuevo, "TOSOS")
            ' Only the new listing is searched, ignoring case: tosos_2 matches, Denia does not,
            ' and nothing from the old listing remains.
            Assert.Equal({"D:\Nuevo\tosos_2.jpg"}, Lineas(director.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda))
            Assert.Single(director.DatosPalabrasBuscadasLista.ListaPalabrasBuscadas)
        End Using
    End Sub

    <Fact>
    Public Sub RepetirLaMismaPalabra_ReutilizaElResultado_UnaNuevaBuscaOtraVez()
        Dim listado = EscribirListado("C:\Fotos\Tosos_1.jpg")
        Using director = DirectorDeBusquedas.CreateNew()
            Buscar(director, listado, "Tosos")
            ' The line is appended after the first search, so only a fresh read of the file can
            ' see it.
            File.AppendAllLines(listado.FullName, {"C:\Fotos\Tosos_2.jpg"})

            Buscar(director, listado, "Tosos")
            ' Repeating "Tosos" on the same listing still gives one line, the earlier result,
            ' without the line appended since.
            Assert.Equal({"C:\Fotos\Tosos_1.jpg"}, Lineas(director.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda))

            Buscar(director, listado, "_2")
            ' A different word reads the file again and finds the appended line.
            Assert.Equal({"C:\Fotos\Tosos_2.jpg"}, Lineas(director.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda))
            ' There are three entries, both "Tosos" searches and the "_2" search, so a repeated
            ' word is still added to the history.
            Assert.Equal(3, director.DatosPalabrasBuscadasLista.ListaPalabrasBuscadas.Count)
        End Using
    End Sub

End Class
