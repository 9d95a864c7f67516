' Holds a searched word paired with the number of items found for it, and formats that pair as
' text. Instances come from CreateNew, Empty or Create, or from the public two-argument
' constructor. The parameterless path goes through Reset, which sets an empty word and a zero
' count, and IsEmpty treats a blank word as empty. Dispose clears both values once.
Imports System.Globalization
Imports System.IO

Public Class UnaPalabraBuscada
    Implements IDisposable
    Public Property PalabraBuscada As String
    Public Property ItemsEncontrados As Long

    Private campoDisposedValue As Boolean

    Protected Sub New()
        Me.Reset()
    End Sub

    Public Shared Function CreateNew() As UnaPalabraBuscada
        Return New UnaPalabraBuscada
    End Function

    Public Shared Function Create(paramPalabrasBuscada As String, paramItemsEncontrados As Long) As UnaPalabraBuscada
        Return New UnaPalabraBuscada With {.PalabraBuscada = paramPalabrasBuscada, .ItemsEncontrados = paramItemsEncontrados}
    End Function

    Public Sub New(paramPalabrasBuscada As String, paramItemsEncontrados As Long)
        Me.PalabraBuscada = paramPalabrasBuscada
        Me.ItemsEncontrados = paramItemsEncontrados
    End Sub

    Public Sub Reset()
        Me.PalabraBuscada = String.Empty
        Me.ItemsEncontrados = 0
    End Sub

    ''' <summary>
    ''' Each call returns a new reset instance, not a shared one.
    ''' </summary>
    Public Shared Function Empty() As UnaPalabraBuscada
        Return UnaPalabraBuscada.CreateNew
    End Function

    ''' <summary>
    ''' Only the word decides emptiness; a blank word with a non-zero count is still empty.
    ''' </summary>
    Public Function IsEmpty() As Boolean
        Return String.IsNullOrWhiteSpace(Me.PalabraBuscada)
    End Function

    Public Overrides Function ToString() As String
        ' Word left-aligned in 15 columns, count right-aligned in 6: ("casa", 12) gives "[casa
        ' ] --> [    12]".
        Return String.Format("[{0,-15}] --> [{1, 6}]", Me.PalabraBuscada, Me.ItemsEncontrados)
    End Function

#Disable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas
    ''' <summary>
    ''' Returns both labelled fields on one line with no trailing line break, the word padded to 20
    ''' columns and the count to 6.
    ''' </summary>
    Friend Function ToInforme() As String
#Enable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas
        Using stringWriteInstance As New StringWriter(CultureInfo.CurrentCulture)
            stringWriteInstance.Write("- Palabra que se busca.....: [{0,-20}]  ", PalabraBuscada)
            stringWriteInstance.Write("- Núm. Items encontrados ..: [{0,6}]  ", ItemsEncontrados)
            stringWriteInstance.Flush()
            Return stringWriteInstance.ToString()
        End Using
    End Function

    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return campoDisposedValue
        End Get
    End Property

    Protected Overridable Sub Dispose(paramQuienMeLLama As Boolean)
        ' Runs once; later calls find the flag set and change nothing.
        If Not campoDisposedValue Then
            campoDisposedValue = True
            If paramQuienMeLLama Then
            End If

            Me.PalabraBuscada = Nothing
            Me.ItemsEncontrados = 0
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
