' Stand-in for the maker's library Wpf_UC_Libreria_2020: the Herramientas menu's actions, the
' last folder of a path and the entry assembly's information.
Imports System.IO
Imports System.Reflection

Namespace Util.Menus

    Public Module WpfMenuMisHerramientas
        Public Sub AccionMenuHerramientasCalculadora()
            Lanzar.TryLanzarPrograma("calc")
        End Sub

        Public Sub AccionMenuHerramientasBlokDeNotas()
            Lanzar.TryLanzarPrograma("notepad")
        End Sub

        Public Sub AccionMenuHerramientasNavegador()
            Lanzar.WpfLanzarLink.TryDobleClick("https://es.wikipedia.org/")
        End Sub

        ''' <summary>
        ''' Opens the program's options, its INI file, in Notepad.
        ''' </summary>
        Public Sub AccionMenuHerramientasOpciones()
            Dim programa As String = Path.GetFileNameWithoutExtension(Assembly.GetEntryAssembly().Location)
            Lanzar.WpfLanzarNotepad.AbrirConNotepad(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, programa & ".ini"))
        End Sub
    End Module

End Namespace

Namespace Util.Directorios

    Public Module UtilDirectorios
        ''' <summary>
        ''' The name of the last folder of a path, with or without a trailing separator.
        ''' </summary>
        Public Function RutaExtraerLaUltimaCarpeta(paramRuta As String) As String
            Return Path.GetFileName(paramRuta.TrimEnd(Path.DirectorySeparatorChar, Path.AltDirectorySeparatorChar))
        End Function
    End Module

End Namespace

Namespace Util.Ensamblado

    ''' <summary>
    ''' The title, copyright and description of the entry assembly.
    ''' </summary>
    Public Class WrapperLecturaFicheroAssemblyInfo
        Private ReadOnly campoEnsamblado As Assembly = Assembly.GetEntryAssembly()

        Public ReadOnly Property AssemblyTitle As String
            Get
                Return campoEnsamblado.GetCustomAttribute(Of AssemblyTitleAttribute)()?.Title
            End Get
        End Property

        Public ReadOnly Property AssemblyCopyright As String
            Get
                Return campoEnsamblado.GetCustomAttribute(Of AssemblyCopyrightAttribute)()?.Copyright
            End Get
        End Property

        Public ReadOnly Property AssemblyDescription As String
            Get
                Return campoEnsamblado.GetCustomAttribute(Of AssemblyDescriptionAttribute)()?.Description
            End Get
        End Property
    End Class

End Namespace
