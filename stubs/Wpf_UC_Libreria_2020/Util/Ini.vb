' Stand-in for the maker's library Wpf_UC_Libreria_2020: the INI file beside the program in which
' the windows keep their place.
Imports System.Globalization
Imports System.IO

Namespace Util.Ini

    ''' <summary>
    ''' Reads &lt;name&gt;.ini beside the program when created; WriteValue changes the values in
    ''' memory and Flush writes them all back. A missing key, or a value that does not parse, gives
    ''' the default. Numbers are kept in invariant culture.
    ''' </summary>
    Public Class IniFile
        Implements IDisposable

        Private ReadOnly campoRutaFichero As String
        Private ReadOnly campoSecciones As New Dictionary(Of String, Dictionary(Of String, String))(StringComparer.OrdinalIgnoreCase)

        Public Sub New(paramNombreSinExtension As String)
            campoRutaFichero = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, paramNombreSinExtension & ".ini")
            If Not File.Exists(campoRutaFichero) Then Return

            Dim seccion As Dictionary(Of String, String) = Nothing
            For Each linea In File.ReadAllLines(campoRutaFichero)
                Dim texto As String = linea.Trim()
                If texto.StartsWith("[") AndAlso texto.EndsWith("]") Then
                    seccion = ObtenerSeccion(texto.Substring(1, texto.Length - 2).Trim())
                ElseIf seccion IsNot Nothing AndAlso texto.Contains("=") AndAlso Not texto.StartsWith(";") Then
                    Dim igual As Integer = texto.IndexOf("="c)
                    seccion(texto.Substring(0, igual).Trim()) = texto.Substring(igual + 1).Trim()
                End If
            Next
        End Sub

        Private Function ObtenerSeccion(paramNombre As String) As Dictionary(Of String, String)
            If Not campoSecciones.ContainsKey(paramNombre) Then
                campoSecciones(paramNombre) = New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
            End If
            Return campoSecciones(paramNombre)
        End Function

        Public Function GetString(paramSeccion As String, paramClave As String, paramPorDefecto As String) As String
            Dim valores As Dictionary(Of String, String) = Nothing
            Dim valor As String = Nothing
            If campoSecciones.TryGetValue(paramSeccion, valores) AndAlso valores.TryGetValue(paramClave, valor) Then
                Return valor
            End If
            Return paramPorDefecto
        End Function

        Public Function GetDouble(paramSeccion As String, paramClave As String, paramPorDefecto As Double) As Double
            Dim valor As Double
            If Double.TryParse(GetString(paramSeccion, paramClave, Nothing), NumberStyles.Float, CultureInfo.InvariantCulture, valor) Then
                Return valor
            End If
            Return paramPorDefecto
        End Function

        Public Function GetInt32(paramSeccion As String, paramClave As String, paramPorDefecto As Integer) As Integer
            Dim valor As Integer
            If Integer.TryParse(GetString(paramSeccion, paramClave, Nothing), NumberStyles.Integer, CultureInfo.InvariantCulture, valor) Then
                Return valor
            End If
            Return paramPorDefecto
        End Function

        Public Function GetBoolean(paramSeccion As String, paramClave As String, paramPorDefecto As Boolean) As Boolean
            Dim valor As Boolean
            If Boolean.TryParse(GetString(paramSeccion, paramClave, Nothing), valor) Then
                Return valor
            End If
            Return paramPorDefecto
        End Function

        Public Sub WriteValue(paramSeccion As String, paramClave As String, paramValor As Object)
            ObtenerSeccion(paramSeccion)(paramClave) = Convert.ToString(paramValor, CultureInfo.InvariantCulture)
        End Sub

        Public Sub Flush()
            Using escritor As New StreamWriter(campoRutaFichero, False)
                For Each seccion In campoSecciones
                    escritor.WriteLine("[{0}]", seccion.Key)
                    For Each clave In seccion.Value
                        escritor.WriteLine("{0}={1}", clave.Key, clave.Value)
                    Next
                    escritor.WriteLine()
                Next
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            campoSecciones.Clear()
        End Sub
    End Class

End Namespace
