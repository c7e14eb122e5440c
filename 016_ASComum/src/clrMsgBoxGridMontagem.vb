Imports SULibrary
Imports SUControls

Partial Public Class clrMsgBoxGrid

    ''' <summary>
    ''' Builds the window from what ShowForm stored: the message, the icon and buttons of its kind
    ''' (a question asks Sim/Não, a notice shows OK), the export button, and the grid with one column
    ''' per field of DadosGrid (titled by the field's name, as wide as ConfiguracoesColuna says or,
    ''' with AjustarTamanhoColunaPeloConteudo, as its widest value) and one row per record.
    ''' </summary>
    Private Sub ShowFormInterno()
        txtDescricao.Text = If(Descricao, "")
        glfMensagem = If(DadosGrid, New clsContainer)

        ' The form's own pictures are not in the tree: the system's icons of the three kinds stand
        ' in when a picture is missing.
        IconePadrao(ImageQuestionamento, SystemIcons.Question)
        IconePadrao(ImagemInformacao, SystemIcons.Information)
        IconePadrao(ImageAdvertencia, SystemIcons.Warning)
        ImageQuestionamento.Visible = Questionamento
        ImagemInformacao.Visible = Not Questionamento AndAlso Informacao
        ImageAdvertencia.Visible = Not Questionamento AndAlso Not Informacao
        cmdSim.Visible = Questionamento
        cmdNao.Visible = Questionamento
        cmdOK.Visible = Not Questionamento
        btnExportaTXT.Visible = ExportaTXT

        Dim larguras = ConfiguracoesColuna
        If AjustarTamanhoColunaPeloConteudo Then
            larguras = New clsContainer
            subCarregaTamanhoMaximoColunas(larguras, glfMensagem)
        End If

        trgAprovacao.Header = If(TituloGrid, "")
        If trgAprovacao.Columns < glfMensagem.FieldCount Then trgAprovacao.Columns = glfMensagem.FieldCount
        For col = 1 To trgAprovacao.Columns
            If col > glfMensagem.FieldCount Then
                trgAprovacao.ColumnVisible(col) = False
                Continue For
            End If
            Dim nome = glfMensagem.Field(col).Name
            trgAprovacao.Column(col).Header = nome
            trgAprovacao.Column(col).Name = nome
            trgAprovacao.ColumnVisible(col) = True
            If larguras IsNot Nothing AndAlso larguras.FieldExists("NomeColuna") AndAlso larguras.Locate("NomeColuna", nome) Then
                trgAprovacao.ColumnWidth(col) = CShort(Math.Max(1, larguras.FieldByName("TamanhoColuna").AsInteger))
            End If
        Next
        trgAprovacao.Rows = glfMensagem.Count
        trgAprovacao.Refresh()

        If CentralizaForm Then supCentralizaForm(Form)
    End Sub

    Private Shared Sub IconePadrao(ByVal parImagem As ISUControl, ByVal parIcone As Icon)
        Dim figura = TryCast(parImagem, PictureBox)
        If figura IsNot Nothing AndAlso figura.Image Is Nothing Then figura.Image = parIcone.ToBitmap()
    End Sub

End Class
