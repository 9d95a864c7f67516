Imports H_BusquedasIneitor2022.Util.Menus
Imports Xunit

Public Class AyudaTests

    <Fact>
    Public Sub Ayuda_ExplicaLaBusqueda_YAcercaDeDaLaVersionDelPrograma()
        ' The help text must cite the sample file name it uses as an example and must say that
        ' searches ignore case.
        Dim texto As String = New TextoDescripcionAplicacion().GetDescripcion()
        Assert.Contains("2021-08-04_082_Tosos_PantanoDeLasTorcas.jpg", texto)
        Assert.Contains("Las búsquedas, NO distinguen entre mayúsculas y minúsculas", texto)

        Dim version As Version = GetType(TextoDescripcionAplicacion).Assembly.GetName().Version
        Using versionInfo As New GetVersionInfo("Acerca de")
            ' The version comes from the assembly that holds TextoDescripcionAplicacion. The
            ' doubled braces give the regex {4}. The pattern is anchored and ends in a space, so
            ' version 3.7 must read "Versión: 3.7 - Compilada: " (or Instalada), then yyyy/MM/dd T
            ' HH:mm and exactly one trailing space.
            Assert.Matches($"^Versión: {version.Major}\.{version.Minor} - (Instalada|Compilada): \d{{4}}/\d\d/\d\d T \d\d:\d\d $", versionInfo.GetVersionFechaCompilacion)
        End Using
    End Sub

End Class
