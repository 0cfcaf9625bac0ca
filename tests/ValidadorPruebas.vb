' Runs frmValidador as the program does: a shown form on a thread with the Windows Forms
' synchronization context, so the worker's events reach the form.
Public Class ValidadorPruebas

    Private ReadOnly salida As String = Path.GetFullPath("ValidadorEntidadFinanciera")
    Private ReadOnly mensajes As New Dictionary(Of Form, String)
    Private Const privado As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal nombre As IntPtr) As IntPtr
    End Function

    ' Under Mono the first connections to the X display fail now and then at the start of a
    ' run, and Windows Forms stays unusable in the process when its own first one fails: one
    ' connection is opened here, retried, and kept open.
    Shared Sub New()
        For intento As Integer = 1 To 50
            If XOpenDisplay(IntPtr.Zero) <> IntPtr.Zero Then Exit For
            Thread.Sleep(100)
        Next
    End Sub

    ' The PathFile that the program reads from its .config, pointed at a folder of the test.
    Private Function Abrir() As frmValidador
        If Directory.Exists(salida) Then Directory.Delete(salida, True)
        Global.ValidadorArchivoEntidadFinanciera.My.MySettings.Default("PathFile") = salida
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim form As New frmValidador()
        form.Show()
        Return form
    End Function

    ' Does what btnArchivoFind_Click does with the path that the file dialog returns.
    Private Sub Elegir(ByVal form As frmValidador, ByVal lineas As IEnumerable(Of String))
        Dim entrada As String = Path.Combine(salida, "entrada.txt")
        File.WriteAllLines(entrada, lineas)
        GetType(frmValidador).GetField("sMyFile", privado).SetValue(form, entrada)
        GetType(frmValidador).GetMethod("IniciarFormulario", privado).Invoke(form, Nothing)
        form.txtArchivo.Text = entrada
    End Sub

    ' Clicks Validar and runs the form until the worker ends, keeping the text of each message
    ' box the worker shows and closing it. Cancelar, if asked, is clicked through the form's
    ' queue, as a user's click comes, once the progress bar moves.
    Private Sub Validar(ByVal form As frmValidador, Optional ByVal cancelar As Boolean = False)
        form.btnValidar.PerformClick()
        Do
            Application.DoEvents()
            If cancelar AndAlso form.pgbProceso.Value > 0 Then
                form.BeginInvoke(New MethodInvoker(AddressOf form.btnCancelar.PerformClick))
                cancelar = False
            End If
            For Each caja As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                If caja IsNot form AndAlso caja.IsHandleCreated AndAlso Not mensajes.ContainsKey(caja) Then
                    mensajes.Add(caja, CStr(caja.GetType().GetField("msgbox_text", privado).GetValue(caja)))
                    caja.BeginInvoke(New MethodInvoker(AddressOf caja.Close))
                End If
            Next
            Thread.Sleep(10)
        Loop While form.BackgroundWorker1.IsBusy
    End Sub

    <Fact>
    Public Sub AlAbrirCreaLaCarpetaDePathFile()
        Using form As frmValidador = Abrir()
            Assert.True(Directory.Exists(salida))
        End Using
    End Sub

    <Fact>
    Public Sub ElegirMuestraElTotalDeLineas()
        Using form As frmValidador = Abrir()
            Elegir(form, {"1||101000007||202611", "2||1||101000007||Empresa Uno||1500.50||20261105"})
            Assert.Equal("2", form.lblTotalLineas.Text)
        End Using
    End Sub

    ' Two files in the same window: each gets its own output.
    <Fact>
    Public Sub UnArchivoValidoSeSellaYSeComprime()
        Using form As frmValidador = Abrir()
            For Each rnc As String In {"101000007", "131000001"}
                Dim lineas() As String = {"1||" & rnc & "||202611", "2||1||101000007||Empresa Uno||1500.50||20261105", "2||2||130000001||Empresa Dos||200||20261130"}
                Elegir(form, lineas)
                Validar(form)

                Dim zip As String = Path.Combine(salida, rnc & "_202611.zip")
                Using lector As New StreamReader(New GZipStream(File.OpenRead(zip), CompressionMode.Decompress))
                    Dim leidas() As String = lector.ReadToEnd().Split({Environment.NewLine}, StringSplitOptions.None)
                    Assert.Equal(lineas, leidas.Take(3))
                    Assert.Matches("^\d{4}100\d{3}[0-9A-F]{40}\d{7}$", leidas(3))
                    ' The stamp's SHA1 covers the validated lines, not only the date.
                    Dim fecha As Date = CDate(GetType(frmValidador).GetField("dtFechaSistema", privado).GetValue(form))
                    Assert.Contains(FileEntFinParser.OblemexEncriptor.GetSHA1HashData(String.Concat(lineas.Select(Function(l) l & Environment.NewLine)), fecha), leidas(3))
                End Using
                Assert.False(File.Exists(Path.ChangeExtension(zip, ".txt")))
                Assert.Equal("", form.txtMensaje.Text)
                Assert.EndsWith(rnc & "_202611.zip", Assert.Single(mensajes.Values))
                mensajes.Clear()
            Next
        End Using
    End Sub

    <Fact>
    Public Sub UnArchivoConErroresListaCadaErrorYNoSeComprime()
        Using form As frmValidador = Abrir()
            Elegir(form, {"1||101000007||202611", "2||1||101000007||Empresa Uno||1,500.50||20261105", "2||5||130000001||||200||20261230"})
            Validar(form)

            Assert.Equal({
                "Línea No.2 - El Monto de la Transacción No.1 es invalido, tiene el caracter coma (,).",
                "Línea No.3.  La Secuencia de la Transacción No.2 es invalido.",
                "Línea No.3 - La Razón Social de la Transacción No.2 es requerida.",
                "Línea No.3 - La Fecha de la Transacción No.2 no pertenece al periodo del Tipo de Linea 1."},
                form.txtMensaje.Lines.Where(Function(l) l <> ""))
            Assert.Equal("4", form.lblErrores.Text)
            Assert.False(File.Exists(Path.Combine(salida, "101000007_202611.zip")))
            Assert.Empty(mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub UnEncabezadoMalFormadoDetieneLaValidacion()
        Using form As frmValidador = Abrir()
            Elegir(form, {"1||101000007", "2||1||101000007||Empresa Uno||1500.50||20261105"})
            Validar(form)

            Assert.Equal("Línea No.1 - La Estructura del Identificador del Tipo de Línea 1 es invalido.", form.txtMensaje.Text.Trim())
            Assert.Equal("1", form.lblLineaActual.Text)
        End Using
    End Sub

    ' A blank line or a detail line with the wrong number of fields stops the run: the lines
    ' validated before it are in the closed .txt file.
    <Fact>
    Public Sub UnaLineaQueDetieneLaValidacionCierraLosArchivos()
        Using form As frmValidador = Abrir()
            Dim validas() As String = {"1||101000007||202611", "2||1||101000007||Empresa Uno||1500.50||20261105"}
            For Each detiene As String In {"", "2||2||130000001||200||20261130"}
                Elegir(form, validas.Concat({detiene, "2||3||130000001||Empresa Dos||200||20261130"}))
                Validar(form)

                Assert.Equal(validas, File.ReadAllLines(Path.Combine(salida, "101000007_202611.txt")))
            Next
        End Using
    End Sub

    ' A failure while writing ends the run as an error, not as a finished process.
    <Fact>
    Public Sub UnErrorAlEscribirSeMuestraComoError()
        Using form As frmValidador = Abrir()
            Elegir(form, {"1||101000007||202611", "2||1||101000007||Empresa Uno||1500.50||20261105"})
            Directory.CreateDirectory(Path.Combine(salida, "101000007_202611.txt"))
            Validar(form)

            Assert.StartsWith("Error: ", form.lblresultlabel.Text)
            Assert.Single(mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub ValidarSinArchivoNoEscribeNada()
        Using form As frmValidador = Abrir()
            Validar(form)

            Assert.Empty(Directory.GetFiles(salida))
            Assert.Empty(mensajes)
        End Using
    End Sub

    <Fact>
    Public Sub CancelarDetieneUnaValidacionLarga()
        Using form As frmValidador = Abrir()
            Elegir(form, {"1||101000007||202611"}.Concat(Enumerable.Range(1, 300000).Select(Function(i) "2||" & i & "||101000007||Empresa||100||20261115")))
            Validar(form, cancelar:=True)

            Assert.Equal("Proceso Cancelado", form.lblresultlabel.Text)
            Assert.False(File.Exists(Path.Combine(salida, "101000007_202611.zip")))
        End Using
    End Sub

End Class
