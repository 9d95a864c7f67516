Imports System.Reflection

Namespace Util.Menus
<Serializable>
Public Class GetVersionInfo
    Implements IDisposable

#Region "Fields and properties"
    ''' <summary>
    ''' These are read-only, so only the constructor sets them, through their backing fields. They
    ''' start as String.Empty.
    ''' </summary>
    Public ReadOnly Property TituloVentana As String = String.Empty
    Public ReadOnly Property NombreEnsamblado As String = String.Empty

    Public ReadOnly Property VersionDosCifras As String = String.Empty

    Public ReadOnly Property FechaCompilacion As String = String.Empty
#End Region

#Region "Methods"
#Region "Constructors"
    ''' <summary>
    ''' Propiedades que nos informan del ensamblado que está en ejecución; Version, Fecha de Instalación,
    ''' Fecha de compilación, Nombre del ensamblado, y título de la ventana
    ''' </summary>
    Public Sub New()
        CalculosNew(String.Empty)
    End Sub

    ''' <summary>
    ''' Propiedades que nos informan del ensamblado que está en ejecución; Version, Fecha de Instalación,
    ''' Fecha de compilación, Nombre del ensamblado, y título de la ventana
    ''' </summary>
    ''' <param name="tituloVentana">Titulo de la ventana a mostrar</param>
    Public Sub New(tituloVentana As String)
        CalculosNew(tituloVentana)
    End Sub

    ''' <summary>
    ''' The name and file date come from the entry assembly, but the version comes from the assembly
    ''' holding this class. If this class lives in a library, the two differ.
    ''' </summary>
    Private Sub CalculosNew(tituloVentana As String)
        Dim campoEnsamblado As Assembly
        Dim campoFichero As System.IO.FileInfo
        Dim campoVersion As Version
        Dim campoFecha As DateTime

        '' Nombre del ensamblado actual
        campoEnsamblado = Assembly.GetEntryAssembly
        ' GetEntryAssembly can return Nothing when the process is not started by a managed
        ' executable, and then Location fails here.
        campoFichero = New System.IO.FileInfo(campoEnsamblado.Location)

        _NombreEnsamblado = System.IO.Path.GetFileNameWithoutExtension(campoFichero.Name)

        '' Version del ensamblado actual
        campoVersion = Assembly.GetExecutingAssembly().GetName().Version

        '' Título de la ventana; Si el parámetro viene vacío, ponemos el nombre del ensamblado
        _TituloVentana = If(String.IsNullOrWhiteSpace(tituloVentana), NombreEnsamblado, tituloVentana)

        '' Fecha de instalación, lo mejor que puedo aproximar, es la fecha de creación del fichero ejecutable
        campoFecha = DateTime.Now
        ' If the file is missing, the fallback is the local current time. An existing file gives
        ' its creation time, also in local time.
        If IO.File.Exists(campoFichero.FullName) Then
            campoFecha = IO.File.GetCreationTime(campoFichero.FullName)
        End If
        ' For example, 4 Aug 2021 08:02 gives "Instalada: 2021/08/04 T 08:02 ", with a trailing
        ' space.
        _FechaCompilacion = String.Format(
                "Instalada: {0:0000}/{1:00}/{2:00} T {3:00}:{4:00} ",
                campoFecha.Year,
                campoFecha.Month,
                campoFecha.Day,
                campoFecha.Hour,
                campoFecha.Minute)

        '' Como el compilador escribe la fecha de compilación en el entorno de alojamiento
        '' (win7:c/windows/microsoft.net....) en los metadatos del fichero ejecutable, donde no tengo
        '' acceso, debo crearme un atributo personalizado, heredado de attribute,
        ''
        '' a) definir la anotación FechaCompilacionAttribute (no hace falta hacerlo en este fichero), y generar la dll
        '' b) Deshabilitar  la actualización automática *******************************************
        '' Una vez compilada la dll, crear una nueva versión de la aplicacíon, y añadirle a la
        '' configuración del ensamblado el atributo FechaCompilacion para rellenar la fecha de compilación (es mejor hacerlo
        '' desde fuera del código porque la fecha de compilación nuevamente varía (la cambia el compilador);
        '' tiene que modificarse el fichero de proyecto añadiendo esta línea,
        '' Compilar nuevamente y obtengo la fecha de compilación del ensamblado de la aplicación que NO VA a variar.
        '' Compilo e instalo la versión que genero ya correcta.
        Dim campoAtribut As Attribute
        ' When the entry assembly carries FechaCompilacionAttribute, its date replaces the install
        ' text and the prefix becomes "Compilada:".
        If Attribute.IsDefined(campoEnsamblado, GetType(FechaCompilacionAttribute)) Then
            ' Reading the attribute runs its constructor, so a date string that cannot be parsed
            ' throws here.
            campoAtribut = Attribute.GetCustomAttribute(campoEnsamblado, GetType(FechaCompilacionAttribute))
            If campoAtribut IsNot Nothing And TypeOf campoAtribut Is FechaCompilacionAttribute Then
                Dim compilacionAttribute As FechaCompilacionAttribute
                compilacionAttribute = CType(campoAtribut, FechaCompilacionAttribute)
                campoFecha = compilacionAttribute.FechaDeCompilacion

                _FechaCompilacion = String.Format(
                            "Compilada: {0:0000}/{1:00}/{2:00} T {3:00}:{4:00} ",
                            campoFecha.Year,
                            campoFecha.Month,
                            campoFecha.Day,
                            campoFecha.Hour,
                            campoFecha.Minute)

            End If

        End If

        '' Version resumida a dos cifras
        _VersionDosCifras = String.Format("Versión: {0}.{1}", campoVersion.Major, campoVersion.Minor)
    End Sub

#End Region

    ''' <summary>
    ''' Devuelve; Nombre de la ventana, la versión en formato resumido,y la fecha de compilación
    ''' </summary>
    ''' <returns>(Titulo de la ventana) - (Version en formato resumido) - (Fecha de compilación)</returns>
    Public ReadOnly Property GetNombreVersionFechaCompilacion As String
        Get
            ' For example: "MyApp - Versión: 1.3 - Compilada: 2021/08/08 T 10:15 ". Only the Major
            ' and Minor parts of the version appear.
            Return String.Format("{0} - {1} - {2}", TituloVentana, VersionDosCifras, FechaCompilacion)
        End Get
    End Property

    ''' <summary>
    ''' Devuelve; la versión en formato resumido,y la fecha de compilación
    ''' </summary>
    ''' <returns>(Version en formato resumido) - (Fecha de compilación)</returns>
    Public ReadOnly Property GetVersionFechaCompilacion As String
        Get
            Return String.Format("{0} - {1}", VersionDosCifras, FechaCompilacion)
        End Get
    End Property

#End Region

#Region "IDisposable Support"
    Private _disposedValue As Boolean ' Para detectar llamadas redundantes

    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return _disposedValue
        End Get
    End Property

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not _disposedValue Then
            ' The flag is set first, so repeated Dispose calls do nothing.
            _disposedValue = True
            If disposing Then
            End If

            ' After Dispose every text property returns Nothing, and the combined strings then
            ' show empty parts.
            _FechaCompilacion = Nothing
            _NombreEnsamblado = Nothing
            _TituloVentana = Nothing
            _VersionDosCifras = Nothing
        End If
    End Sub

    ' Este código se agrega para implementar correctamente el modelo descartable IDisposable.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en el método Dispose(disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
