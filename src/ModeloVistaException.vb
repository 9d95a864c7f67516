' Exception type whose constructors are all Protected, so only derived classes can create it. The
' message and inner-exception constructors throw ArgumentNullException when given a blank message
' or a missing inner exception.
Imports System.Runtime.Serialization

<Serializable>
Public Class ModeloVistaException
    Inherits Exception

    Protected Sub New()
    End Sub

    Protected Sub New(message As String)
        MyBase.New(message)
        ' The base constructor has already run when this check throws, so a blank or
        ' whitespace-only message still fails construction.
        If String.IsNullOrWhiteSpace(message) Then
            Throw New ArgumentNullException(NameOf(message))
        End If
    End Sub

    Protected Sub New(innerException As Exception)
        MyBase.New(Nothing, innerException)
        If innerException Is Nothing Then
            Throw New ArgumentNullException("inner")
        End If
    End Sub

    Protected Sub New(message As String, innerException As Exception)
        MyBase.New(message, innerException)
        If String.IsNullOrWhiteSpace(message) Then
            Throw New ArgumentNullException(NameOf(message))
        End If
        If innerException Is Nothing Then
            Throw New ArgumentNullException("inner")
        End If
    End Sub

    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context)
    End Sub
End Class
