''' <summary>
''' Argumentos del evento que se produce al ejecutarse un comando
''' </summary>
Public Class DelegateCommandEjecutadoEventArgs
    Inherits EventArgs

    Private _ex As System.Exception = Nothing
    Private _parameter As Object = Nothing

    Public ReadOnly Property Exception As Object
        Get
            Return _ex
        End Get
    End Property

    Public ReadOnly Property Parameter As Object
        Get
            Return _parameter
        End Get
    End Property

    ''' <summary>
    ''' True exactly when the constructor received Nothing for ex, so a Nothing exception marks a
    ''' run that finished without failure.
    ''' </summary>
    Public ReadOnly Property IsValid As Boolean
        Get
            If _ex Is Nothing Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    ''' <summary>
    ''' Both arguments are stored as given, and either may be Nothing.
    ''' </summary>
    Public Sub New(parameter As Object, ex As System.Exception)
        _ex = ex
        _parameter = parameter
    End Sub
End Class
