' Checks the company's own registration fields and writes one report line, under the "Cadastro"
' heading, for each field that fails. Each failure also adds one to the error count on
' itemValidacao. Every field is tested for null first and only then for content. The content test
' is a lookup-table existence query, IsInvalidValue, or ValorValidoEsocialCampoItem against an
' eSocial field code, so a field yields at most one error. A second pass drives five indicator
' fields from three parallel arrays. A third pass checks certificate fields only when a company
' row with inIsenta = 1 exists.
Imports VBLibrary

Class clsRegraManutencaoEmpresa
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim regrasUtils As New clsRegrasUtils()

        Dim Tabela As DAORecordset
        Dim i As Short
        Dim wNmCampoTMP(0 To 4) As String
        Dim wNmCampoESocialTMP(0 To 4) As String
        Dim wNmCampoDescricao(0 To 4) As String

        ' The columns are passed as one comma-separated string, so every name read later through
        ' Tabela(...) in this block has to be among these four.
        Tabela = regrasUtils.GetTabelaEmpresa("cdClassificacaoTributaria, vrsubteto, CdAtividadeEconomica, cdNaturezaJuridica")

        ' The ElseIf chain keeps the lookup query from running on a null value, because that value
        ' is concatenated straight into the SQL text.
        If IsNull(Tabela("cdClassificacaoTributaria").Value) Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("cdClassificacaoTributaria", "Empresa", "Classificação Tributária") & " está nulo.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        ElseIf Not regrasUtils.SQLExists(" SELECT 1 FROM eSocial_CLASSIFICACAO_TRIBUTARIA WHERE PKID=" & Tabela("cdClassificacaoTributaria").Value, True) Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("cdClassificacaoTributaria", "Empresa", "Classificação Tributária") & " sem informação cadastrada.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        End If

        If IsNull(Tabela("vrSubteto").Value) Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("vrsubteto", "Empresa", "SubTeto") & " está nulo.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        ElseIf regrasUtils.IsInvalidValue(Tabela, "vrsubteto") Then
            Relatorio.AdicionarMensagemRelatorio("Valor inválido para o campo " & regrasUtils.GetDescricaoCampo("vrsubteto", "Empresa", "SubTeto") & ".", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        End If

        If IsNull(Tabela("CdAtividadeEconomica").Value) Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("CdAtividadeEconomica", "Empresa", " CNAE") & " está nulo.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        ElseIf regrasUtils.IsInvalidValue(Tabela, "CdAtividadeEconomica") Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("CdAtividadeEconomica", "Empresa", " CNAE") & " sem informação cadastrada.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        End If

        If IsNull(Tabela("cdNaturezaJuridica").Value) Then
            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("cdNaturezaJuridica", "Empresa", "Código da Natureza Jurídica") & " está nulo.", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        ElseIf regrasUtils.IsInvalidValue(Tabela, "cdNaturezaJuridica") Then
            Relatorio.AdicionarMensagemRelatorio("Valor inválido para o campo " & regrasUtils.GetDescricaoCampo("cdNaturezaJuridica", "Empresa", "Código da Natureza Jurídica") & ".", "Cadastro")
            itemValidacao.AumentaQuantidadeErros(1)
        End If

        ' Index i of the three arrays describes one field: its Empresa column, the eSocial field
        ' code used for validation, and the readable label. For example, index 1 pairs
        ' inConstrutora with indConstr and the label Construtora. Adding a field means filling all
        ' three arrays at the same index and widening their bounds together.
        wNmCampoTMP(0) = "inCooperativa"
        wNmCampoESocialTMP(0) = "indCoop"
        wNmCampoDescricao(0) = "Cooperativa"
        wNmCampoTMP(1) = "inConstrutora"
        wNmCampoESocialTMP(1) = "indConstr"
        wNmCampoDescricao(1) = "Construtora"
        wNmCampoTMP(2) = "inDesoneraFolha"
        wNmCampoESocialTMP(2) = "indDesFolha"
        wNmCampoDescricao(2) = "Desoneração da Folha"
        wNmCampoTMP(3) = "inRegistroEletronico"
        wNmCampoESocialTMP(3) = "indOptRegEletron"
        wNmCampoDescricao(3) = "Registro Eletrônico"
        ' The subteto column is checked here under the label "Poder", separately from vrsubteto
        ' above, and its column name and eSocial code are identical.
        wNmCampoTMP(4) = "subteto"
        wNmCampoESocialTMP(4) = "subteto"
        wNmCampoDescricao(4) = "Poder"


        ' Join produces "inCooperativa, inConstrutora, inDesoneraFolha, inRegistroEletronico,
        ' subteto", so one query fetches all five fields. Tabela is then reassigned to this new
        ' recordset.
        Tabela = regrasUtils.GetTabelaEmpresa(Join(wNmCampoTMP, ", "))
        ' The upper bound comes from the array itself, so the loop runs over indexes 0 through 4
        ' and follows any resize of wNmCampoTMP.
        For i = 0 To VB6ArrayMethods.UBound6(wNmCampoTMP, 1)
            If IsNull(Tabela(wNmCampoTMP(i)).Value) Then
                ' Unlike the other messages, this null message has no "Campo " prefix, so report
                ' text for these five fields reads slightly differently.
                Relatorio.AdicionarMensagemRelatorio(regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "Empresa", wNmCampoDescricao(i)) & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf Not regrasUtils.ValorValidoEsocialCampoItem(Tabela(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "Empresa", wNmCampoDescricao(i)) & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If
        Next i

        ' Only a company row with inIsenta = 1 is returned. When none exists, EOF is true at once
        ' and the whole certificate block is skipped, so no certificate errors are reported.
        Tabela = regrasUtils.GetTabela("Empresa", "cdSiglaMinisterio, nrCertificado, dtEmissaoCertificado, dtValidadeCertificado ", "inIsenta = 1", False)
        If Not Tabela.EOF Then
            If IsNull(Tabela("cdSiglaMinisterio").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("cdSiglaMinisterio", "Empresa", "Sigla do Ministério") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf Not regrasUtils.ValorValidoEsocialCampoItem(Tabela("cdSiglaMinisterio").Value, "siglaMin", "") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("cdSiglaMinisterio", "Empresa", "Sigla do Ministério") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If IsNull(Tabela("nrCertificado").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("nrCertificado", "Empresa", "Número do Certificado") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf regrasUtils.IsInvalidValue(Tabela, "nrCertificado") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("nrCertificado", "Empresa", "Número do Certificado") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If
            ' Both certificate dates go through the same null-then-IsInvalidValue pattern. Each
            ' date is checked on its own; no comparison is made between them.
            If IsNull(Tabela("dtEmissaoCertificado").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("dtEmissaoCertificado", "Empresa", "Data Emissão do Certificado") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf regrasUtils.IsInvalidValue(Tabela, "dtEmissaoCertificado") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("dtEmissaoCertificado", "Empresa", "Data Emissão do Certificado") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If

            If IsNull(Tabela("dtValidadeCertificado").Value) Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("dtValidadeCertificado", "Empresa", "Data Vencimento do Certificado") & " está nulo.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            ElseIf regrasUtils.IsInvalidValue(Tabela, "dtValidadeCertificado") Then
                Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("dtValidadeCertificado", "Empresa", "Data Vencimento do Certificado") & " sem informação cadastrada.", "Cadastro")
                itemValidacao.AumentaQuantidadeErros(1)
            End If
        End If

    End Function
End Class
