' A Windows Forms screen checks a text file whose fields are separated by "||": a header line of
' three fields, then detail lines of six fields each. The check runs on BackgroundWorker1 so the
' form stays responsive. Lines that pass are copied to an output file named from the header's RNC
' and period in the configured folder. If no error was found, a stamp is appended: a hash of the
' input's full text plus digits of the system date. The file is then GZip-compressed and the plain
' copy deleted. A file must be chosen first, because IniciarFormulario opens the reader and counts
' the lines that DoWork then uses.
Imports System.Text
Imports System.IO
Imports System.IO.Compression
Imports System.ComponentModel


Public Class frmValidador

    Dim strNombreSistemas As String = "Validador Archivo"
    Private bExOccured As Boolean
    Private sMyFile As String
    Private sInputLine As String
    Private lngLinea As Long
    Private lngTotalLinea As Long
    Private lngErrores As Long
    ''' <summary>
    ''' Sequence number the next detail line must carry; it starts at 1 for each run.
    ''' </summary>
    Private lngSecLinea2 As Long
    ''' <summary>
    ''' Fields of the current line after splitting on "||".
    ''' </summary>
    Private aPipes() As String
    Private dblValor As Double
    Private dtFechaTrans As Date
    ''' <summary>
    ''' First day of the header's period; every detail date is compared against it by year and
    ''' month.
    ''' </summary>
    Private dtFechaEncab As Date
    Private FileReader As StreamReader
    Private FileWriter As StreamWriter = Nothing
    Private strHash As String
    ''' <summary>
    ''' Error messages for the run, one per line. The worker appends to it while the form thread
    ''' reads it, so progress reports pass the worker a string copy instead.
    ''' </summary>
    Private strBMensaje As New StringBuilder
    ''' <summary>
    ''' Taken once per file selection, so the stamp's date digits and the value given to the hash
    ''' come from the same instant.
    ''' </summary>
    Private dtFechaSistema As Date
    Private strfechaSistema As String
    Private strRNC As String
    Private strPeriodo As String
    Private strVersion As String = "100"
    Private strProcesoInfo As String
    Private blnValidarRNC As Boolean = False
    ''' <summary>
    ''' Output folder; the form's Load handler makes it end in "\" because file names are
    ''' concatenated straight onto it.
    ''' </summary>
    Private strPathFileVEF As String
    ''' <summary>
    ''' Reset to True for each line; any failed check clears it, and only lines that keep it True
    ''' are copied to the output.
    ''' </summary>
    Private ValidarLinea As Boolean

    ''' <summary>
    ''' Copies the counters and messages to the labels. It is called from the form thread: on load,
    ''' after a file is chosen, and when the worker finishes.
    ''' </summary>
    Public Sub PresentarInfoApp()
        Me.lblErrores.Text = Format(lngErrores, "##,##0")
        Me.lblLineaActual.Text = Format(lngLinea, "##,##0")
        Me.txtMensaje.Text = strBMensaje.ToString
        Me.lblProcesoInfo.Text = strProcesoInfo

    End Sub

    Private Sub btnArchivoFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnArchivoFind.Click

        Dim chooseFileDialog As New OpenFileDialog
        bExOccured = False

        Try

            chooseFileDialog.AddExtension = False
            chooseFileDialog.Multiselect = False

            Dim result As DialogResult = chooseFileDialog.ShowDialog

            ' CheckFileExists and CheckPathExists are dialog settings, true by default, rather
            ' than results. In practice the branch depends on the OK result.
            If result = DialogResult.OK AndAlso chooseFileDialog.CheckFileExists And chooseFileDialog.CheckPathExists Then
                sMyFile = chooseFileDialog.FileName
                ' IniciarFormulario clears txtArchivo, which is why the chosen path is written
                ' back below only after it returns without an exception.
                IniciarFormulario()

            End If

        Catch objAccErr As AccessViolationException

            ' Both handlers set bExOccured, so the Finally block adds the invalid-file notice and
            ' the path box keeps its cleared state.
            MsgBox(objAccErr.StackTrace.ToString, MsgBoxStyle.Information, strNombreSistemas)
            bExOccured = True

        Catch objEx As Exception

            MsgBox(objEx.StackTrace.ToString, MsgBoxStyle.Information, strNombreSistemas)
            bExOccured = True

        Finally

            If bExOccured Then
                MsgBox("Archivo a Validar Invalido.", MsgBoxStyle.Information, strNombreSistemas)
            End If

        End Try


        If Not bExOccured Then
            txtArchivo.Text = sMyFile
        End If


    End Sub

    Private Sub btnValidar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnValidar.Click

        ' RunWorkerAsync throws InvalidOperationException if the worker is still running, so a
        ' second click during a run does nothing.
        If Not Me.BackgroundWorker1.IsBusy Then
            Me.BackgroundWorker1.RunWorkerAsync()
        End If

    End Sub

    Private Function RncValido(ByVal strRnc As String) As Boolean

        Try

            Dim strRncTemp = Trim(strRnc)

            ' Only 9 or 11 numeric characters pass. Because Or does not short-circuit, every
            ' length test is evaluated even when the first already fails.
            If (strRncTemp.Length < 9 Or Not IsNumeric(strRncTemp)) Or strRncTemp.Length > 11 Or strRncTemp.Length = 10 Then
                Return False
            End If

            Dim propuesto = strRncTemp.Substring(strRncTemp.Length - 1)
            If Not IsNumeric(propuesto) Then

                Return False
            End If

            ' The last character is the check digit and the rest is the body. GenDV returns an
            ' Integer, so VB compares it with the one-character string as a number. Lengths 9 and
            ' 11 give bodies of 8 and 10 digits; a 10-character value is refused above, as GenDV
            ' has no rule for a 9-digit body.
            If GenDV_Para_Republica_Dominicana(strRncTemp.Substring(0, strRncTemp.Length - 1)) <> propuesto Then
                Return False
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' For an 8-digit body, each digit is multiplied by its weight in 7,9,8,6,5,4,3,2 and the
    ''' products summed. The remainder r of the sum divided by 11 maps as: 0 gives 2, 1 gives 1,
    ''' otherwise 11 - r. For example, body 12345678 sums to 159; 159 - 14*11 = 5, so the digit is
    ''' 6.
    ''' </summary>
    Private Function GenDV_Para_Republica_Dominicana(ByVal rif As String) As Integer
        ' gendv -- funcion que calcula el digito de verificacion
        ' valido para: Republica Dominicana (rnc, cedulas)
        'Tipo método GenDv, retorna Entero, Recibe un Parametro tipo String (rif)
        'Determinar Longitud
        Try

            Dim i As Byte
            Dim suma As Integer = 0
            Dim digito As Double = 0
            Dim temp As Integer = 0
            Dim digitos As String

            If Len(rif) = 8 Then
                digitos = "79865432"
                For i = 1 To 8
                    suma = suma + (CDbl(Mid(rif, i, 1)) * CDbl(Mid(digitos, i, 1)))
                Next i
                digito = suma / 11
                ' Int(suma / 11) * 11 removes whole multiples of 11, leaving the remainder 0 to
                ' 10.
                temp = suma - (Int(digito) * 11)
                If temp = 0 Then Return 2
                If temp = 1 Then Return 1
                Return (11 - temp)

            ElseIf Len(rif) = 10 Then

                ' Weights alternate 1 and 2. When a product exceeds 9, its two digits are added
                ' separately: digit 9 under weight 2 gives 18, which contributes 1 + 8 = 9.
                digitos = "1212121212"
                For i = 1 To 10
                    temp = CInt(CDbl(Mid(rif, i, 1)) * CDbl(Mid(digitos, i, 1)))
                    suma = suma + CDbl(Mid(CStr(temp), 1, 1)) + IIf(temp > 9, Mid(CStr(temp), 2, 1), 0)

                Next i
                ' Rounds the sum up to the next multiple of ten, and the check digit is the gap. A
                ' sum of 23 gives CInt(2.3) = 2, so 20, which is raised to 30, returning 7. A sum
                ' of 30 returns 0.
                digito = CInt(suma / 10) * 10
                If digito < suma Then digito = digito + 10
                Return (digito - suma)
            Else
                ' Any other body length returns 0, as does an exception from a non-digit
                ' character, since the empty Catch leaves the Integer result at its default.
                Return 0

            End If

        Catch ex As Exception
        End Try

    End Function

    Private Sub frmValidador_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' No file is chosen yet at load, so this only resets counters and labels with a total
            ' of zero lines.
            IniciarFormulario()

            strPathFileVEF = My.Settings.PathFile.Trim

            ' SE ESTABLECE PATH POR DEFECTO SI NO ESTA DEFINIDO EN EL CONFIG. SISTEM.
            If String.IsNullOrEmpty(strPathFileVEF) Then
                strPathFileVEF = "C:\"
            End If

            ' SE ESTABLECE EL DIRECTORIO DE LOS ARCHIVOS GENERADOS POR EL VALIDADOR
            If Not Directory.Exists(Me.strPathFileVEF) Then
                Directory.CreateDirectory(Me.strPathFileVEF)
            End If

            ' A path set to "C:\" already ends in a backslash and is left as is; "D:\out" becomes
            ' "D:\out\".
            If Not strPathFileVEF.Substring(strPathFileVEF.Length - 1, 1) = "\" Then
                strPathFileVEF += "\"
            End If

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Information, strNombreSistemas)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the whole input into one byte array and writes it through a GZipStream into the output
    ''' file. The output holds GZip data whatever extension the caller gives.
    ''' </summary>
    Private Sub ZipFile(ByVal strFileInput As String, ByVal strFileOutput As String)

        Dim buffer As Byte()
        Dim streamFileRead As FileStream = File.OpenRead(strFileInput)
        Dim streamFileWrite As FileStream = File.Create(strFileOutput)
        ' CInt limits the buffer to files whose length fits in an Integer.
        buffer = New Byte(CInt(streamFileRead.Length) - 1) {}
        streamFileRead.Read(buffer, 0, buffer.Length)

        ' Disposing the GZipStream flushes the compressed tail and also closes streamFileWrite, so
        ' the later Close on it has nothing left to do.
        Using gZipStream As GZipStream = New GZipStream(streamFileWrite, CompressionMode.Compress)
            gZipStream.Write(buffer, 0, buffer.Length)
        End Using

        streamFileRead.Close()
        streamFileWrite.Close()

        streamFileRead = Nothing
        streamFileWrite = Nothing
        buffer = Nothing


    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim parseador As New FileEntFinParser.Parsear(Me.txtArchivo.Text.Trim)

    End Sub

    Public Sub New()

        ' Esta llamada es exigida por el diseñador.
        InitializeComponent()

        ' ReportProgress and CancelAsync throw InvalidOperationException unless these flags are
        ' set, and both are used by this form.
        Me.BackgroundWorker1.WorkerReportsProgress = True
        Me.BackgroundWorker1.WorkerSupportsCancellation = True

    End Sub

    Private Sub btnCancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelar.Click

        If Me.BackgroundWorker1.WorkerSupportsCancellation Then
            ' CancelAsync only raises CancellationPending. DoWork checks it at the top of each
            ' loop pass, so the run stops before reading the next line.
            Me.BackgroundWorker1.CancelAsync()
        End If

    End Sub

    ''' <summary>
    ''' Clears only the display; counters and messages are reset by IniciarFormulario.
    ''' </summary>
    Private Sub LimpiarResultados()
        Me.pgbProceso.Value = 0
        Me.txtArchivo.Text = String.Empty
        Me.lblTotalLineas.Text = String.Empty
        Me.lblresultlabel.Text = String.Empty
        Me.txtMensaje.Text = String.Empty
        Me.lblProcesoInfo.Text = String.Empty

    End Sub

    ''' <summary>
    ''' Prepares the form for the chosen file (none when the form loads): opens its reader,
    ''' counts its lines, takes the system date of the stamp and lets DoWork create a new
    ''' output file.
    ''' </summary>
    Private Sub IniciarFormulario()

        LimpiarResultados()

        lngErrores = 0
        lngLinea = 0
        lngTotalLinea = 0
        ' Setting Length to 0 empties the StringBuilder without replacing the object.
        strBMensaje.Length = 0
        strProcesoInfo = String.Empty
        Me.FileWriter = Nothing

        dtFechaSistema = Now
        strfechaSistema = Format(dtFechaSistema, "dd/MM/yyyy HH:mm:ss")

        If Not String.IsNullOrEmpty(sMyFile) Then
            ' One full pass counts the lines for the progress bar and percentages. A second
            ' StreamReader is then opened at the start for DoWork to read line by line.
            lngTotalLinea = File.ReadLines(sMyFile).LongCount()
            Me.FileReader = New StreamReader(sMyFile)
        End If

        ' CInt limits the progress bar to files with at most Integer.MaxValue lines.
        Me.pgbProceso.Maximum = CInt(lngTotalLinea)
        Me.lblTotalLineas.Text = Format(lngTotalLinea, "##,##0")
        PresentarInfoApp()

    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' e.Cancelled reflects e.Cancel set in DoWork, and e.Error holds the exception rethrown
        ' there.
        If e.Cancelled Then
            Me.lblresultlabel.Text = "Proceso Cancelado"
        ElseIf e.Error IsNot Nothing Then
            Me.lblresultlabel.Text = "Error: " & e.Error.Message
        Else
            Me.lblresultlabel.Text = "Proceso Terminado"
        End If
        PresentarInfoApp()

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

        Me.lblresultlabel.Text = e.ProgressPercentage.ToString() & "%"
        Me.lblProcesoInfo.Text = strProcesoInfo
        ' pgbProceso.Maximum is the line count, so the current line number fits its range.
        Me.pgbProceso.Value = CInt(lngLinea)
        ' The "0,0" format always shows at least two digits, so 5 is shown as "05" and 1234 as
        ' "1,234".
        Me.lblErrores.Text = lngErrores.ToString("0,0")
        Me.lblLineaActual.Text = lngLinea.ToString("0,0")
        ' The worker's copy of the messages: strBMensaje itself may be growing on its thread.
        Me.txtMensaje.Text = CStr(e.UserState)

    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Dim worker As BackgroundWorker = CType(sender, BackgroundWorker)

        ' VB's = treats Nothing as equal to an empty string, so this also stops the run when no
        ' file was ever chosen.
        If sMyFile = String.Empty Then
            Exit Sub
        End If

        Me.ValidarLinea = True

        Try

            lngErrores = 0
            lngLinea = 0
            ' The first detail line must carry sequence 1.
            lngSecLinea2 = 1

            Me.strRNC = String.Empty
            Me.strPeriodo = String.Empty
            ' An empty string, not Nothing, lets the loop start. The loop ends when ReadLine
            ' returns Nothing at the end of the file, so an empty file never reaches the
            ' percentage division.
            sInputLine = String.Empty

            If strBMensaje.Length > 0 Then
                strBMensaje.Length = 0
            End If


            'Read lines of text or file
            strProcesoInfo = "Iniciando Lectura del Archivo..."

            Do While sInputLine IsNot Nothing

                If sInputLine Is Nothing Then
                    Exit Do
                End If

                If worker.CancellationPending = True Then

                    ValidarLinea = False

                    e.Cancel = True
                    Exit Do
                Else

                    sInputLine = Me.FileReader.ReadLine

                    If Not sInputLine Is Nothing Then

                        ' Counts every line read, the header included; messages and progress use
                        ' this number.
                        lngLinea += 1

                        ' Reported only when the percentage changes: a report for every line floods
                        ' the form's queue, which then takes no click (Cancelar) until it drains.
                        If CInt(((lngLinea / lngTotalLinea) * 100)) <> CInt((((lngLinea - 1) / lngTotalLinea) * 100)) Then
                            worker.ReportProgress(CInt(((lngLinea / lngTotalLinea) * 100)), strBMensaje.ToString)
                        End If
                        strProcesoInfo = "Validando Línea No." & Format(lngLinea, "##,##0") & " de " & Format(lngTotalLinea, "##,##0")

                        ' An empty line ends the run at once; the Finally below closes the files,
                        ' and the stamping and compression steps are not reached.
                        If sInputLine = String.Empty Then
                            Exit Sub
                        End If

                        Try

                            If Not aPipes Is Nothing Then
                                If Not aPipes.Length = 0 Then
                                    Array.Clear(aPipes, 0, aPipes.Length)
                                End If
                            End If

                            Me.ValidarLinea = True

                            ' The first line is the header: "1||RNC||yyyyMM".
                            If lngLinea = 1 Then

                                aPipes = Split(sInputLine, "||")

                                ' Without exactly three fields the later index reads would fail,
                                ' so the run ends here; the error is counted, but nothing is
                                ' stamped or compressed.
                                If aPipes.Length <> 3 Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - La Estructura del Identificador del Tipo de Línea 1 es invalido.")
                                    Exit Sub
                                End If

                                If Not aPipes(0).Trim = "1" Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Identificador del Tipo de Línea 1 es invalido.")
                                End If

                                If Me.blnValidarRNC AndAlso Not RncValido(aPipes(1).Trim) Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El RNC del Agente de Retención es invalido.")
                                End If

                                ' RNC and period are kept even when their checks fail, because
                                ' they name the output file: RNC_period.txt.
                                Me.strRNC = aPipes(1).Trim

                                'Si el formato es yyyymm se debe pasar día 01 para validar la fecha
                                If Val(Mid(aPipes(2).Trim, 1, 4)) < 2011 Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Año del Identificador del Tipo de Línea 1 es invalido.")
                                End If

                                If Val(Mid(aPipes(2).Trim, 5, 2)) < 1 Or Val(Mid(aPipes(2).Trim, 5, 2)) > 12 Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Mes del Identificador del Tipo de Línea 1 es invalido.")
                                End If

                                ' Provider Nothing means the current culture. On failure
                                ' TryParseExact sets dtFechaEncab to DateTime.MinValue, so every
                                ' detail date afterwards also fails the period check.
                                If Not DateTime.TryParseExact(aPipes(2).Trim & "01", "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtFechaEncab) Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Periodo del Identificador del Tipo de Línea 1 es invalido.")
                                End If

                                Me.strPeriodo = aPipes(2).Trim

                                ' la linea 1 es valida
                                If Me.ValidarLinea Then

                                    'Create File Name
                                    If Me.FileWriter Is Nothing Then
                                        Me.FileWriter = New StreamWriter(Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".txt")
                                    End If

                                    'Write to the file.
                                    Me.FileWriter.WriteLine(sInputLine)

                                End If

                                ' Skips the detail checks; the header does not advance
                                ' lngSecLinea2.
                                Continue Do

                            End If

                            ' Detail layout: "2||sequence||RNC||name||amount||yyyyMMdd".
                            aPipes = Split(sInputLine, "||")


                            ' Fewer or more than six fields ends the run before any index read, as
                            ' with the header.
                            If aPipes.Length <> 6 Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - La Estructura del Identificador del Tipo de Línea 2 es invalido.")
                                Exit Sub
                            End If

                            If Not aPipes(0).Trim = "2" Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & ".  El Identificador del Tipo de Línea 2 es invalido.")
                            End If

                            ' lngSecLinea2 advances on every detail line, valid or not, so one
                            ' wrong sequence number does not shift the expectation for later
                            ' lines. Val reads leading digits, so "01" matches 1.
                            If Val(aPipes(1).Trim) <> lngSecLinea2 Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & ".  La Secuencia de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es invalido.")
                            End If

                            If Me.blnValidarRNC AndAlso Not RncValido(aPipes(2).Trim) Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El RNC " & aPipes(2).Trim & " de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es invalido.")
                            End If

                            If aPipes(3).Trim = String.Empty Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - La Razón Social de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es requerida.")
                            End If

                            If aPipes(4).Trim = String.Empty Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Monto de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es requerida.")
                            ElseIf aPipes(4).Trim.Contains(",") Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Monto de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es invalido, tiene el caracter coma (,).")
                            ElseIf Not Double.TryParse(aPipes(4).Trim, dblValor) Then
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - El Monto de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es requerida.")
                            End If

                            ' The date must be exactly eight digits and fall in the header's year
                            ' and month; with header period yyyyMM, the date must begin with those
                            ' same six digits.
                            If DateTime.TryParseExact(aPipes(5).Trim, "yyyyMMdd", Nothing, Globalization.DateTimeStyles.None, dtFechaTrans) Then
                                If Not Year(dtFechaEncab) = Year(dtFechaTrans) Or Not Month(dtFechaEncab) = Month(dtFechaTrans) Then
                                    Me.ValidarLinea = False
                                    lngErrores += 1
                                    strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - La Fecha de la Transacción No." & String.Format("{0}", lngSecLinea2) & " no pertenece al periodo del Tipo de Linea 1.")
                                End If
                            Else
                                Me.ValidarLinea = False
                                lngErrores += 1
                                strBMensaje.AppendLine("Línea No." & String.Format("{0}", lngLinea) & " - La Fecha de la Transacción No." & String.Format("{0}", lngSecLinea2) & " es invalida.")
                            End If

                            'la linea 2 es valida
                            If Me.ValidarLinea Then

                                'Create File Name
                                If Me.FileWriter Is Nothing Then
                                    Me.FileWriter = New StreamWriter(Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".txt")
                                End If

                                'Write to the file.
                                Me.FileWriter.WriteLine(sInputLine)

                            End If

                            'Incrementa secuencia interna del tipo de de linea 2
                            lngSecLinea2 += 1

                        Catch ex As Exception
                            ' Only the message travels on; the outer Catch shows it and rethrows.
                            Throw New Exception(ex.Message)
                        End Try

                    End If
                End If
            Loop


            ' A cancelled run closes both files and leaves whatever lines were already written,
            ' with no stamp or compression.
            If e.Cancel Then
                If Not Me.FileReader Is Nothing Then
                    Me.FileReader.Close()
                End If
                If Not Me.FileWriter Is Nothing Then
                    Me.FileWriter.Close()
                End If
                Exit Sub
            End If


            ' Stamping needs both a zero error count and no messages.
            If lngErrores <= 0 AndAlso strBMensaje.ToString = String.Empty Then

                ' The read loop left the reader at the end; it goes back to the start so the hash
                ' covers the file's text.
                Me.FileReader.BaseStream.Position = 0
                ' Without DiscardBufferedData, ReadToEnd would return characters still buffered
                ' from the old position instead of reading from the start.
                Me.FileReader.DiscardBufferedData()
                ' The hash covers the whole input text, header included, together with the system
                ' date taken when the file was chosen.
                strHash = OblemexEncriptor.GetSHA1HashData(Me.FileReader.ReadToEnd, dtFechaSistema)

                ' strfechaSistema has the layout dd/MM/yyyy HH:mm:ss. The stamp takes the first
                ' digit of month, the first two year digits, the first day digit, strVersion, and
                ' the first digit of hour, minute and second. Then comes the hash. Last come the
                ' second month digit, the last two year digits, the second day digit, and the
                ' second digit of hour, minute and second.
                Dim stringAppend As String = Me.strfechaSistema.Substring(3, 1) & Me.strfechaSistema.Substring(6, 2) & Me.strfechaSistema.Substring(0, 1) & strVersion & Me.strfechaSistema.Substring(11, 1) & Me.strfechaSistema.Substring(14, 1) & Me.strfechaSistema.Substring(17, 1) & strHash & Me.strfechaSistema.Substring(4, 1) & Me.strfechaSistema.Substring(8, 2) & Me.strfechaSistema.Substring(1, 1) & Me.strfechaSistema.Substring(12, 1) & Me.strfechaSistema.Substring(15, 1) & Me.strfechaSistema.Substring(18, 1)

                Try

                    Me.strProcesoInfo = String.Empty

                    ' Write, not WriteLine: the stamp follows the last copied line with no line
                    ' break after it.
                    Me.FileWriter.Write(stringAppend)

                Catch ioEx As IOException
                    MsgBox(ioEx.Message, MsgBoxStyle.Critical, strNombreSistemas)
                    ' Exit Sub skips compression, and the Finally below closes both files.
                    Exit Sub

                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, strNombreSistemas)
                    Exit Sub
                End Try

            End If

            Me.FileReader.Close()

            ' FileWriter stays Nothing when no line passed, so there is then no output to close or
            ' compress.
            If Not Me.FileWriter Is Nothing Then
                Me.FileWriter.Close()

                ' With messages present, the closed RNC_period.txt stays on disk holding only the
                ' passing lines.
                If strBMensaje.Length = 0 Then

                    strProcesoInfo = "Comprimiendo Archivo Validado..."

                    ' Compression comes before the delete, so the plain copy is removed only after
                    ' the .zip has been written.
                    Me.ZipFile(Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".txt", Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".zip")

                    If File.Exists(Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".txt") Then
                        File.Delete(Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".txt")
                    End If

                    Me.strProcesoInfo = "Proceso Finalizado.  Archivo Generado: " & Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".zip"
                    ' The message box is shown from the worker's thread, and the run waits until
                    ' it is closed.
                    MsgBox("Archivo Generado: " & Me.strPathFileVEF & Me.strRNC & "_" & Me.strPeriodo & ".zip", MsgBoxStyle.Information, strNombreSistemas)

                End If

            End If

        Catch ex As Exception
            ' The message box appears on the worker's thread before the exception reaches
            ' RunWorkerCompleted.
            MsgBox(ex.Message, MsgBoxStyle.Information, strNombreSistemas)
            ' Rethrown so RunWorkerCompleted shows the error instead of "Proceso Terminado".
            Throw

        Finally
            ' Every way out of the run, an early Exit Sub or an error included, closes both files.
            If Not Me.FileReader Is Nothing Then Me.FileReader.Close()
            If Not Me.FileWriter Is Nothing Then Me.FileWriter.Close()
        End Try

    End Sub


End Class
