' Stand-in for the maker's library Wpf_UC_Libreria_2020: the lines of a text.
Namespace Util.Enumerable

    ''' <summary>
    ''' Enumerates the lines of a text, broken by CRLF or LF.
    ''' </summary>
    Public Class CadenaToLineasEnumerable
        Implements IDisposable

        Private campoTexto As String

        Public Sub New(paramTexto As String)
            campoTexto = paramTexto
        End Sub

        Public Iterator Function GetEnumeratorOfString() As IEnumerator(Of String)
            If campoTexto Is Nothing Then Return
            Using lector As New Global.System.IO.StringReader(campoTexto)
                Dim linea As String = lector.ReadLine()
                While linea IsNot Nothing
                    Yield linea
                    linea = lector.ReadLine()
                End While
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            campoTexto = Nothing
        End Sub
    End Class

End Namespace
