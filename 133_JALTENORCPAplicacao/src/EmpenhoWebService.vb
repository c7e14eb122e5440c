' Builds the payload for sending one empenho to a web service. Obter reads the empenho header and
' its items through a DAO, derives each reporting field and returns an EmpenhoWebServiceViewModel.
' ObterJson turns that view model into an all-string EmpenhoJson. The constructor picks the DAO
' factory, so it must run before either call. When fugIntegradoLC reports true, Obter connects an
' integrator for the edital and contract section, fills a one-row container, sends lookup commands
' to "Suprimentos", and disconnects before the convênio fields.
Imports JALTENOR.CP.Dados
Imports JALTENOR.CP.Dominio


Public Class EmpenhoWebService

    'propriedades necessarias
    Private provider As String

    Private factory As IDaoFactory

    Private empenhoWebServiceDAO As IEmpenhoWebServiceDAO


    ''' <summary>
    ''' Same factory choice as the other web service classes: "ado.net" first, replaced by the
    ''' DataProviderMock app setting when the flag is True.
    ''' </summary>
    Public Sub New(Optional ByVal dataProviderMock As Boolean = False)

        provider = "ado.net"
        factory = DaoFactories.GetFactory(provider)

        'inicializando inscricao DAO
        empenhoWebServiceDAO = factory.EmpenhoWebServiceDAO

        If dataProviderMock Then
            provider = System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Reflection.Assembly.GetExecutingAssembly().Location).AppSettings.Settings.Item("DataProviderMock").Value
            factory = DaoFactories.GetFactory(provider)

            'inicializando inscricao DAO
            empenhoWebServiceDAO = factory.EmpenhoWebServiceDAO

        End If

    End Sub

    ''' <summary>
    ''' Every numeric or coded field becomes a string, so the JSON carries text only.
    ''' </summary>
    Public Function ObterJson(ByVal parEmpenhoViewModel As EmpenhoWebServiceViewModel) As EmpenhoJson

        ' The date uses the fixed yyyy-MM-dd pattern and apostrophes are stripped from the
        ' history. The value is padded to 13 integer digits with two decimals, and any comma
        ' produced by the current culture becomes a dot. For example, 1234.5 gives
        ' "0000000001234.50".
        Return New EmpenhoJson With {.categoriaEconomica = parEmpenhoViewModel.CODIGO_CATEGORIA_ECONOMICA.ToString,
                                     .codigoCicCredor = parEmpenhoViewModel.CODIGO_CIC_CREDOR,
                                     .dataEmpenho = parEmpenhoViewModel.DATA_EMPENHO.ToString("yyyy-MM-dd"),
                                     .descricaoHistorico = parEmpenhoViewModel.DESCRICAO_HISTORICO.Replace("'", ""),
                                     .detalhamentoElemento = parEmpenhoViewModel.CODIGO_DETALHAMENTO_ELEMENTO.ToString,
                                     .elemento = parEmpenhoViewModel.CODIGO_ELEMENTO.ToString,
                                     .especificacaoDestinacaoRecurso = parEmpenhoViewModel.ESPECIFICACAO_DESTINACAO_RECURSOS.ToString,
                                     .grupoDestinacaoRecurso = parEmpenhoViewModel.GRUPO_DESTINACAO_RECURSOS.ToString,
                                     .grupoNatureza = parEmpenhoViewModel.CODIGO_GRUPO_NATUREZA.ToString,
                                     .idUso = parEmpenhoViewModel.ID_USO.ToString,
                                     .indicativoPrestacaoContas = parEmpenhoViewModel.INDICATIVO_PRESTACAO_CONTA,
                                     .modalidadeAplicacao = parEmpenhoViewModel.CODIGO_MODALIDADE_APLICACAO.ToString,
                                     .nomeCredor = parEmpenhoViewModel.NOME_CREDOR,
                                     .numeroContratoOuAditivo = parEmpenhoViewModel.NUMERO_CONTRATO_OU_ADITIVO,
                                     .numeroContratoSuperior = parEmpenhoViewModel.NUMERO_CONTRATO_SUPERIOR,
                                     .numeroConvenioOuAditivo = parEmpenhoViewModel.NUMERO_CONVENIO_OU_ADITIVO,
                                     .numeroConvenioSuperior = parEmpenhoViewModel.NUMERO_CONVENIO_SUPERIOR,
                                     .numeroEdital = parEmpenhoViewModel.NUMERO_EDITAL,
                                     .numeroEmpenho = parEmpenhoViewModel.NUMERO_EMPENHO,
                                     .numeroProjetoAtividade = parEmpenhoViewModel.NUMERO_PROJETO_ATIVIDADE.ToString,
                                     .tipoAcao = parEmpenhoViewModel.TIPO_ACAO.ToString,
                                     .tipoEmpenho = parEmpenhoViewModel.TIPO_EMPENHO.ToString,
                                     .tipoPessoaCredor = parEmpenhoViewModel.TIPO_PESSOA_CREDOR.ToString,
                                     .unidadeOrcamentaria = parEmpenhoViewModel.CODIGO_UNIDADE_ORCAMENTARIA.ToString,
                                     .valorEmpenho = parEmpenhoViewModel.VALOR_EMPENHO.ToString("0000000000000.00").Replace(",", ".")}
    End Function

    ''' <summary>
    ''' Header and items are read with the same number, year and gestora key. The empty DTO and list
    ''' created first are replaced by the DAO results.
    ''' </summary>
    Public Function Obter(ByVal nrEmpenho As String, dtAnoEmissao As Integer, cdunidadeGestora As Integer, ByVal parDataBaseMvto As VBLibrary.DAODatabase) As EmpenhoWebServiceViewModel

        Dim vEmpenhoWebService = New EmpenhoWebServiceViewModel

        Dim vEmpenhoWebServiceDTO = New EmpenhoDTO
        vEmpenhoWebServiceDTO = Me.empenhoWebServiceDAO.ObterDadosEmpenho(nrEmpenho, dtAnoEmissao, cdunidadeGestora, parDataBaseMvto)

        Dim vEmpenhoWebServiceItemDTO = New List(Of ItemEmpenhoDTO)
        vEmpenhoWebServiceItemDTO = Me.empenhoWebServiceDAO.ObterDadosItensEmpenho(nrEmpenho, dtAnoEmissao, cdunidadeGestora, parDataBaseMvto)

        ' Joins the organ code padded to two digits with the unit code padded to three. For
        ' example, organ 5 and unit 12 give "05012".
        vEmpenhoWebService.CODIGO_UNIDADE_ORCAMENTARIA = vEmpenhoWebServiceDTO.CODIGO_ORGAO.ToString("00") & vEmpenhoWebServiceDTO.CODIGO_UNIDADE.ToString("000")
        vEmpenhoWebService.NUMERO_EMPENHO = vEmpenhoWebServiceDTO.NUMERO_EMPENHO
        ' The nature code must have at least five dot-separated parts, or the indexing below
        ' throws. For example, "3.3.90.30.01" yields 3, 3, 90, 30 and 01.
        Dim CodigoNatureza() As String = vEmpenhoWebServiceDTO.CODIGO_NATUREZA_DESPESA.Split(".")
        vEmpenhoWebService.CODIGO_CATEGORIA_ECONOMICA = CodigoNatureza(0)
        vEmpenhoWebService.CODIGO_GRUPO_NATUREZA = CodigoNatureza(1)
        vEmpenhoWebService.CODIGO_MODALIDADE_APLICACAO = CodigoNatureza(2)
        vEmpenhoWebService.CODIGO_ELEMENTO = CodigoNatureza(3)
        vEmpenhoWebService.CODIGO_DETALHAMENTO_ELEMENTO = CodigoNatureza(4)
        ' The source code is padded to four digits and cut by position. For example, 123 becomes
        ' "0123", giving ID_USO "0", group "1" and specification "23".
        Dim CodigoFonte As String = vEmpenhoWebServiceDTO.CODIGO_FONTE_RECURSO_TC.ToString("0000")
        vEmpenhoWebService.ID_USO = CodigoFonte.Substring(0, 1)
        vEmpenhoWebService.GRUPO_DESTINACAO_RECURSOS = CodigoFonte.Substring(1, 1)
        vEmpenhoWebService.ESPECIFICACAO_DESTINACAO_RECURSOS = CodigoFonte.Substring(2, 2)
        ' Destination 0 maps to "09" and 9 maps to "02". Any other value is sent as two digits, so
        ' 3 becomes "03".
        If vEmpenhoWebServiceDTO.CODIGO_DESTINO = 0 Then
            vEmpenhoWebService.TIPO_ACAO = "09"
        ElseIf vEmpenhoWebServiceDTO.CODIGO_DESTINO = 9 Then
            vEmpenhoWebService.TIPO_ACAO = "02"
        Else
            vEmpenhoWebService.TIPO_ACAO = vEmpenhoWebServiceDTO.CODIGO_DESTINO.ToString("00")
        End If
        vEmpenhoWebService.NUMERO_PROJETO_ATIVIDADE = vEmpenhoWebServiceDTO.CODIGO_PROJETO_ATIVIDADE
        vEmpenhoWebService.VALOR_EMPENHO = vEmpenhoWebServiceDTO.VALOR_EMPENHADO
        ' Item descriptions are concatenated with no separator, and an empty item list gives an
        ' empty history. The result is cut to 2048 characters.
        vEmpenhoWebService.DESCRICAO_HISTORICO = String.Join("", vEmpenhoWebServiceItemDTO.Select(Function(a) a.DESCRICAO_ITEM))
        If vEmpenhoWebService.DESCRICAO_HISTORICO.Count > 2048 Then
            vEmpenhoWebService.DESCRICAO_HISTORICO = vEmpenhoWebService.DESCRICAO_HISTORICO.Substring(0, 2048)
        End If

        ' Swaps types 2 and 3; every other header type is sent as 1.
        If vEmpenhoWebServiceDTO.CODIGO_TIPO_EMPENHO = 2 Then
            vEmpenhoWebService.TIPO_EMPENHO = 3
        ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_EMPENHO = 3 Then
            vEmpenhoWebService.TIPO_EMPENHO = 2
        Else
            vEmpenhoWebService.TIPO_EMPENHO = 1
        End If
        vEmpenhoWebService.DATA_EMPENHO = vEmpenhoWebServiceDTO.DATA_EMISSAO_EMPENHO

        'verificar se o layout eh de 2022 ou nao
        Dim vCaminhoLC As String
        Dim DirAtos As String = ""
        Dim vintegrador As New SULibrary.clsIntegrador
        Dim vst As New SULibrary.clsContainer
        Dim vDadosIntegrador As New SULibrary.clsContainer

        ' This flag decides whether the edital and contract numbers come from integrator lookups
        ' instead of being assembled locally.
        Dim vLayoutEsfinge2022 = Torravo.CP.modFuncoes.fugIntegradoLC

        If vLayoutEsfinge2022 Then
            vCaminhoLC = ConsultasComunsDAO.funRetornaCaminhoLC
            ' The connection is made only when the returned path is not blank. The container must
            ' be initialized here, because the lookups below write into its single row.
            subConectaIntegradorLC(vCaminhoLC, vintegrador)

            'inicializando container de dados do integrador
            subInicializaContainerDadosIntegrador(vDadosIntegrador)

        End If

        'ove vem vazio quando eh compra sem licitacao
        'preciso retornar linguagem Sem Licitacao se o numero for em branco ou compra sem licitacao
        If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.NUMERO_PROCESSO_COMPRA) Or vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO = 1 Then
            vEmpenhoWebService.NUMERO_EDITAL = "Sem licitação"
        Else
            ' The process year is appended only when positive. For example, process "45" with year
            ' 2023 gives "45/2023".
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA > 0 Then
                DirAtos = vEmpenhoWebServiceDTO.NUMERO_PROCESSO_COMPRA & "/" & vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA
            Else
                DirAtos = vEmpenhoWebServiceDTO.NUMERO_PROCESSO_COMPRA
            End If
            ' Type 15 prefixes the 14-digit CNPJ and "#". A licitação that is not the entity's own
            ' instead prefixes the organ (two digits) and type (three digits), so organ 3 and type
            ' 7 give "03007#45/2023".
            If vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO = 15 Then
                DirAtos = vEmpenhoWebServiceDTO.NUMERO_CNPJ_RESPONSAVEL.ToString("00000000000000") & "#" & DirAtos
            ElseIf vEmpenhoWebServiceDTO.LICITACAO_PROPRIA = False Then
                DirAtos = vEmpenhoWebServiceDTO.CODIGO_ORGAO_RESPONSAVEL.ToString("00") & vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO.ToString("000") & "#" & DirAtos
            End If

            ' This two-branch rule repeats for the contract, convênio and superior fields. Types
            ' up to 4 report "Sem licitação" when the process year is before 2022, or when the
            ' committed value is at most 4000. For example, type 3, year 2023 and value 3500 gives
            ' "Sem licitação"; value 5000 goes on to the edital number.
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA < 2022 And vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 Then
                ''LICITACAO INEXIGIBILIDADE
                vEmpenhoWebService.NUMERO_EDITAL = "Sem licitação"
            ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 And vEmpenhoWebServiceDTO.VALOR_EMPENHADO <= 4000 Then
                ''LICITACAO COM DISPENSA E VALOR MENOR QUE 4000
                vEmpenhoWebService.NUMERO_EDITAL = "Sem licitação"
            Else
                If vLayoutEsfinge2022 = False Then
                    ' Without the integrator, the assembled process text is sent, cut to 31
                    ' characters.
                    vEmpenhoWebService.NUMERO_EDITAL = If(DirAtos.count > 31, DirAtos.Substring(0, 31), DirAtos)
                Else
                    ' The command and keys are written into the container's only row. The lookup
                    ' result arrives in vst, and an empty result falls back to the assembled text
                    ' cut to 31 characters.
                    vDadosIntegrador.FieldByName("Comando").AsString = "LCRetornaNumeroEditalEsfinge"
                    vDadosIntegrador.FieldByName("ANO_PROCESSO").AsString = vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA
                    vDadosIntegrador.FieldByName("NUMERO_PROCESSO").AsString = vEmpenhoWebServiceDTO.NUMERO_PROCESSO_COMPRA
                    vintegrador.Executa2("Suprimentos", vDadosIntegrador, vst)
                    If vst.EOF = False Then
                        vEmpenhoWebService.NUMERO_EDITAL = vst.FieldByName("NUMERO_EDITAL_ESFINGE").AsString
                    Else
                        vEmpenhoWebService.NUMERO_EDITAL = If(DirAtos.count > 31, DirAtos.Substring(0, 31), DirAtos)
                    End If
                End If
            End If
        End If

        'o numero do contrato vem em branco
        'preciso retornar linguagem Sem Contrato se vir em branco ou for compra sem licitacao
        If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.NUMERO_CONTRATO) Then
            ' A blank contract number is reported as no contract, whatever the licitação data.
            vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = "Sem Contrato"
        Else
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA < 2022 And vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 Then
                ''LICITACAO INEXIGIBILIDADE
                vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = "Sem Contrato"
            ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 And vEmpenhoWebServiceDTO.VALOR_EMPENHADO <= 4000 Then
                ''LICITACAO COM DISPENSA E VALOR MENOR QUE 4000
                vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = "Sem Contrato"
            Else
                If vLayoutEsfinge2022 = False Then
                    ' The contract number gets "/year" when the year is positive, then "/superior"
                    ' when one exists, and is cut to 16 characters. For example, "12", 2023 and
                    ' "7" give "12/2023/7".
                    vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = vEmpenhoWebServiceDTO.NUMERO_CONTRATO
                    If vEmpenhoWebServiceDTO.DATA_ANO_CONTRATO > 0 Then
                        vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO &= "/" & vEmpenhoWebServiceDTO.DATA_ANO_CONTRATO
                    End If
                    If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.NUMERO_CONTRATO_SUPERIOR) = False Then
                        vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO &= "/" & vEmpenhoWebServiceDTO.NUMERO_CONTRATO_SUPERIOR
                    End If
                    If vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO.Count > 16 Then
                        vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO.Substring(0, 16)
                    End If
                Else
                    ' Overwrites the same container row used for the edital lookup. The amendment
                    ' number is fixed at 0.
                    vDadosIntegrador.FieldByName("Comando").AsString = "LCRetornaNumeroContratoEsfinge"
                    vDadosIntegrador.FieldByName("UG_CONTRATO").AsString = cdunidadeGestora
                    vDadosIntegrador.FieldByName("ANO_CONTRATO").AsString = vEmpenhoWebServiceDTO.DATA_ANO_CONTRATO
                    vDadosIntegrador.FieldByName("NUMERO_CONTRATO").AsString = vEmpenhoWebServiceDTO.NUMERO_CONTRATO
                    vDadosIntegrador.FieldByName("NUMERO_TERMO_ADITIVO").AsString = 0
                    vintegrador.Executa2("Suprimentos", vDadosIntegrador, vst)
                    If vst.EOF = False Then
                        vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = vst.FieldByName("NUMERO_CONTRATO_ESFINGEO").AsString

                    Else
                        ' With no lookup result, the contract field takes the edital process text
                        ' built above, cut to 31 characters.
                        vEmpenhoWebService.NUMERO_CONTRATO_OU_ADITIVO = If(DirAtos.count > 31, DirAtos.Substring(0, 31), DirAtos)

                    End If
                End If
            End If
        End If

        If vLayoutEsfinge2022 Then
            ' Disconnects only when a connection may have been opened. The remaining fields need
            ' no integrator.
            subDesconectaIntegradorLC(vintegrador)
        End If

        If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.CODIGO_CONVENIO) Then
            vEmpenhoWebService.NUMERO_CONVENIO_OU_ADITIVO = "Sem Convênio"
        Else
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA < 2022 And vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 Then
                ''LICITACAO INEXIGIBILIDADE
                vEmpenhoWebService.NUMERO_CONVENIO_OU_ADITIVO = "Sem Convênio"
            ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 And vEmpenhoWebServiceDTO.VALOR_EMPENHADO <= 4000 Then
                ''LICITACAO COM DISPENSA E VALOR MENOR QUE 4000
                vEmpenhoWebService.NUMERO_CONVENIO_OU_ADITIVO = "Sem Convênio"
            Else
                ' A convênio code that passes the licitação rule is sent as is, cut to 16
                ' characters.
                vEmpenhoWebService.NUMERO_CONVENIO_OU_ADITIVO = If(vEmpenhoWebServiceDTO.CODIGO_CONVENIO.Count > 16, vEmpenhoWebServiceDTO.CODIGO_CONVENIO.Substring(0, 16), vEmpenhoWebServiceDTO.CODIGO_CONVENIO)
            End If
        End If

        ' Supplier types 6 and 7 map to 3 and 4; other types pass through unchanged.
        If vEmpenhoWebServiceDTO.ID_TIPO_FORNECEDOR = 6 Then
            vEmpenhoWebService.TIPO_PESSOA_CREDOR = 3
        ElseIf vEmpenhoWebServiceDTO.ID_TIPO_FORNECEDOR = 7 Then
            vEmpenhoWebService.TIPO_PESSOA_CREDOR = 4
        Else
            vEmpenhoWebService.TIPO_PESSOA_CREDOR = vEmpenhoWebServiceDTO.ID_TIPO_FORNECEDOR
        End If
        If vEmpenhoWebServiceDTO.ID_TIPO_FORNECEDOR = 6 Or vEmpenhoWebServiceDTO.ID_TIPO_FORNECEDOR = 7 Then
            ' For types 6 and 7 the state registration is the credor id. It is cut to 14
            ' characters when longer, otherwise left-padded with zeros. For example, "12345"
            ' becomes "00000000012345".
            If vEmpenhoWebServiceDTO.NUMERO_INSCRICAO_ESTADUAL.Count > 14 Then
                vEmpenhoWebService.CODIGO_CIC_CREDOR = vEmpenhoWebServiceDTO.NUMERO_INSCRICAO_ESTADUAL.Substring(0, 14)
            Else
                vEmpenhoWebService.CODIGO_CIC_CREDOR = Strings.Right("00000000000000" & vEmpenhoWebServiceDTO.NUMERO_INSCRICAO_ESTADUAL, 14)
            End If
        Else
            ' Strings.Right keeps the last 14 characters after zero padding, so a shorter CPF is
            ' padded and a longer value keeps its tail.
            vEmpenhoWebService.CODIGO_CIC_CREDOR = Strings.Right("00000000000000" & vEmpenhoWebServiceDTO.NUMERO_CGC_CPF, 14)
        End If

        ' The supplier name is cut to 100 characters.
        vEmpenhoWebService.NOME_CREDOR = If(vEmpenhoWebServiceDTO.NOME_FONECEDOR.Count > 100, vEmpenhoWebServiceDTO.NOME_FONECEDOR.Substring(0, 100), vEmpenhoWebServiceDTO.NOME_FONECEDOR)
        ' "S" is set only when the category is not 1 and the element is 41, 42, 43 or 48. For
        ' example, category 2 with element 30 gives "N".
        If vEmpenhoWebServiceDTO.CODIGO_CATEGORIA_EMPENHO <> 1 Then
            If vEmpenhoWebService.CODIGO_ELEMENTO = 41 Or vEmpenhoWebService.CODIGO_ELEMENTO = 42 Or vEmpenhoWebService.CODIGO_ELEMENTO = 43 Or vEmpenhoWebService.CODIGO_ELEMENTO = 48 Then
                vEmpenhoWebService.INDICATIVO_PRESTACAO_CONTA = "S"
            Else
                vEmpenhoWebService.INDICATIVO_PRESTACAO_CONTA = "N"
            End If
        Else
            vEmpenhoWebService.INDICATIVO_PRESTACAO_CONTA = "N"
        End If

        If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.NUMERO_CONTRATO_SUPERIOR) Then
            vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR = "Sem Contrato"
        Else
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA < 2022 And vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 Then
                ''LICITACAO INEXIGIBILIDADE
                vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR = "Sem Contrato"
            ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 And vEmpenhoWebServiceDTO.VALOR_EMPENHADO <= 4000 Then
                ''LICITACAO COM DISPENSA E VALOR MENOR QUE 4000
                vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR = "Sem Contrato"
            Else
                ' This value is built from the empenho's own contract number and contract year.
                ' For example, "12" and 2023 give "12/2023", cut to 16 characters.
                vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR = vEmpenhoWebServiceDTO.NUMERO_CONTRATO & "/" & vEmpenhoWebServiceDTO.DATA_ANO_CONTRATO
                If vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR.Count > 16 Then
                    vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR = vEmpenhoWebService.NUMERO_CONTRATO_SUPERIOR.Substring(0, 16)
                End If
            End If
        End If

        If String.IsNullOrWhiteSpace(vEmpenhoWebServiceDTO.NUMERO_CONVENIO_SUPERIOR) Then
            vEmpenhoWebService.NUMERO_CONVENIO_SUPERIOR = "Sem Convênio"
        Else
            If vEmpenhoWebServiceDTO.DATA_ANO_PROCESSO_COMPRA < 2022 And vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 Then
                ''LICITACAO INEXIGIBILIDADE
                vEmpenhoWebService.NUMERO_CONVENIO_SUPERIOR = "Sem Convênio"
            ElseIf vEmpenhoWebServiceDTO.CODIGO_TIPO_LICITACAO <= 4 And vEmpenhoWebServiceDTO.VALOR_EMPENHADO <= 4000 Then
                ''LICITACAO COM DISPENSA E VALOR MENOR QUE 4000
                vEmpenhoWebService.NUMERO_CONVENIO_SUPERIOR = "Sem Convênio"
            Else
                ' A superior convênio that passes the licitação rule is sent as is, cut to 16
                ' characters.
                vEmpenhoWebService.NUMERO_CONVENIO_SUPERIOR = If(vEmpenhoWebServiceDTO.NUMERO_CONVENIO_SUPERIOR.Count > 16, vEmpenhoWebServiceDTO.NUMERO_CONVENIO_SUPERIOR.Substring(0, 16), vEmpenhoWebServiceDTO.NUMERO_CONVENIO_SUPERIOR)
            End If
        End If

        Return vEmpenhoWebService

    End Function

    ''' <summary>
    ''' With a blank path, nothing is registered or connected. Otherwise the "Suprimentos" service
    ''' type is registered, then connected using LCCETIL.INI from that folder.
    ''' </summary>
    Private Sub subConectaIntegradorLC(ByVal parCaminhoLC As String, ByVal parintegrador As SULibrary.clsIntegrador)

        If String.IsNullOrWhiteSpace(parCaminhoLC) = False Then
            parintegrador.Registra(Of TorravoSuprimentos.SuprimentosServico)()
            parintegrador.Conecta("Suprimentos", System.IO.Path.Combine(parCaminhoLC, "LCCETIL.INI"), True)
        End If

    End Sub
    ''' <summary>
    ''' Defines the fields for both lookups; all are integer except Comando. Insert adds the single
    ''' row that Obter later fills through FieldByName, so it must run before those assignments.
    ''' </summary>
    Private Sub subInicializaContainerDadosIntegrador(ByVal parDadosIntegrador As SULibrary.clsContainer)

        parDadosIntegrador.AddField("Comando", SULibrary.enuContainerDataType.dtString)
        parDadosIntegrador.AddField("ANO_PROCESSO", SULibrary.enuContainerDataType.dtInteger)
        parDadosIntegrador.AddField("NUMERO_PROCESSO", SULibrary.enuContainerDataType.dtInteger)

        parDadosIntegrador.AddField("UG_CONTRATO", SULibrary.enuContainerDataType.dtInteger)
        parDadosIntegrador.AddField("ANO_CONTRATO", SULibrary.enuContainerDataType.dtInteger)
        parDadosIntegrador.AddField("NUMERO_CONTRATO", SULibrary.enuContainerDataType.dtInteger)
        parDadosIntegrador.AddField("NUMERO_TERMO_ADITIVO", SULibrary.enuContainerDataType.dtInteger)

        parDadosIntegrador.Insert()

    End Sub

    ''' <summary>
    ''' Ends the connection opened by subConectaIntegradorLC; Obter calls it once, after both
    ''' lookups.
    ''' </summary>
    Private Sub subDesconectaIntegradorLC(ByVal parIntegrador As SULibrary.clsIntegrador)
        parIntegrador.Desconecta()
    End Sub

End Class
