' Stand-in for the maker's library Wpf_UC_Libreria_2020: the user controls and the notice window
' that the program's windows use, built in code.
Imports System.Collections.ObjectModel
Imports System.IO
Imports System.Threading.Tasks
Imports System.Windows
Imports System.Windows.Controls

''' <summary>
''' A one-line text box. ZValueChanged is raised on every change of the text.
''' </summary>
Public Class Uc_Wpf_TxtBoxUnaLinea2020
    Inherits UserControl

    Protected ReadOnly CajaDeTexto As New TextBox()

    Public Event ZValueChanged(sender As Object, e As RoutedEventArgs)

    Public Sub New()
        Content = CajaDeTexto
        AddHandler CajaDeTexto.TextChanged, AddressOf CajaDeTexto_TextChanged
    End Sub

    Public Property ZText As String
        Get
            Return CajaDeTexto.Text
        End Get
        Set(value As String)
            CajaDeTexto.Text = value
        End Set
    End Property

    Protected Overridable Sub CajaDeTexto_TextChanged(sender As Object, e As TextChangedEventArgs)
        RaiseEvent ZValueChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Puts a "..." button at the right of the box; a click on it calls Examinar.
    ''' </summary>
    Protected Sub AñadirBotonExaminar()
        Dim boton As New Button With {.Content = "...", .Padding = New Thickness(6, 0, 6, 0)}
        AddHandler boton.Click, Sub(sender, e) Examinar()
        DockPanel.SetDock(boton, Dock.Right)
        Content = Nothing
        Dim panel As New DockPanel()
        panel.Children.Add(boton)
        panel.Children.Add(CajaDeTexto)
        Content = panel
    End Sub

    Protected Overridable Sub Examinar()
    End Sub

    ''' <summary>
    ''' Opens the file dialog on the current text and puts the chosen name in the box.
    ''' </summary>
    Protected Sub ExaminarCon(paramDialogo As Microsoft.Win32.FileDialog)
        paramDialogo.FileName = ZText
        If paramDialogo.ShowDialog() = True Then
            ZText = paramDialogo.FileName
        End If
    End Sub
End Class

''' <summary>
''' A text box with a button that picks an existing file.
''' </summary>
Public Class Uc_Wpf_OpenFileDialog2020
    Inherits Uc_Wpf_TxtBoxUnaLinea2020

    Public Sub New()
        AñadirBotonExaminar()
    End Sub

    Protected Overrides Sub Examinar()
        ExaminarCon(New Microsoft.Win32.OpenFileDialog())
    End Sub
End Class

''' <summary>
''' A text box with a button that picks the name of a file to write.
''' </summary>
Public Class Uc_Wpf_SaveFileDialog2020
    Inherits Uc_Wpf_TxtBoxUnaLinea2020

    Public Sub New()
        AñadirBotonExaminar()
    End Sub

    Protected Overrides Sub Examinar()
        ExaminarCon(New Microsoft.Win32.SaveFileDialog())
    End Sub
End Class

''' <summary>
''' A text box with a button that picks a folder. A picked folder ends in a path separator, so a
''' caller can append a file name to it directly.
''' </summary>
Public Class UC_OpenFolder2021
    Inherits Uc_Wpf_TxtBoxUnaLinea2020

    Public Event ZTextChanged(sender As Object, e As TextChangedEventArgs)

    Public Sub New()
        AñadirBotonExaminar()
    End Sub

    Protected Overrides Sub CajaDeTexto_TextChanged(sender As Object, e As TextChangedEventArgs)
        RaiseEvent ZTextChanged(Me, e)
    End Sub

    Protected Overrides Sub Examinar()
        Using dialogo As New System.Windows.Forms.FolderBrowserDialog With {.SelectedPath = ZText}
            If dialogo.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ZText = dialogo.SelectedPath.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            End If
        End Using
    End Sub
End Class

''' <summary>
''' A folder box and a button that lists, as a Task, every file under the folder, sub-folders
''' included, and shows them.
''' </summary>
Public Class UC_BuscaFicherosTask
    Inherits UserControl

    Private ReadOnly campoCarpeta As New UC_OpenFolder2021()

    Public ReadOnly Property ZColeccionObservableFicherosEncontradosFI As New ObservableCollection(Of FileInfo)

    Public Sub New()
        Dim boton As New Button With {.Content = "Buscar ficheros", .Margin = New Thickness(5, 0, 0, 0)}
        AddHandler boton.Click, AddressOf BotonBuscar_Click
        Dim lista As New ListBox With {.ItemsSource = ZColeccionObservableFicherosEncontradosFI, .DisplayMemberPath = NameOf(FileInfo.FullName)}
        Dim cabecera As New DockPanel()
        DockPanel.SetDock(boton, Dock.Right)
        cabecera.Children.Add(boton)
        cabecera.Children.Add(campoCarpeta)
        Dim panel As New DockPanel()
        DockPanel.SetDock(cabecera, Dock.Top)
        panel.Children.Add(cabecera)
        panel.Children.Add(lista)
        Content = panel
    End Sub

    Public Property ZDirectorioInicialString As String
        Get
            Return campoCarpeta.ZText
        End Get
        Set(value As String)
            campoCarpeta.ZText = value
        End Set
    End Property

    ''' <summary>
    ''' The full names of the files found, one a line.
    ''' </summary>
    Public ReadOnly Property ZListaDeFicherosEnFormatoTexto As String
        Get
            Return String.Join(Environment.NewLine, ZColeccionObservableFicherosEncontradosFI.Select(Function(f) f.FullName))
        End Get
    End Property

    Private Async Sub BotonBuscar_Click(sender As Object, e As RoutedEventArgs)
        Dim carpeta As String = ZDirectorioInicialString
        ZColeccionObservableFicherosEncontradosFI.Clear()
        If Not Directory.Exists(carpeta) Then Return
        Dim ficheros As FileInfo() = Await Task.Run(Function() New DirectoryInfo(carpeta).GetFiles("*", SearchOption.AllDirectories))
        For Each fichero In ficheros
            ZColeccionObservableFicherosEncontradosFI.Add(fichero)
        Next
    End Sub
End Class

''' <summary>
''' Tells the user that the program cannot write in its own folder.
''' </summary>
Public Class WindowMensajeNoHayPermisosDeEscritura
    Inherits Window

    Public Sub New()
        Title = "Sin permisos de escritura"
        SizeToContent = SizeToContent.WidthAndHeight
        WindowStartupLocation = WindowStartupLocation.CenterScreen
        Dim boton As New Button With {.Content = "Cerrar", .IsCancel = True, .IsDefault = True, .HorizontalAlignment = HorizontalAlignment.Right, .Padding = New Thickness(20, 3, 20, 3)}
        AddHandler boton.Click, Sub(sender, e) Close()
        Dim panel As New StackPanel With {.Margin = New Thickness(12)}
        panel.Children.Add(New TextBlock With {.Text = "El programa no puede escribir en su carpeta:" & Environment.NewLine & AppDomain.CurrentDomain.BaseDirectory, .Margin = New Thickness(0, 0, 0, 12)})
        panel.Children.Add(boton)
        Content = panel
    End Sub
End Class
