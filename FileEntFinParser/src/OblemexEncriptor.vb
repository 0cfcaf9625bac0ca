''' <summary>
''' Computes the uppercase hexadecimal SHA1 of the data, wrapped between two "DGII" markers and
''' followed by the date to the second, giving 40 characters; the same data at a different second
''' gives a different hash.
''' </summary>
Public Class OblemexEncriptor

    Public Shared Function GetSHA1HashData(ByVal data As String, ByVal datFecha As Date) As String
        Dim oSHA1Hasher As System.Security.Cryptography.SHA1 = System.Security.Cryptography.SHA1.Create
        Dim hashValue() As Byte
        Dim returnValue As System.Text.StringBuilder
        Dim strFecha As String
        Dim i As Integer
        strFecha = Format(datFecha, "dd/MM/yyyy HH:mm:ss")
        data = "DGII" & data & "DGII" & strFecha
        ' Encoding.Default depends on the runtime and system, so text with non-ASCII characters
        ' can hash differently elsewhere.
        hashValue = oSHA1Hasher.ComputeHash(System.Text.Encoding.Default.GetBytes(data))
        returnValue = New System.Text.StringBuilder()
        For i = 0 To hashValue.Length - 1
            returnValue.Append(hashValue(i).ToString("X2"))
        Next
        Return returnValue.ToString()
    End Function

End Class
