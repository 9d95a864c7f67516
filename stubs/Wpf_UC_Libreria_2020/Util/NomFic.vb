' Stand-in for the maker's library Wpf_UC_Libreria_2020: a file name and its parts.
Imports System.IO

Namespace Util.NomFic

    ''' <summary>
    ''' A file's full name. Two instances are equal when they hold the same name.
    ''' </summary>
    Public Class NombreDeFichero2020
        Implements IDisposable

        Public Property NombreCompletoFicheroString As String = String.Empty

        Public Sub New(paramNombreCompleto As String)
            NombreCompletoFicheroString = paramNombreCompleto
        End Sub

        Public Shared Function CreateNew() As NombreDeFichero2020
            Return New NombreDeFichero2020(String.Empty)
        End Function

        Public Function IsEmpty() As Boolean
            Return String.IsNullOrWhiteSpace(NombreCompletoFicheroString)
        End Function

        Public Function Clone() As NombreDeFichero2020
            Return New NombreDeFichero2020(NombreCompletoFicheroString)
        End Function

        Public ReadOnly Property NombreFicheroFileInfo As FileInfo
            Get
                Return New FileInfo(NombreCompletoFicheroString)
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return If(IsEmpty(), String.Empty, NombreFicheroFileInfo.FullName)
            End Get
        End Property

        Public ReadOnly Property Ruta As String
            Get
                Return Path.GetDirectoryName(FullName)
            End Get
        End Property

        Public Function GetFileNameWithoutExtension() As String
            Return Path.GetFileNameWithoutExtension(NombreCompletoFicheroString)
        End Function

        ''' <summary>
        ''' The extension with its dot.
        ''' </summary>
        Public ReadOnly Property Extension As String
            Get
                Return Path.GetExtension(NombreCompletoFicheroString)
            End Get
        End Property

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim otro As NombreDeFichero2020 = TryCast(obj, NombreDeFichero2020)
            Return otro IsNot Nothing AndAlso String.Equals(NombreCompletoFicheroString, otro.NombreCompletoFicheroString)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return If(NombreCompletoFicheroString, String.Empty).GetHashCode()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            NombreCompletoFicheroString = String.Empty
        End Sub
    End Class

    Public Module UtilExtension
        ''' <summary>
        ''' The same name with another extension.
        ''' </summary>
        Public Function CambiarLaExtension(paramNombre As String, paramExtension As String) As String
            Return Path.ChangeExtension(paramNombre, paramExtension)
        End Function
    End Module

End Namespace
