Imports System.IO
Imports System.IO.File
Imports System.IO.Path
Imports System.Reflection.Assembly

''' <summary>
''' Reads a text file whose last line serves as a hash and keeps the rest as its content. Setting
''' _File, directly or through the constructor, checks that the file exists and then calls
''' LeerArchivo at once. LeerArchivo copies the file without its hash lines into a temporary file
''' next to the calling assembly, reads that copy back into _ContenidoArchivo, and deletes it.
''' Outcomes are exposed through the read-only properties, and errors during reading are caught
''' rather than thrown.
''' </summary>
Public Class Parsear
    Dim strFile As String
    Dim strMensaje As String
    Dim FileWriter As StreamWriter = Nothing
    Dim FileReader As StreamReader
    Dim strHash As String
    Dim blnResultado As Boolean
    Dim strContenidoArchivo As String

    Public Sub New()
    End Sub

    Public Sub New(ByVal strArchivo As String)
        ' Goes through the property setter, so a missing file makes construction throw.
        _File = strArchivo
    End Sub

    Public Property _File() As String
        Get
            Return strFile
        End Get
        Set(ByVal value As String)
            ' The path is stored before the check, so after the exception _File still returns the
            ' missing path.
            strFile = value
            If Not My.Computer.FileSystem.FileExists(value) Then
                strMensaje = "Este archivo no existe."
                Throw New Exception(strMensaje)
            End If
            ' The Boolean result is discarded, so callers must read _Resultado and _Mensaje.
            Call LeerArchivo()
        End Set
    End Property

    Public ReadOnly Property _Mensaje() As String
        Get
            Return strMensaje
        End Get
    End Property
    Public ReadOnly Property _ContenidoArchivo() As String
        Get
            Return strContenidoArchivo
        End Get
    End Property
    Public ReadOnly Property _Hash() As String
        Get
            Return strHash
        End Get
    End Property
    Public ReadOnly Property _Resultado() As Boolean
        Get
            Return blnResultado
        End Get
    End Property

    Public Function LeerArchivo() As Boolean
        Try
            Dim arrArchivo() As String
            Dim CurrentExecuteablePath As String
            Dim data As String
            Dim strArchivoTemporal As String
            arrArchivo = File.ReadAllLines(strFile)

            ' An empty file returns False without setting blnResultado or strMensaje, so both keep
            ' earlier values.
            If arrArchivo.Length < 1 Then
                Return False
            Else
                CurrentExecuteablePath = GetDirectoryName(GetCallingAssembly().Location)
                ' For lines "A", "B", "H", strHash is "H" and the content becomes "A" and "B",
                ' each followed by a newline.
                strHash = arrArchivo(arrArchivo.Length - 1)
                strArchivoTemporal = CurrentExecuteablePath & "\ValidEntFin.txt"

                FileReader = New StreamReader(strFile)
                FileWriter = New StreamWriter(strArchivoTemporal)
                data = FileReader.ReadLine
                ' The first line is written even if it equals the hash, so a one-line file gives
                ' that line as both hash and content.
                If data IsNot Nothing Then
                    FileWriter.WriteLine(data)
                End If
                While Not data Is Nothing
                    data = FileReader.ReadLine
                    ' Every later line equal to the hash is dropped, not only the last one.
                    If data IsNot Nothing AndAlso data <> strHash Then
                        FileWriter.WriteLine(data)
                    End If
                End While
                FileWriter.Flush()
                FileWriter.Close()
                FileWriter = Nothing

                FileReader.Close()
                FileReader = Nothing

                FileReader = New StreamReader(strArchivoTemporal)
                strContenidoArchivo = FileReader.ReadToEnd
                FileReader.Close()
                FileReader = Nothing
                If (Exists(strArchivoTemporal)) Then
                    Delete(strArchivoTemporal)
                End If

                blnResultado = True
                Return True
            End If

        Catch ex As Exception
            If FileReader IsNot Nothing Then FileReader.Close()
            If FileWriter IsNot Nothing Then FileWriter.Close()
            ' Only the message is kept for _Mensaje; the exception is not rethrown.
            strMensaje = ex.Message
            blnResultado = False
            Return False
        End Try
    End Function
    
End Class
