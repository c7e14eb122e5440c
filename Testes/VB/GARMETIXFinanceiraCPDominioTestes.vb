' Checks the CP domain rules without a database. Contracts and amendments are checked through
' their validation services; the registry objects through EhValido and Erros. Contracts come from
' NovoContrato, which builds one valid contract and lets only the origin, contracting type,
' supplier type and administrative process vary. Each test starts from a valid object, changes one
' or two fields and asserts the exact messages. The services' constructors throw
' FluentValidation's ValidationException, whose messages Mensagens collects; the objects instead
' return False and join their messages with Environment.NewLine.
Imports FluentValidation
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports Xunit

Namespace Testes.FinanceiraCPDominio

    Public Class FinanceiraCPDominioTestes

        ''' <summary>
        ''' One instance serves every test; no test modifies it.
        ''' </summary>
        Private Shared ReadOnly Parametros As New ParametrosMovimento With {.DataMovimento = New Date(2023, 6, 30), .idPlanoContasAudesp = 2}

        ' Contract as ContratoServico.Adicionar builds it.
        Private Shared Function NovoContrato(origem As enumSistemaOrigem, Optional tipoContratacao As Short = 1, Optional tipoFornecedor As Short = 2,
                                             Optional processoAdm As String = "PA34") As Contrato
            ' The defaults (contracting type 1, supplier type 2, process 'PA34') pass every rule
            ' for MG. The value is 1000, and vigência runs from 01/03/2023 to 31/12/2023.
            Return New ContratoBuilder(New UnidadeGestora(1, "Prefeitura", 1), 2023, "001").
                ComTipoContratacao(New TipoContratacao With {.Codigo = tipoContratacao}).
                ComFornecedor(New PPAFornecedor With {.cdFornecedor = 10, .idTipoFornecedor = tipoFornecedor}).
                ComProcessoCompra(2023, "PC12").ComProcessoAdministrativo(2023, processoAdm).
                ComDescricao("Fornecimento de material de expediente").ComValores(0D, 1000D).
                ComVigencia(New Date(2023, 3, 1), New Date(2023, 12, 31)).
                ComDataAssinatura(New Date(2023, 2, 15)).ComDataPublicacao(New Date(2023, 2, 20)).
                ComFonteRecurso(1).ComCodigoAplicacao(110).ComSistemaOrigem(origem).Build()
        End Function

        Private Shared Function Mensagens(acao As Func(Of Object)) As String()
            ' Fails the test if no ValidationException is thrown. Messages keep the validator's
            ' order, so array assertions check the order too.
            Return Assert.Throws(Of ValidationException)(acao).Errors.Select(Function(e) e.ErrorMessage).ToArray()
        End Function

        <Fact>
        Public Sub Contrato_IntegracaoComTipoNaoPermitido_e_TerminoAntesDoUltimoMovimento_Recusa()
            Dim valido = NovoContrato(enumSistemaOrigem.SIAFI)
            ' Record.Exception returning Nothing means the constructor ran without throwing.
            Assert.Null(Record.Exception(Function() New ValidarContratoServico(valido, "MG", 2023, Parametros)))

            ' An integration origin (STAFE) with contracting type 5 is refused, while SIAFI with
            ' type 1 passed above.
            Assert.Equal({"O Tipo de Contratação informado não é permitido."},
                         Mensagens(Function() New ValidarContratoServico(NovoContrato(enumSistemaOrigem.STAFE, tipoContratacao:=5), "MG", 2023, Parametros)))

            ' A movement on 15/01/2024 falls after the contract's end on 31/12/2023. The message
            ' continues past its fixed start, so only that start is compared.
            valido.Movimento = {New ContratoMovimento With {.DataMovimento = New Date(2024, 1, 15)}}
            Dim erros = Mensagens(Function() New ValidarContratoServico(valido, "MG", 2023, Parametros))
            Assert.StartsWith("Data do término inferior a data do último movimento do contrato (", Assert.Single(erros))
        End Sub

        <Theory>
        <InlineData("MG", Nothing)>
        <InlineData("ES", "O Número do Processo Administrativo poderá ser formado apenas por letras ou números.")>
        <InlineData("SP", "De acordo com o comunicado Audesp 007/2022, credores do tipo '5-Identificação Internacional - Empresas' ou '6-Pessoa Física - Estrangeiro' só podem ser cadastrados com o tipo da contratação igual a 14-Internacional.")>
        Public Sub Contrato_RegrasDoEstado_RecusamProcessoAdmComBarra_e_CredorEstrangeiro(uf As String, mensagem As String)
            ' Supplier type 6 combined with a process containing a slash: MG accepts both, ES
            ' refuses the slash and SP refuses the foreign supplier, each with one message.
            Dim contrato = NovoContrato(enumSistemaOrigem.SIAFI, tipoFornecedor:=6, processoAdm:="PA/34")
            Dim validar As Func(Of Object) = Function() New ValidarContratoServico(contrato, uf, 2023, Parametros)

            If mensagem Is Nothing Then
                Assert.Null(Record.Exception(validar))
            Else
                Assert.Equal({mensagem}, Mensagens(validar))
            End If
        End Sub

        <Fact>
        Public Sub TermoAditivo_AnoAlemDoExercicio_DescricaoCurta_e_TerminoNaoPosterior_Recusa()
            ' A valid amendment: year 2023 within exercise 2023, a description over 10 characters,
            ' and an end of 31/12/2024, after the contract's 31/12/2023.
            Dim termo As New TermoAditivoContrato With {.Numero = "01", .Ano = 2023, .Descricao = "Prorrogação do prazo de vigência",
                .DataAssinatura = New Date(2023, 11, 1), .DataInicioVigencia = New Date(2024, 1, 1), .DataTermino = New Date(2024, 12, 31),
                .DataPublicacao = New Date(2023, 11, 5), .Valor = 500D, .Contrato = NovoContrato(enumSistemaOrigem.US)}
            Assert.Null(Record.Exception(Function() New ValidarTermoAditivoContratoServico(termo, 2023, Parametros)))

            ' The two-argument constructor does not throw; it validates on demand and reports
            ' through a Boolean.
            Assert.True(New ValidarTermoAditivoContratoServico(2023, Parametros).TermoAditivoContratoEhValido(termo))

            termo.Ano = 2024
            termo.Descricao = "Prazo"
            ' Both failures come back together, the description before the year.
            Assert.Equal({"A Descrição deve possuir no mínimo 10 caracteres.", "O Ano do Termo Aditivo de Contrato não pode ser maior que o exercício."},
                         Mensagens(Function() New ValidarTermoAditivoContratoServico(termo, 2023, Parametros)))

            termo.Ano = 2023
            termo.Descricao = "Prorrogação do prazo de vigência"
            ' An end of 31/12/2023 equals the contract's end and is refused, so the amendment must
            ' end strictly later.
            termo.DataInicioVigencia = New Date(2023, 12, 1)
            termo.DataTermino = New Date(2023, 12, 31)
            Dim padrao As New ValidarTermoAditivoContratoServico(2023, Parametros)
            Assert.False(padrao.TermoAditivoContratoEhValido(termo))
            ' Erros holds the single message as a plain string.
            Assert.Equal("A Data de Término do Termo Aditivo deve ser maior que a Data de Término do Contrato.", padrao.Erros)
        End Sub

        <Fact>
        Public Sub TiposDeCadastro_SemCodigoVigenciaIdOuData_Recusa()
            Assert.True(New TipoConvenio With {.Codigo = TipoConvenioEnumerador.TermoColaboracao, .Descricao = "Termo de Colaboração",
                                               .DataVigencia = New Date(2023, 1, 1)}.EhValido())

            Dim naoEscolhido As New TipoConvenio With {.Descricao = "Termo de Colaboração"}
            Assert.False(naoEscolhido.EhValido())
            ' A default Codigo counts as missing, and with no DataVigencia both messages are
            ' joined by a newline.
            Assert.Equal("O Código é obrigatório." & Environment.NewLine & "Não foi informada a vigência.", naoEscolhido.Erros)

            Dim semId As New TipoTermoAditivoConvenio With {.Codigo = 1, .Descricao = "Prorrogação"}
            Assert.False(semId.EhValido())
            Assert.Equal("O ID é obrigatório.", semId.Erros)

            ' Date.MinValue counts as no inclusion date.
            Dim semData As New TipoComplementoBancario(1, 1, Date.MinValue, "Depósito identificado", "S")
            Assert.False(semData.EhValido())
            Assert.Equal("A data de inclusão deve ser informada.", semData.Erros)
        End Sub

        <Fact>
        Public Sub CampoGerador_TamanhoMaximoMenorQueOPadrao_Recusa()
            Dim campo As New CampoGerador With {.Codigo = 1, .Descricao = "Nome do credor", .TipoCampoGerador = 1S, .TamanhoPadrao = 10S,
                .TamanhoMinimo = 1S, .TamanhoMaximo = 40S, .dtVigencia = New Date(2023, 1, 1), .idSituacao = 1S, .Alinhamento = "E"}
            Assert.True(campo.EhValido())

            Dim curto As New CampoGerador With {.Codigo = 1, .Descricao = "Nome do credor", .TipoCampoGerador = 1S, .TamanhoPadrao = 10S,
                .TamanhoMinimo = 1S, .TamanhoMaximo = 8S, .dtVigencia = New Date(2023, 1, 1), .idSituacao = 1S, .Alinhamento = "E"}
            ' A maximum of 8 is below the standard size of 10 and fails, while 40 passed above.
            Assert.False(curto.EhValido())
            Assert.Equal("O tamanho máximo deve ser maior ou igual ao tamanho padrão.", curto.Erros)
        End Sub

        <Fact>
        Public Sub ParametrosIntegracao_VersaoZeroNoCM_StatusForaDaFaixaNoPP_CaminhoLongoNoPM_Recusa()
            ' nrVersao 0 is accepted here, while the same 0 is refused for ParametrosIntegracaoCM
            ' just below.
            Assert.True(New ParametrosIntegracaoGP With {.idIntegracao = 1S, .dsCaminho = "C:\GP\GP.INI", .nrVersao = 0, .idFormaAtualizacao = 1S,
                                                          .idFormaGeracaoDoctoExtra = 1S, .idFormaEmissaoDoctoExtra = 1}.EhValido())

            Dim cm As New ParametrosIntegracaoCM(1S, 1S, "C:\CM\CM.INI", 0, 1S, 1S, 2110101)
            Assert.False(cm.EhValido())
            Assert.Equal("O número da versão é obrigatório.", cm.Erros)

            Dim pp As New ParametrosIntegracaoPP(1S, "C:\PP\PP.INI", 3, 2)
            Assert.False(pp.EhValido())
            Assert.Equal("A forma de integração é obrigatória.", pp.Erros)

            ' 'C:\' is 3 characters plus 58 more, 61 in all, one over the limit of 60.
            Dim pm As New ParametrosIntegracaoPM With {.Integracao = StatusIntegracao.HABILITADA, .Caminho = "C:\" & New String("P"c, 58)}
            Assert.False(pm.EhValido())
            Assert.Equal("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de 61", pm.Erros)
        End Sub

        <Fact>
        Public Sub IntegracaoGP_MovimentoSemDataOuTipoInvalido_e_ApropriacaoSemContaPassivo_Recusa()
            Assert.True(New MovimentoIntegracaoGP With {.TipoMovimento = TipoMovimentoIntegracaoGP.EmpenhoOrcamentario,
                                                        .DataMovimento = New Date(2023, 5, 31), .ValorMovimento = 1500D}.EhValido())

            ' 7 is cast into the enum but is refused as a type. With no DataMovimento, both
            ' messages come back, the type first.
            Dim movimento As New MovimentoIntegracaoGP With {.TipoMovimento = CType(7, TipoMovimentoIntegracaoGP), .ValorMovimento = 10D}
            Assert.False(movimento.EhValido())
            Assert.Equal("O tipo de movimento não é válido." & Environment.NewLine & "A data de movimento é obrigatória.", movimento.Erros)

            ' Only the VPD account is set; the liability account is missing.
            Dim apropriacao As New IntegracaoGPApropriacaoContaContabil With {.IdApropriacao = 3, .CodigoContaContabilVPD = 331110100}
            Assert.False(apropriacao.EhValido())
            Assert.Equal("Não foi informada a conta contábil do Passivo.", apropriacao.Erros)
        End Sub

        <Fact>
        Public Sub LinhasDeAnexo_MetaEFonteDePara_SemCampoObrigatorio_Recusa()
            Assert.True(New Anexo06Linha With {.Exercicio = 2023, .NumeroLinha = 1, .Tipo = "R", .Analitica = "S"}.EhValido())
            ' An empty Analitica is refused just like a missing one.
            Dim linha As New Anexo06Linha With {.Exercicio = 2023, .NumeroLinha = 1, .Tipo = "R", .Analitica = ""}
            Assert.False(linha.EhValido())
            Assert.Equal("Não foi informado se a linha é analítica ou não.", linha.Erros)

            ' A UnidadeGestora of 0 is accepted; the missing Exercicio is what fails below.
            Assert.True(New MetaAnual With {.UnidadeGestora = 0, .Exercicio = 2023, .NumeroLinha = 2}.EhValido())
            Dim meta As New MetaAnual With {.NumeroLinha = 2}
            Assert.False(meta.EhValido())
            Assert.Equal("O Exercício não foi informado.", meta.Erros)

            ' The origin source is set and cdFonteRecursoPARA is left at its default.
            Dim dePara As New FonteRecursoDEPARA With {.Exercicio = 2023S, .cdFonteRecursoDE = 1}
            Assert.False(dePara.EhValido())
            Assert.Equal("O Código da Fonte de Recursos do Destino é obrigatório.", dePara.Erros)
        End Sub

        <Theory>
        <InlineData("2023", "000123", "")>
        <InlineData("0", "000000", "")>
        <InlineData("0", "000123", "O ano de emissão é obrigatório.")>
        <InlineData("2023", "12345", "O número do empenho tem tamanho de 6 caracteres e foi repassado com o tamanho de 5.")>
        Public Sub ItemEmpenho_AnoZeroForaDoEmpenhoZeradoOuNumeroSemSeisDigitos_Recusa(ano As String, numero As String, mensagem As String)
            ' Year 0 passes only together with number 000000. The number must have six characters,
            ' and 12345 has five.
            Dim item As New ItemEmpenho With {.AnoEmissao = ano, .NumeroEmpenho = numero}
            ' An empty expected message marks a valid item, so EhValido must be True exactly then,
            ' and Erros must then be empty.
            Assert.Equal(mensagem = "", item.EhValido())
            Assert.Equal(mensagem, item.Erros)
        End Sub

    End Class

End Namespace
