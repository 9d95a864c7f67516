' Holds the state of one text search: the file to search, the text loaded from it, the word
' sought, the matching lines found, a start directory and a history of searched words. Each
' settable value has an Existe check, and most also have a HaCambiado flag. DirectorDeBusquedas
' reads these to decide whether to reload the file or search again, then appends lines through
' AddUnResultadoDeLaBusqueda. Choosing a new file runs through the other setters, clearing the
' text, results and directory before the change is announced. ToClone, FromClone and the copy
' constructor write fields directly, so no notifications or clearing take place when copying.
Imports Dll_Wpf_UC_Libreria_2020.LayerModelo
Imports Dll_Wpf_UC_Libreria_2020.Util
Imports Dll_Wpf_UC_Libreria_2020.Util.NomFic

''' <summary>
''' Inherits OnPropertyChanged and the dispose state used below from ModeloBase, and serves
''' ICloneable through ClonaMe.
''' </summary>
Public Class DatosDeBusquedasVO
    Inherits ModeloBase
    Implements ICloneable

#Region "directorio de la busqueda"
    Private campoDirectorioInicialDeBusquedaString As String
    ''' <summary>
    ''' True only when the directory holds a non-whitespace character, so Nothing, "" and "   " all
    ''' give False.
    ''' </summary>
    Public ReadOnly Property ExisteElDirectorioInicialDeBusqueda As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(campoDirectorioInicialDeBusquedaString)
        End Get
    End Property
    Public Property DirectorioInicialDeBusquedaString As String
        Get
            Return campoDirectorioInicialDeBusquedaString
        End Get
        Set(ByVal value As String)
            ' An unchanged value is ignored. Unlike the other setters, this one keeps no change
            ' flag and raises no notification.
            If String.Equals(value, campoDirectorioInicialDeBusquedaString) Then
            Else
                campoDirectorioInicialDeBusquedaString = value
            End If
        End Set
    End Property
#End Region

#Region "nombre del fichero de la lista en la que se realiza la busqueda"
    ''' <summary>
    ''' DirectorDeBusquedas reads this to force a reload from disk, and sets it back to False after
    ''' loading.
    ''' </summary>
    Public Property HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda As Boolean
    Private CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda As NombreDeFichero2020
    ''' <summary>
    ''' Choosing a different file clears the loaded text, the results and the directory before
    ''' notifying, so the next search reloads from disk and searches again. Assigning the same file
    ''' sets the flag back to False, so the flag reflects only the latest assignment.
    ''' </summary>
    Public Property NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda As NombreDeFichero2020
        Get
            Return CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda
        End Get
        Set(ByVal value As NombreDeFichero2020)
            If NombreDeFichero2020.Equals(value, CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda) Then
                HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False
            Else
                CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = value
                HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = True

                ' All three go through their setters. The text setter flags its own change and
                ' notifies before this property does, and the directory is cleared silently. By
                ' the time the notification below is raised, all three are already empty.
                Me.TextoEnElQueSeRealizaLaBusqueda = String.Empty
                Me.ClearResultadosBusqueda()
                Me.DirectorioInicialDeBusquedaString = String.Empty


                ' DirectorDeBusquedas handles a change with this property's name by running a
                ' report on its searched-word list and then clearing that list.
                OnPropertyChanged()
            End If
        End Set
    End Property

#End Region


#Region "lista texto en el que se realizara la busqueda"
    ''' <summary>
    ''' A True value, the file-name flag, or blank text each make DirectorDeBusquedas reload the
    ''' text from the file before searching.
    ''' </summary>
    Public Property HaCambiadoTextoEnElQueSeRealizaLaBusqueda As Boolean
    Public ReadOnly Property ExisteElTextoEnElQueSeRealizaLaBusqueda As Boolean
        Get
            ' Nothing, empty and whitespace-only text all count as absent.
            Return Not String.IsNullOrWhiteSpace(CampoTextoEnElQueSeRealizaLaBusqueda)
        End Get
    End Property
    Private CampoTextoEnElQueSeRealizaLaBusqueda As String
    Public Property TextoEnElQueSeRealizaLaBusqueda As String
        Get
            Return CampoTextoEnElQueSeRealizaLaBusqueda
        End Get
        Set(ByVal value As String)
            If String.Equals(value, CampoTextoEnElQueSeRealizaLaBusqueda) Then
                HaCambiadoTextoEnElQueSeRealizaLaBusqueda = False
            Else
                CampoTextoEnElQueSeRealizaLaBusqueda = value
                HaCambiadoTextoEnElQueSeRealizaLaBusqueda = True
                OnPropertyChanged()
            End If
        End Set
    End Property


#End Region

#Region "palabra que se va a buscar"
    ''' <summary>
    ''' A True value makes the director run the line search again even when results already exist.
    ''' </summary>
    Public Property HaCambiadoLaPalabraQueSeBusca As Boolean
    Public ReadOnly Property ExisteLaPalabraQueSeBusca As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(CampoPalabraQueSeBusca)
        End Get
    End Property
    Private CampoPalabraQueSeBusca As String
    Public Property PalabraQueSeBusca As String
        Get
            Return CampoPalabraQueSeBusca
        End Get
        Set(ByVal value As String)
            ' Assigning the same word again sets the flag to False, so the director reuses the old
            ' results unless they are blank.
            If String.Equals(value, CampoPalabraQueSeBusca) Then
                HaCambiadoLaPalabraQueSeBusca = False
            Else
                CampoPalabraQueSeBusca = value
                HaCambiadoLaPalabraQueSeBusca = True
                OnPropertyChanged()
            End If
        End Set
    End Property


#End Region

#Region "Resultados de la busqueda"

    Public Property HaCambiadoElResultadoDeLaBusqueda As Boolean
    Private campoTextoConElResultadoDeLaBusqueda As String
    Public ReadOnly Property ExisteTextoConElResultadoDeLaBusqueda As Boolean
        Get
            Return Not String.IsNullOrWhiteSpace(campoTextoConElResultadoDeLaBusqueda)
        End Get
    End Property
    ''' <summary>
    ''' Counts the line breaks in the results, which equals the number of matching lines, because
    ''' AddUnResultadoDeLaBusqueda puts one break before each line.
    ''' </summary>
    Public ReadOnly Property PalabraQueSeBuscaNumeroItemsEncontrados As Integer
        Get
            Dim resultNumeroDeLineas As Integer = 0

            If String.IsNullOrWhiteSpace(campoTextoConElResultadoDeLaBusqueda) Then
            Else
                ' Each Environment.NewLine is replaced by three characters, so the length grows by
                ' three minus the break's length per break. With a two-character break,
                ' "\r\nA\r\nB" (6 characters) becomes 8 characters, giving a count of 2.
                Dim textoConSaltosSustituidos As String = Me.TextoConElResultadoDeLaBusqueda.Replace(Environment.NewLine, "ÇÇÇ")
                resultNumeroDeLineas = textoConSaltosSustituidos.Length - Me.TextoConElResultadoDeLaBusqueda.Length
            End If

            Return resultNumeroDeLineas
        End Get
    End Property
    Public Property TextoConElResultadoDeLaBusqueda As String
        Get
            Return campoTextoConElResultadoDeLaBusqueda
        End Get
        Set(ByVal value As String)
            ' No change notification is raised for results, unlike the text and the word.
            If String.Equals(value, campoTextoConElResultadoDeLaBusqueda) Then
                HaCambiadoElResultadoDeLaBusqueda = False
            Else
                campoTextoConElResultadoDeLaBusqueda = value
                HaCambiadoElResultadoDeLaBusqueda = True
            End If
        End Set
    End Property

    ''' <summary>
    ''' Each result gets a leading line break. Starting from empty, adding "a" then "b" yields
    ''' NewLine &amp; "a" &amp; NewLine &amp; "b".
    ''' </summary>
    Friend Sub AddUnResultadoDeLaBusqueda(ByVal textoEncontrado As String)
        Me.TextoConElResultadoDeLaBusqueda = Me.TextoConElResultadoDeLaBusqueda & Environment.NewLine & textoEncontrado
    End Sub

    ''' <summary>
    ''' Goes through the setter, so the result flag becomes True only if the results were not
    ''' already empty.
    ''' </summary>
    Friend Sub ClearResultadosBusqueda()
        Me.TextoConElResultadoDeLaBusqueda = String.Empty
    End Sub
#End Region

#Region "palabras buscadas"
    ''' <summary>
    ''' One list per instance. ListaPalabrasBuscadas hands out this same list, so callers can change
    ''' it directly. Reset, FromClone and ToClone neither copy nor clear it.
    ''' </summary>
    Protected CampoObjetoContenidoListaPalabrasBuscadas As New List(Of UnaPalabraBuscada)
    Public ReadOnly Property ListaPalabrasBuscadas As List(Of UnaPalabraBuscada)
        Get
            Return CampoObjetoContenidoListaPalabrasBuscadas
        End Get
    End Property

    ''' <summary>
    ''' Throws ArgumentException for a pair whose IsEmpty is True. Duplicates are accepted and kept
    ''' in insertion order.
    ''' </summary>
    Public Sub AddUnaPalabraBuscada(ByVal paramNuevaPalabraBuscada As UnaPalabraBuscada)
        If paramNuevaPalabraBuscada.IsEmpty Then
            Throw New ArgumentException(" la pareja de palabra buscada, numero de repeticiones esta [Empty]")
        End If
        Me.CampoObjetoContenidoListaPalabrasBuscadas.Add(paramNuevaPalabraBuscada)

    End Sub
#End Region

    ''' <summary>
    ''' Protected, so callers go through CreateNew, Create or Empty. Reset repeats these assignments
    ''' and also clears the directory.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False
        ' Starts with an empty file-name object rather than Nothing, so IsEmpty and the director's
        ' checks on the file name work on a new instance.
        CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = NombreDeFichero2020.CreateNew()
        HaCambiadoTextoEnElQueSeRealizaLaBusqueda = False
        CampoTextoEnElQueSeRealizaLaBusqueda = String.Empty

        HaCambiadoLaPalabraQueSeBusca = False
        CampoPalabraQueSeBusca = String.Empty

        HaCambiadoElResultadoDeLaBusqueda = False
        campoTextoConElResultadoDeLaBusqueda = String.Empty

        Reset()
    End Sub

    Public Shared Function CreateNew() As DatosDeBusquedasVO
        Return New DatosDeBusquedasVO()
    End Function

    ''' <summary>
    ''' Sets defaults first, then overwrites everything from the source. A Nothing source fails
    ''' inside FromClone, which is why Create checks for it.
    ''' </summary>
    Public Sub New(ByVal paramObjetoDatosDeBusquedasVO As DatosDeBusquedasVO)
        MyBase.New()
        HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False
        CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = NombreDeFichero2020.CreateNew()
        HaCambiadoTextoEnElQueSeRealizaLaBusqueda = False
        CampoTextoEnElQueSeRealizaLaBusqueda = String.Empty

        HaCambiadoLaPalabraQueSeBusca = False
        CampoPalabraQueSeBusca = String.Empty

        HaCambiadoElResultadoDeLaBusqueda = False
        campoTextoConElResultadoDeLaBusqueda = String.Empty

        Me.FromClone(paramObjetoDatosDeBusquedasVO)
    End Sub

    ''' <summary>
    ''' A Nothing argument gives a fresh empty instance instead of an exception.
    ''' </summary>
    Public Shared Function Create(ByVal paramObjetoDatosDeBusquedasVO As DatosDeBusquedasVO) As DatosDeBusquedasVO
        If paramObjetoDatosDeBusquedasVO Is Nothing Then
            Return CreateNew()
        Else
            Return New DatosDeBusquedasVO(paramObjetoDatosDeBusquedasVO)
        End If

    End Function

    Public Function ToVO() As DatosDeBusquedasVO
        Return ToClone()
    End Function

    Public Sub FromVO(ByVal paramDatosDeBusquedasVO As DatosDeBusquedasVO)
        FromClone(paramDatosDeBusquedasVO)
    End Sub

    ''' <summary>
    ''' Assigns backing fields directly, so no notifications fire, the file-change clearing does not
    ''' run, and the change flags are copied as they are. The file name is cloned so the two objects
    ''' do not share it, while the immutable strings are shared. Only the directory goes through its
    ''' setter, which has no side effects.
    ''' </summary>
    Public Sub FromClone(ByVal paramObjetoDatosDeBusquedasVO As DatosDeBusquedasVO)
        Me.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = paramObjetoDatosDeBusquedasVO.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda
        Me.CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = paramObjetoDatosDeBusquedasVO.CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.Clone()
        Me.HaCambiadoTextoEnElQueSeRealizaLaBusqueda = paramObjetoDatosDeBusquedasVO.HaCambiadoTextoEnElQueSeRealizaLaBusqueda
        Me.CampoTextoEnElQueSeRealizaLaBusqueda = paramObjetoDatosDeBusquedasVO.CampoTextoEnElQueSeRealizaLaBusqueda

        Me.HaCambiadoLaPalabraQueSeBusca = paramObjetoDatosDeBusquedasVO.HaCambiadoLaPalabraQueSeBusca
        Me.CampoPalabraQueSeBusca = paramObjetoDatosDeBusquedasVO.CampoPalabraQueSeBusca

        Me.HaCambiadoElResultadoDeLaBusqueda = paramObjetoDatosDeBusquedasVO.HaCambiadoElResultadoDeLaBusqueda
        Me.campoTextoConElResultadoDeLaBusqueda = paramObjetoDatosDeBusquedasVO.campoTextoConElResultadoDeLaBusqueda
        Me.DirectorioInicialDeBusquedaString = paramObjetoDatosDeBusquedasVO.DirectorioInicialDeBusquedaString
    End Sub

    ''' <summary>
    ''' Mirrors FromClone into a new instance built with the protected constructor. ToVO and ClonaMe
    ''' both return this.
    ''' </summary>
    Public Function ToClone() As DatosDeBusquedasVO
        Dim result As New DatosDeBusquedasVO()
        result.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = Me.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda
        result.CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = Me.CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.Clone()
        result.HaCambiadoTextoEnElQueSeRealizaLaBusqueda = Me.HaCambiadoTextoEnElQueSeRealizaLaBusqueda
        result.CampoTextoEnElQueSeRealizaLaBusqueda = Me.CampoTextoEnElQueSeRealizaLaBusqueda

        result.HaCambiadoLaPalabraQueSeBusca = Me.HaCambiadoLaPalabraQueSeBusca
        result.CampoPalabraQueSeBusca = Me.CampoPalabraQueSeBusca

        result.HaCambiadoElResultadoDeLaBusqueda = Me.HaCambiadoElResultadoDeLaBusqueda
        result.campoTextoConElResultadoDeLaBusqueda = Me.campoTextoConElResultadoDeLaBusqueda
        result.DirectorioInicialDeBusquedaString = Me.DirectorioInicialDeBusquedaString

        Return result
    End Function

    Protected Function ClonaMe() As Object Implements ICloneable.Clone
        Return Me.ToClone()
    End Function

    ''' <summary>
    ''' Clears every field directly with no notifications, and leaves ListaPalabrasBuscadas
    ''' untouched.
    ''' </summary>
    Public Sub Reset()
        campoDirectorioInicialDeBusquedaString = String.Empty

        HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = False
        CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = NombreDeFichero2020.CreateNew()
        HaCambiadoTextoEnElQueSeRealizaLaBusqueda = False
        CampoTextoEnElQueSeRealizaLaBusqueda = String.Empty

        HaCambiadoLaPalabraQueSeBusca = False
        CampoPalabraQueSeBusca = String.Empty


        HaCambiadoElResultadoDeLaBusqueda = False
        campoTextoConElResultadoDeLaBusqueda = String.Empty
    End Sub

    ''' <summary>
    ''' Returns a new instance on each call rather than a shared one, so callers may change it
    ''' freely.
    ''' </summary>
    Public Shared Function Empty() As DatosDeBusquedasVO
        Return DatosDeBusquedasVO.CreateNew()
    End Function

    ''' <summary>
    ''' True if any of the four values is blank, including the results. A search with a file, text
    ''' and word but no matching lines yet still counts as empty, and DirectorDeBusquedas.CanExecute
    ''' returns False for it.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Dim result As Boolean
        result = False
        If CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty() OrElse
                String.IsNullOrWhiteSpace(CampoTextoEnElQueSeRealizaLaBusqueda) OrElse
                String.IsNullOrWhiteSpace(CampoPalabraQueSeBusca) OrElse
                String.IsNullOrWhiteSpace(campoTextoConElResultadoDeLaBusqueda) Then

            result = True
        End If

        Return result
    End Function

    Protected Overrides Sub Dispose(paramQuienMeLLama As Boolean)

        ' A second call does nothing.
        If MyBase.IsDisposed Then
        Else
            'aqui liberamos recursos
            If paramQuienMeLLama Then

                ' The file-name object is disposed only when called with True.
                If CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda Is Nothing Then
                Else
                    CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.Dispose()
                    CampoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = Nothing
                End If
            End If
            'libero las caracteristicas del objeto
            HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = Nothing
            ' Assigning Nothing resets the Booleans to False and the strings to Nothing. The
            ' searched-word list is left as it is.
            HaCambiadoTextoEnElQueSeRealizaLaBusqueda = Nothing
            CampoTextoEnElQueSeRealizaLaBusqueda = Nothing

            HaCambiadoLaPalabraQueSeBusca = Nothing
            CampoPalabraQueSeBusca = Nothing


            HaCambiadoElResultadoDeLaBusqueda = Nothing
            campoTextoConElResultadoDeLaBusqueda = Nothing
            campoDirectorioInicialDeBusquedaString = Nothing


            ' liberamos los recursos propios de .NET --> Interfaces base.
            MyBase.Dispose(True)
        End If
    End Sub

End Class
