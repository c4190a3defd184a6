Imports System.IO
Imports System.IO.Compression
Public Class MadeZip

    ''' <summary>
    ''' Decompresses the gzip file arquivoOrigem into arquivoDestino. Returns False when the source
    ''' is missing, leaving the destination untouched, or when reading fails.
    ''' </summary>
    Public Shared Function UnZip(arquivoOrigem As String, arquivoDestino As String, Dialogar As Boolean) As Boolean
        Dim resp As Boolean = False
        If File.Exists(arquivoOrigem) Then
            ' destinationfile reads the source and sourcefile writes the output; errors opening
            ' either are outside the Try and reach the caller, the source closed.
            Dim destinationfile As FileStream = New System.IO.FileStream(arquivoOrigem, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim sourcefile As FileStream
            Try
                sourcefile = New System.IO.FileStream(arquivoDestino, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Catch
                destinationfile.Close()
                Throw
            End Try

            ' leaveOpen is True, so closing the gzip stream does not close destinationfile; the
            ' Finally closes both.
            Dim decompressionStream As GZipStream = New GZipStream(destinationfile, CompressionMode.Decompress, True)
            Try
                Dim quantidade As Integer
                ' The upper bound 4096 allocates 4097 bytes; each read uses only 4096 of them.
                Dim buffer As Byte() = New Byte(4096) {}
                Do
                    quantidade = decompressionStream.Read(buffer, 0, 4096)
                    If quantidade = 0 Then
                        Exit Do
                    End If
                    sourcefile.Write(buffer, 0, quantidade)
                Loop
                resp = True
            Catch ex As Exception
                If Dialogar Then
                    MsgBox(ex.Message)
                End If
            Finally
                destinationfile.Close()
                decompressionStream.Close()
                sourcefile.Close()
            End Try
        End If
        Return resp
    End Function

    Public Shared Function Zip(arquivoOrigem As String, arquivoDestino As String, Dialogar As Boolean) As Boolean

        Dim resp As Boolean = False

        If File.Exists(arquivoOrigem) Then
            If File.Exists(arquivoDestino) Then
                File.Delete(arquivoDestino)
            End If

            If Not File.Exists(arquivoDestino) Then
                Dim destinationfile As FileStream = New System.IO.FileStream(arquivoOrigem, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim sourcefile As FileStream
                Try
                    sourcefile = New System.IO.FileStream(arquivoDestino, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Catch
                    ' The source is closed before the error reaches the caller.
                    destinationfile.Close()
                    Throw
                End Try

                Dim compressionStream As GZipStream = New GZipStream(sourcefile, CompressionMode.Compress, True)
                Try
                    Dim quantidade As Integer
                    Dim buffer As Byte() = New Byte(4096) {}

                    Do
                        quantidade = destinationfile.Read(buffer, 0, 4096)
                        If quantidade = 0 Then
                            Exit Do
                        End If
                        compressionStream.Write(buffer, 0, quantidade)
                    Loop
                    resp = True

                Catch ex As Exception
                    If Dialogar Then
                        Console.WriteLine(ex.Message)
                    End If
                Finally
                    destinationfile.Close()
                    ' Must close before sourcefile so the gzip trailer is written while the file
                    ' is still open.
                    compressionStream.Close()
                    sourcefile.Close()
                End Try
            End If
        End If
        Return resp

    End Function

End Class
