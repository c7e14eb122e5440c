' Validates the REINF domain entities in memory: the digital certificate and its backup, the
' taxpayer, the service invoice, the legal process and the process-taxpayer link. Each test fills
' the fields a rule reads, calls EhValido, and compares the Boolean result and the Erros text.
' When several rules fail, their messages are joined by Environment.NewLine in rule order. The
' Nota factory supplies an invoice with everything but its RPS or invoice document data, which the
' invoice tests then add or break.
Imports GARMETIX.Financeira.REINF.Dominio
Imports Xunit

Namespace Testes.FinanceiraREINFDominio

    Public Class FinanceiraREINFDominioTestes

        ''' <summary>
        ''' The file is required only for A1, and A3 passes without it. The inscription is checked
        ''' as a CNPJ or a CPF according to its type. For example, 11222333000181 passes as a CNPJ,
        ''' while 11222333000182, which differs only in its last digit, is refused.
        ''' </summary>
        <Theory>
        <InlineData(TipoCertificadoDigital.A1, True, TipoInscricaoOutorgado.E_CNPJ, 11222333000181.0, "")>
        <InlineData(TipoCertificadoDigital.A3, False, TipoInscricaoOutorgado.E_CPF, 52998224725.0, "")>
        <InlineData(TipoCertificadoDigital.A1, False, TipoInscricaoOutorgado.NaoInformado, 0.0, "O 'Arquivo' não foi importado.")>
        <InlineData(TipoCertificadoDigital.A3, False, TipoInscricaoOutorgado.E_CNPJ, 11222333000182.0, "O 'CNPJ' do outorgado não é válido.")>
        <InlineData(TipoCertificadoDigital.A3, False, TipoInscricaoOutorgado.E_CPF, 52998224726.0, "O 'CPF' do outorgado não é válido.")>
        Public Sub CertificadoDigital_ArquivoSoParaA1_EInscricaoDoOutorgado(tipo As TipoCertificadoDigital, comArquivo As Boolean,
                                                                           tipoInscricao As TipoInscricaoOutorgado, inscricao As Double, mensagem As String)
            Dim certificado As New CertificadoDigital With {.CdUnidadeGestora = 1, .ArquivoTipo = tipo, .ArquivoHash = "ab12", .ArquivoSenha = "segredo",
                                                            .OutorgadoTipoInscricao = tipoInscricao, .OutorgadoCargo = "Prefeito", .OutorgadoInscricao = inscricao}
            ' Arquivo is set only when the case asks for it. Its absence is what the "not
            ' imported" message reports for A1.
            If comArquivo Then certificado.Arquivo = New Byte() {1, 2, 3}
            Assert.Equal(mensagem = "", certificado.EhValido())
            Assert.Equal(mensagem, certificado.Erros)
        End Sub

        <Fact>
        Public Sub CertificadoDigital_SenhaLongaRecusadaMesmoEmA3()
            ' The password has 21 characters, one more than the 20 in the message. Using A3 shows
            ' that the length check applies whatever the certificate type.
            Dim certificado As New CertificadoDigital With {.ArquivoTipo = TipoCertificadoDigital.A3, .ArquivoSenha = New String("x"c, 21)}
            Assert.False(certificado.EhValido())
            Assert.Equal("A 'Senha' do arquivo excedeu o máximo de caracteres(20).", certificado.Erros)
        End Sub

        <Fact>
        Public Sub CertificadoDigitalBackup_SemId_Recusa()
            Assert.True(New CertificadoDigitalBackup With {.Id = 3, .XML = "<certificado/>", .NomeTabela = "CERTIFICADO_DIGITAL"}.EhValido())

            ' Both Id and NomeTabela are unset, yet the only error concerns the ID.
            Dim semId As New CertificadoDigitalBackup With {.XML = "<certificado/>"}
            Assert.False(semId.EhValido())
            Assert.Equal("O ID é obrigatório.", semId.Erros)
        End Sub

        <Theory>
        <InlineData(True, 11222333000181.0, "")>
        <InlineData(False, 11222333000181.0, "A data de vigência deve ser informada")>
        <InlineData(True, 11222333000182.0, "não é um CNPJ válido")>
        Public Sub ContribuinteReinf_VigenciaECnpj(comVigencia As Boolean, cnpj As Double, mensagem As String)
            ' Every row sets CodigoUnidadeGestora to 0, and the valid row shows that 0 is
            ' accepted.
            Dim contribuinte As New ContribuinteReinf With {.CodigoUnidadeGestora = 0, .NumeroCNPJ = cnpj,
                                                            .CodigoObrigatoriedadeECD = CodigoObrigatoriedadeECD.Obrigada,
                                                            .CodigoSituacao = SituacaoContribuinteReinf.SituacaoNormal}
            If comVigencia Then contribuinte.DataVigenciaContribuinte = #1/1/2024#
            Assert.Equal(mensagem = "", contribuinte.EhValido())
            ' Contains is used instead of Equal because the CNPJ message is only a fragment of the
            ' full error, and an empty expected message is contained in any text.
            Assert.Contains(mensagem, contribuinte.Erros)
        End Sub

        <Fact>
        Public Sub ContribuinteReinf_ObrigatoriedadeEcdForaDoEnum_Recusa()
            ' A raw 5 is cast into the enum, and the test expects the ECD message, so the rule
            ' checks the value itself rather than only that one was assigned.
            Dim contribuinte As New ContribuinteReinf With {.DataVigenciaContribuinte = #1/1/2024#, .NumeroCNPJ = 11222333000181.0,
                                                            .CodigoObrigatoriedadeECD = CType(5, CodigoObrigatoriedadeECD)}
            Assert.False(contribuinte.EhValido())
            Assert.Equal("A obrigatóriedade do ECD deve ser informada", contribuinte.Erros)
        End Sub

        Private Shared Function Nota() As NotaFiscalServico
            ' Every field except the document data is set, so validity depends only on the RPS or
            ' invoice fields the tests add.
            Return New NotaFiscalServico With {.CD_UNIDADE_GESTORA = 1, .CD_FORNECEDOR = 20, .VL_BASE_CALCULO = 1000D, .VL_BRUTO = 1000D,
                                               .CD_TIPO_SERVICO = "100000001", .DT_COMPETENCIA = #3/1/2024#, .DS_SERVICO = "Limpeza"}
        End Function

        <Fact>
        Public Sub NotaFiscalServico_BastaRpsOuNotaFiscal()
            Dim porNota = Nota()
            ' The invoice number, series and issue date on their own are enough, without any RPS
            ' data.
            porNota.NR_NFSE = "1234" : porNota.SERIE_NFSE = "A" : porNota.DT_EMISSAO_NFSE = #3/5/2024#
            Assert.True(porNota.EhValido(), porNota.Erros)

            Dim porRps = Nota()
            porRps.NR_RPS = 55 : porRps.SERIE_RPS = "1" : porRps.DT_EMISSAO_RPS = #3/5/2024#
            Assert.True(porRps.EhValido(), porRps.Erros)
        End Sub

        <Fact>
        Public Sub NotaFiscalServico_NotaZeroSemRps_Recusa()
            Dim semDocumento = Nota()
            ' An invoice number of "0" counts as absent, so neither path is complete. Three
            ' messages come back in order: the either-or rule, then the RPS number, then the
            ' invoice number.
            semDocumento.NR_NFSE = "0"
            Assert.False(semDocumento.EhValido())
            Assert.Equal(String.Join(Environment.NewLine, "Deve ser informado os dados de RPS ou Nota Fiscal.", "O Número do RPS deve ser informado.",
                                     "O Número da Nota Fiscal deve ser informado."), semDocumento.Erros)
        End Sub

        <Fact>
        Public Sub NotaFiscalServico_NotaSemSerieNemData_Recusa()
            Dim semSerie = Nota()
            ' This case has a real invoice number but no series or date, plus a zero gross value,
            ' and yields the three messages in that order.
            semSerie.NR_NFSE = "1234"
            semSerie.VL_BRUTO = 0D
            Assert.False(semSerie.EhValido())
            Assert.Equal(String.Join(Environment.NewLine, "O Número de Série da Nota Fiscal deve ser informado.", "A Data de Emissão da Nota Fiscal deve ser informado.",
                                     "O Valor Bruto deve ser informado."), semSerie.Erros)
        End Sub

        ''' <summary>
        ''' The number must be digits only and at most 21 characters long. The 20-digit row passes,
        ''' the 22-digit row fails on length, and type 3 fails because only 1 or 2 are allowed.
        ''' </summary>
        <Theory>
        <InlineData("00012345678901234567", 1, "")>
        <InlineData("12A45", 1, "O número do processo não é permitido inserir caracteres alfabéticos, somente numéricos.")>
        <InlineData("0001234567890123456789", 1, "O número do processo pode ter no máximo 21 caracteres.")>
        <InlineData("123", 3, "O código do tipo do processo deve ser 1 ou 2")>
        Public Sub ProcessoReinf_NumeroETipo(numero As String, tipo As Integer, mensagem As String)
            Dim processo As New ProcessoReinf With {.NrProcesso = numero, .TipoProcesso = tipo, .IdAutoria = 2, .cdCredor = 7}
            Assert.Equal(mensagem = "", processo.EhValido())
            Assert.Equal(mensagem, processo.Erros)
        End Sub

        <Fact>
        Public Sub ProcessoReinf_DataFinalAntesDoCadastro_Recusa()
            ' The final date is one day before the registration date.
            Dim processo As New ProcessoReinf With {.NrProcesso = "123", .TipoProcesso = 1, .IdAutoria = 1,
                                                    .DataCadastro = #3/10/2024#, .DataCadastroFinal = #3/9/2024#}
            Assert.False(processo.EhValido())
            Assert.Equal("A data de cadastro final deve ser maior ou igual a data de cadastro.", processo.Erros)
        End Sub

        <Fact>
        Public Sub ProcessoReinfContribuinte_SemProcesso_Recusa()
            ' A link with IdProcesso, CodigoCredor and the unit set is valid. Dropping IdProcesso
            ' and the unit leaves only the process message, so the unit is not checked.
            Assert.True(New ProcessoReinfContribuinte With {.IdProcesso = 4, .CodigoCredor = 7, .CodigoUnidadeGestoraCredor = 1}.EhValido())

            Dim semProcesso As New ProcessoReinfContribuinte With {.CodigoCredor = 7}
            Assert.False(semProcesso.EhValido())
            Assert.Equal("O processo deve ser informado.", semProcesso.Erros)
        End Sub

    End Class

End Namespace
