' Checks the validation rules of the financial domain entities. Each test builds an instance that
' passes EhValido, then leaves out or breaks one field and expects False. Erros is compared with
' Assert.Equal, so a refused case must produce exactly that message and no other. Supplier rules
' go through ValidarFornecedorServico, whose state code decides which supplier types and documents
' are accepted.
Imports GARMETIX.Financeira.Dominio
Imports Xunit

Namespace Testes.FinanceiraDominio

    Public Class FinanceiraDominioTestes

        ''' <summary>
        ''' Every field except the type and the CPF/CNPJ number is fixed, so each theory row varies
        ''' only those two inputs.
        ''' </summary>
        Private Shared Function Fornecedor(tipo As Short, cpfCnpj As Decimal) As PPAFornecedor
            Return New PPAFornecedor With {.cdFornecedor = 10, .nmFornecedor = "Papelaria Central", .idTipoFornecedor = tipo,
                                           .nrCgcCpf = cpfCnpj, .idAptoReceberRecursosAntecipados = 1, .cdLogradouro = 5, .nrTelefone = "2733334444"}
        End Function

        <Fact>
        Public Sub Banco_ComCnpjValido_EhValido_SemCodigoBacenOuCnpjInvalido_Recusa()
            Assert.True(New Banco(1S, "Banco do Brasil S.A.", "BB", "11.222.333/0001-81").EhValido())

            ' A BACEN code of zero is refused on its own, using the same CNPJ as the accepted
            ' bank.
            Dim semCodigo As New Banco(0S, "Banco do Brasil S.A.", "BB", "11.222.333/0001-81")
            Assert.False(semCodigo.EhValido())
            Assert.Equal("O código do BACEN é obrigatório.", semCodigo.Erros)

            ' The CNPJ type checks its digits in its constructor and throws ValidacaoException
            ' instead of collecting an error for EhValido. This value differs from the accepted
            ' one only in its last check digit.
            Dim ex = Assert.Throws(Of ValidacaoException)(Function() New Cnpj("11.222.333/0001-82"))
            Assert.Contains("não é um CNPJ válido", ex.Message)
        End Sub

        <Fact>
        Public Sub Agencia_SemPostoNemAgenciaBacen_Recusa()
            Dim agencia As New Agencia With {.CodigoBacen = 1, .Codigo = 1234, .Digito = "5", .Nome = "Centro", .AnoCriacao = 1990,
                                             .idOperacao = "1", .IdPostoAtendimentoBacen = 7}
            Assert.True(agencia.EhValido())

            ' Without IdPostoAtendimentoBacen the only error is the BACEN link. Digito is also
            ' left out here and adds no message of its own.
            Dim semVinculo As New Agencia With {.CodigoBacen = 1, .Codigo = 1234, .Nome = "Centro", .AnoCriacao = 1990, .idOperacao = "1"}
            Assert.False(semVinculo.EhValido())
            Assert.Equal("A agência não foi vinculada a uma instituição do BACEN.", semVinculo.Erros)
        End Sub

        <Fact>
        Public Sub Moeda_e_Cotacao_SemCodigo_Recusa()
            Assert.True(New Moeda With {.Id = 1, .Nome = "Dólar", .Simbolo = "US$", .UtilizaCotacao = "S"c}.EhValido())

            ' An Id left at zero counts as no code, and so does a CodigoMoeda of zero for the
            ' quotation below.
            Dim semCodigo As New Moeda With {.Nome = "Dólar", .Simbolo = "US$", .UtilizaCotacao = "S"c}
            Assert.False(semCodigo.EhValido())
            Assert.Equal("O 'Código' deve ser informado.", semCodigo.Erros)

            Assert.True(New CotacaoMoeda With {.CodigoMoeda = 1, .Cotacao = 5.2D}.EhValido())
            Dim cotacao As New CotacaoMoeda With {.Cotacao = 5.2D}
            Assert.False(cotacao.EhValido())
            Assert.Equal("A 'Moeda' deve ser informada.", cotacao.Erros)
        End Sub

        ''' <summary>
        ''' An empty expected message marks a row that must pass. Type 15 passes with a zero
        ''' document. Type 3 is refused in SC but accepted in ES, where it requires the all-nines
        ''' number.
        ''' </summary>
        <Theory>
        <InlineData("BA", 1S, "52998224725", "")>
        <InlineData("BA", 15S, "0", "")>
        <InlineData("BA", 1S, "52998224726", "não é um CPF válido")>
        <InlineData("BA", 2S, "11222333000182", "não é um CNPJ válido")>
        <InlineData("BA", 9S, "0", "Tipo de Fornecedor inválido.")>
        <InlineData("SC", 3S, "0", "Tipo de Fornecedor inválido.")>
        <InlineData("ES", 3S, "99999999999999", "")>
        <InlineData("ES", 3S, "123", "Para fornecedores estrangeiros o CPF/CNPJ deve ser '99999999999999'.")>
        Public Sub Fornecedor_RegrasDoEstado(uf As String, tipo As Short, cpfCnpj As String, mensagem As String)
            Dim servico As New ValidarFornecedorServico(uf, 2024, New ParametrosMovimento())

            ' The document arrives as a string because attribute arguments cannot be Decimal
            ' constants; CDec converts it for the Decimal field.
            Dim valido = servico.FornecedorEhValido(Fornecedor(tipo, CDec(cpfCnpj)))

            Assert.Equal(mensagem = "", valido)
            ' In passing rows the expected text is empty, and Assert.Contains finds that in any
            ' string, so only the Boolean result is checked there.
            Assert.Contains(mensagem, servico.Erros)
        End Sub

        <Fact>
        Public Sub Notificacao_DeErroDeContabilizacao_ExigeUsuario()
            Assert.True(New Notificacao("PC01", EToolTipType.eInfo, "Aviso", "Fila processada", 0, Date.Today, Nothing).EhValido())

            ' With no user, the accounting-error notification is refused while the info one
            ' passes. The user message appears twice, joined by Environment.NewLine.
            Dim semUsuario As New Notificacao("PC01", EToolTipType.eErroContabilizacao, "Erro", "Lançamento recusado", 0, Date.Today, Nothing)
            Assert.False(semUsuario.EhValido())
            Dim mensagem = "O nome do usuário deve ser informado."
            Assert.Equal(mensagem & Environment.NewLine & mensagem, semUsuario.Erros)
        End Sub

        <Fact>
        Public Sub Empenho_ComNumeroDeTamanhoErrado_Recusa()
            Dim empenho As New Empenho With {.dtAnoEmissao = 2024, .nrEmpenho = "000123", .dtEmissaoEmpenho = #3/1/2024#,
                                             .cdTipoEmpenho = 1, .cdFornecedor = 10, .cdCatEmpenho = 3}
            Assert.True(empenho.EhValido())
            ' COVID19 reads "N" although the test never sets it.
            Assert.Equal("N", empenho.COVID19)

            ' The number must be exactly six characters; the message reports the length received,
            ' 3.
            Dim curto As New Empenho With {.dtAnoEmissao = 2024, .nrEmpenho = "123", .dtEmissaoEmpenho = #3/1/2024#,
                                           .cdTipoEmpenho = 1, .cdFornecedor = 10, .cdCatEmpenho = 3}
            Assert.False(curto.EhValido())
            Assert.Equal("O número do empenho tem tamanho de 6 caracteres e foi repassado com o tamanho de 3.", curto.Erros)
        End Sub

        <Fact>
        Public Sub Contabilizacao_FilaSemUsuarioEEventoSemMensagem_Recusa()
            Dim ano = Date.Today.Year
            Assert.True(New ContabilizacaoFila(1, Date.Today, Date.Today, Date.MinValue, Nothing, 15, "dados", 3, ano, 1000).EhValido())

            ' The two queues differ only in their last constructor argument: 1000 passes, and 999
            ' is refused with the user message.
            Dim semUsuario As New ContabilizacaoFila(1, Date.Today, Date.Today, Date.MinValue, Nothing, 15, "dados", 3, ano, 999)
            Assert.False(semUsuario.EhValido())
            Assert.Equal("O usuário deve ser informado.", semUsuario.Erros)

            Assert.True(New ContabilizacaoEvento(15, Date.Today, Nothing, "Contabilizado").EhValido())
            Dim semMensagem As New ContabilizacaoEvento(15, Date.Today, Nothing, "")
            Assert.False(semMensagem.EhValido())
            Assert.Equal("A mensagem deve ser informada.", semMensagem.Erros)
        End Sub

        <Fact>
        Public Sub ServidorSMTP_ComAutenticacaoSemSenha_Recusa()
            Assert.True(New ConfiguracaoServidorSMTP("smtp.prefeitura.local", 587, False, "", "", True, "contabil@prefeitura.local", False).EhValido())

            ' With the authentication flag on, a user name without a password is refused. With the
            ' flag off, an empty user and an empty password both pass.
            Dim semSenha As New ConfiguracaoServidorSMTP("smtp.prefeitura.local", 587, True, "contabil", "", True, "contabil@prefeitura.local", False)
            Assert.False(semSenha.EhValido())
            Assert.Equal("Não foi informado a Senha nas configurações do e-mail (Parâmetros do Sistema, aba E-mail).", semSenha.Erros)
        End Sub

        <Fact>
        Public Sub RestosAPagarSaude_ExercicioNaoAnteriorAoDeReferencia_Recusa()
            Assert.True(New RFRestosAPagarSaude(2020, 2019, 0, 0, 0, 0, 0, 0).EhValido())

            ' An exercise equal to the reference year is refused, while one a year earlier passes.
            ' StartsWith checks only the opening of the message.
            Dim mesmoAno As New RFRestosAPagarSaude(2020, 2020, 0, 0, 0, 0, 0, 0)
            Assert.False(mesmoAno.EhValido())
            Assert.StartsWith("Exercício não pode ser maior ou igual que o Exercício de Referênci", mesmoAno.Erros)
        End Sub

    End Class

End Namespace
