Public Class TraduzirXMLTestes

    <Fact>
    Public Sub TraduzirTextosTraduzTituloTextoEDicaDoPainel()
        Dim arquivo = ArquivoIdioma("<tela><control name='frmTela' text='Título' /><control name='etexto' text='Olá' /><control name='Tbotao' text='Dica do botão' /></tela>")
        Dim formulario As New Form With {.Tag = "frmTela"}
        Dim painel As New Panel
        Dim texto As New Label With {.Name = "lblTexto", .Tag = "ETexto"}
        Dim botao As New Button With {.Name = "btnOk", .Tag = "Tbotao", .Text = "OK"}
        painel.Controls.AddRange({texto, botao})
        formulario.Controls.Add(painel)

        TraduzirTextos(arquivo, "Tela", formulario, painel)

        Assert.Equal("Título", formulario.Text)
        Assert.Equal("Olá", texto.Text)
        Assert.Equal("OK", botao.Text)
        Assert.Equal("Dica do botão", Dica(botao))
    End Sub

    <Fact>
    Public Sub TraduzirTextosFormularioDaDicaSoAPictureBox()
        Dim arquivo = ArquivoIdioma("<Tela><control name='frmTela' text='Título' /><control name='Etexto' text='Olá' /><control name='Pimagem' text='Bandeira' /></Tela>")
        Dim formulario As New Form With {.Tag = "frmTela"}
        Dim texto As New Label With {.Tag = "Etexto"}
        Dim imagem As New PictureBox With {.Tag = "Pimagem", .Text = "imagem"}
        formulario.Controls.AddRange({texto, imagem})

        TraduzirTextosFormulario(arquivo, "Tela", formulario)

        Assert.Equal("Título", formulario.Text)
        Assert.Equal("Olá", texto.Text)
        Assert.Equal("imagem", imagem.Text)
        Assert.Equal("Bandeira", Dica(imagem))
    End Sub

    <Fact>
    Public Sub TraduzirBotoesDaDicaABotoesEImagensSemMudarTexto()
        Dim arquivo = ArquivoIdioma("<tela><control name='Tbotao' text='Confirma' /><control name='Pimagem' text='Bandeira' /><control name='Etexto' text='Olá' /></tela>")
        Dim painel As New Panel
        Dim botao As New Button With {.Name = "btnOk", .Tag = "Tbotao", .Text = "OK"}
        Dim imagem As New PictureBox With {.Name = "picBandeira", .Tag = "Pimagem"}
        Dim texto As New Label With {.Name = "lblTexto", .Tag = "Etexto", .Text = "texto"}
        painel.Controls.AddRange({botao, imagem, texto})

        TraduzirBotoes(arquivo, "tela", New Form, painel)

        Assert.Equal("Confirma", Dica(botao))
        Assert.Equal("OK", botao.Text)
        Assert.Equal("Bandeira", Dica(imagem))
        Assert.Equal("texto", texto.Text)
    End Sub

    <Fact>
    Public Sub TraduzirTextosControlesComparaCincoLetrasDaTag()
        Dim arquivo = ArquivoIdioma("<tela><control name='Ldica' text='Dica' /><control name='Bconf' text='Confirmar' /></tela>")
        Dim painel As New Panel
        Dim botao As New Button With {.Name = "btnConfirmar", .Tag = "Bconf01", .Text = "OK"}
        Dim texto As New Label With {.Name = "lblDica", .Tag = "Ldica", .Text = "?"}
        painel.Controls.AddRange({botao, texto})

        TraduzirTextosControles(arquivo, "tela", New Form, painel)

        Assert.Equal("Confirmar", botao.Text)
        Assert.True(botao.AutoSize)
        Assert.Equal("Dica", texto.Text)
        Assert.Equal("Dica", Dica(texto))
    End Sub

    <Fact>
    Public Sub TraduzMenusEBarras()
        Dim arquivo = ArquivoIdioma("<menu><control name='Marqu' text='Arquivo' /><control name='Msair' text='Sair' /><control name='Sstat' text='Pronto' /></menu>")
        Dim sair As New ToolStripMenuItem With {.Tag = "Msair"}
        Dim contexto As New ContextMenuStrip
        contexto.Items.Add(New ToolStripMenuItem("", Nothing, New ToolStripMenuItem("", Nothing, sair)) With {.Tag = "Marquivo"})
        Dim sairDaBarra As New ToolStripMenuItem("sair") With {.Tag = "Msair"}
        Dim arquivoDaBarra As New ToolStripDropDownButton With {.Tag = "Marqu"}
        arquivoDaBarra.DropDownItems.Add(sairDaBarra)
        Dim barra As New ToolStrip
        barra.Items.Add(arquivoDaBarra)
        Dim estado As New ToolStripStatusLabel With {.Tag = "Sstat"}
        Dim status As New StatusStrip
        status.Items.Add(estado)

        TraduzirMenuContexto(arquivo, "Menu", New Form, contexto)
        Assert.Equal("Arquivo", contexto.Items(0).Text)
        Assert.Equal("Sair", sair.Text)

        TraduzirMenuToolStrip(arquivo, "Menu", New Form, barra)
        Assert.Equal("Arquivo", arquivoDaBarra.Text)
        Assert.Equal("sair", sairDaBarra.Text)

        TraduzirMenuToolStripDropDownButton(arquivo, "Menu", New Form, arquivoDaBarra)
        Assert.Equal("Sair", sairDaBarra.Text)

        TraduzirStatusStrip(arquivo, "Menu", New Form, status)
        Assert.Equal("Pronto", estado.Text)
    End Sub

    <Fact>
    Public Sub TraduzCabecalhosDeListaEGrade()
        Dim arquivo = ArquivoIdioma("<colunas><control name='Cnome' text='Nome' /></colunas>")
        Dim lista As New ListView
        lista.Columns.Add(New ColumnHeader With {.Tag = "Cnome1", .Text = "x"})
        Dim grade As New DataGridView
        grade.Columns.Add(New DataGridViewTextBoxColumn With {.Tag = "Cnome1", .Name = "colNome"})

        TraduzirTextosTree(arquivo, "Colunas", New Form, lista)
        TraduzirTextosGrid(arquivo, "Colunas", New Form, grade)

        Assert.Equal("Nome", lista.Columns(0).Text)
        Assert.Equal("Nome", grade.Columns(0).HeaderText)
        Assert.Equal("colNome", grade.Columns(0).Name)
    End Sub

    <Fact>
    Public Sub TraduzirTextosComboPoeSoAsEntradasQueComecamComC()
        Dim arquivo = ArquivoIdioma("<opcoes><control name='Cum' text='Um' /><control name='xdois' text='Dois' /><control name='ctres' text='Três' /></opcoes>")
        Dim combo As New ComboBox
        combo.Items.Add("antigo")

        TraduzirTextosCombo(arquivo & ".ausente", "opcoes", New Form, combo)
        Assert.Equal({"antigo"}, combo.Items.Cast(Of Object).Select(Function(item) item.ToString))

        TraduzirTextosCombo(arquivo, "Opcoes", New Form, combo)
        Assert.Equal({"Um", "Três"}, combo.Items.Cast(Of Object).Select(Function(item) item.ToString))
        Assert.Equal("ctres", CType(combo.Items(1), ComboTagLista).Nome)
    End Sub

End Class
