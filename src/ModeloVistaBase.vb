Imports Dll_Wpf_UC_Libreria_2020.Util.Interfaces

''' <summary>
''' Clase base general para ModeloVista
''' </summary>
Public MustInherit Class ModeloVistaBase
    Inherits ImplementacionINotifyDataErrorInfo

#Region "Metodos"
    ''' <summary>
    ''' MustInherit with a protected constructor means only derived view-models can be created.
    ''' </summary>
    Protected Sub New()
        MyBase.New
    End Sub
#Region "IDisposable Support"
    Private _disposedValue As Boolean ' Para detectar llamadas redundantes

    ''' <summary>
    ''' Its own flag makes repeated calls no-ops. The base is always disposed with True, whatever
    ''' disposing holds.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Not _disposedValue Then
            _disposedValue = True

            If disposing Then
            End If

            '' liberamos los recursos admnimistrados de la BaseClase
            MyBase.Dispose(True)

        End If
    End Sub

#End Region

#End Region

End Class
