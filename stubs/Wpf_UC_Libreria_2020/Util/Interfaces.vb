' Stand-in for the maker's library Wpf_UC_Libreria_2020: the command interfaces and the base
' classes of the program's data objects.
Imports System.ComponentModel
Imports System.Runtime.CompilerServices

Namespace Util.Interfaces

    Public Interface INotificaCambiosEnComandsCanExecute
        Event CanExecuteChanged As EventHandler
    End Interface

    Public Interface ICommandSencilla
        Inherits INotificaCambiosEnComandsCanExecute
        Function CanExecute() As Boolean
        Sub ExecuteTrabajo()
    End Interface

    ''' <summary>
    ''' Raises PropertyChanged with the name of the member that calls OnPropertyChanged.
    ''' </summary>
    Public MustInherit Class ImplementacionINotifyPropertyChanged
        Implements INotifyPropertyChanged, IDisposable

        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        Protected Sub OnPropertyChanged(<CallerMemberName> Optional paramNombrePropiedad As String = Nothing)
            RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(paramNombrePropiedad))
        End Sub

        Public ReadOnly Property IsDisposed As Boolean

        Protected Overridable Sub Dispose(paramQuienMeLLama As Boolean)
            _IsDisposed = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

    Public MustInherit Class ImplementacionINotifyDataErrorInfo
        Inherits ImplementacionINotifyPropertyChanged

        Protected Sub New()
            MyBase.New()
        End Sub
    End Class

End Namespace

Namespace LayerModelo

    Public MustInherit Class ModeloBase
        Inherits Util.Interfaces.ImplementacionINotifyPropertyChanged
    End Class

End Namespace
