''' <summary>
''' Appends timestamped lines to a log file named after the product in the startup folder.
''' </summary>
Public Module Funcoes

    'Gerador de Logs
    Public Sub GerarLog(Mensagem As String)
        ' Any failure is swallowed, so logging never throws to the caller.
        Try
            Dim LogPath As String = Application.StartupPath & "\" & Application.ProductName & ".log"
            Dim exists As Boolean = IO.File.Exists(LogPath)

            If exists = True Then
                Dim arquivo As New System.IO.FileInfo(LogPath)
                Dim tamanhoEmBytes As Integer = arquivo.Length

                ' Past 500000 bytes the log is deleted and started over rather than trimmed, which
                ' bounds its size.
                If tamanhoEmBytes > 500000 Then
                    My.Computer.FileSystem.DeleteFile(LogPath)
                End If
            End If

            Using sw As System.IO.StreamWriter = New System.IO.StreamWriter(LogPath, True)

                sw.WriteLine("[" & Date.Now & "]" & Mensagem)

            End Using

        Catch ex As Exception
        End Try
    End Sub

End Module
