' A command that passes a URL string parameter to Process.Start, so the operating system opens it
' with whatever handles that address. CanExecute accepts only an absolute, well-formed URI, while
' cmdExecute checks only for a non-blank string.
Imports System.ComponentModel
Imports System.Windows

Public Class InternetProcessStartUrlCommnad
    Inherits DelegateCommand

    Public Sub New()
        MyBase.New((AddressOf cmdExecute), (AddressOf cmdCanExecute))
        With Me
            .ComandoNombre = System.Reflection.MethodBase.GetCurrentMethod().DeclaringType.Name
            .ComandoDescripcion = "Pone en marcha la Uri recibida a través del parámetro, la idea es que sea una canción"
        End With
    End Sub

    Private Overloads Shared Sub cmdExecute(ByVal parameter As Object)
        If parameter Is Nothing Then Return
        Dim URL_A_ABRIR As String = TryCast(parameter, String)
        If URL_A_ABRIR Is Nothing Then Return
        If String.IsNullOrWhiteSpace(URL_A_ABRIR) Then Return
        ' Passing Nothing as the arguments string starts the URL with no extra command-line
        ' arguments.
        Process.Start(URL_A_ABRIR, Nothing)
    End Sub

    Private Overloads Shared Function cmdCanExecute(ByVal parameter As Object) As Boolean


            If parameter Is Nothing Then Return False

            Dim URL_A_COMPROBAR As String = TryCast(parameter, String)
            If URL_A_COMPROBAR Is Nothing Then Return False
            Dim URI_PEDIDA As Uri = Nothing
            ' A relative string such as "cancion.mp3" fails here, because an absolute URI is
            ' required.
            If Not Uri.TryCreate(URL_A_COMPROBAR, UriKind.Absolute, URI_PEDIDA) Then Return False
            ' IsWellFormedOriginalString also rejects strings that TryCreate accepted only after
            ' escaping, such as a path containing a space.
            Return URI_PEDIDA.IsWellFormedOriginalString

    End Function

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Me._disposedValue Then Exit Sub

        Me._disposedValue = True
        If disposing Then
        End If
        MyBase.Dispose(True)
    End Sub

End Class
