' Stand-in for the maker's library Wpf_UC_Libreria_2020: loading and saving a text file.
Imports System.Text

Namespace Util.IO

    ''' <summary>
    ''' ExecuteTrabajo reads the whole file into TextoLeidoDelDisco.
    ''' </summary>
    Public Class FileLoadTxtCqs2021
        Implements IDisposable

        Private ReadOnly campoFichero As Global.System.IO.FileInfo

        Public ReadOnly Property TextoLeidoDelDisco As String = String.Empty

        Public Sub New(paramFichero As Global.System.IO.FileInfo)
            campoFichero = paramFichero
        End Sub

        Public Sub ExecuteTrabajo()
            _TextoLeidoDelDisco = Global.System.IO.File.ReadAllText(campoFichero.FullName)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _TextoLeidoDelDisco = Nothing
        End Sub
    End Class

    ''' <summary>
    ''' ExecuteTrabajo writes TextoQueSeGrabaEnDisco to the file, replacing it, in Codificacion.
    ''' </summary>
    Public Class FileSaveTxtCqs2021
        Implements IDisposable

        Private ReadOnly campoFichero As Global.System.IO.FileInfo

        Public Property Codificacion As Encoding = Encoding.UTF8
        Public Property TextoQueSeGrabaEnDisco As String = String.Empty

        Public Sub New(paramFichero As Global.System.IO.FileInfo)
            campoFichero = paramFichero
        End Sub

        Public Sub ExecuteTrabajo()
            Global.System.IO.File.WriteAllText(campoFichero.FullName, TextoQueSeGrabaEnDisco, Codificacion)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            TextoQueSeGrabaEnDisco = Nothing
        End Sub
    End Class

End Namespace
