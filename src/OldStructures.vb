''' <summary>
''' Reads two line-based text formats into structures: agency records between &lt;Agencia&gt; and
''' &lt;/Agencia&gt;, and a machine file made of one &lt;PrinData&gt; header block followed by
''' &lt;Sistema&gt; and &lt;SistemaExtra&gt; blocks. Each public reader opens the file with the
''' Visual Basic FileSystem functions and scans for an opening tag. It then hands the open file
''' number to a private block reader, which reads lines up to the matching closing tag and returns a
''' filled structure. Inside a block, each line loses its tabs and is split on "=": the first piece
''' chooses the field and the second piece is assigned to it. In LeerPluX the &lt;PrinData&gt; block
''' must come first, because only it creates the lists that the later blocks are added to.
''' </summary>
Public Class OldStructures
    Public Structure Sistemas
        Public N_equipo As String
        ''' <summary>
        ''' Holds the entries read from &lt;Sistema&gt; blocks by LeerPluX.
        ''' </summary>
        Public Sistema As List(Of Sistema)
        Public cant As Integer
        ''' <summary>
        ''' Holds the entries read from &lt;SistemaExtra&gt; blocks by LeerPluX.
        ''' </summary>
        Public SistemaE As List(Of Sistema)
        'Agrego lista de Instalados
        Public SInst As List(Of Instalados)
        Public CntInst As Integer
        Public CantE As Integer
        Public CodPrinc As String
        Public NombreAge As String
        Public Indice As Integer
        Public Maquina As String
        Public NMaquina As String
        Public IMaquina As Long
        Public CodPlu As String
        Public CodEnco As String
        Public GrupoInt As Integer
    End Structure
    Public Structure DatosAgencia
        Public PID As Integer
        Public CodPostal As String
        Public Correo As String
        Public domicilio As String
        Public Encargado As String
        Public Localidad As String
        Public Numeral As String
        Public Provincia As String
        Public Telefono As String
    End Structure
    Public Structure Instalados
        Public Numero As Integer
        Public TipoEj As Integer
        Public Codigo As String
        Public Grupo As String
    End Structure
    Public Structure RelacionesCommander
        Public IDSistema As Integer
        Public Nombre As String
        Public IDOldSis As Integer
        Public NombreOld As String
    End Structure

    ''' <summary>
    ''' The block readers set only Nombre, Codigo, EPD, APD and Numero, so the other fields keep
    ''' their default values.
    ''' </summary>
    Public Structure Sistema
        Public Nombre As String
        Public Carpeta As String
        Public Ejecutable As String
        Public Ini As String
        Public ODBC As String
        Public CantODBC As Integer
        Public Codigo As String
        Public EPD As String
        Public APD As String
        Public Numero As Integer
        Public ColorBoton As Long
        Public FTPI As String
        Public FTPA As String
        Public TipoFtp As Integer
        Public Bloqueo As Integer
        Public CantIg As Integer
        Public Host As String
        Public Puerto As Integer
        Public NroSistema As Integer
    End Structure

    Public Function ImportarDatosAgencias(ByVal path As String) As List(Of DatosAgencia)
        Dim Lista As New List(Of DatosAgencia)
        ' The file number is passed to LeerDato, so both methods read from the same position in
        ' the stream.
        Dim Archivo = FreeFile()
        ' LockReadWrite stops other processes from reading or writing the file while it is open.
        FileOpen(Archivo, path, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)
        Dim Texto = ""
        Try
            Do Until EOF(Archivo)
                Texto = LineInput(Archivo)
                ' A tag is matched only when the whole line equals it, so a tag with leading tabs
                ' or spaces is skipped along with any other line outside a block.
                Select Case Texto
                    Case "<Agencia>"
                        ' LeerDato reads past </Agencia>, so this loop resumes on the line after
                        ' the block.
                        Lista.Add(LeerDato(Archivo))
                End Select
            Loop
        Finally
            ' The file is closed even when parsing throws, and the exception still propagates, so
            ' no partial list is returned.
            FileClose(Archivo)
        End Try
        Return Lista
    End Function

    Private Function LeerDato(ByVal archivo As Integer) As DatosAgencia
        Dim reg As New DatosAgencia
        Dim Texto As String
        ' If the file ends before the closing tag, LineInput raises an end-of-file error.
        Do
            Texto = LineInput(archivo)
            If Texto = "</Agencia>" Then
                Exit Do
            End If
            ' Tabs are removed anywhere in the line, including inside the value.
            Texto = Replace(Texto, vbTab, "")
            Dim partes
            ' For example, a line of a tab followed by PID=42 gives partes(0) = "PID" and
            ' partes(1) = "42". If a value contains "=", only the text before the second "=" is
            ' kept. Keys that match no case are ignored.
            partes = Split(Texto, "=")
            Select Case partes(0)
                Case "PID"
                    ' The text is converted implicitly to Integer, so a value that is not numeric
                    ' raises an exception.
                    reg.PID = partes(1)
                Case "CodPostal"
                    reg.CodPostal = partes(1)
                Case "Correo"
                    reg.Correo = partes(1)
                Case "domicilio"
                    reg.domicilio = partes(1)
                Case "Encargado"
                    reg.Encargado = partes(1)
                Case "Localidad"
                    reg.Localidad = partes(1)
                Case "Numeral"
                    reg.Numeral = partes(1)
                Case "Provincia"
                    reg.Provincia = partes(1)
                Case "Telefono"
                    reg.Telefono = partes(1)
            End Select
        Loop
        ' Any key that does not appear leaves its field as Nothing for strings or 0 for numbers.
        Return reg
    End Function


    Public Function LeerPluX(path As String) As Sistemas
        Dim datos As New Sistemas
        Dim Archivo = FreeFile()
        FileOpen(Archivo, path, OpenMode.Input, OpenAccess.Read, OpenShare.LockReadWrite)
        Dim Texto = ""
        Try
            Do Until EOF(Archivo)
                Texto = LineInput(Archivo)
                Select Case Texto
                    Case "<PrinData>"
                        ' LeerDatos returns a fresh structure, so a second <PrinData> block would
                        ' discard all blocks read before it. The lists are created only here.
                        datos = LeerDatos(Archivo)
                        datos.Sistema = New List(Of Sistema)
                        datos.SistemaE = New List(Of Sistema)
                        datos.SInst = New List(Of Instalados)
                    Case "<Sistema>"
                        ' If a <Sistema> block comes before <PrinData>, the list is still Nothing
                        ' and Add throws.
                        datos.Sistema.Add(LeerSistema(Archivo))
                    Case "<SistemaExtra>"
                        datos.SistemaE.Add(LeerSistemaExtra(Archivo))
                End Select

            Loop
        Finally
            FileClose(Archivo)
        End Try
        ' If the file has no <PrinData> block, the returned structure has no lists.
        Return datos
    End Function

    Private Function LeerDatos(ByVal archivo As Integer) As Sistemas
        Dim reg As New Sistemas
        Dim Texto As String
        Do
            Texto = LineInput(archivo)
            If Texto = "</PrinData>" Then
                Exit Do
            End If
            Texto = Replace(Texto, vbTab, "")
            Dim partes
            partes = Split(Texto, "=")
            Select Case partes(0)
                Case "CodPrinc"
                    reg.CodPrinc = partes(1)
                Case "NombreAge"
                    reg.NombreAge = partes(1)
                Case "CodPlu"
                    reg.CodPlu = partes(1)
                Case "CodEnco"
                    reg.CodEnco = partes(1)
                Case "GrupoInt"
                    reg.GrupoInt = partes(1)
                Case "IMaquina"
                    ' IMaquina is a Long, so the text is converted implicitly to Long.
                    reg.IMaquina = partes(1)
                Case "Indice"
                    reg.Indice = partes(1)
                Case "Maquina"
                    reg.Maquina = partes(1)
                ' The key expected in the file is spelled N_Equipo, while the field is named
                ' N_equipo.
                Case "N_Equipo"
                    reg.N_equipo = partes(1)
                Case "NMaquina"
                    reg.NMaquina = partes(1)
            End Select
        Loop
        Return reg
    End Function
    Private Function LeerSistema(ByVal archivo As Integer) As Sistema
        Dim reg As New Sistema
        Dim Texto As String
        Do
            Texto = LineInput(archivo)
            If Texto = "</Sistema>" Then
                Exit Do
            End If
            Texto = Replace(Texto, vbTab, "")
            Dim partes
            partes = Split(Texto, "=")
            Select Case partes(0)
                Case "Nombre"
                    reg.Nombre = partes(1)
                Case "Codigo"
                    reg.Codigo = partes(1)
                Case "EPD"
                    reg.EPD = partes(1)
                Case "APD"
                    reg.APD = partes(1)
                Case "Numero"
                    reg.Numero = partes(1)
            End Select
        Loop
        Return reg
    End Function
    ''' <summary>
    ''' Works like LeerSistema and differs only in stopping at &lt;/SistemaExtra&gt;.
    ''' </summary>
    Private Function LeerSistemaExtra(ByVal archivo As Integer) As Sistema
        Dim reg As New Sistema
        Dim Texto As String
        Do
            Texto = LineInput(archivo)
            If Texto = "</SistemaExtra>" Then
                Exit Do
            End If
            Texto = Replace(Texto, vbTab, "")
            Dim partes
            partes = Split(Texto, "=")
            Select Case partes(0)
                Case "Nombre"
                    reg.Nombre = partes(1)
                Case "Codigo"
                    reg.Codigo = partes(1)
                Case "EPD"
                    reg.EPD = partes(1)
                Case "APD"
                    reg.APD = partes(1)
                Case "Numero"
                    reg.Numero = partes(1)
            End Select
        Loop
        Return reg
    End Function
End Class
