' Fills a Febraban CNAB 240 salary-payment remittance from payroll containers, writing into the
' remittance passed to the constructor and reached through Remessa. The constructor hands that
' remittance to the base class and loads the company row. SetarPropriedades copies the user's
' selection (calculation, dates, convenio, debit account) into fields that the header and segment
' methods read later, so it has to run before them. The two header methods fill the file and batch
' headers. For each payee, PreencherRegistroDetalheSegmentoA appends a segment A, and
' PreencherRegistroDetalheSegmentoB then appends a segment B tied to the last segment A added.
Imports GARMETIX.Febraban.Segmentos.Remessa
Imports GARMETIX.Febraban.Enums


Friend Class clsCNAB240BLL

    Inherits clsCNAB240Class
    Implements clsCNAB240
    ''' <summary>
    ''' Receives the ByRef error flag set by the company and agency lookups.
    ''' </summary>
    Dim locErro As Boolean = False
    Dim locsql As String = ""
    Dim locFilial As Short
    Dim locBanco As Short
    Dim LimpaString As String = ""
    Dim locNomeArquivo As String = ""
    Dim locQtdeRegistro As Short
    Dim locValorRegistroLote As Integer
    Dim locValorRegistros As Double
    Dim locTpCalculo As Short
    Dim locNmTpCalculo As String
    Dim LocDtMovimento As Date
    Dim LocSqCalculo As String = ""
    Dim locDataPagamentoDe As Date
    Dim locDataPagamentoAte As Date
    Dim locCdBanco As Short
    Dim locnmBanco As String = ""
    Dim locCdAgencia As Short
    Dim locDigitoAgencia As String = ""
    ''' <summary>
    ''' Backing fields for the lazily created collaborators and containers; each stays Nothing until
    ''' its property is first read.
    ''' </summary>
    Private m_glfCNAB240BradescoDAL As clsCNAB240DAL
    Private m_glfEnderecoPessoaBLL As clsEnderecoPessoaBLL
    Private m_glfPosicaoEnderecoBLL As clsPosicaoEnderecoBLL
    Private m_glfEmpresaBLL As clsEmpresaBLL
    Private m_glfFilialBLL As clsFilialBLL
    Private m_glfAgenciaBLL As clsAgenciaBLL
    Private m_cntEmpresa As SULibrary.clsContainer
    Private m_cntFilial As SULibrary.clsContainer
    Private m_CntAgencia As SULibrary.clsContainer
    Private m_cntMunicipio As SULibrary.clsContainer
    Dim locSqlCadastro As String = ""
    Dim locCdConvenio As String = ""
    Dim locnrSequencia As String = ""
    Dim locDtCredito As Date
    Dim locCreditoBloqueado As Boolean
    Dim locIgnoraBloqueado As Boolean
    Dim locEmissaoBloqueio As Short
    Dim locInLiquido As Short
    Dim LoccdMatricula As Integer
    Dim locSqcontrato As Short
    Dim TpConta As Short
    Dim loccdBeneficiario As Short
    Dim locDtPagamento As Date
    Dim proximoliquido As Boolean
    Dim locTpPensao As Short
    Dim locchave As String = ""
    Dim locAtualiza As Boolean
    Dim locAtualizaBloq As Boolean
    Dim LocContaLote As Short
    Dim locQtdeRegistroLote As Short
    Dim locNrAgenciadebito As Integer = 0
    Dim locNrContaDebito As Integer = 0
    Dim locDigitoConta As String = "", locDigitoAgenciaConta As String = ""

    ''' <summary>
    ''' Creates the data-access object on first read and reuses it afterwards; assigning Nothing
    ''' makes the next read build a new one. Every property below follows the same pattern.
    ''' </summary>
    Private Property glfCNAB240BradescoDAL As clsCNAB240DAL
        Get
            If m_glfCNAB240BradescoDAL Is Nothing Then
                m_glfCNAB240BradescoDAL = New clsCNAB240DAL
            End If
            Return m_glfCNAB240BradescoDAL
        End Get
        Set(value As clsCNAB240DAL)
            m_glfCNAB240BradescoDAL = value
        End Set
    End Property
    Private Property glfEnderecoPessoaBLL As clsEnderecoPessoaBLL
        Get
            If m_glfEnderecoPessoaBLL Is Nothing Then
                m_glfEnderecoPessoaBLL = New clsEnderecoPessoaBLL
            End If
            Return m_glfEnderecoPessoaBLL
        End Get
        Set(value As clsEnderecoPessoaBLL)
            m_glfEnderecoPessoaBLL = value
        End Set
    End Property
    Private Property glfPosicaoEnderecoBLL As clsPosicaoEnderecoBLL
        Get
            If m_glfPosicaoEnderecoBLL Is Nothing Then
                m_glfPosicaoEnderecoBLL = New clsPosicaoEnderecoBLL
            End If
            Return m_glfPosicaoEnderecoBLL
        End Get
        Set(value As clsPosicaoEnderecoBLL)
            m_glfPosicaoEnderecoBLL = value
        End Set
    End Property
    Private Property glfEmpresaBLL As clsEmpresaBLL
        Get
            If m_glfEmpresaBLL Is Nothing Then
                m_glfEmpresaBLL = New clsEmpresaBLL
            End If
            Return m_glfEmpresaBLL
        End Get
        Set(value As clsEmpresaBLL)
            m_glfEmpresaBLL = value
        End Set
    End Property
    Private Property glfFilialBLL As clsFilialBLL
        Get
            If m_glfFilialBLL Is Nothing Then
                m_glfFilialBLL = New clsFilialBLL
            End If
            Return m_glfFilialBLL
        End Get
        Set(value As clsFilialBLL)
            m_glfFilialBLL = value
        End Set
    End Property
    Private Property glfAgenciaBLL As clsAgenciaBLL
        Get
            If m_glfAgenciaBLL Is Nothing Then
                m_glfAgenciaBLL = New clsAgenciaBLL
            End If
            Return m_glfAgenciaBLL
        End Get
        Set(value As clsAgenciaBLL)
            m_glfAgenciaBLL = value
        End Set
    End Property
    Private Property cntEmpresa As SULibrary.clsContainer
        Get
            If m_cntEmpresa Is Nothing Then
                m_cntEmpresa = New SULibrary.clsContainer
            End If
            Return m_cntEmpresa
        End Get
        Set(value As SULibrary.clsContainer)
            m_cntEmpresa = value
        End Set
    End Property
    Private Property cntFilial As SULibrary.clsContainer
        Get
            If m_cntFilial Is Nothing Then
                m_cntFilial = New SULibrary.clsContainer
            End If
            Return m_cntFilial
        End Get
        Set(value As SULibrary.clsContainer)
            m_cntFilial = value
        End Set
    End Property
    Private Property CntAgencia As SULibrary.clsContainer
        Get
            If m_CntAgencia Is Nothing Then
                m_CntAgencia = New SULibrary.clsContainer
            End If
            Return m_CntAgencia
        End Get
        Set(value As SULibrary.clsContainer)
            m_CntAgencia = value
        End Set
    End Property
    Private Property cntMunicipio As SULibrary.clsContainer
        Get
            If m_cntMunicipio Is Nothing Then
                m_cntMunicipio = New SULibrary.clsContainer
            End If
            Return m_cntMunicipio
        End Get
        Set(value As SULibrary.clsContainer)
            m_cntMunicipio = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the selection container into fields that the header and segment methods read, so this
    ''' must run before them. Values read as text and converted with Val keep only the leading
    ''' number, so '12a' becomes 12 and a blank becomes 0.
    ''' </summary>
    Public Sub SetarPropriedades(parSelecao As SULibrary.clsContainer) Implements clsCNAB240.SetarPropriedades
        locTpCalculo = Val(parSelecao.get_FieldByName("TpCalculo").AsString)
        locNmTpCalculo = parSelecao.get_FieldByName("NmTpCalculo").AsString
        ' Removes the ordinal sign from the description, which is later embedded in the batch
        ' header text.
        locNmTpCalculo = locNmTpCalculo.Replace("º", String.Empty)
        If locNmTpCalculo.Length > 24 Then locNmTpCalculo = locNmTpCalculo.Substring(0, 23)
        LocDtMovimento = parSelecao.get_FieldByName("DtMovimento").AsDate
        LocSqCalculo = parSelecao.get_FieldByName("SqCalculo").AsString
        locDataPagamentoDe = parSelecao.get_FieldByName("DataPagamentoDe").AsDate
        locDataPagamentoAte = parSelecao.get_FieldByName("DataPagamentoAte").AsDate
        locCdBanco = parSelecao.get_FieldByName("NrBanco").AsInteger
        locCdAgencia = parSelecao.get_FieldByName("NrAgencia").AsInteger
        locnmBanco = parSelecao.get_FieldByName("NmBanco").AsString
        locCdConvenio = parSelecao.get_FieldByName("NrConvenio").AsString
        locnrSequencia = parSelecao.get_FieldByName("NrSequencia").AsString
        locnmBanco = parSelecao.get_FieldByName("NmBanco").AsString
        ' DataCredito is written as the payment date in segment A and as the due date in segment
        ' B.
        locDtCredito = parSelecao.get_FieldByName("DataCredito").AsDate
        locCreditoBloqueado = parSelecao.get_FieldByName("CreditoBloqueado").AsBoolean
        locIgnoraBloqueado = parSelecao.get_FieldByName("IgnoraBloqueado").AsBoolean
        locEmissaoBloqueio = parSelecao.get_FieldByName("EmissaoBloqueio").AsInteger
        locAtualizaBloq = parSelecao.get_FieldByName("AtualizaBloq").AsBoolean
        locAtualiza = parSelecao.get_FieldByName("Atualiza").AsBoolean
        locNomeArquivo = parSelecao.get_FieldByName("NomeArquivo").AsString
        ' Debit agency and account numbers are typed text converted with Val; their check digits
        ' are kept as strings exactly as entered.
        locNrAgenciadebito = Val(parSelecao.get_FieldByName("txtNrAgenciadebito").AsString)
        locDigitoAgencia = parSelecao.get_FieldByName("txtDigitoAgencia").AsString
        locNrContaDebito = Val(parSelecao.get_FieldByName("txtNrContaDebito").AsString)
        locDigitoConta = parSelecao.get_FieldByName("txtDigitoConta").AsString
        locDigitoAgenciaConta = parSelecao.get_FieldByName("txtDigitoAgenciaConta").AsString
    End Sub
    ''' <summary>
    ''' Fills the file-level company identification from the company row loaded in the constructor
    ''' and from the debit account stored by SetarPropriedades.
    ''' </summary>
    Public Sub PreencherRegistroHeaderArquivo(pDados As SULibrary.clsContainer) Implements clsCNAB240.PreencherRegistroHeaderArquivo
        Remessa.Empresa.Inscricao.Tipo = TipoInscricao.CgcCnpj
        ' The registration number is read as currency and converted with Val into a plain number
        ' for the CNPJ field.
        Remessa.Empresa.Inscricao.Numero = Val(cntEmpresa.get_FieldByName("NrInscricao").AsCurrency)
        Remessa.Empresa.Convenio = Trim(locCdConvenio)
        Remessa.Empresa.ContaCorrente.Agencia.Codigo = locNrAgenciadebito
        Remessa.Empresa.ContaCorrente.Agencia.DigitoVerificador = locDigitoAgencia
        Remessa.Empresa.ContaCorrente.Conta.Numero = locNrContaDebito
        Remessa.Empresa.ContaCorrente.Conta.DigitoVerificador = locDigitoConta
        Remessa.Empresa.ContaCorrente.DigitoVerificadorAgenciaConta = locDigitoAgenciaConta
        ' The name is uppercased, stripped of accents, passed through LimpaDados mode 1 and
        ' trimmed; the same chain is applied to every free text written to the remittance.
        Dim nmEmpresa = UCase(funTiraAcentuacao(cntEmpresa.get_FieldByName("naEmpresa").AsString))
        nmEmpresa = Trim(LimpaDados(nmEmpresa, 1))
        Remessa.Empresa.Nome = nmEmpresa
    End Sub
    ''' <summary>
    ''' Loads the company container once per instance. A failed load sets locErro and stores
    ''' Nothing, so the next read of cntEmpresa yields a new, unloaded container.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        cntEmpresa = glfEmpresaBLL.ObtemEmpresa(locErro)
    End Sub
    Public Sub Inicializa()
    End Sub
    ''' <summary>
    ''' Marks the batch as a salary payment credited to current accounts and debited from the
    ''' company's account, and copies the branch address when one is found.
    ''' </summary>
    Public Sub PreencherRegistroHeaderLote(pDados As SULibrary.clsContainer) Implements clsCNAB240.PreencherRegistroHeaderLote
        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.Header.Servico.TipoDoServico = TipoServico.PagamentoSalarios
        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.Header.Servico.FormaLancamento = FormaLancamento.CreditoEmContaCorrente_Salario
        ' With description 'Mensal' and SqCalculo '3', this gives 'Mensal Sq3 Ref' followed by the
        ' movement month in MM/yyyy form.
        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.Header.Informacao1 = String.Format("{0} Sq{1} Ref{2}", locNmTpCalculo, LocSqCalculo, LocDtMovimento.ToString("MM/yyyy"))
        Dim endfilial = glfCNAB240BradescoDAL.ObtemEndFilial()
        ' ObtemEndFilial returns Nothing both when the query fails and when it finds no row; in
        ' either case the company address is left unset.
        If endfilial IsNot Nothing AndAlso Not (endfilial.EOF) Then
            Remessa.EnderecoEmpresa.Logradouro = endfilial.get_FieldByName("DsEndereco").AsString
            Remessa.EnderecoEmpresa.Numero = Val(endfilial.get_FieldByName("NrEndereco").AsString)
            Remessa.EnderecoEmpresa.Complemento = endfilial.get_FieldByName("DsComplemento").AsString
            Remessa.EnderecoEmpresa.Cidade = endfilial.get_FieldByName("nmMunicipio").AsString
            Remessa.EnderecoEmpresa.Cep = Val(endfilial.get_FieldByName("cdCep").AsString)
            Remessa.EnderecoEmpresa.Estado = endfilial.get_FieldByName("SgUF").AsString
        End If

        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.Header.FormaPagamento = FormaPagamento.DebitoContaCorrente
    End Sub
    ''' <summary>
    ''' Builds one segment A per payee and appends it to the batch. The segment is created with no
    ''' parent and becomes the anchor for the next segment B.
    ''' </summary>
    Public Sub PreencherRegistroDetalheSegmentoA(pDados As SULibrary.clsContainer, instrucaoMovimento As CodigoInstrucaoMovimento) Implements clsCNAB240.PreencherRegistroDetalheSegmentoA
        Dim contagencia As SULibrary.clsContainer
        Dim segmentoA As New SegmentoA(Nothing)

        segmentoA.Movimento.Tipo = TipoMovimento.Inclusao
        segmentoA.Movimento.Codigo = instrucaoMovimento
        segmentoA.Favorecido.CodigoCamaraCentralizadora = CodigoCamaraCentralizadora.TED_STR_CIP
        ' The agency digit lookup uses the payee's own bank number, while the Banco field written
        ' to the segment comes from CodigoCompensacao.
        Dim CodBanco = pDados.get_FieldByName("nrBancoContaCorrente").AsInteger
        segmentoA.Favorecido.Banco = pDados.get_FieldByName("CodigoCompensacao").AsInteger
        Dim CodAgencia = pDados.get_FieldByName("nrAgenciaContaCorrente").AsInteger
        segmentoA.Favorecido.ContaCorrente.Agencia.Codigo = CodAgencia
        contagencia = glfAgenciaBLL.ObtemAgencia(locErro, CodBanco, CodAgencia)
        ' When the agency is not found, the check digit is left unset.
        If Not contagencia.EOF Then
            segmentoA.Favorecido.ContaCorrente.Agencia.DigitoVerificador = contagencia.get_FieldByName("dgAgencia").AsString
        End If
        segmentoA.Favorecido.ContaCorrente.Conta.Numero = Val(pDados.get_FieldByName("NrContaCorrente").AsCurrency)
        segmentoA.Favorecido.ContaCorrente.Conta.DigitoVerificador = pDados.get_FieldByName("dgContaCorrente").AsString
        Dim nmFuncionario = UCase(funTiraAcentuacao(pDados.get_FieldByName("nmFuncionario").AsString))
        nmFuncionario = Trim(LimpaDados(nmFuncionario, 1))
        segmentoA.Favorecido.Nome = nmFuncionario
        ' SeuNumero is the matricula followed by the contract sequence, with no separator: '123'
        ' and '2' give '1232'.
        segmentoA.Credito.SeuNumero = pDados.get_FieldByName("cdMatricula").AsString & pDados.get_FieldByName("sqContrato").AsString
        segmentoA.Credito.DataPagamento = locDtCredito
        segmentoA.Credito.Moeda.Tipo = TipoMoeda.Real
        ' The payment is in reais, so the currency quantity is zero and the amount goes in
        ' ValorPagamento.
        segmentoA.Credito.Moeda.Quantidade = 0.00
        segmentoA.Credito.ValorPagamento = pDados.get_FieldByName("VlParcela").AsCurrency
        segmentoA.Aviso = Aviso.NaoEmiteAviso
        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosA.Add(segmentoA)
    End Sub
    ''' <summary>
    ''' Segment B is built against the last segment A added, so it must follow the matching
    ''' PreencherRegistroDetalheSegmentoA call. If no segment A exists yet, LastOrDefault passes
    ''' Nothing.
    ''' </summary>
    Public Sub PreencherRegistroDetalheSegmentoB(pDados As SULibrary.clsContainer) Implements clsCNAB240.PreencherRegistroDetalheSegmentoB
        Dim segmentoB As New SegmentoB(Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosA.LastOrDefault)
        segmentoB.DadosComplementares.Favorecido.Inscricao.Tipo = TipoInscricao.CPF
        segmentoB.DadosComplementares.Favorecido.Inscricao.Numero = Val(pDados.get_FieldByName("nrCPF").AsString)
        PreencheEnderecoDoFavorecido(pDados, segmentoB)
        segmentoB.DadosComplementares.Pagamento.Vencimento = locDtCredito
        segmentoB.DadosComplementares.Pagamento.ValorDocumento = pDados.get_FieldByName("VlParcela").AsCurrency
        ' CdMatricula is read as currency and turned back into text through Val, so a value of 123
        ' is written as '123'.
        segmentoB.DadosComplementares.CodDocFavorecido = Val(pDados.get_FieldByName("CdMatricula").AsCurrency).ToString
        Remessa.Servicos.Pagamentos.PagtoCredCcChequeOpDocPagtoAutenticacao.SegmentosB.Add(segmentoB)
    End Sub
    ''' <summary>
    ''' Writes the payee's address into segment B. When the payroll row carries no logradouro code,
    ''' the address comes from the person's stored address; otherwise it is composed from the
    ''' logradouro tables using the codes in the row.
    ''' </summary>
    Private Sub PreencheEnderecoDoFavorecido(pDados As SULibrary.clsContainer, segmentoB As SegmentoB)
        'Preenchimento do endereço do favorecido
        Dim cdLogradouro As Integer = pDados.get_FieldByName("cdLogradouro").AsInteger
        Dim cdPais As Integer = pDados.get_FieldByName("cdPais").AsInteger
        Dim cdMunicipio As Decimal = pDados.get_FieldByName("cdMunicipio").AsCurrency
        Dim cdUF As Integer = pDados.get_FieldByName("cdUF").AsInteger
        Dim nrSegmento As Integer = pDados.get_FieldByName("NrSegmento").AsInteger
        Dim DsComplLogradouro As String = pDados.get_FieldByName("DsComplLogradouro").AsString
        Dim cdPessoa As Integer = pDados.get_FieldByName("cdPessoa").AsInteger

        Dim strEndereco As String
        Dim CodCep As Long
        Dim strBairro As String
        Dim strMunicipio As String

        ' A cdLogradouro of zero means the row has no structured address, so street, CEP and
        ' bairro are taken from glfEnderecoPessoaBLL instead.
        If cdLogradouro = 0 Then
            Dim CntEndereco As SULibrary.clsContainer = glfEnderecoPessoaBLL.ObtemEndereco(cdPessoa)
            If Not CntEndereco.EOF Then
                If CntEndereco.get_FieldByName("DsEndereco").AsString = " " Or IsNull(CntEndereco.get_FieldByName("DsEndereco").AsString) Then
                    strEndereco = " "
                Else
                    strEndereco = CntEndereco.get_FieldByName("DsEndereco").AsString
                End If
                CodCep = Val(CntEndereco.get_FieldByName("cdCep").AsCurrency)
                Dim cdBairro = CntEndereco.get_FieldByName("cdBairro").AsInteger
                ' Bairro is cut to 15 characters and município to 20; Mid returns a shorter string
                ' whole.
                strBairro = Mid(modGPLIB.ProcuraBairro(cdPais, cdUF, cdMunicipio, cdBairro), 1, 15)
                strMunicipio = Mid(modGPLIB.ProcuraMunicipio(cdPais, cdUF, cdMunicipio), 1, 20)
            End If

        Else
            Dim intQuarentena As Integer = 0
            ' The street text is the logradouro type prefix plus the logradouro name, both
            ' accent-free and right-trimmed, joined by a single space.
            strEndereco = modGPLIB.ProcuraLogradouro(cdPais, cdUF, cdMunicipio, cdLogradouro)
            strEndereco = UCase(funTiraAcentuacao(RTrim(modGPLIB.ProcuraTpLogradouro(intQuarentena))) & " " & RTrim(funTiraAcentuacao(strEndereco)))
            ' In this branch, CEP and bairro come from the payroll row itself rather than from the
            ' person's stored address.
            CodCep = Convert.ToInt64(pDados.get_FieldByName("cdCep").AsCurrency)
            Dim cdBairro = pDados.get_FieldByName("cdBairro").AsInteger
            strBairro = Mid(modGPLIB.ProcuraBairro(cdPais, cdUF, cdMunicipio, cdBairro), 1, 15)
            strMunicipio = Mid(modGPLIB.ProcuraMunicipio(cdPais, cdUF, cdMunicipio), 1, 20)
        End If
        ' Both branches meet here, so the normalisation is applied once, whatever the source of
        ' the address.
        strEndereco = UCase(funTiraAcentuacao(strEndereco))
        strEndereco = Trim(LimpaDados(strEndereco, 1))

        Dim NmLogradouro = Trim(strEndereco)
        segmentoB.DadosComplementares.Favorecido.Logradouro = NmLogradouro
        segmentoB.DadosComplementares.Favorecido.Numero = pDados.get_FieldByName("NrEndereco").AsInteger
        DsComplLogradouro = UCase(funTiraAcentuacao(DsComplLogradouro))
        DsComplLogradouro = Trim(LimpaDados(DsComplLogradouro, 1))
        segmentoB.DadosComplementares.Favorecido.Complemento = DsComplLogradouro
        strBairro = UCase(funTiraAcentuacao(Mid(strBairro, 1, 45)))
        strBairro = Trim(LimpaDados(strBairro, 1))
        segmentoB.DadosComplementares.Favorecido.Bairro = strBairro
        strMunicipio = UCase(funTiraAcentuacao(Mid(strMunicipio, 1, 20)))
        strMunicipio = Trim(LimpaDados(strMunicipio, 1))
        segmentoB.DadosComplementares.Favorecido.Cidade = strMunicipio
        ' A zero CEP leaves the segment's CEP unset rather than writing zero.
        If CodCep > 0 Then segmentoB.DadosComplementares.Favorecido.Cep = CodCep
        ' The state comes from ProcuraUF, keeping only its first two characters.
        Dim strEstado = UCase(funTiraAcentuacao(Mid(ProcuraUF(cdPais, cdUF), 1, 2)))
        strEstado = Trim(LimpaDados(strEstado, 1))
        segmentoB.DadosComplementares.Favorecido.Estado = strEstado
    End Sub

    ''' <summary>
    ''' Adds nothing; no segment C is written to the remittance.
    ''' </summary>
    Public Sub PreencherRegistroDetalheSegmentoC(pDados As SULibrary.clsContainer) Implements clsCNAB240.PreencherRegistroDetalheSegmentoC

    End Sub
    ''' <summary>
    ''' Passes the remittance to the base class before loading the company, so Remessa is available
    ''' to every fill method.
    ''' </summary>
    Public Sub New(ByVal Remessa As GARMETIX.Febraban.Remessa)
        MyBase.New(Remessa)
        Class_Initialize_VB6()
    End Sub
End Class
