''' <summary>
''' Keeps the interface strings for the chosen language as public fields, reads keys from the shared
''' INI file, and manages flag images. InsereBandeiras loads .png flags into an ImageList that
''' AchaBandeira then searches by name.
''' </summary>
Public Module Idioma


    Public _IdiomaPadrao As String = Application.StartupPath & "\idiomas\pt-br.xml"
    Public _IdiomaSelecionado As String = ""
    Public _Bandeira As String = "BR"

    Public _Tecla As String = ""
    Public _Intervalo As String = ""
    Public _Indeterminado As String = ""
    Public _Cada As String = ""
    Public _Horas As String = ""
    Public _Minutos As String = ""
    Public _Segundo As String = ""
    Public _Coordenadas As String = ""
    Public _BotaoMouse As String = ""
    Public _Ocultar As String = ""
    Public _MinimizarIniciar As String = ""
    Public _MinimizarFechar As String = ""
    Public _Iniciar As String = ""
    Public _Parar As String = ""
    Public _ProgramaMinimizado As String = ""
    Public _Ligado As String = ""
    Public _Desligado As String = ""
    Public _Duploclique As String = ""
    Public _SelecionarImagem As String = ""
    Public _Imagem As String = ""
    Public _Duracao As String = ""
    Public _Dias As String = ""
    Public _Sobre As String = ""
    Public _SelecioneOutraTecla As String = ""

    Public Function LerIdioma(Chave As String) As String
        Try
            Dim Arquivo As String = ArquivoIni.ArquivoConfiguracao
            ' A missing key and any exception both yield an empty string, so callers can't tell
            ' them apart.
            Dim result As String = ArquivoIni.ReadIni(Arquivo, "Idioma", Chave, "")
            Return result

        Catch ex As Exception
            Return ""
        End Try
    End Function
    Public Function LerChave(Chave As String) As String
        Try
            Dim Arquivo As String = ArquivoIni.ArquivoConfiguracao
            ' Same lookup as LerIdioma, but in the Config section.
            Dim result As String = ArquivoIni.ReadIni(Arquivo, "Config", Chave, "")
            Return result

        Catch ex As Exception
            Return ""
        End Try
    End Function

    Public Sub InsereBandeiras(filePath As String, ListaImagens As ImageList)

        ' A missing language file falls back to the default pt-br.xml, so the flags then come from
        ' the idiomas folder.
        If Not IO.File.Exists(filePath) Then
            filePath = Application.StartupPath & "\idiomas\pt-br.xml"
        End If

        Dim pastaDoArquivo As String = IO.Path.GetDirectoryName(filePath)
        Dim arquivos() As String = IO.Directory.GetFiles(pastaDoArquivo, "*.png")

        For Each arquivo As String In arquivos
            ' Each flag is keyed by its file name without extension, e.g. BR.png becomes key BR;
            ' decoding from bytes in memory keeps the .png file from being held open.
            ListaImagens.Images.Add(IO.Path.GetFileNameWithoutExtension(arquivo), Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(arquivo))))
        Next

    End Sub

    Public Function AchaBandeira(ListaImagens As ImageList, Icone As String) As Image

        Dim IconeImagem As Image = Nothing
        Dim I As Integer = 0

        For Each key As String In ListaImagens.Images.Keys

            If key.ToLower = Icone.ToLower Then
                IconeImagem = New Bitmap(ListaImagens.Images(I))
                Return IconeImagem

            End If

            I += 1

        Next


        ' When no key matches, the built-in language resource image is returned instead.
        IconeImagem = My.Resources.language


        Return IconeImagem

    End Function


End Module
