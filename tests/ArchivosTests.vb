' One class for both readers: they take VB file numbers with FreeFile, which must not run in parallel.
Public Class ArchivosTests
    ''' <summary>
    ''' xUnit builds a new class instance for each fact, so every fact writes into its own fresh
    ''' temporary folder.
    ''' </summary>
    Private ReadOnly carpeta As String = Directory.CreateTempSubdirectory().FullName

    ''' <summary>
    ''' The lines are written over any existing file of that name, so reusing "agencias.txt" or
    ''' "b.plux" replaces the earlier contents.
    ''' </summary>
    Private Function Escribir(nombre As String, ParamArray lineas As String()) As String
        Dim path As String = IO.Path.Combine(carpeta, nombre)
        File.WriteAllLines(path, lineas)
        Return path
    End Function

    <Fact>
    Public Sub DaInfoYComparaVersion()
        Dim ar As New ArchivStructures
        Dim path As String = Escribir("datos.GZ", "abcd")
        ' The default property takes a path and reports the lowercased extension, comprimido 1 for
        ' ".gz", and the byte length as a string.
        Dim info = ar(path)
        Assert.Equal(".gz", info.tipo)
        Assert.Equal(1, info.comprimido)
        Assert.Equal(CStr(New FileInfo(path).Length), info.volumen)
        ' EsMismaVersion returns 0 for the same unchanged file and -1 for another file with
        ' identical content. It returns -2 when the file is missing and 1 once the file has grown.
        Assert.Equal(0, ar.EsMismaVersion(info, path))
        Assert.Equal(-1, ar.EsMismaVersion(info, Escribir("otro.gz", "abcd")))
        Assert.Equal(-2, ar.EsMismaVersion(info, IO.Path.Combine(carpeta, "falta.gz")))
        File.AppendAllText(path, "ef")
        Assert.Equal(1, ar.EsMismaVersion(info, path))
    End Sub

    <Fact>
    Public Sub ImportaDatosAgencias()
        ' A non-numeric PID makes the import throw InvalidCastException.
        Dim malo As String = Escribir("agencias.txt", "<Agencia>", "PID=x", "</Agencia>")
        Assert.Throws(Of InvalidCastException)(Function() New OldStructures().ImportarDatosAgencias(malo))
        ' Lines outside an <Agencia> block are ignored, and a leading tab is allowed. Only the
        ' text between the first and second "=" is kept, so "a@b=c" becomes "a@b". Fields that are
        ' not given stay Nothing.
        Dim path As String = Escribir("agencias.txt", "fuera=1", "<Agencia>", "PID=7", vbTab & "Correo=a@b=c",
                                      "Localidad=Centro", "</Agencia>", "<Agencia>", "PID=8", "</Agencia>")
        Dim lista = New OldStructures().ImportarDatosAgencias(path)
        Assert.Equal(2, lista.Count)
        Assert.Equal(7, lista(0).PID)
        Assert.Equal("a@b", lista(0).Correo)
        Assert.Equal("Centro", lista(0).Localidad)
        Assert.Equal(8, lista(1).PID)
        Assert.Null(lista(1).Correo)
    End Sub

    <Fact>
    Public Sub LeePluX()
        Dim o As New OldStructures
        ' <PrinData> fills the header fields, each <Sistema> block adds to Sistema, and
        ' <SistemaExtra> adds to SistemaE.
        Dim datos = o.LeerPluX(Escribir("a.plux", "<PrinData>", "CodPrinc=A1", "NombreAge=Norte", "</PrinData>",
                                        "<Sistema>", "Nombre=Ventas", "Numero=1", "</Sistema>",
                                        "<Sistema>", vbTab & "Nombre=Trafico", "Numero=3", "</Sistema>",
                                        "<SistemaExtra>", "Nombre=Extra", "Numero=9", "</SistemaExtra>"))
        Assert.Equal("A1", datos.CodPrinc)
        Assert.Equal("Norte", datos.NombreAge)
        Assert.Equal({"Ventas", "Trafico"}, datos.Sistema.Select(Function(s) s.Nombre))
        Assert.Equal(3, datos.Sistema(1).Numero)
        Assert.Equal(9, Assert.Single(datos.SistemaE).Numero)

        ' A <Sistema> block with no earlier <PrinData> throws NullReferenceException. A file with
        ' no tags returns an object whose fields stay Nothing.
        Dim antes As String = Escribir("b.plux", "<Sistema>", "Nombre=Ventas", "</Sistema>")
        Assert.Throws(Of NullReferenceException)(Function() o.LeerPluX(antes))
        Dim vacio = o.LeerPluX(Escribir("b.plux", "Nombre=Ventas"))
        Assert.Null(vacio.CodPrinc)
        Assert.Null(vacio.Sistema)
    End Sub
End Class
