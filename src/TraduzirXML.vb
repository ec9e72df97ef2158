' Applies translated interface text from an XML file whose /controls/<key>/control elements each
' carry a name and a text attribute. Each routine checks that the file exists, loads it, and
' selects the entries under the given key. It then matches every entry's name against the Tag of
' the form, its controls, columns or menu items, and writes the entry's text into Text,
' HeaderText, a tooltip or combo items. Matching differs by routine: some compare the whole tag,
' some ignore case, and several compare only the first five characters of the tag. Apart from
' GetMenues, every routine catches its own exceptions, so any text already written before a
' failure stays applied.
Imports System.Xml
Imports System.IO

Public Module TraduzirXML
    ''' <summary>
    ''' For each entry, the form's Tag is checked first. Only entries that do not name the form are
    ''' matched, ignoring case, against the tags of the controls returned by FindAllChildren. The
    ''' first letter of a matched tag decides what is written: T, L and P put the text in a tooltip,
    ''' and any other letter sets Text. Example: an entry named "LBLNAME" matches a control tagged
    ''' "lblName", and its leading L makes the text a tooltip.
    ''' </summary>
    Public Sub TraduzirTextos(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Control)
        If File.Exists(ArquivoXML) Then
            Try
                ' One tooltip instance is shared by every control translated in this call; the
                ' delay values are in milliseconds.
                Dim tooltip = New ToolTip With {
                                        .AutoPopDelay = 5000,
                                        .InitialDelay = 100,
                                        .ReshowDelay = 10,
                                        .ShowAlways = True,
                                        .IsBalloon = False
                                        }
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                ' The key is lower-cased before it is joined into the XPath, and XPath element
                ' names are case-sensitive, so the key element in the file must be written in
                ' lower case for any entry to be found.
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")
                Dim colecao As List(Of Control) = Formulario.FindAllChildren

                For Each Label As XmlNode In lista
                    ' The form's Tag is compared late-bound and without lower-casing, unlike the
                    ' control comparison below.
                    If Formulario.Tag = Label.Attributes("name").Value Then
                        Formulario.Text = Label.Attributes("text").Value
                    Else
                        ' The same control list is scanned for every entry, so several controls
                        ' sharing one tag all receive the entry's text.
                        For Each Control As Control In colecao
                            If Not IsNothing(Control.Tag) Then
                                If (Control.Tag.ToString.ToLower = Label.Attributes("name").Value.ToLower) Then
                                    ' T, L and P tags need a control of the matching type (Button,
                                    ' Label, PictureBox) directly inside Painel under the same
                                    ' Name, because the control is fetched again from
                                    ' Painel.Controls and cast. A control of another type under
                                    ' that name makes the cast fail, and the Catch then ends the
                                    ' remaining translation.
                                    If Mid(Control.Tag, 1, 1).ToUpper = "T" Then
                                        Dim botao As Button = Painel.Controls(Control.Name)
                                        tooltip.SetToolTip(botao, Label.Attributes("text").Value)

                                    ElseIf Mid(Control.Tag, 1, 1).ToUpper = "L" Then
                                        Dim texto As Label = Painel.Controls(Control.Name)
                                        tooltip.SetToolTip(texto, Label.Attributes("text").Value)

                                    ElseIf Mid(Control.Tag, 1, 1).ToUpper = "P" Then
                                        Dim imagem As PictureBox = Painel.Controls(Control.Name)
                                        tooltip.SetToolTip(imagem, Label.Attributes("text").Value)

                                    ElseIf Mid(Control.Tag, 1, 1).ToUpper = "S" Then
                                        ' S tags take the same path as any letter not listed
                                        ' above: the text replaces Control.Text.
                                        Control.Text = Label.Attributes("text").Value

                                    Else
                                        Control.Text = Label.Attributes("text").Value

                                    End If

                                End If

                            End If

                        Next

                    End If

                Next

            Catch ex As Exception

            End Try

        End If
    End Sub
    ''' <summary>
    ''' Unlike TraduzirTextos, this routine takes its candidates from Painel rather than the form,
    ''' and the tag must equal the name without lower-casing. Only Button and PictureBox controls
    ''' are touched, and both get the text as a tooltip, never as Text.
    ''' </summary>
    Public Sub TraduzirBotoes(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Control)
        If File.Exists(ArquivoXML) Then
            Try
                Dim tooltip = New ToolTip With {
                                        .AutoPopDelay = 5000,
                                        .InitialDelay = 100,
                                        .ReshowDelay = 10,
                                        .ShowAlways = True,
                                        .IsBalloon = False
                                        }
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")
                Dim colecao As List(Of Control) = Painel.FindAllChildren
                For Each Label As XmlNode In lista
                    For Each Control As Control In colecao
                        If Control.Tag = Label.Attributes("name").Value Then
                            ' A control of any other type with a matching tag is passed over, and
                            ' so is a control whose name is not found directly in Painel.Controls
                            ' under the same Name.
                            If TypeOf Control Is Button Then
                                Dim botao As Button = Painel.Controls(Control.Name)
                                tooltip.SetToolTip(botao, Label.Attributes("text").Value)

                            ElseIf TypeOf Control Is PictureBox Then
                                Dim Imagem As PictureBox = Painel.Controls(Control.Name)
                                tooltip.SetToolTip(Imagem, Label.Attributes("text").Value)

                            End If
                        End If

                    Next

                Next

            Catch ex As Exception


            End Try

        End If

    End Sub
    ''' <summary>
    ''' Each StatusStrip item whose Tag equals an entry's name has its Text replaced; only the
    ''' strip's top-level items are visited.
    ''' </summary>
    Public Sub TraduzirStatusStrip(ArquivoXML As String, Chave As String, Formulario As Form, Painel As StatusStrip)
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")
                For Each Lista_XML As XmlNode In lista
                    ' Items are typed as Object, so Tag and Text are resolved late-bound across
                    ' the different ToolStripItem kinds.
                    For Each item_statusstrip As Object In Painel.Items
                        If item_statusstrip.Tag = Lista_XML.Attributes("name").Value Then
                            item_statusstrip.Text = Lista_XML.Attributes("text").Value
                        End If
                    Next
                Next
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Every tagged control under the form is matched by its whole tag. Controls whose type is
    ''' exactly PictureBox get the text as a tooltip, and every other control gets it as Text.
    ''' </summary>
    Public Sub TraduzirTextosFormulario(ArquivoXML As String, Chave As String, Formulario As Form)
        If File.Exists(ArquivoXML) Then
            Try
                Dim tooltip = New ToolTip With {
                                        .AutoPopDelay = 5000,
                                        .InitialDelay = 100,
                                        .ReshowDelay = 10,
                                        .ShowAlways = True,
                                        .IsBalloon = False
                                        }
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                ' Here the key is used as passed, not lower-cased, so its case must match the
                ' element name in the file exactly.
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave & "/control")
                Dim colecao2 As New List(Of Control)
                Dim colecao As List(Of Control) = Formulario.FindAllChildren

                For Each Label As XmlNode In lista
                    For Each Controle As Control In colecao
                        ' Controls without a Tag are left out before matching, so only tagged
                        ' controls are compared below.
                        If Not IsNothing(Controle.Tag) Then
                            colecao2.Add(Controle)
                        End If
                    Next

                    ' The title is set before the controls are visited, so a form without tagged
                    ' controls gets it too.
                    If Formulario.Tag = Label.Attributes("name").Value Then Formulario.Text = Label.Attributes("text").Value

                    For Each Controle As Control In colecao2
                        ' An entry that names the form is not matched against control tags.
                        If Formulario.Tag <> Label.Attributes("name").Value Then
                            ' GetType Is compares exact runtime types, so a control derived from
                            ' PictureBox falls into the Text branch.
                            If Controle.GetType Is GetType(PictureBox) Then
                                If Controle.Tag = Label.Attributes("name").Value Then
                                    tooltip.SetToolTip(Controle, Label.Attributes("text").Value)
                                End If
                            Else
                                If Controle.Tag = Label.Attributes("name").Value Then
                                    Controle.Text = Label.Attributes("text").Value
                                End If
                            End If

                        End If
                    Next
                Next

            Catch ex As Exception
                ' This is the only translating routine that reports a failure, by showing the
                ' exception message; texts already written stay as they are.
                MsgBox(ex.Message)
            End Try

        End If

    End Sub
    ' para esta função, deve-ser ter somente 1 painel principal no formulario para controles com painel panel1 e painel controles panel2 ou semelhantes
    Public Sub TraduzirTextosControles(ArquivoXML As String, Chave As String, Formulario As Form, Painel As Panel)
        ' The first five characters of each control's tag are compared with the entry's name, so a
        ' tag can carry extra characters after a five-character code. Example: the tag "L0012x"
        ' yields "L0012" and matches the name "L0012".
        If File.Exists(ArquivoXML) Then
            Try
                Dim tooltip = New ToolTip With {
                                        .AutoPopDelay = 5000,
                                        .InitialDelay = 100,
                                        .ReshowDelay = 10,
                                        .ShowAlways = True,
                                        .IsBalloon = False
                                        }
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")
                Dim colecao As List(Of Control) = Painel.FindAllChildren

                For Each Lista_XML As XmlNode In lista
                    For Each Control As Control In colecao
                        ' Controles com tag e controleTSLLPB
                        If Mid(Control.Tag, 1, 5) = Lista_XML.Attributes("name").Value Then
                            ' Every match sets Text. In addition, a control whose Name starts with
                            ' btn is made AutoSize so it resizes to the new caption, which
                            ' requires it to be a Button directly inside Painel.
                            Control.Text = Lista_XML.Attributes("text").Value
                            If Mid(Control.Name.ToLower, 1, 3) = "btn" Then
                                Dim botao As Button = Painel.Controls(Control.Name)
                                botao.AutoSize = True
                            End If
                            ' A tag starting with L also gets the same text as a tooltip, which
                            ' requires a Label directly inside Painel under that Name.
                            If Mid(Control.Tag, 1, 1).ToUpper = "L" Then
                                Dim texto As Label = Painel.Controls(Control.Name)
                                tooltip.SetToolTip(texto, Lista_XML.Attributes("text").Value)

                            End If

                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    Public Sub TraduzirTextosTree(ArquivoXML As String, Chave As String, Formulario As Form, Arvore As ListView)
        If File.Exists(ArquivoXML) Then
            Try

                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                For Each Label As XmlNode In lista
                    Dim i As Integer = 0
                    ' ListView columns get the entry's text when the first five characters of
                    ' their Tag equal the name; columns without a match keep their text.
                    For Each coluna As ColumnHeader In Arvore.Columns
                        If Mid(coluna.Tag, 1, 5) = Label.Attributes("name").Value Then
                            coluna.Text = Label.Attributes("text").Value
                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    ' usar quando tradução combobox
    Public Sub TraduzirTextosCombo(ArquivoXML As String, Chave As String, Formulario As Form, Combo As ComboBox)

        ' Rebuilds the combo's items from the file: every entry whose name begins with C or c
        ' becomes a ComboTagLista built from the entry's text and name, in document order.
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                ' Clearing happens only after the file has been loaded and queried, so an
                ' unreadable file leaves the existing items in place. A key with no C entries
                ' leaves the combo empty.
                Combo.Items.Clear()

                For Each Label As XmlNode In lista
                    Dim i As Integer = 0
                    If Mid(Label.Attributes("name").Value, 1, 1).ToUpper = "C" Then
                        Combo.Items.Add(New ComboTagLista(Label.Attributes("text").Value, Label.Attributes("name").Value, Nothing))

                    End If
                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    Public Sub TraduzirTextosGrid(ArquivoXML As String, Chave As String, Formulario As Form, Grade As DataGridView)
        If File.Exists(ArquivoXML) Then
            Try

                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                For Each Label As XmlNode In lista
                    Dim i As Integer = 0
                    ' DataGridView columns get the text as HeaderText when the first five
                    ' characters of their Tag equal the name.
                    For Each coluna As DataGridViewColumn In Grade.Columns
                        If Mid(coluna.Tag, 1, 5) = Label.Attributes("name").Value Then
                            coluna.HeaderText = Label.Attributes("text").Value

                        End If

                    Next

                Next

            Catch ex As Exception

            End Try

        End If

    End Sub

    Public Sub TraduzirMenuContexto(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ContextMenuStrip)
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")
                ' GetMenues flattens the whole menu tree into this list, so items in nested
                ' submenus are matched too, on the first five characters of their tag.
                Dim colecao As New List(Of ToolStripItem)

                For Each item As ToolStripItem In Menu.Items
                    GetMenues(item, colecao)
                Next

                For Each Label As XmlNode In lista
                    For Each Controle As ToolStripItem In colecao
                        If Mid(Controle.Tag, 1, 5) = Label.Attributes("name").Value Then
                            Controle.Text = Label.Attributes("text").Value
                        End If
                    Next
                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    Public Sub TraduzirMenuToolStrip(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ToolStrip)
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                For Each Label As XmlNode In lista
                    ' Only the strip's direct Items are visited; the children of drop-down items
                    ' are not searched here.
                    For Each Controle As ToolStripItem In Menu.Items
                        If Mid(Controle.Tag, 1, 5) = Label.Attributes("name").Value Then
                            Controle.Text = Label.Attributes("text").Value
                        End If
                    Next
                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    ' TraduzirMenuToolStripDropDownButton
    Public Sub TraduzirMenuToolStripDropDownButton(ArquivoXML As String, Chave As String, Formulario As Form, Menu As ToolStripDropDownButton)
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                For Each Label As XmlNode In lista
                    ' Only the button's direct drop-down items are visited. They are compared
                    ' late-bound by their whole Tag rather than by its first five characters.
                    For Each Controle As Object In Menu.DropDownItems
                        If Controle.Tag = Label.Attributes("name").Value Then
                            Controle.Text = Label.Attributes("text").Value
                        End If
                    Next
                Next

            Catch ex As Exception

            End Try

        End If

    End Sub
    ''' <summary>
    ''' Returns the text of the first entry whose name equals Controle, ignoring case. It returns an
    ''' empty string when the file is missing, no entry matches, or loading fails. Example: Controle
    ''' "msg01" matches an entry named "MSG01".
    ''' </summary>
    Public Function TraduzirTextosInformado(ArquivoXML As String, Chave As String, Controle As String) As String
        Dim valor As String = ""
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave.ToLower & "/control")

                For Each Lista_Chave As XmlNode In lista
                    Dim i As Integer = 0
                    If Lista_Chave.Attributes("name").Value.ToUpper = Controle.ToUpper Then
                        valor = Lista_Chave.Attributes("text").Value
                        Exit For
                    End If
                Next

            Catch ex As Exception

            End Try

        End If

        Return valor

    End Function

    ''' <summary>
    ''' Adds Current and then, depth first, every item below it, so parents come before their
    ''' children: a File item with Open and Save beneath it gives File, Open, Save. Only
    ''' ToolStripMenuItem children are descended into; other item kinds are added without their
    ''' drop-downs.
    ''' </summary>
    Public Sub GetMenues(Current As ToolStripItem, ByRef menues As List(Of ToolStripItem))
        menues.Add(Current)
        If TypeOf Current Is ToolStripMenuItem Then
            For Each submenu As ToolStripItem In CType(Current, ToolStripMenuItem).DropDownItems
                GetMenues(submenu, menues)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Performs the same first-match lookup as TraduzirTextosInformado, compared in lower case. The
    ''' key is not lower-cased, so it must match the element name's case exactly.
    ''' </summary>
    Public Function LerArquivoXML(ArquivoXML As String, Chave As String, Nome As String) As String
        Dim conteudo As String = ""
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/" & Chave & "/control")

                For Each lista_xml As XmlNode In lista
                    If lista_xml.Attributes("name").Value.ToLower = Nome.ToLower Then
                        conteudo = lista_xml.Attributes("text").Value
                        Exit For
                    End If
                Next

            Catch ex As Exception
                conteudo = ""

            End Try

        End If

        Return conteudo

    End Function
    ''' <summary>
    ''' Reads the language setting from the fixed idioma section and returns "EN" unless an entry
    ''' matches.
    ''' </summary>
    Public Function LocalizarIdioma(ArquivoXML As String, Optional opcao As String = "key") As String
        Dim idioma As String = "EN"
        If File.Exists(ArquivoXML) Then
            Try
                Dim doc As New XmlDocument()
                doc.Load(ArquivoXML)
                Dim lista As XmlNodeList = doc.SelectNodes("/controls/idioma/control")

                ' There is no Exit For, so the last matching entry wins: entries named key with
                ' texts PT and then ES return ES.
                For Each Label As XmlNode In lista
                    ' Only the entry name is lower-cased, so opcao must be given in lower case to
                    ' match anything.
                    If Label.Attributes("name").Value.ToLower = opcao Then
                        idioma = Label.Attributes("text").Value

                    End If

                Next

            Catch ex As Exception

            End Try

        End If
        Return idioma

    End Function

End Module
