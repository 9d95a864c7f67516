' Builds a plain-text summary of a set of searched words and their hit counts, and exposes it as a
' simple command. The constructor keeps a reference to the DatosListaPalabrasBuscadasVO it is
' given, so every report and every CanExecute check reads that object's current state. ToInforme
' assembles a fixed-width report with a header, figures about the searched text and a two-column
' table of words. ExecuteTrabajo hands any non-blank report to the library's Notepad helper, and
' CanExecute raises CanExecuteChanged only when its answer flips.
Imports System.Globalization
Imports System.IO

Public Class ListaPalabrasBuscadasInforme
    Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla

    Private ReadOnly CampoPalabrasBuscadasLista As DatosListaPalabrasBuscadasVO

    '--MIEMBROS INTERFAZ Dll_Wpf_UC_Libreria_2020.Util.Interfaces.INotificaCambiosEnComandsCanExecute
    Private campoCanExecuteAnterior As Boolean = True
    '--/FIN MIEMBROS INTERFAZ 

    Sub New(ByRef paramPalabrasBuscadasLista As DatosListaPalabrasBuscadasVO)
        Me.CampoPalabrasBuscadasLista = paramPalabrasBuscadasLista
    End Sub

#Disable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas
    Friend Function ToInforme() As String
#Enable Warning IDE1006 ' Estilos de nombres: Los elementos de definición empezar con mayúsculas
        ' An empty word list yields an empty string, which ExecuteTrabajo treats as nothing to
        ' show.
        If Me.CampoPalabrasBuscadasLista.ListaPalabrasBuscadas.Count = 0 Then
            Return String.Empty
        End If

        Dim separador As String

        Using stringWriteInstance As New StringWriter(CultureInfo.CurrentCulture)

            separador = " ----------------------------------------------------------------------"

            stringWriteInstance.WriteLine(" ")
            stringWriteInstance.WriteLine(separador)
            stringWriteInstance.WriteLine(" --  BUSQUEDAS INEITOR --")
            stringWriteInstance.WriteLine(separador)
            stringWriteInstance.WriteLine(" - Información sobre las palabras buscadas y su resultado")
            stringWriteInstance.WriteLine(separador)

            ' Labels are left-aligned and padded to 44 characters so the bracketed values line up;
            ' "F" is the current culture's full date and long time pattern.
            stringWriteInstance.WriteLine("{0,-44} [{1}]", " - Fecha y hora ............:", DateTime.Now.ToString("F", CultureInfo.CurrentCulture))

            stringWriteInstance.Write("{0,-44}", " - Documento de texto en el que se busca.:")
            ' The checks short-circuit in this order, so no member of a missing object is read,
            ' and any missing or empty link prints the warning text instead of a file name.
            If Me.CampoPalabrasBuscadasLista Is Nothing OrElse
               Me.CampoPalabrasBuscadasLista.DatosDeBusqueda Is Nothing OrElse
               Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.IsEmpty OrElse
               Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.IsEmpty Then

                stringWriteInstance.WriteLine(" [{0}]", "PREOCUPANTE - No se dispone de este valor")
            Else
                stringWriteInstance.WriteLine(" [{0}]", Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.FullName)
            End If

            If Me.CampoPalabrasBuscadasLista Is Nothing OrElse
               Me.CampoPalabrasBuscadasLista.DatosDeBusqueda Is Nothing OrElse
               Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.IsEmpty OrElse
               String.IsNullOrWhiteSpace(Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda) Then

                stringWriteInstance.WriteLine("{0,-44} [{1}]", " - Núm. Items ", "PREOCUPANTE - No se dispone de este valor")
            Else
                ' Counts line breaks without a loop: each Environment.NewLine becomes three
                ' characters, so the length grows by three minus the newline length per break.
                ' With a two-character newline, "a\r\nb\r\nc" (7 chars) becomes 9 chars, giving 2.
                Dim textWithNewLinesReplaced As String = Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Replace(Environment.NewLine, "ÇÇÇ")
                Dim numeroItems As Integer = textWithNewLinesReplaced.Length - Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Length
                stringWriteInstance.WriteLine("{0,-44} [{1}] ", " - Núm. Items ", numeroItems)

                ' The size shown is the text's character count as given by String.Length.
                stringWriteInstance.WriteLine("{0,-44} [{1}] ", " - Tamaño (bytes)", Me.CampoPalabrasBuscadasLista.DatosDeBusqueda.TextoEnElQueSeRealizaLaBusqueda.Length)
            End If

            stringWriteInstance.WriteLine(separador)

            ' Table rows below use this same format: word left-aligned in 20 columns, count
            ' right-aligned in 8.
            stringWriteInstance.WriteLine("    | {0,-20} | {1,8} |", "Palabra", "Items")
            stringWriteInstance.WriteLine(separador)

            If Me.CampoPalabrasBuscadasLista.ListaPalabrasBuscadas.Count = 0 Then
                stringWriteInstance.WriteLine("No existe ninguna palabra")
            Else
                For Each miPalabraBuscada In Me.CampoPalabrasBuscadasLista.ListaPalabrasBuscadas
                    stringWriteInstance.WriteLine("    | {0,-20} | {1,8} |", miPalabraBuscada.PalabraBuscada, miPalabraBuscada.ItemsEncontrados)
                Next
            End If

            stringWriteInstance.WriteLine(" ")
            stringWriteInstance.WriteLine(" ")
            stringWriteInstance.WriteLine(" ----")
            stringWriteInstance.WriteLine(" /Eof Informe")
            stringWriteInstance.WriteLine(" ")


            stringWriteInstance.Flush()
            Return stringWriteInstance.ToString()

        End Using

    End Function

    '--MIEMBROS INTERFAZ Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla
    Public Event CanExecuteChanged As EventHandler Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.INotificaCambiosEnComandsCanExecute.CanExecuteChanged

    Public Function CanExecute() As Boolean Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla.CanExecute

        Dim valorDeSalida As Boolean

        ' Executable whenever the word list object reports itself non-empty.
        valorDeSalida = Not Me.CampoPalabrasBuscadasLista.IsEmpty

        ' Listeners are notified only when the answer differs from the previous call, not on every
        ' poll.
        If Not Object.Equals(campoCanExecuteAnterior, valorDeSalida) Then
            campoCanExecuteAnterior = valorDeSalida
            RaiseEvent CanExecuteChanged(Me, New EventArgs)

        End If

        Return valorDeSalida

    End Function

    Public Sub ExecuteTrabajo() Implements Dll_Wpf_UC_Libreria_2020.Util.Interfaces.ICommandSencilla.ExecuteTrabajo
        ' ToInforme runs twice here, once for the test and once for the text shown, so the date
        ' and time line is taken again for the displayed copy.
        If Not String.IsNullOrWhiteSpace(Me.ToInforme) Then
            Dll_Wpf_UC_Libreria_2020.Util.Lanzar.WpfLanzarNotepad.MostarTextoToNotePad(Me.ToInforme)
        End If
    End Sub

End Class
