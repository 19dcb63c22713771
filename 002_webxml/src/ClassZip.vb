''' <summary>
''' Packs a folder into a zip and gives a file's MD5. Only Form1.gerararquivo uses it, and nothing
''' calls that.
''' </summary>
Public Class ClassZip

    ''' <summary>Packs the files of Origem into the zip Destino, made anew, and returns its path.</summary>
    Public Function gerarArqPadrãoSNGPC20(ByVal Origem As String, ByVal Destino As String) As String
        If System.IO.File.Exists(Destino) Then System.IO.File.Delete(Destino)
        System.IO.Compression.ZipFile.CreateFromDirectory(Origem, Destino)
        Return Destino
    End Function

    ''' <summary>The MD5 of the file as hex text.</summary>
    Public Function GeraMD5(ByVal Arquivo As String) As String
        Using md5 As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
            Return BitConverter.ToString(md5.ComputeHash(System.IO.File.ReadAllBytes(Arquivo))).Replace("-", "")
        End Using
    End Function

End Class
