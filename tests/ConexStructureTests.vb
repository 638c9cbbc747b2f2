''' <summary>
''' Facts pinning down ConexStructure's lookups over web pages, download pages and ODBC connections,
''' each of which returns an item with ID 0 when nothing matches.
''' </summary>
Public Class ConexStructureTests
    Private ReadOnly c As New ConexStructure

    <Fact>
    Public Sub BuscaPaginasYODBC()
        Dim paginas As New List(Of ConexStructure.PaginaWeb) From {
            New ConexStructure.PaginaWeb With {.ID = 1, .Nombre = "Central", .Web = "http://a"},
            New ConexStructure.PaginaWeb With {.ID = 2, .Nombre = "Espejo", .Web = "http://b"}}
        ' An ID beats a name, and a name beats a web address when both are given. A web address
        ' alone still finds its page.
        Assert.Equal(2, c(paginas, 2, "Central").ID)
        Assert.Equal(1, c(paginas, Nombre:="Central", Web:="http://b").ID)
        Assert.Equal(2, c(paginas, Web:="http://b").ID)
        Assert.Equal(0, c(paginas, Nombre:="Otra").ID)

        Dim descargas As New List(Of ConexStructure.PaginaDescarga) From {
            New ConexStructure.PaginaDescarga With {.ID = 10, .Nombre = "Instalador", .Web = 1},
            New ConexStructure.PaginaDescarga With {.ID = 11, .Nombre = "Parche", .Web = 2}}
        ' Download pages are found by their own ID or name, or through their page: Web holds a
        ' PaginaWeb ID, so IDWeb 2 or NombreWeb "Central" (ID 1) resolve.
        Assert.Equal("Parche", c.BuscarPaginaDescarga(descargas, paginas, 11).Nombre)
        Assert.Equal(10, c.BuscarPaginaDescarga(descargas, paginas, nombre:="Instalador").ID)
        Assert.Equal(11, c.BuscarPaginaDescarga(descargas, paginas, IDWeb:=2).ID)
        Assert.Equal(10, c.BuscarPaginaDescarga(descargas, paginas, NombreWeb:="Central").ID)

        Dim odbc As New List(Of ConexStructure.ODBCConexion) From {
            New ConexStructure.ODBCConexion With {.ID = 4, .Nombre = "Base"}}
        Assert.Equal("Base", c.BuscarODBC(odbc, 4).Nombre)
        Assert.Equal(4, c.BuscarODBC(odbc, Nombre:="Base").ID)
        ' An unknown ID is not overridden by a matching name, so the result is ID 0.
        Assert.Equal(0, c.BuscarODBC(odbc, 5, "Base").ID)
    End Sub
End Class
