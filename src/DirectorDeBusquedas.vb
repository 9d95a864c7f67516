Imports Dll_Wpf_UC_Libreria_2020.Util
Imports Dll_Wpf_UC_Libreria_2020.Util.Interfaces
Imports Dll_Wpf_UC_Libreria_2020.Util.IO
''' <summary>
''' Runs a search over DatosDeBusqueda, shows the matching lines in Notepad, and records each
''' searched word with its count in DatosPalabrasBuscadasLista.
''' </summary>
Public Class DirectorDeBusquedas

    Implements ICommandSencilla
    Implements IDisposable

    ''' <summary>
    ''' Declared WithEvents, so assigning a new instance moves the PropertyChanged handler to it.
    ''' </summary>
    Private WithEvents CampoDatosDeBusqueda As DatosDeBusquedasVO
    Public Property DatosDeBusqueda As DatosDeBusquedasVO
        Get
            Return CampoDatosDeBusqueda
        End Get
        Set(ByVal value As DatosDeBusquedasVO)
            ' Nothing is ignored and the previous data is kept. The list receives the new data
            ' only if it already exists.
            If value Is Nothing Then
            Else
                CampoDatosDeBusqueda = value
                If DatosPalabrasBuscadasLista Is Nothing Then
                Else
                    DatosPalabrasBuscadasLista.DatosDeBusqueda = value
                End If
            End If
        End Set
    End Property

    Private Sub CampoDatosDeBusqueda_PropertyChanged(sender As Object, e As System.ComponentModel.PropertyChangedEventArgs) Handles CampoDatosDeBusqueda.PropertyChanged
        ' Compared by literal name. This must match the property name in DatosDeBusquedasVO.
        If e.PropertyName = "NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda" Then

            ' When the file changes, the tally for the previous file is reported first and only
            ' then cleared. Reversing the order would report an empty list.
            Dim miInformePalabrasBuscadas As New ListaPalabrasBuscadasInforme(DatosPalabrasBuscadasLista)
            miInformePalabrasBuscadas.ExecuteTrabajo()
            DatosPalabrasBuscadasLista.ListaPalabrasBuscadas.Clear()

        Else
        End If
    End Sub


    Private campoDatosPalabrasBuscadasListaVO As DatosListaPalabrasBuscadasVO
    Public Property DatosPalabrasBuscadasLista As DatosListaPalabrasBuscadasVO
        Get
            Return campoDatosPalabrasBuscadasListaVO
        End Get
        Set(value As DatosListaPalabrasBuscadasVO)
            campoDatosPalabrasBuscadasListaVO = value
        End Set
    End Property

    Protected Sub New()
        MyBase.New()

        ' Assigned before the list is created, so the setter skips passing the data to it.
        ' RealizarBusqueda assigns it later.
        DatosDeBusqueda = DatosDeBusquedasVO.CreateNew()
        campoDatosPalabrasBuscadasListaVO = DatosListaPalabrasBuscadasVO.CreateNew()
    End Sub

    Public Shared Function CreateNew() As DirectorDeBusquedas

        Return New DirectorDeBusquedas()
    End Function


#Region " interface ICommand "


    Public Event CanExecuteChanged As EventHandler Implements ICommandSencilla.CanExecuteChanged


    ''' <summary>
    ''' Starts True, so the first False result raises CanExecuteChanged.
    ''' </summary>
    Private campoCanExecuteAnterior As Boolean = True
    Public Function CanExecute() As Boolean Implements ICommandSencilla.CanExecute
        Dim bResultado As Boolean

        ' puede Ejecutar es falso, hasta que expresamente se diga lo contrario

        If Me.DatosDeBusqueda Is Nothing OrElse Me.DatosDeBusqueda.IsEmpty Then
            bResultado = False
        Else
            bResultado = True
        End If

        If Object.Equals(campoCanExecuteAnterior, bResultado) Then

        Else
            ' The stored value is updated before raising, so a handler that calls CanExecute again
            ' sees no change and does not raise once more.
            campoCanExecuteAnterior = bResultado
            RaiseEvent CanExecuteChanged(Me, New EventArgs())
        End If

        Return bResultado
    End Function

    Public Sub ExecuteTrabajo() Implements ICommandSencilla.ExecuteTrabajo
        RealizarBusqueda()
    End Sub
#End Region

    Private Sub RealizarBusqueda()
        ' Throws ArgumentException when there is no data or no file.
        If Me.DatosDeBusqueda Is Nothing OrElse Me.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty Then
            Throw New ArgumentException("Los datos de búsqueda no son validos")
        End If

        Dim refDatosDeBusqueda As DatosDeBusquedasVO = Me.DatosDeBusqueda
        If refDatosDeBusqueda.ExisteLaPalabraQueSeBusca Then
            'continuo
        Else
            Throw New ArgumentException("No existe la palabra a buscar")
        End If

        'si ha cambiado el campo donde se va a hacer la busqueda, hay que cambiarlo
        If refDatosDeBusqueda.HaCambiadoTextoEnElQueSeRealizaLaBusqueda OrElse refDatosDeBusqueda.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda OrElse Not refDatosDeBusqueda.ExisteElTextoEnElQueSeRealizaLaBusqueda Then
            Using miCargarTxt As New FileLoadTxtCqs2021(refDatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.NombreFicheroFileInfo)
                miCargarTxt.ExecuteTrabajo()
                refDatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda = miCargarTxt.TextoLeidoDelDisco
            End Using

            refDatosDeBusqueda.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False
        End If


        ' Reruns the search only when the word changed or there are no matches yet. Otherwise the
        ' previous matches are reused.
        If refDatosDeBusqueda.HaCambiadoLaPalabraQueSeBusca Then
            AuxiliarRealizarBusqueda()
        Else
            If refDatosDeBusqueda.ExisteTextoConElResultadoDeLaBusqueda = False Then
                AuxiliarRealizarBusqueda()
            End If

        End If


        '--- tengo ya el resultado de la busqueda, ahora muestro el texto encontrado
        ' si no hay resultados de busqueda, no se muestra nada...
        Dim textoAMostrarEnElInforme As String

        Using miInformeDondeSeEncuentranLaPalabra As New PalabraEncontradasInforme(refDatosDeBusqueda)

            miInformeDondeSeEncuentranLaPalabra.ExecuteTrabajo()
            textoAMostrarEnElInforme = miInformeDondeSeEncuentranLaPalabra.ListadoGenerado

        End Using

        Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarNotepad.MostarTextoToNotePad(textoAMostrarEnElInforme)


        ' Points the list at the current data before the entry is added.
        Me.DatosPalabrasBuscadasLista.DatosDeBusqueda = Me.DatosDeBusqueda
        ' One entry is passed to Add on every call, including calls that reuse earlier results.
        ' The count is the number of matching lines.
        Dim miPalabraBuscada As New UnaPalabraBuscada(Me.DatosDeBusqueda.PalabraQueSeBusca, Me.DatosDeBusqueda.PalabraQueSeBuscaNumeroItemsEncontrados)
        Me.DatosPalabrasBuscadasLista.Add(miPalabraBuscada)


    End Sub

    ''' <summary>
    ''' Results are cleared first so the count covers only this search. Matching is by substring, so
    ''' "cat" matches "Concatenate". A line containing the word twice is added once.
    ''' </summary>
    Private Sub AuxiliarRealizarBusqueda()
        ' primero limpio los resultados
        Me.DatosDeBusqueda.TextoConElResultadoDeLaBusqueda = String.Empty

        ' ahora busco
        Using miLecturaLineas As New Dll_Wpf_UC_Libreria_2020.Util.Enumerable.CadenaToLineasEnumerable(Me.DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda)
            ' Both the word and each line are upper-cased with the current culture, which makes
            ' the match ignore case.
            Dim miPalabraAbuscarMayu As String = Me.DatosDeBusqueda.PalabraQueSeBusca.ToUpper
            Dim itEnumerable = miLecturaLineas.GetEnumeratorOfString

            ' para evitar la suma de cadenas
            Dim unaLinea As String = String.Empty
            Dim unaLineaMayu As String = String.Empty


            While itEnumerable.MoveNext
                unaLinea = itEnumerable.Current
                unaLineaMayu = unaLinea.ToUpper

                If unaLineaMayu.Contains(miPalabraAbuscarMayu) Then
                    ' encontrado
                    Me.DatosDeBusqueda.AddUnResultadoDeLaBusqueda(unaLinea)
                Else
                    ' no hago nada
                End If


            End While

        End Using
    End Sub


#Region "implementacion de dispose"
    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return campoDisposedValue
        End Get
    End Property


    Private campoDisposedValue As Boolean
    ''' <summary>
    ''' Cuando implemente esta interfaz, 
    ''' mis elementos no deben implementar finalize
    ''' </summary>
    ''' <param name="paramQuienMeLLama"></param>
    ''' <remarks></remarks>

    Protected Overridable Sub Dispose(paramQuienMeLLama As Boolean)
        'http://msdn.microsoft.com/en-us/library/b1yfkh5e.aspx

        'indica que ya ha entrado en el dispose de la clase
        'es para que no se vuelva a realizar
        'pero no impide que el objeto siga vivo, simplamente
        'ya ha pasado por Dispose().

        If Not campoDisposedValue Then
            'entra sólo una vez
            campoDisposedValue = True

            ' The tally is reported before the data it refers to is disposed.
            If paramQuienMeLLama Then
                'libero recursos manejados / managed aqui
                Dim miInformePalabrasBuscadas As New ListaPalabrasBuscadasInforme(DatosPalabrasBuscadasLista)
                miInformePalabrasBuscadas.ExecuteTrabajo()
                'si los campos de esta clase son "dueños" de ellos,
                'pueden considerarse miembros de mi propiedad.
                'hay que liberarlos
                If CampoDatosDeBusqueda Is Nothing Then
                Else
                    CampoDatosDeBusqueda.Dispose()
                    CampoDatosDeBusqueda = Nothing

                End If
                If campoDatosPalabrasBuscadasListaVO Is Nothing Then
                Else
                    campoDatosPalabrasBuscadasListaVO.Dispose()
                    campoDatosPalabrasBuscadasListaVO = Nothing

                End If


            End If

        End If

    End Sub

    ''' <summary>
    ''' Implementación de Dispose.
    ''' Especificadamente usado para liberar de forma predecible
    ''' cosas (archivos, origenes de datos, conexiones red--> recursos)
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
