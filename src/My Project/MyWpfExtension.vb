' With MyType Custom, WPF gets no compiler-made My.Application: this module gives it the running
' Application.
Namespace My

    Friend Module MyWpfExtension
        Friend ReadOnly Property Application As System.Windows.Application
            Get
                Return System.Windows.Application.Current
            End Get
        End Property
    End Module

End Namespace
