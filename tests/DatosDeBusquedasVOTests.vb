Imports Dll_Wpf_UC_Libreria_2020.Util.NomFic
Imports Xunit

Public Class DatosDeBusquedasVOTests

    ''' <summary>
    ''' Builds one fully filled search with the file "listado.lst", directory "C:\Fotos\", and the
    ''' word "Tosos"; the searched text and the result are the same path, so the data counts as
    ''' complete for the IsEmpty checks below.
    ''' </summary>
    Private Shared Function DatosCompletos() As DatosDeBusquedasVO
        Dim datos = DatosDeBusquedasVO.CreateNew()
        datos.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = New NombreDeFichero2020("listado.lst")
        datos.DirectorioInicialDeBusquedaString = "C:\Fotos\"
        datos.TextoEnElQueSeRealizaLaBusqueda = "C:\Fotos\Tosos.jpg"
        datos.PalabraQueSeBusca = "Tosos"
        datos.TextoConElResultadoDeLaBusqueda = "C:\Fotos\Tosos.jpg"
        Return datos
    End Function

    <Fact>
    Public Sub Setters_MarcanCambioSoloConOtroValor_YOtroFicheroVaciaTextoResultadosYDirectorio()
        Dim datos = DatosCompletos()
        ' The flag is already true because DatosCompletos moved the word away from the value
        ' CreateNew starts with.
        Assert.True(datos.HaCambiadoLaPalabraQueSeBusca)
        ' Setting the same "Tosos" again must clear the flag, so change means a different value,
        ' not any assignment.
        datos.PalabraQueSeBusca = "Tosos"
        Assert.False(datos.HaCambiadoLaPalabraQueSeBusca)
        datos.TextoEnElQueSeRealizaLaBusqueda = "C:\Fotos\Tosos.jpg"
        Assert.False(datos.HaCambiadoTextoEnElQueSeRealizaLaBusqueda)

        Dim avisos As New List(Of String)
        ' The handler is attached only after setup, so the list holds just the notifications
        ' raised by the file-name assignments below.
        AddHandler datos.PropertyChanged, Sub(sender, e) avisos.Add(e.PropertyName)
        ' This is a new NombreDeFichero2020 instance with the same name, so the setter has to
        ' compare by value: no change flag and no PropertyChanged at all.
        datos.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = New NombreDeFichero2020("listado.lst")
        Assert.False(datos.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda)
        Assert.Empty(avisos)

        ' A different file invalidates the earlier search, so the text, the result and the start
        ' directory go back to String.Empty.
        datos.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda = New NombreDeFichero2020("otro.lst")
        Assert.True(datos.HaCambiadoNombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda)
        Assert.Equal(String.Empty, datos.TextoEnElQueSeRealizaLaBusqueda)
        Assert.Equal(String.Empty, datos.TextoConElResultadoDeLaBusqueda)
        Assert.Equal(String.Empty, datos.DirectorioInicialDeBusquedaString)
        ' The file-name notification must be the last one raised, after any raised while the other
        ' fields were cleared.
        Assert.Equal("NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda", avisos.Last())
    End Sub

    <Fact>
    Public Sub Clone_CopiaLosDatosSinCompartirElNombreDeFichero()
        Dim datos = DatosCompletos()
        ' The clone is reached through the ICloneable interface and cast back to the concrete
        ' type.
        Dim copia = CType(CType(datos, ICloneable).Clone(), DatosDeBusquedasVO)

        Assert.Equal(datos.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda, copia.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda)
        Assert.Equal(datos.DirectorioInicialDeBusquedaString, copia.DirectorioInicialDeBusquedaString)
        Assert.Equal(datos.TextoEnElQueSeRealizaLaBusqueda, copia.TextoEnElQueSeRealizaLaBusqueda)
        Assert.Equal(datos.PalabraQueSeBusca, copia.PalabraQueSeBusca)
        Assert.Equal(datos.HaCambiadoLaPalabraQueSeBusca, copia.HaCambiadoLaPalabraQueSeBusca)
        Assert.Equal(datos.TextoConElResultadoDeLaBusqueda, copia.TextoConElResultadoDeLaBusqueda)

        ' Changing the copy's file name must leave the original at "listado.lst", which shows the
        ' clone holds its own NombreDeFichero2020 instance.
        copia.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.NombreCompletoFicheroString = "otro.lst"
        Assert.Equal("listado.lst", datos.NombreDeFicheroDeLalistaEnLaQueSeRealizaLaBusqueda.NombreCompletoFicheroString)
    End Sub

    <Fact>
    Public Sub IsEmpty_HastaQueHayFicheroTextoPalabraYResultado()
        Assert.True(DatosDeBusquedasVO.CreateNew().IsEmpty())
        Dim datos = DatosCompletos()
        Assert.False(datos.IsEmpty())
        ' Clearing only the result is enough to make the data empty again, so every one of the
        ' required fields counts.
        datos.TextoConElResultadoDeLaBusqueda = String.Empty
        Assert.True(datos.IsEmpty())
    End Sub

    <Fact>
    Public Sub AddUnaPalabraBuscada_GuardaLaPareja_YRechazaLaVacia()
        Dim datos = DatosDeBusquedasVO.CreateNew()
        datos.AddUnaPalabraBuscada(New UnaPalabraBuscada("Tosos", 2))
        Assert.Equal("Tosos", Assert.Single(datos.ListaPalabrasBuscadas).PalabraBuscada)
        ' An empty pair is rejected with exactly ArgumentException, and the single pair stored
        ' above stays the only one.
        Assert.Throws(Of ArgumentException)(Sub() datos.AddUnaPalabraBuscada(UnaPalabraBuscada.Empty()))
    End Sub

    <Fact>
    Public Sub ListaPalabrasBuscadas_VaciaSinDatosOSinPalabras_YSoloConAmbasSeInforma()
        Assert.True(DatosListaPalabrasBuscadasVO.CreateNew().IsEmpty())

        ' The wrapped search data is complete, but the list has no words yet, so it is still empty
        ' and the report cannot run.
        Dim lista As New DatosListaPalabrasBuscadasVO(DatosCompletos())
        Dim informe As New ListaPalabrasBuscadasInforme(lista)
        Assert.True(lista.IsEmpty())
        Assert.False(informe.CanExecute())

        ' After one word is added, both the list's IsEmpty and the report's CanExecute flip
        ' together.
        lista.Add(New UnaPalabraBuscada("Tosos", 1))
        Assert.False(lista.IsEmpty())
        Assert.True(informe.CanExecute())
    End Sub

End Class
