Imports H_BusquedasIneitor2022.LayerAccesoDatos
Imports Xunit

Public Class ExcepcionesTests

    <Fact>
    Public Sub CRUDException_SinMensajeOSinExcepcionInterna_LanzaArgumentException()
        ' One inner exception is shared by the cases that need a valid one.
        Dim interna As New InvalidOperationException("interna")
        ' A message made only of whitespace counts as missing.
        Assert.Throws(Of ArgumentException)(Function() New CRUDException(" "))
        ' The cast makes Nothing select the Exception overload, because the bare literal would fit
        ' the String overload just as well.
        Assert.Throws(Of ArgumentException)(Function() New CRUDException(CType(Nothing, Exception)))
        Assert.Throws(Of ArgumentException)(Function() New CRUDException(String.Empty, interna))
        Assert.Throws(Of ArgumentException)(Function() New CRUDException("mensaje", Nothing))
        ' A valid inner exception must come back unchanged as InnerException.
        Assert.Same(interna, New CRUDException(interna).InnerException)
    End Sub

    ''' <summary>
    ''' ModeloVistaException's constructors are protected: a derived exception reaches them.
    ''' </summary>
    Private Class ExcepcionDeModeloVista
        Inherits ModeloVistaException
        ''' <summary>
        ''' Each constructor passes its arguments straight to the matching protected base
        ''' constructor and adds no checks of its own.
        ''' </summary>
        Public Sub New(paramMensaje As String)
            MyBase.New(paramMensaje)
        End Sub
        Public Sub New(paramInterna As Exception)
            MyBase.New(paramInterna)
        End Sub
        Public Sub New(paramMensaje As String, paramInterna As Exception)
            MyBase.New(paramMensaje, paramInterna)
        End Sub
    End Class

    <Fact>
    Public Sub ModeloVistaException_SinMensajeOSinExcepcionInterna_LanzaArgumentNullException()
        Dim interna As New InvalidOperationException("interna")
        Assert.Throws(Of ArgumentNullException)(Function() New ExcepcionDeModeloVista(" "))
        Assert.Throws(Of ArgumentNullException)(Function() New ExcepcionDeModeloVista(CType(Nothing, Exception)))
        ' A Nothing message is rejected even when the inner exception is valid.
        Assert.Throws(Of ArgumentNullException)(Function() New ExcepcionDeModeloVista(Nothing, interna))
        Assert.Throws(Of ArgumentNullException)(Function() New ExcepcionDeModeloVista("mensaje", Nothing))
        Assert.Same(interna, New ExcepcionDeModeloVista("mensaje", interna).InnerException)
    End Sub

End Class
