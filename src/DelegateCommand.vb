' An ICommand whose Execute and CanExecute forward to delegates given at construction; it also
' carries a name, a description and a key gesture for the UI. CanExecuteChanged keeps no handlers
' of its own: subscribers are passed to CommandManager.RequerySuggested, and only when a
' can-execute predicate exists. When DispararEventosExecuterStartCompleted is set, Execute wraps
' the action between ExecuteStart and ExecuterCompleted, and the completed event carries any
' exception that was caught.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Input

Public Class DelegateCommand
    Implements ICommand, IDisposable
    Protected _executeAction As Action(Of Object) = Nothing
    Protected _canExecuteAction As Predicate(Of Object) = Nothing

    Public Property ComandoNombre As String = String.Empty
    Public Property ComandoDescripcion As String = String.Empty
    Public Property KeyGesture As Input.KeyGesture = Nothing
    Public Property DispararEventosExecuterStartCompleted As Boolean = False


    ''' <summary>
    ''' Returns the instance typed as ICommand, so it can be bound wherever an ICommand is expected.
    ''' </summary>
    Public ReadOnly Property GetCommand As Windows.Input.ICommand
        Get
            Return Me
        End Get
    End Property


    ''' <summary>
    ''' Both delegates stay Nothing, so CanExecute returns True until a derived class assigns a
    ''' predicate.
    ''' </summary>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' With no predicate, CanExecute always returns True and CanExecuteChanged subscriptions are
    ''' dropped.
    ''' </summary>
    Public Sub New(ByVal execAction As Action(Of Object))
        _executeAction = execAction
    End Sub

    Public Sub New(ByVal execAction As Action(Of Object), ByVal canExecFunc As Predicate(Of Object))
        _executeAction = execAction
        _canExecuteAction = canExecFunc
    End Sub

    Public Custom Event CanExecuteChanged As EventHandler _
    Implements Input.ICommand.CanExecuteChanged
        AddHandler(ByVal value As EventHandler)
            ' The predicate is checked when a handler is added, so a command built without one
            ' never registers with RequerySuggested.
            If Not IsNothing(_canExecuteAction) Then
                AddHandler Input.CommandManager.RequerySuggested, value
            End If
        End AddHandler

        RemoveHandler(ByVal value As EventHandler)
            If Not IsNothing(_canExecuteAction) Then
                RemoveHandler Input.CommandManager.RequerySuggested, value
            End If
        End RemoveHandler

        RaiseEvent(ByVal sender As Object, ByVal e As EventArgs)

        End RaiseEvent
    End Event

    Public Function CanExecute(parameter As Object) As Boolean _
    Implements ICommand.CanExecute
        If _canExecuteAction Is Nothing Then Return True

        Return _canExecuteAction(parameter)
    End Function

    Public Sub Execute(parameter As Object) _
    Implements ICommand.Execute
        ' With the flag off, the action runs bare and any exception propagates to the caller.
        If Not DispararEventosExecuterStartCompleted Then
            _executeAction(parameter)
            Return
        End If
        Dim ex As Exception = Nothing
        Try
            ' A handler that throws here skips the action, but the Finally still raises
            ' ExecuterCompleted with that exception.
            OnExecuteStart(parameter)
            _executeAction(parameter)
        Catch excepcion As Exception
            ' The inner exception is preferred, so a wrapper exception reports its cause;
            ' exceptions are never rethrown in this path.
            If excepcion.InnerException Is Nothing Then
                ex = excepcion
            Else
                ex = excepcion.InnerException
            End If
        Finally
            OnExecuteCompleted(parameter, ex)
        End Try

    End Sub

    Public Event ExecuteStart As EventHandler(Of DelegateCommandEjecutadoEventArgs)
    Public Event ExecuterCompleted As EventHandler(Of DelegateCommandEjecutadoEventArgs)

    Private Sub OnCanExecuteChanged()
        RaiseEvent CanExecuteChanged(Me, System.EventArgs.Empty)
    End Sub

    Private Sub OnExecuteStart(parameter As Object)
        RaiseEvent ExecuteStart(Me, New DelegateCommandEjecutadoEventArgs(parameter, Nothing))
    End Sub

    Private Sub OnExecuteCompleted(parameter As Object, ex As Exception)
        RaiseEvent ExecuterCompleted(Me, New DelegateCommandEjecutadoEventArgs(parameter, ex))
    End Sub

    Protected _disposedValue As Boolean
    Public ReadOnly Property IsDisposed As Boolean
        Get
            Return _disposedValue
        End Get
    End Property

    Protected Overridable Sub Dispose(disposing As Boolean)
        If _disposedValue Then Exit Sub

        _disposedValue = True
        ' With disposing False, the delegates and gesture are kept and only the metadata below is
        ' reset.
        If disposing Then
            If _executeAction IsNot Nothing Then
                _executeAction = Nothing
            End If
            If _canExecuteAction IsNot Nothing Then
                _canExecuteAction = Nothing
            End If
            If KeyGesture IsNot Nothing Then
                KeyGesture = Nothing
            End If
        End If

        ComandoNombre = Nothing
        ComandoDescripcion = Nothing
        DispararEventosExecuterStartCompleted = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Call Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
