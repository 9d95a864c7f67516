''' <summary>
''' Objeto para contener el objeto de estado del formulario en la vista; 
''' Objetos de estado del formulario en la vista, contenidos en este objeto
''' ** DatosDeBusquedasVO 
''' ** List(Of UnaPalabraBuscada)
''' </summary>
''' <remarks></remarks>
Public Class DatosListaPalabrasBuscadasVO
    Implements IDisposable


#Region "CONSTRUCTOR, CLONADORA Y FACTORIA (CONTRUCTORES DISPONIBLES)"

#Region "Constructores"

    ''' <summary>
    ''' Crea un objeto DatosListaPalabrasBuscadasVO, vacio
    ''' </summary>
    Protected Sub New()
        ' Only the list is created here. DatosDeBusqueda stays Nothing until it is assigned, and
        ' IsEmpty counts that as empty.
        CampoObjetoContenidoListaPalabrasBuscadas = New List(Of UnaPalabraBuscada)
    End Sub
#End Region

    ''' <summary>
    ''' Crea un nuevo objeto DatosListaPalabrasBuscadasVO y lo inicializa 
    ''' </summary>
    ''' <returns>DatosListaPalabrasBuscadasVO</returns>
    Public Shared Function CreateNew() As DatosListaPalabrasBuscadasVO
        Return New DatosListaPalabrasBuscadasVO
    End Function

    ''' <summary>
    ''' Clausula utilizada cuando la clase NO es INotifyPropertyChanged
    ''' Crea un nuevo objeto DatosListaPalabrasBuscadasVO y lo inicializa 
    ''' </summary>
    Public Sub New(ByRef paramDatosDeBusqueda As DatosDeBusquedasVO)
        '' Primeramente inicializamos nuestra clase DatosDeBusquedasVO
        DatosDeBusqueda = paramDatosDeBusqueda
        CampoObjetoContenidoListaPalabrasBuscadas = New List(Of UnaPalabraBuscada)
    End Sub

    ''' <summary>
    ''' Crea un nuevo objeto DatosListaPalabrasBuscadasVO y lo inicializa 
    ''' </summary>
    Public Sub Reset()
        ' Limpiar los datos del objeto DatosDeOperacionVO
        DatosDeBusqueda = DatosDeBusquedasVO.CreateNew ' El valor que pongo detona un evento OnPicChanged  
        ' New instances replace the old ones. Lists obtained earlier from ListaPalabrasBuscadas
        ' keep their old items.
        CampoObjetoContenidoListaPalabrasBuscadas = New List(Of UnaPalabraBuscada)
    End Sub

    ''' <summary>
    ''' Crea un nuevo objeto DatosListaPalabrasBuscadasVO y lo inicializa 
    ''' </summary>
    ''' <returns>Un objeto DatosListaPalabrasBuscadasVO </returns>
    Public Shared Function Empty() As DatosListaPalabrasBuscadasVO
        ' This is the same as CreateNew: every call returns a new, separate instance.
        Return CreateNew()
    End Function
#End Region

#Region "FUNCIONES PUBLICAS; CAMPOS y Métodos"

#Region "Campos del objeto (DIRECTOS) (SET)(GET)"

    Private campoDatosDeBusqueda As DatosDeBusquedasVO

    ''' <summary>
    ''' Objeto almacenado en un campo, que contiene las propiedades setables
    ''' </summary>
    ''' <value>new DatosDeBusquedasVO con los valores actuales</value>
    ''' <returns>Los valores actuales DatosDeOperacionVO </returns>
    ''' <remarks></remarks>
    Public Property DatosDeBusqueda As DatosDeBusquedasVO
        Get
            Return campoDatosDeBusqueda
        End Get
        Set(value As DatosDeBusquedasVO)
            campoDatosDeBusqueda = value
        End Set
    End Property

    ''' <summary>
    ''' Campo de tipo  List(Of UnaPalabraBuscada) que no es accesible (no tiene SET);
    ''' Para añadir elemetos, debe utilizar la función (Add)
    ''' Añade (Solo añade si los valores de la pareja de valores son diferentes de Nothing)
    ''' </summary>
    ''' <param name="paramNuevaPalabraBuscada">Objeto de tipo  UnaPalabraBuscada</param>
    ''' <remarks></remarks>
    Public Sub Add(ByRef paramNuevaPalabraBuscada As UnaPalabraBuscada)
        ' Solo añade si los valores de la pareja de valores son diferentes de Nothing
        If paramNuevaPalabraBuscada.IsEmpty Then
            ' Items whose IsEmpty is True are rejected, so the list only grows with filled pairs.
            Throw New ArgumentException(" la pareja de palabra buscada, numero de repeticiones esta [Empty]")
        End If
        ' The list exists after either constructor or Reset; only Dispose leaves it Nothing.
        CampoObjetoContenidoListaPalabrasBuscadas.Add(paramNuevaPalabraBuscada)
    End Sub

    Protected CampoObjetoContenidoListaPalabrasBuscadas As List(Of UnaPalabraBuscada)


    ''' <summary>
    ''' Objeto de sólo lectura de tipo List(Of UnaPalabraBuscada)
    ''' </summary>
    ''' <value>Null</value>
    ''' <returns>List(Of UnaPalabraBuscada)</returns>
    ''' <remarks>Para settear, hay que utilizar el método (Add)</remarks>
    Public ReadOnly Property ListaPalabrasBuscadas As List(Of UnaPalabraBuscada)
        Get
            ' This returns the live list. Items added through it skip the empty check done in Add.
            Return CampoObjetoContenidoListaPalabrasBuscadas
        End Get
    End Property
#End Region

#Region "Métodos del objeto"

#Region "Evaluaciones condicionales sobre el estado del objeto [Function]"
    ''' <summary>
    ''' Evaluacion si el objeto esta con todos sus valores nulos
    ''' </summary>
    Public Function IsEmpty() As Boolean
        ' Count is only reached when the data and the list are not Nothing, because OrElse stops
        ' as soon as one part is True.
        If Me.DatosDeBusqueda Is Nothing OrElse Not (Not Me.DatosDeBusqueda.IsEmpty AndAlso Not Me.CampoObjetoContenidoListaPalabrasBuscadas Is Nothing) _
            OrElse Me.CampoObjetoContenidoListaPalabrasBuscadas.Count = 0 Then
            Return True
        End If
        Return False
    End Function
#End Region

#Region "IDisposable Support [Funciones publicas del objeto Dispose] "
    Public ReadOnly Property IsDisposed As Boolean ' Para detectar llamadas redundantes
        Get
            Return campoDisposedValue
        End Get
    End Property

    'IDisposable
    Protected Overridable Sub Dispose(ByVal paramQuienMeLLama As Boolean)
        If Not campoDisposedValue Then
            ' The flag is set before the cleanup, so a second Dispose call does nothing.
            campoDisposedValue = True

            ' Called with False, nothing is released. Only the managed references are cleared, and
            ' only when called with True.
            If paramQuienMeLLama Then

                If Me.DatosDeBusqueda IsNot Nothing Then
                    Me.DatosDeBusqueda.Dispose()
                    Me.DatosDeBusqueda = Nothing
                End If

                If Not Me.CampoObjetoContenidoListaPalabrasBuscadas Is Nothing Then
                    ' After Dispose, ListaPalabrasBuscadas returns Nothing and Add fails.
                    Me.CampoObjetoContenidoListaPalabrasBuscadas = Nothing
                End If

            End If
        End If
    End Sub

    ' Este código se agrega para implementar correctamente el modelo desechable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en Dispose (paramQuienMeLLama como Boolean) arriba.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' semaforo que se utiliza internamente para saber si el objeto puede liberar los recursos
    ''' </summary>
    Private campoDisposedValue As Boolean

#End Region

#End Region

End Class
