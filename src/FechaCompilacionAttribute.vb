''' <summary>
''' Atributo de ensamblado que guarda la fecha de compilación de la aplicación
''' </summary>
<AttributeUsage(AttributeTargets.Assembly)>
Public Class FechaCompilacionAttribute
    Inherits Attribute

    Public Property FechaDeCompilacion As DateTime

    Public Sub New(paramFechaCompilacion As String)
        ' DateTime.Parse uses the current culture, so an unreadable string throws FormatException
        ' when the attribute is read.
        Me.FechaDeCompilacion = DateTime.Parse(paramFechaCompilacion)
    End Sub
End Class
