' Builds the application's help text once and then returns that same cached string. GetDescripcion
' writes a fixed series of lines to a StringWriter and keeps the result in a Shared field, so
' every instance shares it and later calls skip the building step. The text describes a two-stage
' workflow: first a text file is generated that lists full file paths, then a word is searched
' case-insensitively in that file and the matching lines are listed.
Imports System.Globalization
Imports System.IO

Namespace Util.Menus
Public Class TextoDescripcionAplicacion

#Region "Campos"

#End Region

#Region "Métodos"
    ''' <summary>
    ''' This field is Shared, so text built by any instance is reused by all instances for the life
    ''' of the process. It starts as Nothing.
    ''' </summary>
    Shared campoTextoDescripcion As String

    Public Sub New()
    End Sub


    Public Function GetDescripcion() As String

        ' Nothing, empty and whitespace all count as not yet built, so the first call builds the
        ' text and later calls return the cached value.
        If String.IsNullOrWhiteSpace(campoTextoDescripcion) Then

            ' Each WriteLine ends with the writer's default line break, so the cached text uses
            ' the platform line break between lines.
            Using sw = New StringWriter(CultureInfo.CurrentCulture)

                ' The empty WriteLine calls add blank lines that space out the paragraphs, and the
                ' text begins with one.
                sw.WriteLine("")
                sw.WriteLine(" ****************************************** ")
                sw.WriteLine(" **   Herramienta     BusquedasIneitor   ** ")
                sw.WriteLine(" ****************************************** ")
                sw.WriteLine("")
                sw.WriteLine("Esta herramienta, busca un texto (una palabra) " &
                             "en un fichero de texto previamente generado, y " &
                             "devuelve la(s) linea(s) donde figure esa palabra")
                sw.WriteLine("")
                sw.WriteLine("Soy aficionado a la fotografía, y en cada foto escribo en su nombre, " &
                             "la fecha del disparo, la situación y una muy breve descripción, por ejemplo")
                sw.WriteLine("")
                sw.WriteLine("2021-08-04_082_Tosos_PantanoDeLasTorcas.jpg")
                sw.WriteLine("")
                sw.WriteLine("Esta herramienta está diseñada, inicialmente, para localizar fotos de sitios e los que he " &
                             "estado., por ejemplo, buscar todas las fotos que haya hecho en Tosos")
                sw.WriteLine("")
                sw.WriteLine("Las búsquedas, NO distinguen entre mayúsculas y minúsculas, ejemplo, " &
                             "'Denia', 'DENIA', 'denia', y 'deNIA' obtendrán el mismo resultado.")
                sw.WriteLine("El ritmo de trabajo: es:")
                sw.WriteLine("")
                sw.WriteLine("Generar (en primer lugar) un fichero de texto que contenga en " &
                             "cada linea el nombre completo (ruta+nombre+extensión) de todos los " &
                             "ficheros de un directorios (incluidos los directorios hijos)")
                sw.WriteLine("")
                sw.WriteLine("La generación de ese listado es costrosa en tiempo, pero una vez " &
                             "que lo tengo, las búsquedas son prácticamente instantáneas")
                sw.WriteLine("")
                sw.WriteLine("En segundo lugar se realiza le proceso de búsqueda; Se busca la " &
                             "palabra en ese fichero.")
                sw.WriteLine("")
                sw.WriteLine("Si hay una coincidencia se añade al listado de salida que se " &
                             "genera en un bloc de notas.")
                sw.WriteLine("")
                sw.WriteLine("RESUMIENDO")
                sw.WriteLine("")
                sw.WriteLine("Se busca una palabra en un fichero de texto, y se devuelve un " &
                             "listado en el que se incluye la linea completa donde ha " &
                             "aparecido esa palabra.")
                sw.WriteLine("")
                sw.WriteLine("En el caso que estoy tratando, aparecerá una lista de las fotos que " &
                             "cumplen esa condición, pero si el listado contiene otra cosa, " &
                             "por ejemplo novelas, puedo buscar por autores, o por cualquier " &
                             "otra cosa.")
                sw.WriteLine("")
                sw.WriteLine("Evidentemente, y solo por si acaso, estoy trabajando con un fichero " &
                             "de texto. La búsqueda se realiza en el contenido de ese fichero de " &
                             "texto.")
                sw.WriteLine("")
                sw.WriteLine("-----------------------------------")
                sw.WriteLine("Zaragoza a 08 de Agosto del 2021")

                ' Flush runs before ToString, and the Using block disposes the writer only after
                ' the text has been copied into the Shared field.
                sw.Flush()
                campoTextoDescripcion = sw.ToString

            End Using
        End If

        ' Later calls return the cached string, so edits to the lines above show only in a new
        ' process.
        Return campoTextoDescripcion

    End Function

#End Region

End Class
End Namespace
