''' <summary>
''' Converts between IniDeSistema members and display text, and provides lookups by id or name over
''' the record lists defined here.
''' </summary>
Public Class AgenStructures
    Public Enum IniDeSistema
        Ninguno = 99
        Ventas = 1
        Administracion = 2
        Trafico = 3
    End Enum
    ''' <summary>
    ''' Display text for a member. "_nm" becomes "," before "_" becomes " ", so the underscore
    ''' inside "_nm" is not turned into a space first.
    ''' </summary>
    Default ReadOnly Property TraducirDeIniDeSistema(ByVal ini As IniDeSistema) As String
        Get
            Dim traduccion As String = System.Enum.GetName(GetType(IniDeSistema), ini)
            traduccion = Replace(traduccion, "_nm", ",")
            traduccion = Replace(traduccion, "_", " ")
            Return traduccion
        End Get
    End Property

    ''' <summary>
    ''' Inverse of the default property. For "a, b": spaces give "a,_b", then commas give "a_nm_b",
    ''' which translates back to "a, b". Enum.Parse throws for a name that is not a member.
    ''' </summary>
    Public ReadOnly Property TraducirAIniDeSistema(ByVal ini As String) As IniDeSistema
        Get
            Dim traduccion As String = Replace(ini, " ", "_")
            traduccion = Replace(traduccion, ",", "_nm")

            Return System.Enum.Parse(GetType(IniDeSistema), traduccion)
        End Get
    End Property
    ''' <summary>
    ''' An integer that is not a defined member has no enum name, so the translation yields Nothing
    ''' and 0 is returned instead of the member.
    ''' </summary>
    Public ReadOnly Property Valor_a_Ini(ByVal valor As Integer) As IniDeSistema
        Get
            Dim tini As IniDeSistema = valor
            If IsNothing(TraducirDeIniDeSistema(tini)) Then Return 0
            Return tini
        End Get
    End Property

    Public Structure colorSis
        Dim A As Integer
        Dim R As Integer
        Dim G As Integer
        Dim B As Integer
    End Structure


    ''' <summary>
    ''' Es el tipo de Agencia base
    ''' </summary>
    Public Structure Agencia
        Dim id As Integer

        Dim CodAge As String
        Dim Nombre As String
        Dim CodPlu As String
        Dim CodEnco As String
        Dim Datos As DatosAgencia
        Dim Equipo As EquipoAgencia
        Dim sistemas As List(Of Sistema)
    End Structure
    ''' <summary>
    ''' Da informacion de la Agencia en ela base de datos central
    ''' </summary>
    Public Structure EquipoAgencia
        Dim ID As Integer
        Dim Agencia As Integer
        Dim Nombre As String
        Dim Ubicacion As String
        'Datos gestiones dentro de la 
        Dim sistemas As List(Of Sistema)
    End Structure

    ''' <summary>
    ''' Indica los datos de la Agencia en ese sistema
    ''' </summary>
    Public Structure DatosSistema
        Dim ID As Integer
        ''' <summary>indica el sistema al que pertenece la informacion</summary>
        Dim Sistema As Integer
        ''' <summary>
        ''' Da el codigo que tiene ese sistema para identificacion de Commander
        ''' </summary>
        Dim CodigoAgencia As String
        ''' <summary>
        ''' Indica el codigo de Empresa que da el sistema a la Agencia
        ''' </summary>
        Dim CodigoEmpresa As String

        Dim AgenciaDefecto As String

        ''' <summary>
        ''' Nro de Carpeta, cuando la entrada a una base de datos corresponde a una version, 
        ''' </summary>
        Dim NroCarpeta As Integer
    End Structure

    Public Structure DatosAgencia
        Dim Telefono As String
        Dim Celular As String
        Dim Encargado As String
        Dim Direccion As String
        Dim Localidad As String
        Dim CP As String
        Dim Provincia As String
        Dim Correo As String
    End Structure


    Public Structure GestionSistema
        Dim ID As Integer
        Dim Nombre As String
        Dim EmpresaPath As String

        Dim ColorBoton As colorSis
        Dim CBODBC1 As ConexStructure.ODBCConexion

        Dim CBODBC2 As ConexStructure.ODBCConexion
        'Indica la version que corresponde al programa
        Dim TipoSistema As ConexStructure.PathSistema

        Dim WebDescarga As ConexStructure.PaginaDescarga
        Dim PathSistema As String

        Dim Habilitado As Integer

        Dim NoSistemaDefecto As Integer
        Dim DatosSistema As AgenStructures.DatosSistema


        'Nombre de la ubicacion del sistema, siempre está en la base central.
        Dim Path_Sistema As String

        Dim ID_Privado As Integer

        Dim TiempoEsperadoDescargaPrincipal As Integer

        'Nro de Carpeta, cuando la entrada a una base de datos corresponde a una version, 
        Dim NroCarpeta As Integer
    End Structure

    ''' <summary>
    ''' Scans 0 to 99 because Ninguno is 99. Only defined values survive, so the list is Ventas,
    ''' Administracion, Trafico, Ninguno in ascending value order. A member above 99 would not be
    ''' listed.
    ''' </summary>
    Public Function GetAllIniStructures() As List(Of String)
        Dim suma As New List(Of String)
        Dim t As Integer
        For t = 0 To IniDeSistema.Ninguno
            If Valor_a_Ini(t) <> 0 Then suma.Add(TraducirDeIniDeSistema(t))
        Next
        Return suma
    End Function


    ''' <summary>
    ''' True when any entry has NoSistemaDefecto = 1. A Nothing list raises inside the Try and
    ''' yields False.
    ''' </summary>
    Public ReadOnly Property TieneExtras(ByVal sistemas As List(Of Sistema)) As Boolean
        Get
            Try
                For Each s As Sistema In sistemas
                    If s.NoSistemaDefecto = 1 Then Return True
                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Counts entries with NoSistemaDefecto = 0 against all others and returns the larger count.
    ''' Three zeros and one 1 give 3. An empty or Nothing list gives 0.
    ''' </summary>
    Public ReadOnly Property ContarAlturaCommander(ByVal sistemas As List(Of AgenStructures.Sistema)) As Integer
        Get
            Try
                Dim defecto, extras As Integer
                For Each s As AgenStructures.Sistema In sistemas
                    If s.NoSistemaDefecto = 0 Then
                        defecto += 1
                    Else
                        extras += 1
                    End If
                Next
                If extras > defecto Then Return extras
                Return defecto
            Catch ex As Exception
                Return 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Devuleve el tipo de archivo .lnk
    ''' </summary>
    Public ReadOnly Property BuscarTipoSistema(ByVal listado As List(Of ConexStructure.TipoSistema), Optional ByVal Nombre As String = "", Optional ByVal id As Integer = 0) As ConexStructure.TipoSistema
        Get
            For Each s As ConexStructure.TipoSistema In listado
                If id > 0 Then
                    If s.ID = id Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' Busca los datos de la Agencia en el sistema actual, esta en las localidades de la agencia
    ''' </summary>
    ''' <param name="Codigo">El Código de la Agencia en el Documento</param>
    ''' <param name="id">El id de la Agencia, es el id de la Localidad</param>
    Public ReadOnly Property BuscarDatosSistema(ByVal Listado As List(Of AgenStructures.DatosSistema), Optional ByVal Codigo As String = "", Optional ByVal id As Integer = 0) As AgenStructures.DatosSistema
        Get
            For Each s As AgenStructures.DatosSistema In Listado
                If id > 0 Then
                    If s.ID = id Then
                        If LCase(Codigo) = LCase(s.CodigoAgencia) Then Return s
                    End If
                ElseIf Len(Codigo) > 0 Then
                    If LCase(Codigo) = LCase(s.CodigoAgencia) Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' A positive id takes precedence over Nombre. The name match is exact. Not found gives a
    ''' default Agencia with id 0.
    ''' </summary>
    Public ReadOnly Property BuscarAgencia(ByVal listado As List(Of Agencia), Optional ByVal Nombre As String = "", Optional ByVal id As Integer = 0) As Agencia
        Get
            For Each s As Agencia In listado
                If id > 0 Then
                    If s.id = id Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property BuscarSistema(ByVal listado As List(Of Sistema), Optional ByVal id As Integer = 0, Optional ByVal Nombre As String = "") As Sistema
        Get
            For Each s As Sistema In listado
                If id > 0 Then
                    If s.ID = id Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If s.Nombre = Nombre Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Each filled criterion is checked on its own. An agency matching two criteria is added twice.
    ''' With all three empty the list is empty. Nombre is matched as a case-insensitive substring.
    ''' The codes are matched the same way against CodAge and CodPlu.
    ''' </summary>
    Public ReadOnly Property BuscarAgencias(ByVal listado As List(Of Agencia), Optional ByVal Nombre As String = "", Optional ByVal codPrincipal As String = "", Optional ByVal codJalvovex As String = "") As List(Of Agencia)
        Get
            Dim l As New List(Of Agencia)
            Dim str As String
            For Each s As AgenStructures.Agencia In listado
                str = LCase(Nombre)
                Dim CodigoPrincipal As String = LCase(codPrincipal)
                Dim CodigoJalvovex As String = LCase(codJalvovex)
                If Len(Nombre) > 0 Then
                    If InStr(LCase(s.Nombre), str) > 0 Then l.Add(s)
                End If


                If Len(codPrincipal) > 0 Then
                    If InStr(LCase(s.CodAge), CodigoPrincipal) > 0 Then l.Add(s)
                End If

                If Len(codJalvovex) > 0 Then
                    If InStr(LCase(s.CodPlu), CodigoJalvovex) > 0 Then l.Add(s)
                End If
            Next
            Return l
        End Get
    End Property

    ''' <summary>
    ''' The name is matched as a substring, and the first entry whose Nombre contains it is
    ''' returned, so list order decides between several matches.
    ''' </summary>
    Public ReadOnly Property BuscarEquipo(ByVal listado As List(Of EquipoAgencia), Optional ByVal id As Integer = 0, Optional ByVal Nombre As String = "") As EquipoAgencia
        Get
            For Each s As EquipoAgencia In listado
                If id > 0 Then
                    If s.ID = id Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If InStr(s.Nombre, Nombre) > 0 Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Busca el PathSistema, segun el id o nombre que se le indique, si se usa el nombre el metodo buscara el 
    ''' que se itenga obteniendo la misma cantidad de carateres, si existe igual cantidad de nombres que empiecen con 
    ''' la misma cantidad de caracteres, tomará el primero.
    ''' </summary>
    Public ReadOnly Property BuscarPathSistema(ByVal listado As List(Of ConexStructure.PathSistema), Optional ByVal id As Integer = 0, Optional ByVal Nombre As String = "") As ConexStructure.PathSistema
        Get
            For Each s As ConexStructure.PathSistema In listado
                If id > 0 Then
                    If s.ID = id Then Return s
                ElseIf Len(Nombre) > 0 Then
                    If InStr(s.Nombre, Nombre) > 0 Then Return s
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Structure Sistema
        Dim ID As Integer
        Dim Nombre As String
        Dim EmpresaPath As String

        Dim ColorBoton As colorSis

        Dim CBODBC1 As Integer

        Dim CBODBC2 As Integer
        'Indica la version que corresponde al programa
        Dim TipoSistema As Integer
        Dim WebDescarga As Integer
        Dim PathSistema As String

        'Se usa solo para agregar al sistema principal un sistema de Extras abierto.
        Dim NoSistemaDefecto As Integer
        Dim Habilitado As Integer

        Dim DatosSistema As AgenStructures.DatosSistema

        Dim ID_Privado As Integer

        Dim Orden_Carga As Integer

        Dim ConfigImpresora As List(Of ConfigImpresora)
        Dim MImpresion As MatrizImpresion

        'Nro de Carpeta, cuando la entrada a una base de datos corresponde a una version, 
        Dim NroCarpeta As Integer
    End Structure
    Public Structure MatrizImpresion
        Dim archivo As String
        Dim PathImpresoraSitt As String
        Dim local As String
    End Structure
    Public Structure ConfigImpresora
        Dim IDConfig As Integer
        'Indica el nombre que utiliza para enviar la impesión de la empresa
        Dim Empresa As String

        'Indica el tipo de archivo de impresión 
        ' Hoja de Ruta /Cta Cte/ etc
        Dim TipoImpresion As String
    End Structure

    ''' <summary>
    ''' The text starts with a "VERSION1" line followed by one "Empresa, impresora, TipoImpresion"
    ''' line per entry. For example, an entry with "E1" and "Hoja de Ruta" printed to P1 adds "E1,
    ''' P1, Hoja de Ruta". Empty datos leaves only the header. archivo is left unset.
    ''' </summary>
    Public Function ConstruirMatrizImpresion(ByVal impresora As String, ByVal datos As List(Of ConfigImpresora), ByVal PathImpresora As String) As MatrizImpresion
        Dim matriz As MatrizImpresion = Nothing
        matriz.local = "VERSION1" & vbCrLf
        For Each d As ConfigImpresora In datos
            matriz.local = matriz.local & d.Empresa & ", " & impresora & ", " & d.TipoImpresion & vbCrLf
        Next
        matriz.PathImpresoraSitt = PathImpresora & "\Impresoras.sitt"
        Return matriz
    End Function

    ''' <summary>
    ''' Entries in Extras sharing the system's ID, plus one for the system itself. Two matching
    ''' extras give 3. A Nothing list gives -1.
    ''' </summary>
    Public Function ContarSistemasIdenticos(ByVal Extras As List(Of Sistema), ByVal sistema As Sistema) As Integer
        Try
            Dim cant As Integer = 0
            Dim id As Integer = sistema.ID
            For Each extra As Sistema In Extras
                If extra.ID = id Then cant += 1
            Next
            Return cant + 1
        Catch ex As Exception
            Return -1
        End Try

    End Function

End Class
