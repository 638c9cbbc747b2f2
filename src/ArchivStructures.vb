Imports System.IO

Public Class ArchivStructures
    Private tipoArchivoComprimido As String = ".gz"
    ''' <summary>
    ''' FileInfo does not need the file to exist, but reading Length throws when it is missing. id
    ''' is -1 and comprimido is 1 only for a ".gz" extension in any case.
    ''' </summary>
    Default Public ReadOnly Property GetFileInfo(ByVal path As String) As InfoArchivo
        Get
            Dim f As New IO.FileInfo(path)
            GetFileInfo = Nothing
            GetFileInfo.info = f
            GetFileInfo.id = -1
            GetFileInfo.tipo = LCase(GetFileInfo.info.Extension)
            If GetFileInfo.tipo = tipoArchivoComprimido Then
                GetFileInfo.comprimido = 1
            End If
            GetFileInfo.nombre = f.FullName
            GetFileInfo.volumen = GetFileInfo.info.Length
            Return GetFileInfo
        End Get
    End Property
    ''' <summary>
    ''' Indica si el archivo indicado por el patch de la base parte es el mismo que este archivo
    ''' </summary>
    ''' <returns>0 es el mismo / 1 distinto volumen / -1 no es el mimo / -2 error</returns>
    Public ReadOnly Property EsMismaVersion(ByVal archivo As InfoArchivo, ByVal path As String) As Integer
        Get
            Try
                Dim f As New IO.FileInfo(path)
                Dim fbase As ArchivStructures.InfoArchivo
                fbase = Nothing
                fbase.info = f
                fbase.id = -1
                fbase.tipo = LCase(fbase.info.Extension)
                If fbase.tipo = tipoArchivoComprimido Then
                    fbase.comprimido = 1
                End If
                fbase.nombre = f.FullName
                fbase.volumen = fbase.info.Length
                If LCase(archivo.nombre) <> LCase(fbase.nombre) Then Return -1
                If archivo.volumen = fbase.volumen Then
                    Return 0
                Else
                    Return 1
                End If
            Catch ex As Exception
                Return -2
            End Try
        End Get
    End Property


    Public Structure InfoArchivo
        Dim id As Integer
        Dim nombre As String
        Dim nombreDesc As String ' Indica el mismo archivo al que se le quita la .gz final


        Dim tipo As String
        Dim comprimido As Integer

        ''' <summary>
        ''' Holds FileInfo.Length as decimal text, so size comparisons are string comparisons.
        ''' </summary>
        Dim volumen As String
        Dim volumenDesc As String 'Indica los bytes desde que se descarga

        ' Permite obtener mayor datos del archivo, asi no repite las estructura
        Dim info As IO.FileInfo


        'indica si es una verion que corresponde a la original
        Dim Distinto As Boolean

        'Indica si el archivo es commander
        'Salva que para comparar las extensiones se deben convertir a minusculas
        Dim EsCommander As Integer
    End Structure

    ''' <summary>
    ''' Da el estado de descarga del archivo
    ''' </summary>
    Public Structure DescargaArchivo

        Dim Finalizado As Boolean
        Dim TieneError As Boolean
        Dim Nombre As String
        Dim ID_Unico As Integer
    End Structure

    Public Enum TipoActualizacion
        VersionIdenctica = 0
        ActualizarInstalador = 1
        NuevaVersionDisponible = 2
        VersionCommanderMenorAdmitida = 3
    End Enum

    Public Structure Versiones
        Dim MinVersion As String
        Dim MaxVersion As String
        Dim VersionActual As String

        Dim InstallerVersion As String
        Public WebCommanderPath As String
        Dim WebInstallerPath As String

    End Structure

    Public Structure Biblioteca
        Dim Nombre As String
        Dim Version As String
    End Structure

End Class
