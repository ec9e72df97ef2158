''' <summary>
''' A short example of the modules in use: a small form, built in code and tagged as TraduzirXML
''' expects, translated from the language file that autoclique.ini names.
''' </summary>
Module Exemplo

    Sub Main()
        Dim arquivo As String = LerIdioma("Arquivo")
        If arquivo = "" Then
            arquivo = Application.StartupPath & "\idiomas\en-us.xml"
            SalvarParametro("Idioma", "Arquivo", arquivo)
        End If

        Dim formulario As New Form With {.Tag = "frmPrincipal", .ClientSize = New Size(300, 150)}
        Dim painel As New Panel With {.Dock = DockStyle.Fill}
        Dim intervalo As New Label With {.Name = "lblIntervalo", .Tag = "Eintervalo", .AutoSize = True, .Location = New Point(10, 15)}
        Dim iniciar As New Button With {.Name = "btnIniciar", .Tag = "Tiniciar", .Text = "Start", .Location = New Point(10, 45)}
        Dim bandeira As New PictureBox With {.Name = "picBandeira", .BorderStyle = BorderStyle.FixedSingle, .Location = New Point(100, 48), .Size = New Size(18, 18)}
        Dim botaoMouse As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Location = New Point(10, 80), .Width = 150}
        Dim status As New StatusStrip
        status.Items.Add(New ToolStripStatusLabel With {.Tag = "Sestado"})
        painel.Controls.AddRange({intervalo, iniciar, bandeira, botaoMouse})
        formulario.Controls.AddRange({painel, status})

        TraduzirTextos(arquivo, "principal", formulario, painel)
        TraduzirStatusStrip(arquivo, "principal", formulario, status)
        TraduzirTextosCombo(arquivo, "principal", formulario, botaoMouse)
        If botaoMouse.Items.Count > 0 Then botaoMouse.SelectedIndex = 0

        Dim bandeiras As New ImageList
        InsereBandeiras(arquivo, bandeiras)
        bandeira.Image = AchaBandeira(bandeiras, LocalizarIdioma(arquivo))

        GerarLog("Exemplo iniciado: " & arquivo)
        Application.Run(formulario)
    End Sub

End Module
