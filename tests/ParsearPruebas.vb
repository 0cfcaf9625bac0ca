''' <summary>
''' Checks Parsear against temporary files: a stamped file's last line becomes the hash and the
''' lines before it the content, a missing path throws with its message, and an empty file gives no
''' result.
''' </summary>
Public Class ParsearPruebas

    <Fact>
    Public Sub UnArchivoSelladoSeParteEnContenidoYSello()
        Dim archivo As String = Path.GetTempFileName()
        Dim sello As String = "12011000233C311F490B7C5630A8A6D2820C0D5375F87380D82265921"
        File.WriteAllText(archivo, "1||101000007||202611" & vbLf & "2||1||101000007||Empresa Uno||1500.50||20261105" & vbLf & sello)

        Dim parseador As New FileEntFinParser.Parsear(archivo)

        Assert.True(parseador._Resultado)
        ' Lines written ending in vbLf come back each ending in Environment.NewLine, the last
        ' content line included.
        Assert.Equal("1||101000007||202611" & Environment.NewLine & "2||1||101000007||Empresa Uno||1500.50||20261105" & Environment.NewLine, parseador._ContenidoArchivo)
        Assert.Equal(sello, parseador._Hash)
    End Sub

    <Fact>
    Public Sub UnArchivoQueNoExisteLanzaSuMensaje()
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() New FileEntFinParser.Parsear(Path.Combine(Path.GetTempPath(), "no_existe.txt")))
        Assert.Equal("Este archivo no existe.", ex.Message)
    End Sub

    <Fact>
    Public Sub UnArchivoVacioNoDaResultado()
        ' GetTempFileName creates the file, so this covers an existing empty file rather than a
        ' missing one.
        Assert.False(New FileEntFinParser.Parsear(Path.GetTempFileName())._Resultado)
    End Sub

End Class
