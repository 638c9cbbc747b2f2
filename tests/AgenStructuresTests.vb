''' <summary>
''' xUnit facts that pin down how AgenStructures converts its IniDeSistema values and searches small
''' in-memory lists of agencies, equipment, system data, systems, paths and types. One shared
''' instance serves every fact, and a ConexStructure instance is brought in where both classes offer
''' a lookup with the same name, to show how they differ. Failed single-item searches are checked
''' through `.id` or `.ID`, so they return a non-null item whose ID is 0 instead of Nothing.
''' </summary>
Public Class AgenStructuresTests
    Private ReadOnly a As New AgenStructures

    <Fact>
    Public Sub IniDeSistemaTexto()
        ' The default property gives an enum member's name as text, and TraducirAIniDeSistema
        ' turns a name back into the member, throwing ArgumentException for unknown text.
        ' Valor_a_Ini maps 1 to Ventas and turns an out-of-range 5 into value 0.
        Assert.Equal("Administracion", a(AgenStructures.IniDeSistema.Administracion))
        Assert.Equal(AgenStructures.IniDeSistema.Trafico, a.TraducirAIniDeSistema("Trafico"))
        Assert.Throws(Of ArgumentException)(Function() a.TraducirAIniDeSistema("Compras"))
        Assert.Equal(AgenStructures.IniDeSistema.Ventas, a.Valor_a_Ini(1))
        Assert.Equal(0, CInt(a.Valor_a_Ini(5)))
        Assert.Equal({"Ventas", "Administracion", "Trafico", "Ninguno"}, a.GetAllIniStructures())
    End Sub

    <Fact>
    Public Sub BuscaAgenciasEquiposYDatos()
        Dim agencias As New List(Of AgenStructures.Agencia) From {
            New AgenStructures.Agencia With {.id = 1, .Nombre = "Norte", .CodAge = "n1", .CodPlu = "p1"},
            New AgenStructures.Agencia With {.id = 2, .Nombre = "Sur", .CodAge = "S2", .CodPlu = "p2"}}
        ' A supplied id takes priority over the name: "Norte" with id 2 returns Sur. A name alone
        ' must match exactly, so "Nor" yields id 0.
        Assert.Equal(2, a.BuscarAgencia(agencias, "Norte", 2).id)
        Assert.Equal(1, a.BuscarAgencia(agencias, "Norte").id)
        Assert.Equal(0, a.BuscarAgencia(agencias, "Nor").id)
        ' BuscarAgencias, unlike BuscarAgencia, matches the name case-insensitively and partially
        ' ("NOR" finds Norte) and can filter by CodAge. It returns an empty list when given no
        ' criteria.
        Assert.Equal("Norte", Assert.Single(a.BuscarAgencias(agencias, "NOR")).Nombre)
        Assert.Equal("Sur", Assert.Single(a.BuscarAgencias(agencias, codPrincipal:="S2")).Nombre)
        Assert.Empty(a.BuscarAgencias(agencias))

        Dim equipos As New List(Of AgenStructures.EquipoAgencia) From {
            New AgenStructures.EquipoAgencia With {.ID = 5, .Nombre = "Caja 1"},
            New AgenStructures.EquipoAgencia With {.ID = 6, .Nombre = "Caja 2"}}
        ' Name matching here is partial, and the first match wins: "Caja" returns ID 5.
        Assert.Equal(5, a.BuscarEquipo(equipos, Nombre:="Caja").ID)
        Assert.Equal(6, a.BuscarEquipo(equipos, 6).ID)

        Dim datos As New List(Of AgenStructures.DatosSistema) From {
            New AgenStructures.DatosSistema With {.ID = 3, .CodigoAgencia = "AB"}}
        ' The agency code is compared case-insensitively, and when both a code and an ID are
        ' given, both must match: "zz" with ID 3 gives 0.
        Assert.Equal(3, a.BuscarDatosSistema(datos, "ab", 3).ID)
        Assert.Equal(0, a.BuscarDatosSistema(datos, "zz", 3).ID)
        Assert.Equal(3, a.BuscarDatosSistema(datos, "AB").ID)
    End Sub

    <Fact>
    Public Sub BuscaSistemasPathsYTipos()
        Dim c As New ConexStructure
        Dim sistemas As New List(Of AgenStructures.Sistema) From {
            New AgenStructures.Sistema With {.ID = 1, .Nombre = "Ventas"},
            New AgenStructures.Sistema With {.ID = 2, .Nombre = "Trafico"}}
        Assert.Equal("Trafico", a.BuscarSistema(sistemas, 2).Nombre)
        Assert.Equal(1, a.BuscarSistema(sistemas, Nombre:="Ventas").ID)

        Dim paths As New List(Of ConexStructure.PathSistema) From {
            New ConexStructure.PathSistema With {.ID = 7, .Nombre = "Ventas 2020"}}
        ' The AgenStructures version accepts a partial name ("Ventas" finds "Ventas 2020"), while
        ' the ConexStructure version needs the full name.
        Assert.Equal(7, a.BuscarPathSistema(paths, Nombre:="Ventas").ID)
        Assert.Equal(0, c.BuscarPathSistema(paths, Nombre:="Ventas").ID)
        Assert.Equal(7, c.BuscarPathSistema(paths, Nombre:="Ventas 2020").ID)

        Dim tipos As New List(Of ConexStructure.TipoSistema) From {
            New ConexStructure.TipoSistema With {.ID = 4, .Nombre = "lnk"}}
        ' In AgenStructures the second positional parameter is the name, and the ID is passed by
        ' keyword.
        Assert.Equal(4, a.BuscarTipoSistema(tipos, "lnk").ID)
        Assert.Equal("lnk", a.BuscarTipoSistema(tipos, id:=4).Nombre)
        Assert.Equal(4, c.BuscarTipoSistema(tipos, Nombre:="lnk").ID)
    End Sub

    <Fact>
    Public Sub CuentaSistemas()
        Dim lista As New List(Of AgenStructures.Sistema)
        ' All four systems share ID 9, and only the last has NoSistemaDefecto 1.
        For Each n As Integer In {0, 0, 0, 1}
            lista.Add(New AgenStructures.Sistema With {.ID = 9, .NoSistemaDefecto = n})
        Next
        ' The list counts as having extras only while the entry with NoSistemaDefecto 1 is
        ' included. Nothing gives False rather than throwing.
        Assert.True(a.TieneExtras(lista))
        Assert.False(a.TieneExtras(lista.GetRange(0, 3)))
        Assert.False(a.TieneExtras(Nothing))
        ' The result is 3 here, matching the three entries whose NoSistemaDefecto is 0, and
        ' Nothing gives 0.
        Assert.Equal(3, a.ContarAlturaCommander(lista))
        Assert.Equal(0, a.ContarAlturaCommander(Nothing))
        ' The expected 5 is more than the four entries in the list, so the result is not a plain
        ' count of matches. A Nothing list gives -1.
        Assert.Equal(5, a.ContarSistemasIdenticos(lista, lista(0)))
        Assert.Equal(-1, a.ContarSistemasIdenticos(Nothing, lista(0)))
    End Sub

    <Fact>
    Public Sub ConstruyeMatrizImpresion()
        Dim datos As New List(Of AgenStructures.ConfigImpresora) From {
            New AgenStructures.ConfigImpresora With {.Empresa = "E1", .TipoImpresion = "Hoja de Ruta"},
            New AgenStructures.ConfigImpresora With {.Empresa = "E2", .TipoImpresion = "Cta Cte"}}
        ' The output text starts with "VERSION1" and then has one "Empresa, printer,
        ' TipoImpresion" line per config, each ending in CRLF. PathImpresoraSitt is the folder
        ' plus "\Impresoras.sitt", and archivo stays Nothing.
        Dim m = a.ConstruirMatrizImpresion("P1", datos, "C:\Imp")
        Assert.Equal("VERSION1" & vbCrLf & "E1, P1, Hoja de Ruta" & vbCrLf & "E2, P1, Cta Cte" & vbCrLf, m.local)
        Assert.Equal("C:\Imp\Impresoras.sitt", m.PathImpresoraSitt)
        Assert.Null(m.archivo)
    End Sub
End Class
