' Compresses a single file to gzip format and decompresses a gzip file back, copying between
' FileStreams and a GZipStream in 4096-byte chunks. Both methods return False and touch nothing
' when the source file is absent. If opening the destination fails, they close the source and
' rethrow; errors during the copy become a False result. Zip deletes any existing destination
' first, while UnZip relies on FileMode.Create to overwrite it.
Imports System.IO
Imports System.IO.Compression
Public Class MadeZip

    ''' <summary>
    ''' Reads gzip-compressed bytes from arquivoOrigem and writes the decompressed bytes to
    ''' arquivoDestino; copy errors are shown in a message box when Dialogar is True.
    ''' </summary>
    Public Shared Function UnZip(arquivoOrigem As String, arquivoDestino As String, Dialogar As Boolean) As Boolean
        Dim resp As Boolean = False
        If File.Exists(arquivoOrigem) Then
            ' Errors opening either stream are outside the Try and reach the caller, the source closed.
            Dim origemStream As FileStream = New System.IO.FileStream(arquivoOrigem, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim destinoStream As FileStream
            Try
                destinoStream = New System.IO.FileStream(arquivoDestino, System.IO.FileMode.Create, System.IO.FileAccess.Write)
            Catch
                origemStream.Close()
                Throw
            End Try

            ' leaveOpen is True, so closing the gzip stream does not close origemStream; the
            ' Finally closes both.
            Dim decompressionStream As GZipStream = New GZipStream(origemStream, CompressionMode.Decompress, True)
            Try
                Dim quantidade As Integer
                Dim buffer As Byte() = New Byte(4096) {}
                Do
                    ' Read returns 0 only at the end of the decompressed data, which ends the
                    ' loop; a partial count is written as it is.
                    quantidade = decompressionStream.Read(buffer, 0, 4096)
                    If quantidade = 0 Then
                        Exit Do
                    End If
                    destinoStream.Write(buffer, 0, quantidade)
                Loop
                resp = True
            Catch ex As Exception
                If Dialogar Then
                    MsgBox(ex.Message)
                End If
            Finally
                ' When the copy fails, the partly written destination stays on disk.
                origemStream.Close()
                decompressionStream.Close()
                destinoStream.Close()
            End Try
        End If
        Return resp
    End Function

    ''' <summary>
    ''' Compresses arquivoOrigem to gzip at arquivoDestino and writes copy errors to the console
    ''' when Dialogar is True.
    ''' </summary>
    Public Shared Function Zip(arquivoOrigem As String, arquivoDestino As String, Dialogar As Boolean) As Boolean

        Dim resp As Boolean = False

        If File.Exists(arquivoOrigem) Then
            ' Deleting first means a failed run never leaves the old archive looking current.
            If File.Exists(arquivoDestino) Then
                File.Delete(arquivoDestino)
            End If

            If Not File.Exists(arquivoDestino) Then
                Dim origemStream As FileStream = New System.IO.FileStream(arquivoOrigem, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Dim destinoStream As FileStream
                Try
                    destinoStream = New System.IO.FileStream(arquivoDestino, System.IO.FileMode.Create, System.IO.FileAccess.Write)
                Catch
                    ' The source is closed before the error reaches the caller.
                    origemStream.Close()
                    Throw
                End Try

                Dim compressionStream As GZipStream = New GZipStream(destinoStream, CompressionMode.Compress, True)
                Try
                    Dim quantidade As Integer
                    Dim buffer As Byte() = New Byte(4096) {}

                    Do
                        ' Each chunk read from the source is compressed as it is written; an empty
                        ' source leaves the loop on the first Read.
                        quantidade = origemStream.Read(buffer, 0, 4096)
                        If quantidade = 0 Then
                            Exit Do
                        End If
                        compressionStream.Write(buffer, 0, quantidade)
                    Loop
                    ' Set only after the loop finishes; the Close calls in Finally still run
                    ' afterwards, and any error they raise is not caught here.
                    resp = True

                Catch ex As Exception
                    If Dialogar Then
                        Console.WriteLine(ex.Message)
                    End If
                Finally
                    origemStream.Close()
                    ' Must close before destinoStream so the gzip trailer is written while the file
                    ' is still open.
                    compressionStream.Close()
                    destinoStream.Close()
                End Try
            End If
        End If
        Return resp

    End Function

End Class
