''' <summary>
''' Holds the records for database connections, ODBC entries, web and download pages, system paths
''' and system types, plus lookups over lists of them. Every lookup walks its list in order and
''' returns the first entry matching the first criterion that is filled: ID when above zero,
''' otherwise a name or other field. When nothing matches, Nothing yields a default structure whose
''' ID is 0, so callers detect a miss by checking ID rather than testing for a null reference.
''' BuscarPaginaDescarga calls BuscarPagina to resolve the page a download entry points to.
''' </summary>
Public Class ConexStructure
    ''' <summary>
    ''' Access is 0, so a ConexionBaseDatos whose tipoConexion was never set reads as Access.
    ''' </summary>
    Public Enum TiposConexion ' el valor de la enumeracion representa el id de cada tipo
        Access = 0
        SqlServer = 1
    End Enum

    Public Structure ConexionBaseDatos
        'Indica el driver correcto para que devuelva una conexion
        Dim tipoConexion As TiposConexion

        Dim id As Integer

        Dim Activa As Boolean

        Dim IP As String
        Dim Puerto As String
        Dim Usuario As String
        Dim Pass As String

        Dim NombreBase As String

        Dim Encriptada As Boolean
        Dim ConexEncrip As Boolean
        Dim ConexionTipo As String
    End Structure

    ' En el sistema central, la base de datos de conexiones tiene los siguientes delos, los demas sistemas no!
    Public Structure ODBCConexion
        Dim ID As Integer

        Dim BASEDefecto As String

        Dim IPDns As String
        Dim Puerto As Integer
        Dim Usuario As String
        Dim Habilitada As Integer

        Dim Nombre As String

        Dim ping As Integer
    End Structure


    Public Structure ConexionSistema
        Dim id As Integer
        Dim IP As String
        Dim Puerto As String

        Dim Nombre As String
    End Structure

    Public Structure PaginaWeb
        Dim ID As Integer


        Dim Nombre As String
        Dim Web As String
    End Structure

    Public Structure PaginaDescarga
        Dim ID As Integer


        Dim Nombre As String
        Dim Web As Integer

        Dim FolioDescarga As String
    End Structure

    Public Structure PathSistema
        Dim ID As Integer
        Dim Nombre As String
        Dim Tipo As Integer
        Dim ArchivoExe As String
        Dim ArchivoIni As String


    End Structure

    Public Structure TipoSistema
        Dim ID As Integer
        Dim Nombre As String

        Dim IdIni As Integer
    End Structure

    ''' <summary>
    ''' As the Default property, an instance can be indexed directly with a list and criteria. Only
    ''' one criterion is tested, in the order ID, then Nombre, then Web. For example, with ID = 2
    ''' and Nombre = "x", only ID is compared and Nombre is ignored.
    ''' </summary>
    Default Public ReadOnly Property BuscarPagina(ByVal Listado As List(Of PaginaWeb), _
                               Optional ByVal ID As Integer = 0, Optional ByVal Nombre As String = "", Optional ByVal Web As String = "") As PaginaWeb
        Get
            For Each s As PaginaWeb In Listado
                If ID > 0 Then
                    If s.ID = ID Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                ElseIf Len(Web) > 0 Then
                    If s.Web = Web Then Return s
                End If
            Next
            ' Reached on an empty list, on no match, or when no criterion is filled.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property BuscarPaginaDescarga(ByVal listado As List(Of PaginaDescarga), ByVal paginas As List(Of PaginaWeb), Optional ByVal ID As Integer = 0, Optional ByVal nombre As String = "", Optional ByVal IDWeb As Integer = 0, Optional ByVal NombreWeb As String = "") As PaginaDescarga
        Get
            For Each s As PaginaDescarga In listado
                If ID > 0 Then
                    If s.ID = ID Then Return s
                ElseIf Len(nombre) > 0 Then
                    If s.Nombre = nombre Then Return s
                ElseIf IDWeb > 0 Then
                    ' s.Web is passed in the ID position, so it is read as the ID of a PaginaWeb.
                    ' If that page is absent, web.ID is 0 and never equals a positive IDWeb. For
                    ' example, s.Web = 3 with page 3 present and IDWeb = 3 returns s.
                    Dim web As PaginaWeb = BuscarPagina(paginas, s.Web)
                    If web.ID = IDWeb Then Return s
                ElseIf Len(NombreWeb) > 0 Then
                    ' This result does not depend on s, so every iteration repeats the same page
                    ' lookup.
                    Dim web As PaginaWeb = BuscarPagina(paginas, Nombre:=NombreWeb)
                    ' The web.ID > 0 test stops an unknown page name, which gives ID 0, from
                    ' matching download entries whose Web is 0.
                    If web.ID > 0 AndAlso web.ID = s.Web Then Return s

                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as BuscarPagina, with ID taking precedence over the exact Nombre.
    ''' </summary>
    Public ReadOnly Property BuscarODBC(ByVal Listado As List(Of ODBCConexion), _
                                  Optional ByVal ID As Integer = 0, Optional ByVal Nombre As String = "") As ODBCConexion
        Get
            For Each s As ODBCConexion In Listado
                If ID > 0 Then
                    If s.ID = ID Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Nombre must match exactly here, unlike the substring match in the AgenStructures lookup of
    ''' the same name.
    ''' </summary>
    Public ReadOnly Property BuscarPathSistema(ByVal Listado As List(Of PathSistema), _
                                  Optional ByVal ID As Integer = 0, Optional ByVal Nombre As String = "") As PathSistema
        Get
            For Each s As PathSistema In Listado
                If ID > 0 Then
                    If s.ID = ID Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Same ID-first, then exact-Nombre search, with a default TipoSistema returned on a miss.
    ''' </summary>
    Public ReadOnly Property BuscarTipoSistema(ByVal Listado As List(Of TipoSistema), _
                               Optional ByVal ID As Integer = 0, Optional ByVal Nombre As String = "") As TipoSistema
        Get
            For Each s As TipoSistema In Listado
                If ID > 0 Then
                    If s.ID = ID Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
