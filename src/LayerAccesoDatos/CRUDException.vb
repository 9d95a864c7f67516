Imports System
Imports System.Runtime.Serialization

Namespace LayerAccesoDatos

''' <summary>
''' 
''' Ver documentación de MSDN:
''' <see href="https://msdn.microsoft.com/en-us/library/system.exception"/>
'''
''' <para>Source CRUDException.cs</para>
''' </summary>
<Serializable()>
Public Class CRUDException

    Inherits Exception

#Region "Constructores"

    ''' <summary>
    ''' Constructor estándar
    ''' </summary>
    Public Sub New()

        ' Parameterless constructor, so no message check applies here.
        MyBase.new()

    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="message">Mensaje describiendo el error.</param>
    Public Sub New(ByVal message As String)

        MyBase.New(message)

        ' The base constructor has already run with the message. A null, empty or whitespace-only
        ' message then fails with ArgumentException, so this exception is never returned with a
        ' blank description.
        If String.IsNullOrWhiteSpace(message) Then

            Throw New ArgumentException("Falta un mensaje describiendo el error", message)

        End If

    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="innerException">Objeto 'Exception' que contiene el error.</param>
    Public Sub New(ByVal innerException As Exception)

        MyBase.New(innerException?.Message, innerException)

        If innerException Is Nothing Then

            Throw New ArgumentException("Falta el objeto 'Exception' que contiene el error", innerException)

        End If

    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="message">Mensaje describiendo el error.</param>
    ''' <param name="innerException">Objeto 'Exception' que contiene el error.</param>
    Public Sub New(ByVal message As String, ByVal innerException As Exception)

        MyBase.New(message, innerException)

        ' Both arguments are checked after the base call. A blank message is rejected first, then
        ' a missing inner exception.
        If String.IsNullOrWhiteSpace(message) Then

            Throw New ArgumentException("Falta un mensaje describiendo el error", message)

        End If

        If innerException Is Nothing Then

            Throw New ArgumentException("Falta el objeto 'Exception' que contiene el error", innerException)

        End If

    End Sub

#End Region

#Region " Constructor para la serialización. "

    ''' <summary>
    ''' Constructor para la serialización.
    ''' </summary>
    ''' <param name="info">Información de serialización.</param>
    ''' <param name="context">Contexto de la serialización.</param>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' Needed to rebuild the exception when it is deserialized. The class adds no fields, so
        ' the base state is all that is restored.
        MyBase.New(info, context)
    End Sub

#End Region

End Class
End Namespace
