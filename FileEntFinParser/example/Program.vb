' Example of the library: reads a stamped file (the validator's output, decompressed) with
' Parsear and prints its result, its trailer and its content.
Module Program

    Sub Main(ByVal args() As String)

        If args.Length <> 1 Then
            Console.WriteLine("Uso: ParsearEjemplo <archivo>")
            Return
        End If

        Try
            Dim parseador As New FileEntFinParser.Parsear(args(0))
            Console.WriteLine("_Resultado: " & parseador._Resultado)
            If parseador._Resultado Then
                Console.WriteLine("_Hash: " & parseador._Hash)
                Console.WriteLine("_ContenidoArchivo:")
                Console.Write(parseador._ContenidoArchivo)
            Else
                Console.WriteLine(parseador._Mensaje)
            End If
        Catch ex As Exception
            Console.WriteLine(ex.Message)
        End Try

    End Sub

End Module
