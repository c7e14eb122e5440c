' Exposes one contract row as typed properties over the cDados container, and almost every
' property reads or writes a named field of the current row, converting it to Integer, Short,
' String, Decimal or Boolean. InicializaContainer and InicializaPorPKID first clear the container
' through subInicializaValores. They then load it from the SQL that funMontaSQLContrato returns,
' adding a WHERE clause on either the unit, year and number key or on PKID. Novo instead loads an
' empty result and inserts a fresh row flagged as new. Processo loads the related
' clsProcessoLicitatorio on first use and is cleared on every reload, while RetornaTipoCenario and
' ContratoTemDespesa derive rules from modality, price registration and the state code in
' modXLIB.glbUF.
#Region "Imports"
Imports [AS].Comum
#End Region

Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

#Region "Declarações"
    Private cTermosAditivos As SULibrary.clsContainer
    Private cResponsaveis As SULibrary.clsContainer

    Private glfQuantidadeAditivos As Integer
    ''' <summary>
    ''' Cache behind the Processo property. subInicializaValores sets it back to Nothing, so a
    ''' reload never returns the process of the previously loaded contract.
    ''' </summary>
    Private cProcessoLicitatorio As clsProcessoLicitatorio
    ''' <summary>
    ''' These three fields back the ano, UnidadeGestora and Numero properties rather than cDados.
    ''' InicializaContainer fills them from the loaded row, and subInicializaValores resets them to
    ''' 0, -1 and 0.
    ''' </summary>
    Private glfdtAnoInstrumentoContratual As Short
    Private glfCdUnidadeGestora As Integer
    Private glfnrInstrumentoContratual As Integer
    Private glfMenu As Object
    Public WriteOnly Property Menu() As Object
        Set(ByVal value As Object)
            glfMenu = value
        End Set
    End Property

#End Region

#Region "Wrapper"
    ''' <summary>
    ''' Loads the process only on first access, keyed by this row's DtAnoProcesso, NrProcesso and
    ''' cdTipoProcesso, so those fields must already hold values when it is first read.
    ''' </summary>
    Public ReadOnly Property Processo As clsProcessoLicitatorio
        Get
            If cProcessoLicitatorio Is Nothing Then
                cProcessoLicitatorio = New clsProcessoLicitatorio
                ' When the process cannot be initialised, this read returns Nothing, so callers
                ' must check the result before using it.
                If Not cProcessoLicitatorio.InicializaContainer(DtAnoProcesso, NrProcesso, cdTipoProcesso, True) Then
                    Return Nothing
                End If

            End If

            Return cProcessoLicitatorio
        End Get
    End Property

    Public ReadOnly Property TemDados As Boolean
        Get
            ' Counts rows in the container. After Novo this is at least one, because Novo inserts
            ' a row.
            Return cDados.Count > 0
        End Get
    End Property

    Public ReadOnly Property ContratoTemRescisao() As Boolean
        Get
            ' Any non-empty rescission date counts as a rescission. The date's value is not
            ' checked.
            If cDados.FieldByName("dtRescisao").AsString = "" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return cDados.Count
        End Get
    End Property

    Public Property PKID As Integer
        Get
            Return cDados.FieldByName("PKID").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("PKID").AsInteger = value
        End Set
    End Property

    Public Property FK_PROCESSOLICITATORIO As Integer
        Get
            Return cDados.FieldByName("FK_PROCESSOLICITATORIO").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("FK_PROCESSOLICITATORIO").AsInteger = value
        End Set
    End Property

    Public ReadOnly Property cdOrdenador As Integer
        Get
            Return cDados.FieldByName("cdOrdenador").AsInteger
        End Get
    End Property

    Public ReadOnly Property nmOrdenador As String
        Get
            Return cDados.FieldByName("nmOrdenador").AsString
        End Get
    End Property

    Public ReadOnly Property cdIntegrante() As Integer
        Get
            Return cDados.FieldByName("cdIntegrante").AsInteger
        End Get
    End Property


    ''' <summary>
    ''' Order matters here. InicializaContainer runs subInicializaValores, which sets
    ''' cProcessoLicitatorio to Nothing, so the given process is assigned only after the load.
    ''' Loading with unit, year and number all 0 supplies the field structure that Insert and
    ''' FieldByName need on the new row.
    ''' </summary>
    Public Sub Novo(ByVal processo As clsProcessoLicitatorio)
        InicializaContainer(0, 0, 0)
        cProcessoLicitatorio = processo
        cDados.Insert()
        ' NovoContrato is stored as -1 (True). While it is nonzero, EOF and NovoContrato both
        ' report the row as new.
        cDados.FieldByName("NovoContrato").AsInteger = -1
        ' A new contract starts with its expense flag set. The ContratoTemDespesa getter can still
        ' report False for the exempt process and modality combinations.
        cDados.FieldByName("ContratoTemDespesa").AsInteger = -1
    End Sub

    Public ReadOnly Property nrIdentContrato As Integer
        Get
            Return cDados.FieldByName("nrIdentContrato").AsInteger
        End Get
    End Property

    Public ReadOnly Property inOrgaoOficialPublicacaoTCEPR As Integer
        Get
            Return cDados.FieldByName("inOrgaoOficialPublicacaoTCEPR").AsInteger
        End Get
    End Property

    Public Property cdUnidadeGestora As Integer
        Get
            Return cDados.FieldByName("cdUnidadeGestora").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("cdUnidadeGestora").AsInteger = value
        End Set
    End Property

    Public ReadOnly Property CdTipoOrigemAto As Integer
        Get
            Return cDados.FieldByName("CdTipoOrigemAto").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdIdentificadorEntidadeOrigemLicitacao As Integer
        Get
            Return cDados.FieldByName("cdIdentificadorEntidadeOrigemLicitacao").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdTipoFormaPagamentoContrato As Integer
        Get
            Return cDados.FieldByName("cdTipoFormaPagamentoContrato").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdTipoGarantiaContrato As Integer
        Get
            Return cDados.FieldByName("cdTipoGarantiaContrato").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrIdentContratoAnterior As Integer
        Get
            Return cDados.FieldByName("nrIdentContratoAnterior").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdTipoParteContrato As Integer
        Get
            Return cDados.FieldByName("cdTipoParteContrato").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdRegimeContratacao As Integer
        Get
            Return cDados.FieldByName("cdRegimeContratacao").AsInteger
        End Get
    End Property


    Public ReadOnly Property cdRegimeExecucaoTCE As Integer
        Get
            Return cDados.FieldByName("cdRegimeExecucaoTCE").AsInteger
        End Get
    End Property

    Public ReadOnly Property tpDocControladorEncargo As Integer
        Get
            Return cDados.FieldByName("tpDocControladorEncargo").AsInteger
        End Get
    End Property


    Public ReadOnly Property tpDocFiscal As Integer
        Get
            Return cDados.FieldByName("tpDocFiscal").AsInteger
        End Get
    End Property

    Public ReadOnly Property dsMotivo As String
        Get
            Return cDados.FieldByName("dsMotivo").AsString
        End Get
    End Property

    Public ReadOnly Property dsPenalidade As String
        Get
            Return cDados.FieldByName("dsPenalidade").AsString
        End Get
    End Property

    Public ReadOnly Property DS_OBSERVACAO As String
        Get
            Return cDados.FieldByName("DS_OBSERVACAO").AsString
        End Get
    End Property

    Public ReadOnly Property ID_INSTRUMENTO_CONTRATUAL As Integer
        Get
            Return cDados.FieldByName("ID_INSTRUMENTO_CONTRATUAL").AsInteger
        End Get
    End Property

    Public ReadOnly Property nmRepresentanteContratada As String
        Get
            Return cDados.FieldByName("nmRepresentanteContratada").AsString
        End Get
    End Property

    Public ReadOnly Property nmRepresentante As String
        Get
            Return cDados.FieldByName("nmRepresentante").AsString
        End Get
    End Property

    Public ReadOnly Property nrCPFContratada As String
        Get
            Return cDados.FieldByName("nrCPFContratada").AsString
        End Get
    End Property

    Public ReadOnly Property nrRGContratada As String
        Get
            Return cDados.FieldByName("nrRGContratada").AsString
        End Get
    End Property

    Public Property dsMultaRescisoria As String
        Get
            Return cDados.FieldByName("dsMultaRescisoria").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dsMultaRescisoria").AsString = value
        End Set
    End Property

    Public Property dsInadimplencia As String
        Get
            Return cDados.FieldByName("dsInadimplencia").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dsInadimplencia").AsString = value
        End Set
    End Property

    Public ReadOnly Property dsMultaContratualOutras As String
        Get
            Return cDados.FieldByName("dsMultaContratualOutras").AsString
        End Get
    End Property

    Public ReadOnly Property dsGarantiaContrato As String
        Get
            Return cDados.FieldByName("dsGarantiaContrato").AsString
        End Get
    End Property

    Public ReadOnly Property nrCNPJCPF As String
        Get
            Return cDados.FieldByName("nrCNPJCPF").AsString
        End Get
    End Property

    Public ReadOnly Property ID_REPRESENTANTE As Integer
        Get
            Return cDados.FieldByName("id_representante").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrDocControladorEncargo As String
        Get
            Return cDados.FieldByName("nrDocControladorEncargo").AsString
        End Get
    End Property

    Public ReadOnly Property nmControladorEncargo As String
        Get
            Return cDados.FieldByName("nmControladorEncargo").AsString
        End Get
    End Property


    Public ReadOnly Property nrDocFiscal As String
        Get
            Return cDados.FieldByName("nrDocFiscal").AsString
        End Get
    End Property

    Public Property cdFornecedor As Integer
        Get
            Return cDados.FieldByName("cdFornecedor").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("cdFornecedor").AsInteger = value
        End Set
    End Property


    ''' <summary>
    ''' Several Short properties read the field AsInteger and rely on implicit narrowing when they
    ''' return. A stored value outside the Short range would raise an overflow on read.
    ''' </summary>
    Public Property cdTipoProcesso As Short
        Get
            Return cDados.FieldByName("cdTipoProcesso").AsInteger
        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("cdTipoProcesso").AsInteger = value
        End Set
    End Property

    Public Property cdTipoModalidade As Short
        Get
            Return cDados.FieldByName("cdTipoModalidade").AsInteger
        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("cdTipoModalidade").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' Together with NrProcesso and cdTipoProcesso, this is the key that Processo uses to load the
    ''' related process.
    ''' </summary>
    Public Property DtAnoProcesso As Short
        Get
            Return cDados.FieldByName("dtAnoProcesso").AsInteger
        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("dtAnoProcesso").AsInteger = value
        End Set
    End Property

    Public Property NrProcesso As Integer
        Get
            Return cDados.FieldByName("nrProcesso").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("nrProcesso").AsInteger = value
        End Set
    End Property

    Public ReadOnly Property IN_LICITACAO_CONSORCIO_PUBLICO() As Integer
        Get
            Return cDados.FieldByName("IN_LICITACAO_CONSORCIO_PUBLICO").AsInteger
        End Get
    End Property


    Public ReadOnly Property nrModalidade As Integer
        Get
            Return cDados.FieldByName("nrModalidade").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrOrdem As Short
        Get
            Return cDados.FieldByName("nrOrdem").AsInteger
        End Get
    End Property

    Public ReadOnly Property tpInstrumentoContratual As Short
        Get
            Return cDados.FieldByName("tpInstrumentoContratual").AsInteger
        End Get
    End Property

    Public ReadOnly Property inCancelado As Short
        Get
            Return cDados.FieldByName("inCancelado").AsInteger
        End Get
    End Property

    Public ReadOnly Property dtAnoPedido As Short
        Get
            Return cDados.FieldByName("dtAnoPedido").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrPedido As Short
        Get
            Return cDados.FieldByName("nrPedido").AsInteger
        End Get
    End Property


    Public ReadOnly Property cdLocalEntrega As Short
        Get
            Return cDados.FieldByName("cdLocalEntrega").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdCondicaoPagamento As Short
        Get
            Return cDados.FieldByName("cdCondicaoPagamento").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdTipoContratoTCE As Short
        Get
            Return cDados.FieldByName("cdTipoContratoTCE").AsInteger
        End Get
    End Property

    ''' <summary>
    ''' Any nonzero stored value reads as True, not only 1 or -1.
    ''' </summary>
    Public ReadOnly Property FL_INICIO_CONTRATO_DEPENDE As Boolean
        Get
            Return cDados.FieldByName("FL_INICIO_CONTRATO_DEPENDE").AsInteger <> 0
        End Get
    End Property

    ''' <summary>
    ''' Reports True in two cases: when the container has no field definitions, for example straight
    ''' after subInicializaValores, and when the current row is a new contract from Novo. A loaded
    ''' existing contract therefore gives False here even though its data is present.
    ''' </summary>
    Public ReadOnly Property EOF As Boolean
        Get
            Dim flVazio As Boolean = False

            If cDados.FieldCount <= 0 Then
                flVazio = True
            Else
                If cDados.FieldByName("NovoContrato").AsInteger <> 0 Then
                    flVazio = True
                End If
            End If

            Return flVazio
        End Get
    End Property

    Public ReadOnly Property NovoContrato As Boolean
        Get
            Return cDados.FieldByName("NovoContrato").AsInteger <> 0
        End Get
    End Property

    Public ReadOnly Property dtProrrogacao As String
        Get
            Return cDados.FieldByName("dtProrrogacao").AsString
        End Get
    End Property

    Public ReadOnly Property dtInstrumentoContratual As String
        Get
            Return cDados.FieldByName("dtInstrumentoContratual").AsString
        End Get
    End Property

    Public ReadOnly Property dtEntrega As String
        Get
            Return cDados.FieldByName("dtEntrega").AsString
        End Get
    End Property

    Public ReadOnly Property dsPrazoExecucaoTCE As String
        Get
            Return cDados.FieldByName("dsPrazoExecucaoTCE").AsString
        End Get
    End Property

    ''' <summary>
    ''' The field is read as text and converted to Short on return, so it must hold numeric text
    ''' within the Short range for the conversion to succeed.
    ''' </summary>
    Public ReadOnly Property Codigo_Unid_Med_Prazo_Exec_TCE As Short
        Get
            Return cDados.FieldByName("Codigo_Unid_Med_Prazo_Exec_TCE").AsString
        End Get
    End Property

    Public ReadOnly Property nmFiscal As String
        Get
            Return cDados.FieldByName("nmFiscal").AsString
        End Get
    End Property


    Public ReadOnly Property nmFornecedor As String
        Get
            Return cDados.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    Public ReadOnly Property nmFantasia As String
        Get
            Return cDados.FieldByName("nmFantasia").AsString
        End Get
    End Property

    Public ReadOnly Property inPessoaFisicaJuridica As Short
        Get
            Return cDados.FieldByName("inPessoaFisicaJuridica").AsInteger
        End Get
    End Property

    Public ReadOnly Property dtLimite As String
        Get
            Return cDados.FieldByName("dtLimite").AsString
        End Get
    End Property

    Public ReadOnly Property dtOrdemServico As String
        Get
            Return cDados.FieldByName("dtOrdemServico").AsString
        End Get
    End Property

    Public Property dtAssinaturaContratada As String
        Get
            Return cDados.FieldByName("dtAssinaturaContratada").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dtAssinaturaContratada").AsString = value
        End Set
    End Property

    Public Property dtRescisao As String
        Get
            Return cDados.FieldByName("dtRescisao").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dtRescisao").AsString = value
        End Set
    End Property

    Public ReadOnly Property nrRescisao As Integer
        Get
            Return cDados.FieldByName("nrRescisao").AsInteger
        End Get
    End Property

    Public ReadOnly Property vlMultaRescisao As Decimal
        Get
            Return cDados.FieldByName("vlMultaRescisao").AsCurrency
        End Get
    End Property

    Public ReadOnly Property vlRescisao As Decimal
        Get
            Return cDados.FieldByName("vlRescisao").AsCurrency
        End Get
    End Property

    Public ReadOnly Property dsArtigo As String
        Get
            Return cDados.FieldByName("dsArtigo").AsString
        End Get
    End Property

    Public ReadOnly Property inExame_Previo As Short
        Get
            Return cDados.FieldByName("inExame_Previo").AsInteger
        End Get
    End Property

    Public ReadOnly Property dsTipoProcesso As String
        Get
            Return cDados.FieldByName("dsTipoProcesso").AsString
        End Get
    End Property

    Public Property dtExpiracao As String
        Get
            Return cDados.FieldByName("dtExpiracao").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dtExpiracao").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Falls back to the contract's own dtExpiracao when no amendment expiry is stored. For
    ''' example, an empty dtExpiracaoAditivo with dtExpiracao "31/12/2024" returns "31/12/2024".
    ''' </summary>
    Public ReadOnly Property dtExpiracaoAditivo As String
        Get
            If cDados.FieldByName("dtExpiracaoAditivo").AsString <> "" Then
                Return cDados.FieldByName("dtExpiracaoAditivo").AsString
            Else
                Return dtExpiracao
            End If
        End Get
    End Property

    Public Property dtInicioContrato As String
        Get
            Return cDados.FieldByName("dtInicioContrato").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("dtInicioContrato").AsString = value

        End Set
    End Property

    Public ReadOnly Property TpSubContratacao As String
        Get
            Return cDados.FieldByName("TpSubContratacao").AsString
        End Get
    End Property

    Public ReadOnly Property TpFornecimento As String
        Get
            Return cDados.FieldByName("TpFornecimento").AsString
        End Get
    End Property

    Public ReadOnly Property idPrevisaoCessaoContratual As String
        Get
            Return cDados.FieldByName("idPrevisaoCessaoContratual").AsString
        End Get
    End Property

    ''' <summary>
    ''' The stored integer is converted to the enum type on return, and the setter writes the enum's
    ''' underlying integer value.
    ''' </summary>
    Public Property TipoCredenciamento As Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento
        Get
            Return CInt(cDados.FieldByName("inCredenciamento").AsInteger)
        End Get
        Set(ByVal value As Global.[AS].Comum.modEnuProcessoLC.enuTipoCredenciamento)
            cDados.FieldByName("inCredenciamento").AsInteger = value
        End Set
    End Property

    ''' <summary>
    ''' The getter treats any nonzero stored value as True. The setter stores a Boolean converted to
    ''' Integer, which in Visual Basic gives -1 for True and 0 for False.
    ''' </summary>
    Public Property inMaiordescontoTabela As Boolean
        Get
            Return CBool(cdados.fieldbyname("inMaiorDescontoTabela").AsInteger)
        End Get
        Set(ByVal value As Boolean)
            cdados.fieldbyname("inMaiorDescontoTabela").AsInteger = CBool(value)
        End Set
    End Property

    ''' <summary>
    ''' Same conversion as inMaiordescontoTabela: a nonzero value reads as True and True is written
    ''' back as -1. RetornaTipoCenario and ContratoTemDespesa read this flag.
    ''' </summary>
    Public Property EhRegistroPreco As Boolean
        Get
            Return CBool(cdados.fieldbyname("inRegistroPreco").AsInteger)
        End Get
        Set(ByVal value As Boolean)
            cdados.fieldbyname("inRegistroPreco").AsInteger = CBool(value)
        End Set
    End Property

    Public ReadOnly Property dsUnidadeGestora As String
        Get
            Return cDados.FieldByName("dsUnidadeGestora").AsString
        End Get
    End Property

    ''' <summary>
    ''' CShort(True) in Visual Basic is -1, so the flags reach RetornaTipoCenario as -1 or 0, and
    ''' there any nonzero value tests as True.
    ''' </summary>
    Public ReadOnly Property TipoCenario As Short
        Get
            Return RetornaTipoCenario(cdTipoModalidade, CShort(EhRegistroPreco), CShort(inMaiordescontoTabela))
        End Get
    End Property

    ''' <summary>
    ''' Chooses a scenario from the state in modXLIB.glbUF, then the price-registration flag, then
    ''' the table-discount flag, and finally the modality. Only the price-registration branches
    ''' depend on the state: PR, MG and SP give enuCen6 or enuCen2, and any other state gives
    ''' enuCen5 or enuCen4. Without price registration, modality 5, 6 or 7 gives enuCen3 and any
    ''' other modality gives enuCen1, whatever the state.
    ''' </summary>
    Public Function RetornaTipoCenario(ByVal parCdTipoModalidade As Short, ByVal parEhRegistroPreco As Short, ByVal parinMaiorDescontoTabela As Short) As Short

        Dim shlParRetorno As Short = 0


        Select Case modXLIB.glbUF.Value


            ' Example: state "SP" with registration -1 and discount 0 gives enuCen2, while the
            ' same flags under any state outside this list give enuCen4.
            Case "PR", "MG", "SP"

                If parEhRegistroPreco Then
                    If parinMaiorDescontoTabela Then
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen6
                    Else
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen2
                    End If
                Else
                    ' The modality is checked only when there is no price registration. For
                    ' example, modality 6 with registration 0 gives enuCen3, and modality 2 gives
                    ' enuCen1.
                    If (parCdTipoModalidade = 5) Or (parCdTipoModalidade = 6) Or (parCdTipoModalidade = 7) Then
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen3
                    Else
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen1
                    End If
                End If

            Case Else
                ' Scenarios 4 and 5 are the price-registration counterparts of 2 and 6 for every
                ' state not listed above.
                If parEhRegistroPreco Then
                    If parinMaiorDescontoTabela Then
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen5
                    Else
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen4
                    End If
                Else
                    If (parCdTipoModalidade = 5) Or (parCdTipoModalidade = 6) Or (parCdTipoModalidade = 7) Then
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen3
                    Else
                        shlParRetorno = modEnuProcessoLC.enuTipoCenario.enuCen1
                    End If
                End If

        End Select


        Return shlParRetorno
    End Function


    ''' <summary>
    ''' The getter assigns its result to the property name, which is Visual Basic's implicit return.
    ''' The stored flag is read first and then may be overridden to False.
    ''' </summary>
    Public Property ContratoTemDespesa As Boolean
        Get
            ' This condition applies only when cdTipoProcesso is 4. The result is forced to False
            ' when the modality is 5, 6 or 7, or when the state is neither PR nor MG and
            ' inRegistroPreco equals True (-1). The state list differs from RetornaTipoCenario: SP
            ' is not exempt here. For example, process type 4, modality 2, state SP and
            ' inRegistroPreco -1 returns False even though the stored flag is -1.
            ContratoTemDespesa = (cDados.FieldByName("ContratoTemDespesa").AsInteger <> 0)
            ' Ignora consistência caso seja licitação dispensa/isenta/contratação direta ou registro de preços
            If ((cDados.FieldByName("cdTipoProcesso").AsInteger = 4) AndAlso ((cDados.FieldByName("cdTipoModalidade").AsInteger = 5) Or (cDados.FieldByName("cdTipoModalidade").AsInteger = 6) Or (cDados.FieldByName("cdTipoModalidade").AsInteger = 7) Or ((modXLIB.glbUF.Value <> "PR") And (modXLIB.glbUF.Value <> "MG") And (cDados.FieldByName("inRegistroPreco").AsInteger = True)))) Then ContratoTemDespesa = False
        End Get
        Set(ByVal value As Boolean)
            ' CInt(True) is -1, matching the -1 that Novo writes for a new contract.
            cDados.FieldByName("ContratoTemDespesa").AsInteger = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Returns the unit recorded at load time rather than the row field cdUnidadeGestora. After
    ''' subInicializaValores, and after InicializaPorPKID, it stays -1.
    ''' </summary>
    Public Property UnidadeGestora As Integer
        Get
            Return glfCdUnidadeGestora
        End Get
        Set(ByVal value As Integer)
            glfCdUnidadeGestora = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the year copied from the loaded row by InicializaContainer. It is 0 after a reset, and
    ''' InicializaPorPKID does not set it.
    ''' </summary>
    Public Property ano As Short
        Get
            Return glfdtAnoInstrumentoContratual
        End Get
        Set(ByVal value As Short)
            glfdtAnoInstrumentoContratual = value
        End Set
    End Property

    Public Property Numero As Integer
        Get
            Return glfnrInstrumentoContratual
        End Get
        Set(ByVal value As Integer)
            glfnrInstrumentoContratual = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads the field as an integer, but the setter writes the Short as text through
    ''' AsString.
    ''' </summary>
    Public Property dtAnoInstrumentoContratual As Short
        Get
            Return cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger
        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("dtAnoInstrumentoContratual").AsString = value
        End Set
    End Property

    Public Property nrInstrumentoContratual As Integer
        Get
            Return cDados.FieldByName("nrInstrumentoContratual").AsInteger
        End Get
        Set(ByVal value As Integer)
            cDados.FieldByName("nrInstrumentoContratual").AsString = value
        End Set
    End Property

    ''' <summary>
    ''' Only the exact text "S" counts as having an annual rollover, and any other value, including
    ''' empty, gives False.
    ''' </summary>
    Public ReadOnly Property PossuiViradaAnual As Boolean
        Get
            Return cDados.FieldByName("TemVirada").AsString = "S"
        End Get
    End Property

    ''' <summary>
    ''' Each read calls funCarregaAditivos again rather than returning the cTermosAditivos field
    ''' directly.
    ''' </summary>
    Public ReadOnly Property TermosAditivos As SULibrary.clsContainer
        Get
            Return funCarregaAditivos()
        End Get
    End Property
    Public ReadOnly Property FL_RESPONSAVEL_ASSINOU As Short
        Get
            Return cDados.FieldByName("FL_RESPONSAVEL_ASSINOU").AsInteger
        End Get
    End Property

    Public ReadOnly Property FL_REPRESENTANTE_ASSINOU As Short
        Get
            Return cDados.FieldByName("FL_REPRESENTANTE_ASSINOU").AsInteger
        End Get
    End Property


    Public Property DS_OBJETO_CONTRATO As String
        Get
            Return cDados.FieldByName("DS_OBJETO_CONTRATO").AsString
        End Get
        Set(ByVal value As String)
            cDados.FieldByName("DS_OBJETO_CONTRATO").AsString = value
        End Set
    End Property

    Public ReadOnly Property DS_CLAUSULA_FINANCEIRA As String
        Get
            Return cDados.FieldByName("DS_CLAUSULA_FINANCEIRA").AsString
        End Get
    End Property

    Public Property VL_GARANTIA As Decimal
        Get
            Return cDados.FieldByName("VL_GARANTIA").AsCurrency
        End Get
        Set(ByVal value As Decimal)
            cDados.FieldByName("VL_GARANTIA").AsCurrency = value
        End Set
    End Property
    Public ReadOnly Property VL_GARANTIA_PERC As Decimal
        Get
            Return cDados.FieldByName("VL_GARANTIA_PERC").AsCurrency
        End Get
    End Property
    Public ReadOnly Property DS_CLAUSULA_GARANTIA As String
        Get
            Return cDados.FieldByName("DS_CLAUSULA_GARANTIA").AsString
        End Get
    End Property
    Public ReadOnly Property VALOR_PERCENTUAL_MUNICIPAL As Decimal
        Get
            Return cDados.FieldByName("VALOR_PERCENTUAL_MUNICIPAL").AsCurrency
        End Get
    End Property

    Public ReadOnly Property VALOR_PERCENTUAL_ESTADUAL As Decimal
        Get
            Return cDados.FieldByName("VALOR_PERCENTUAL_ESTADUAL").AsCurrency
        End Get
    End Property

    Public ReadOnly Property VALOR_PERCENTUAL_FEDERAL As Decimal
        Get
            Return cDados.FieldByName("VALOR_PERCENTUAL_FEDERAL").AsCurrency
        End Get
    End Property

    Public ReadOnly Property cdResponsavel As Integer
        Get
            Return cDados.FieldByName("cdResponsavel").AsInteger
        End Get
    End Property

    Public ReadOnly Property nmResponsavel As String
        Get
            Return cDados.FieldByName("nmResponsavel").AsString
        End Get
    End Property
    ''' <summary>
    ''' A stored 0 reads as 1, so a row without an integration status reports status 1. Every other
    ''' value is returned unchanged, and the setter writes the value as given, including 0.
    ''' </summary>
    Public Property CODIGO_STATUS_INTEGRACAO_CP As Short
        Get
            If cDados.FieldByName("CODIGO_STATUS_INTEGRACAO_CP").AsShort = 0 Then
                Return 1
            Else
                Return cDados.FieldByName("CODIGO_STATUS_INTEGRACAO_CP").AsShort
            End If

        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("CODIGO_STATUS_INTEGRACAO_CP").AsShort = value
        End Set
    End Property
    Public ReadOnly Property DESCRICAO_STATUS_INTEGRACAO_CP As String
        Get
            Return cDados.FieldByName("DESCRICAO_STATUS_INTEGRACAO_CP").AsString
        End Get
    End Property
    Public ReadOnly Property DESCRICAO_MOTIVO_INTEGRACAO As String
        Get
            Return cDados.FieldByName("DESCRICAO_MOTIVO_INTEGRACAO").AsString
        End Get
    End Property

    Public Property tpCompra As Short
        Get
            Return cDados.FieldByName("tpCompra").AsShort
        End Get
        Set(ByVal value As Short)
            cDados.FieldByName("tpCompra").AsShort = value
        End Set
    End Property

    Public Property ValorTotalContrato As Decimal
        Get
            Return cDados.FieldByName("ValorTotalContrato").AsCurrency
        End Get
        Set(ByVal value As Decimal)
            cDados.FieldByName("ValorTotalContrato").AsCurrency = value
        End Set
    End Property
    Public ReadOnly Property CODIGO_USUARIO_RESPONSAVEL As Integer
        Get
            Return cDados.FieldByName("CODIGO_USUARIO_RESPONSAVEL").AsInteger
        End Get
    End Property

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Always returns True, whether or not a row matched. Callers should test cDados.EOF, TemDados
    ''' or Count to learn if a contract was found.
    ''' </summary>
    Public Function InicializaContainer(ByVal parUnidadeGestora As Short, _
                                    ByVal parAnoContrato As Short, _
                                    ByVal parnrContrato As Integer) As Boolean


        Dim strParSQL As String = ""

        ' Clears rows, field definitions, the cached process and the key fields first, so nothing
        ' from a previous contract survives into this load.
        subInicializaValores()

        ' The base query is expected to alias the contract table as C, because the conditions
        ' below qualify their columns with C.
        strParSQL = funMontaSQLContrato()

        ' The key values are numeric parameters concatenated directly into the SQL text. With all
        ' three at 0, as Novo passes them, the query is expected to return no rows while still
        ' defining the fields.
        strParSQL &= " WHERE C.cdUnidadeGestora = " & parUnidadeGestora
        strParSQL &= "   AND C.dtAnoInstrumentoContratual = " & parAnoContrato
        strParSQL &= "   AND C.nrInstrumentoContratual = " & parnrContrato

        cDados.LoadFromSQL(strParSQL, SULibrary.modSULIB.glbDatabase, 0, False)

        ' The key fields are copied from the row only when one was found. Otherwise they keep the
        ' reset values 0, -1 and 0.
        If Not cDados.EOF Then

            Me.ano = cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger
            Me.UnidadeGestora = cDados.FieldByName("cdUnidadeGestora").AsInteger
            Me.Numero = cDados.FieldByName("nrInstrumentoContratual").AsInteger

        End If

        Return True

    End Function

    ''' <summary>
    ''' Loads by primary key with the same base query and always returns True. Unlike
    ''' InicializaContainer, it leaves ano, UnidadeGestora and Numero at their reset values.
    ''' </summary>
    Public Function InicializaPorPKID(ByVal parPKID As Integer) As Boolean


        Dim sql As String = ""

        subInicializaValores()

        sql = funMontaSQLContrato()

        sql &= " WHERE C.PKID = " & parPKID

        cDados.LoadFromSQL(sql, SULibrary.modSULIB.glbDatabase, 0, False)

        Return True


    End Function


    ''' <summary>
    ''' Shared reset for both load methods and for Novo, which reaches it through
    ''' InicializaContainer.
    ''' </summary>
    Private Sub subInicializaValores()

        ' Removing both the rows and the field definitions lets the next LoadFromSQL rebuild the
        ' structure from the new query. Until then FieldCount is 0, which EOF reports as empty.
        cDados.DeleteAll()
        cDados.DeleteFields()

        ' Resets the amendment count to -1 on every reload.
        glfQuantidadeAditivos = -1

        ano = 0
        UnidadeGestora = -1
        Numero = 0

        ' Forces Processo to load again for the next contract instead of returning the cached one.
        cProcessoLicitatorio = Nothing

    End Sub

#End Region

End Class
