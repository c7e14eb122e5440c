' Builds the fixed set of rows for the REMESSAS_DOCUMENTOS_TCE table entirely in code. Each row
' ties a document type, a modality, a phase, an event type and a process purpose to three Boolean
' flags. GetDados creates an empty list and passes it to AdicionaDadosUFRS, which runs one helper
' per modality plus one for contracts, but only when a state code for "RS" was found. Each helper
' calls AdicionaItemListaRelacionamento with short text codes. That method turns each code into a
' numeric id through the repository classes, using the country and state captured when the
' instance was built. It appends a clsItem only when every id it looked up is positive, so a row
' whose codes cannot be resolved is dropped without an error.
Imports [AS].Comum

''' <summary>
''' Row provider for the generic base clsTabelaFixa, typed to the nested clsItem. The table name and
''' key columns come from the two overrides and the rows come from GetDados. All lookups depend on
''' the cdPais and cdUF values fixed at construction, so one instance always resolves codes against
''' the same country and state.
''' </summary>
Public Class clsTabelaFixa_TCERS_REMESSAS_DOCUMENTOS_TCE
    Inherits Global.[AS].Comum.clsTabelaFixa(Of clsItem)

    ''' <summary>
    ''' Table name returned by the Tabela override. It is assigned only here and is never reassigned
    ''' anywhere in this class.
    ''' </summary>
    Private _Tabela As String = "REMESSAS_DOCUMENTOS_TCE"
    ''' <summary>
    ''' Key columns for the table, in the same order as the first five properties of clsItem. The
    ''' three FL_ flags are not part of the key. Two calls that pass the same five codes but
    ''' different flags would therefore produce two rows with equal key values. Rows that share a
    ''' document code but differ in event code, such as the AJR pairs, are distinct under this key.
    ''' </summary>
    Private _CamposKey() As String = New String() {"FK_TIPO_DOCUMENTO_ANEXO_TCE",
                                                "FK_MODALIDADE_TCE",
                                                "FK_FASE_TCE",
                                                "FK_TIPO_EVENTO_TCE",
                                                "FK_FINALIDADE_PROCESSO_TCE"}

    ''' <summary>
    ''' Override that hands the base class the table name held in _Tabela.
    ''' </summary>
    Public Overrides ReadOnly Property Tabela As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' Override that returns the key column array. The same array instance is returned on every
    ''' read.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Resolved once per instance, when the object is constructed, by asking the repository for the
    ''' state code "RS" within the current prefeitura's country. It reads
    ''' modXLIB.glbPrefeitura.cdPais directly rather than the cdPais property. Property initializers
    ''' run in declaration order, so cdPais is assigned after this line and would still hold 0 here.
    ''' A result of 0 makes AdicionaDadosUFRS add nothing.
    ''' </summary>
    Private Property cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RS")
    ''' <summary>
    ''' Country code copied from the global prefeitura at construction. Every repository lookup in
    ''' AdicionaItemListaRelacionamento passes it together with cdUF, so a later change to the
    ''' global does not affect an existing instance.
    ''' </summary>
    Private Property cdPais As Short = modXLIB.glbPrefeitura.cdPais

    ''' <summary>
    ''' Packs already-resolved ids and flags into a new clsItem. Its only caller is
    ''' AdicionaItemListaRelacionamento, which calls it only after IdentificadorPossuiValorValido
    ''' has accepted the ids. Because of that, the phase id stored here is always positive, and each
    ''' nullable id is either Nothing or positive.
    ''' </summary>
    Private Function Item(idTipoDocumentoAnexoTce As Nullable(Of Integer),
                          idModalidadeTce As Nullable(Of Integer),
                          idFaseTce As Integer,
                          idTipoEventoTce As Nullable(Of Integer),
                          idFinalidadeProcessoTce As Nullable(Of Integer),
                          flExigidoProponente As Boolean,
                          flObrigatorio As Boolean,
                          flDocumentoContrato As Boolean) As clsItem

        ' The object initializer copies each argument into the property of the same position. A
        ' null Nullable argument leaves the corresponding FK property as Nothing, which is how
        ' rows without a modality, event, document type or purpose are represented.
        Return New clsItem() With {.FK_TIPO_DOCUMENTO_ANEXO_TCE = idTipoDocumentoAnexoTce,
                                   .FK_MODALIDADE_TCE = idModalidadeTce,
                                   .FK_FASE_TCE = idFaseTce,
                                   .FK_TIPO_EVENTO_TCE = idTipoEventoTce,
                                   .FK_FINALIDADE_PROCESSO_TCE = idFinalidadeProcessoTce,
                                   .FL_EXIGIDO_POR_PROPONENTE = flExigidoProponente,
                                   .FL_OBRIGATORIO = flObrigatorio,
                                   .FL_DOCUMENTO_CONTRATO = flDocumentoContrato}

    End Function

    ''' <summary>
    ''' Entry point used by the base class. Each call builds a brand new list and re-runs every
    ''' repository lookup, so two calls return separate lists with equal content as long as the
    ''' repositories answer the same. The list is empty when cdUF is 0.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsItem)

        ' Every helper appends to this single list, and only by Add. Row order follows the order
        ' of calls in AdicionaDadosUFRS and then the order of lines inside each helper.
        Dim dados As New List(Of clsItem)

        ' Only one state is handled; all rows come from the RS region.
        AdicionaDadosUFRS(dados)

        ' Returned as IEnumerable, though the underlying object is the List that was filled above.
        Return dados


    End Function

#Region "RS"

    ''' <summary>
    ''' Runs every modality helper against the shared list when the RS state code was resolved. Each
    ''' helper only appends rows and none reads what another added. Reordering these calls therefore
    ''' changes only the position of rows in the list, not which rows are produced.
    ''' </summary>
    Private Sub AdicionaDadosUFRS(Dados As List(Of clsItem))

        ' Guard against an unresolved state. If RetornaCodigoUF returned 0, none of the helpers
        ' run, no repository lookups for phases or documents are made, and GetDados returns an
        ' empty list. Any non-zero value, negative included, passes this test.
        If cdUF <> 0 Then

            ' Modalities are added one after another. The two auction modalities, LEI and LEE,
            ' share one body through AdicionaRemessaLeilao. The contract rows are added between
            ' the older modalities and the four helpers that use the codes PCE, PCP, CCP and CCE.
            AdicionaRemessaDispensaEletronicaPDE(Dados)
            AdicionaRemessaChamamentoPublicoCHP(Dados)
            AdicionaRemessaChamamentoPublicoCredenciamentoCPC(Dados)
            AdicionaRemessaConcorrenciaCNC(Dados)
            AdicionaRemessaConcursoCNS(Dados)
            AdicionaRemessaConviteCNV(Dados)
            AdicionaRemessaLeilaoPresencialLEI(Dados)
            AdicionaRemessaLeilaoEletronicoLEE(Dados)
            AdicionaRemessaPregaoEletronicoPRE(Dados)
            AdicionaRemessaPregaoPresencialPRP(Dados)
            AdicionaRemessaProcessoDispensaPRD(Dados)
            AdicionaRemessaProcessoInexigibilidadePRI(Dados)
            AdicionaRemessaProcessoAdesaoAtaRegistroPrecoRPO(Dados)
            AdicionaRemessaTomadaPrecoTMP(Dados)
            ' The contract rows are the only ones added without a modality code and with the
            ' contract flag set.
            AdicionaRemessaContrato(Dados)
            ' The next four helpers use the modality codes PCE, PCP, CCP and CCE. Each of their
            ' phase groups is shaped like the older modalities, with extra AJR, APQ, ARD and EPQ
            ' entries in the HAP phase.
            AdicionaRemessaPregaoEletronicoLei14133PCE(Dados)
            AdicionaRemessaPregaoPregaoPresencialLei14133(Dados)
            AdicionaRemessaConcorrenciaPresencialLei14133CCP(Dados)
            AdicionaRemessaConcorrenciaEletronicaLei14133CCE(Dados)

        End If

    End Sub


    ''' <summary>
    ''' Adds the rows for phase "CON". Every call passes Nothing for modality and for purpose, so
    ''' these rows keep FK_MODALIDADE_TCE null and apply regardless of modality. The last argument,
    ''' the contract flag, is True on each of these calls and False on every call in the other
    ''' helpers. Proponent-required is False throughout this group.
    ''' </summary>
    Private Sub AdicionaRemessaContrato(Dados As List(Of clsItem))

        ' How to read a call: dados, then the document code, modality code, phase code, event code
        ' and purpose code, then the proponent-required, mandatory and contract-document flags.
        ' Here document ORD and event ORD are linked in phase CON with no modality, marked
        ' mandatory and contract. The flags are positional, so swapping two of them silently
        ' changes a row's meaning.
        AdicionaItemListaRelacionamento(Dados, "ORD", Nothing, "CON", "ORD", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "SCD", Nothing, "CON", "SCD", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "SCC", Nothing, "CON", "SCC", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "SCO", Nothing, "CON", "SCO", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "REC", Nothing, "CON", "REC", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "TAD", Nothing, "CON", "TAD", Nothing, False, True, True)

        ' PMA appears twice, under events TAD and APO. These are two rows whose keys differ only
        ' in the event. Both are optional, while the TAD and APO document rows on either side are
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "PMA", Nothing, "CON", "TAD", Nothing, False, False, True)
        AdicionaItemListaRelacionamento(Dados, "PMA", Nothing, "CON", "APO", Nothing, False, False, True)

        AdicionaItemListaRelacionamento(Dados, "APO", Nothing, "CON", "APO", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "AOC", Nothing, "CON", "AOC", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "ADC", Nothing, "CON", "ADC", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "RES", Nothing, "CON", "RES", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "TRD", Nothing, "CON", "TRD", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "TRP", Nothing, "CON", "TRP", Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "PUC", Nothing, "CON", "PUC", Nothing, False, True, True)
        ' Rows with a document code but Nothing for the event keep FK_TIPO_EVENTO_TCE null.
        ' IdentificadorPossuiValorValido accepts that as valid. Of these three, only CTR is
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "ODC", Nothing, "CON", Nothing, Nothing, False, False, True)
        AdicionaItemListaRelacionamento(Dados, "CTR", Nothing, "CON", Nothing, Nothing, False, True, True)
        AdicionaItemListaRelacionamento(Dados, "ECP", Nothing, "CON", Nothing, Nothing, False, False, True)
        ' A row with no document type at all: only the event CON is linked to the phase, with
        ' FK_TIPO_DOCUMENTO_ANEXO_TCE left null. It is accepted because a Nothing document code
        ' skips the lookup and the validity check allows a null id.
        AdicionaItemListaRelacionamento(Dados, Nothing, Nothing, "CON", "CON", Nothing, False, False, True)

    End Sub

    ''' <summary>
    ''' Rows for modality TMP, grouped by phase code: INT, then EPU, then HAP, then ADH, which also
    ''' holds the closing CRO, BDI and DEN rows. The document codes in each group recur in most
    ''' other modality helpers, with differences in flags and in a few codes. A change meant for
    ''' every modality must therefore be repeated in each helper.
    ''' </summary>
    Private Sub AdicionaRemessaTomadaPrecoTMP(Dados As List(Of clsItem))

        ' The purpose code is obtained from clsTceRS.FinalidadeTCE for the Nenhum member and is
        ' then resolved like any other code. If that lookup yields an id that is not positive,
        ' this row, and every other row using the same purpose, is silently left out.
        AdicionaItemListaRelacionamento(Dados, "CRN", "TMP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "TMP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "TMP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        ' EDI is the one INT row here without a purpose code, so its FK_FINALIDADE_PROCESSO_TCE
        ' stays null while its five neighbours carry the resolved Nenhum purpose.
        AdicionaItemListaRelacionamento(Dados, "EDI", "TMP", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "TMP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "TMP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        ' In the EPU group each document code is paired with an event of the same code, so
        ' document and event keys usually match. ICE below is the exception, as it is attached to
        ' event IME.
        AdicionaItemListaRelacionamento(Dados, "AED", "TMP", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "TMP", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "TMP", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "TMP", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "TMP", "EPU", "IME", Nothing, False, True, False)
        ' ICE shares event IME with the IME document. Unlike IME, it is optional, so under that
        ' event one document is mandatory and the other is not.
        AdicionaItemListaRelacionamento(Dados, "ICE", "TMP", "EPU", "IME", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "PUE", "TMP", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "TMP", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "TMP", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "TMP", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "TMP", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "TMP", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "TMP", "EPU", "SUM", Nothing, False, True, False)

        ' The HAP group repeats ANO, AND, REI, REO, SUO, SDJ and SUM from EPU with phase HAP. The
        ' phase is part of the key, so these rows are distinct from their EPU counterparts.
        AdicionaItemListaRelacionamento(Dados, "ANO", "TMP", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "TMP", "HAP", "AND", Nothing, False, True, False)
        ' AJR is listed under two events, RHA and RPR. Each time it is followed by an optional row
        ' that uses the event's own code as the document, so each event gets a mandatory AJR row
        ' and an optional row for its own document.
        AdicionaItemListaRelacionamento(Dados, "AJR", "TMP", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "TMP", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "TMP", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "TMP", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "TMP", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "TMP", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "TMP", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "TMP", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "TMP", "HAP", "SUM", Nothing, False, True, False)
        ' AHP, DOH and PRO carry no event. DOH and PRO are the rows in this group with the
        ' proponent-required flag True. DOH is optional, while PRO in this modality is also
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "AHP", "TMP", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "TMP", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "TMP", "HAP", Nothing, Nothing, True, True, False)
        ' Event-only rows: no document type, only an event code linked to modality and phase, with
        ' all flags False. The same EFI, EFH and EFC trio closes the HAP phase in every modality
        ' helper that has a HAP phase.
        AdicionaItemListaRelacionamento(Dados, Nothing, "TMP", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "TMP", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "TMP", "HAP", "EFC", Nothing, False, False, False)

        ' ADH group. ARP, ADJ and HOM have no event. Of these, only HOM is mandatory, and the
        ' event-only ENC row closes the group.
        AdicionaItemListaRelacionamento(Dados, "ARP", "TMP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "TMP", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "TMP", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "TMP", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "TMP", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "TMP", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "TMP", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "TMP", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "TMP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "TMP", "ADH", Nothing, Nothing, False, True, False)
        ' Event-only row for ENC in phase ADH. It has no document, so FK_TIPO_DOCUMENTO_ANEXO_TCE
        ' stays null.
        AdicionaItemListaRelacionamento(Dados, Nothing, "TMP", "ADH", "ENC", Nothing, False, False, False)

        ' CRO, BDI and DEN in ADH carry the Nenhum purpose here, and only CRO is mandatory. In the
        ' PRP, PRE, PDE, CCE, CCP, PCE and PCP helpers the same three codes are passed with
        ' Nothing for purpose and all optional.
        AdicionaItemListaRelacionamento(Dados, "CRO", "TMP", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "TMP", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "TMP", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

    End Sub

    ''' <summary>
    ''' Modality RPO uses only the phases INT and PUB, not EPU, HAP or ADH. Its INT rows have no
    ''' event and no purpose, and only ARP, ELO and PFC are mandatory.
    ''' </summary>
    Private Sub AdicionaRemessaProcessoAdesaoAtaRegistroPrecoRPO(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "ARP", "RPO", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AOG", "RPO", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ELO", "RPO", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PMV", "RPO", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PFC", "RPO", "INT", Nothing, Nothing, False, True, False)

        ' In phase PUB the document EXA is linked to event PUB. It is followed by the event-only
        ' ENC row and a REO row whose event is also REO.
        AdicionaItemListaRelacionamento(Dados, "EXA", "RPO", "PUB", "PUB", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "RPO", "PUB", "ENC", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "RPO", "PUB", "REO", Nothing, False, True, False)

    End Sub

    ''' <summary>
    ''' Modality PRI, phases INT and PUB only. Its INT group mixes rows without a purpose and the
    ''' CRN, DBD and DES rows with the Nenhum purpose. Only PFC and TFI are mandatory here.
    ''' </summary>
    Private Sub AdicionaRemessaProcessoInexigibilidadePRI(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CEX", "PRI", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "CNE", "PRI", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "OUP", "PRI", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PFC", "PRI", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "TFI", "PRI", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PRI", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PRI", "INT", Nothing, Nothing, False, False, False)
        ' In this modality these purpose-bearing rows are all optional, whereas the TMP, CNV and
        ' CNC helpers mark the same codes mandatory in phase INT.
        AdicionaItemListaRelacionamento(Dados, "CRN", "PRI", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PRI", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PRI", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

        ' The PUB group opens with EXI linked to event PUB, the counterpart of EXA in RPO and EXD
        ' in PRD.
        AdicionaItemListaRelacionamento(Dados, "EXI", "PRI", "PUB", "PUB", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRI", "PUB", "ENC", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRI", "PUB", "REO", Nothing, False, True, False)
        ' ANO and AND are both linked to event ANO in this phase. As a result, the two rows share
        ' modality, phase and event and differ in the key only by document type.
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRI", "PUB", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRI", "PUB", "ANO", Nothing, False, True, False)

    End Sub

    ''' <summary>
    ''' Modality PRD, shaped like PRI, with phases INT and PUB. It uses OPC and PJB in place of CEX
    ''' and CNE, TFD in place of TFI, and EXD in place of EXI. Only PFC and TFD are mandatory in
    ''' INT.
    ''' </summary>
    Private Sub AdicionaRemessaProcessoDispensaPRD(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "OPC", "PRD", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "OUP", "PRD", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PJB", "PRD", "INT", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PFC", "PRD", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "TFD", "PRD", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "CRN", "PRD", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PRD", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PRD", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

        AdicionaItemListaRelacionamento(Dados, "EXD", "PRD", "PUB", "PUB", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRD", "PUB", "ENC", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRD", "PUB", "REO", Nothing, False, True, False)
        ' As in PRI, both ANO and AND are linked to event ANO in phase PUB.
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRD", "PUB", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRD", "PUB", "ANO", Nothing, False, True, False)

    End Sub

    ''' <summary>
    ''' Modality PRP, with the four phases INT, EPU, HAP and ADH. Its INT rows are all mandatory,
    ''' and the CRN, DBD, DES, OCB and PBT rows carry the Nenhum purpose.
    ''' </summary>
    Private Sub AdicionaRemessaPregaoPresencialPRP(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "PRP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PRP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PRP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "PRP", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PRP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PRP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "PRP", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRP", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRP", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "PRP", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "PRP", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "PRP", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "PRP", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRP", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "PRP", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRP", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRP", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRP", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRP", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "PRP", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRP", "HAP", "AND", Nothing, False, True, False)
        ' Here AJR is paired only with event RHP, followed by the optional RHP row. The TMP, CNV,
        ' CNC, CPC and CHP helpers pair AJR with RHA and RPR instead.
        AdicionaItemListaRelacionamento(Dados, "AJR", "PRP", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "PRP", "HAP", "RHP", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRP", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRP", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRP", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRP", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRP", "HAP", "SUM", Nothing, False, True, False)
        ' APR stands where AHP appears in TMP, CNV, CNC and CHP.
        AdicionaItemListaRelacionamento(Dados, "APR", "PRP", "HAP", Nothing, Nothing, False, True, False)
        ' DOH and PRO are both proponent-required and optional here, unlike TMP, where PRO is also
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "DOH", "PRP", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "PRP", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRP", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRP", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRP", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "PRP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRP", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRP", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRP", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRP", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRP", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRP", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRP", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "PRP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "PRP", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRP", "ADH", "ENC", Nothing, False, False, False)

        ' CRO, BDI and DEN are passed with Nothing for purpose, so their
        ' FK_FINALIDADE_PROCESSO_TCE is null and no purpose lookup is made. All three are
        ' optional.
        AdicionaItemListaRelacionamento(Dados, "CRO", "PRP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "PRP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "PRP", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality PRE. Its rows match those of AdicionaRemessaPregaoPresencialPRP line for line apart
    ''' from the modality code, including the AJR pairing with RHP and the optional DOH and PRO
    ''' rows. Editing one of the two does not change the other.
    ''' </summary>
    Private Sub AdicionaRemessaPregaoEletronicoPRE(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "PRE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PRE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PRE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "PRE", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PRE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PRE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "PRE", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRE", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRE", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "PRE", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "PRE", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "PRE", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "PRE", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRE", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "PRE", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRE", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRE", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRE", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRE", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "PRE", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRE", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PRE", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "PRE", "HAP", "RHP", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRE", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRE", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRE", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRE", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRE", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "APR", "PRE", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "PRE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "PRE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRE", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRE", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRE", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "PRE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PRE", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PRE", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PRE", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PRE", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PRE", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PRE", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PRE", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "PRE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "PRE", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PRE", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "PRE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "PRE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "PRE", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Presencial auction: delegates entirely to AdicionaRemessaLeilao with modality code "LEI".
    ''' </summary>
    Private Sub AdicionaRemessaLeilaoPresencialLEI(Dados As List(Of clsItem))

        AdicionaRemessaLeilao(Dados, "LEI")

    End Sub

    ''' <summary>
    ''' Electronic auction: same rows as LEI through the shared helper, with modality code "LEE".
    ''' </summary>
    Private Sub AdicionaRemessaLeilaoEletronicoLEE(Dados As List(Of clsItem))

        AdicionaRemessaLeilao(Dados, "LEE")

    End Sub

    ''' <summary>
    ''' Row list shared by the two auction modalities. The modality code is the only thing that
    ''' varies, so any edit here changes both LEI and LEE at once. Compared with the other modality
    ''' helpers, there is no purpose-bearing INT row and no ARP or CRO/BDI/DEN row in ADH.
    ''' </summary>
    Private Sub AdicionaRemessaLeilao(Dados As List(Of clsItem), ModalidadeLeilao As String)

        ' The INT phase holds a single mandatory EDI row with no event and no purpose.
        AdicionaItemListaRelacionamento(Dados, "EDI", ModalidadeLeilao, "INT", Nothing, Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", ModalidadeLeilao, "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", ModalidadeLeilao, "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", ModalidadeLeilao, "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", ModalidadeLeilao, "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", ModalidadeLeilao, "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", ModalidadeLeilao, "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", ModalidadeLeilao, "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", ModalidadeLeilao, "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", ModalidadeLeilao, "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", ModalidadeLeilao, "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", ModalidadeLeilao, "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", ModalidadeLeilao, "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", ModalidadeLeilao, "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", ModalidadeLeilao, "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", ModalidadeLeilao, "HAP", "AND", Nothing, False, True, False)
        ' AJL is paired with event RCL and followed by the optional RCL row. This mirrors the AJR
        ' pattern used by the other modalities.
        AdicionaItemListaRelacionamento(Dados, "AJL", ModalidadeLeilao, "HAP", "RCL", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RCL", ModalidadeLeilao, "HAP", "RCL", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", ModalidadeLeilao, "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", ModalidadeLeilao, "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", ModalidadeLeilao, "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", ModalidadeLeilao, "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", ModalidadeLeilao, "HAP", "SUM", Nothing, False, True, False)
        ' ACL has no event and is mandatory. No proponent-required row is defined for the
        ' auctions, as neither DOH nor PRO appears in this helper.
        AdicionaItemListaRelacionamento(Dados, "ACL", ModalidadeLeilao, "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, ModalidadeLeilao, "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, ModalidadeLeilao, "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, ModalidadeLeilao, "HAP", "EFC", Nothing, False, False, False)

        ' ADH starts directly with ANO. Unlike most other modalities, there is no ARP row before
        ' it.
        AdicionaItemListaRelacionamento(Dados, "ANO", ModalidadeLeilao, "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", ModalidadeLeilao, "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", ModalidadeLeilao, "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", ModalidadeLeilao, "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", ModalidadeLeilao, "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", ModalidadeLeilao, "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", ModalidadeLeilao, "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", ModalidadeLeilao, "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", ModalidadeLeilao, "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, ModalidadeLeilao, "ADH", "ENC", Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CNV, with the same four-phase structure and RHA/RPR pairings as TMP. The
    ''' differences are that PRO is added after the event-only EFI/EFH/EFC rows, and that CRO keeps
    ''' the Nenhum purpose and the mandatory flag.
    ''' </summary>
    Private Sub AdicionaRemessaConviteCNV(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "CNV", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "CNV", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "CNV", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "CNV", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "CNV", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "CNV", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CNV", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNV", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNV", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CNV", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CNV", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CNV", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CNV", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNV", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CNV", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNV", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNV", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNV", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNV", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CNV", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNV", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNV", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CNV", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNV", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CNV", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNV", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNV", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNV", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNV", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNV", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AHP", "CNV", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CNV", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNV", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNV", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNV", "HAP", "EFC", Nothing, False, False, False)
        ' PRO here is both proponent-required and mandatory. Placing it after the event-only rows
        ' changes only its position in the list.
        AdicionaItemListaRelacionamento(Dados, "PRO", "CNV", "HAP", Nothing, Nothing, True, True, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "CNV", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNV", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNV", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNV", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNV", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNV", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNV", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNV", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CNV", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CNV", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNV", "ADH", "ENC", Nothing, False, False, False)

        ' In CNV, CRO is mandatory and BDI and DEN are optional, each with the Nenhum purpose,
        ' matching TMP and CNC.
        AdicionaItemListaRelacionamento(Dados, "CRO", "CNV", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "CNV", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "CNV", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CNS. Its INT rows other than EDI are optional, and its HAP phase uses HPP and PRP
    ''' in place of AHP and PRO.
    ''' </summary>
    Private Sub AdicionaRemessaConcursoCNS(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "CNS", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "CNS", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "CNS", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "CNS", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "CNS", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "CNS", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CNS", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNS", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNS", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CNS", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CNS", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CNS", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CNS", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNS", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CNS", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNS", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNS", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNS", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNS", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CNS", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNS", "HAP", "AND", Nothing, False, True, False)
        ' AJR is listed under events RHA and RPP. The second optional row uses document RPR with
        ' event RPP, so that row's document and event codes differ.
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNS", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CNS", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNS", "HAP", "RPP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CNS", "HAP", "RPP", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNS", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNS", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNS", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNS", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNS", "HAP", "SUM", Nothing, False, True, False)
        ' HPP is this modality's mandatory HAP row without an event. DOH follows as
        ' proponent-required and optional.
        AdicionaItemListaRelacionamento(Dados, "HPP", "CNS", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CNS", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNS", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNS", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNS", "HAP", "EFC", Nothing, False, False, False)
        ' "PRP" is passed as a document code here, resolved through the document repository. The
        ' same text acts as a modality code in the PRP helper, which goes to the modality
        ' repository. Meaning comes from argument position, not from the text.
        AdicionaItemListaRelacionamento(Dados, "PRP", "CNS", "HAP", Nothing, Nothing, True, True, False)

        ' ADH for CNS has no ARP row and, like the auctions, starts with ANO.
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNS", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNS", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNS", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNS", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNS", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNS", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNS", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CNS", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CNS", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNS", "ADH", "ENC", Nothing, False, False, False)

        ' CRO, BDI and DEN keep the Nenhum purpose but are all optional here, unlike TMP, CNV and
        ' CNC, where CRO is mandatory.
        AdicionaItemListaRelacionamento(Dados, "CRO", "CNS", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "CNS", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "CNS", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CNC, which matches CNV row for row apart from the modality code, including the
    ''' mandatory CRO with the Nenhum purpose in ADH.
    ''' </summary>
    Private Sub AdicionaRemessaConcorrenciaCNC(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "CNC", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "CNC", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "CNC", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "CNC", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "CNC", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "CNC", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CNC", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNC", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNC", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CNC", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CNC", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CNC", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CNC", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNC", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CNC", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNC", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNC", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNC", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNC", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CNC", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNC", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNC", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CNC", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CNC", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CNC", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNC", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNC", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNC", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNC", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNC", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AHP", "CNC", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CNC", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNC", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNC", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNC", "HAP", "EFC", Nothing, False, False, False)
        ' PRO is proponent-required and mandatory, placed after the event-only rows as in CNV.
        AdicionaItemListaRelacionamento(Dados, "PRO", "CNC", "HAP", Nothing, Nothing, True, True, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "CNC", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CNC", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CNC", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CNC", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CNC", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CNC", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CNC", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CNC", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CNC", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CNC", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CNC", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "CNC", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "CNC", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "CNC", "ADH", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CPC. INT holds only EDI. Its HAP phase has AHP optional and no PRO. Its ADH phase
    ''' has no ARP and no CRO/BDI/DEN rows, and its HOM row is optional.
    ''' </summary>
    Private Sub AdicionaRemessaChamamentoPublicoCredenciamentoCPC(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "EDI", "CPC", "INT", Nothing, Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CPC", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CPC", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CPC", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CPC", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CPC", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CPC", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CPC", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CPC", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CPC", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CPC", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CPC", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CPC", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CPC", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CPC", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CPC", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CPC", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CPC", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CPC", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CPC", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CPC", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CPC", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CPC", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CPC", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CPC", "HAP", "SUM", Nothing, False, True, False)
        ' AHP is optional in CPC, whereas TMP, CNV, CNC and CHP mark it mandatory.
        AdicionaItemListaRelacionamento(Dados, "AHP", "CPC", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CPC", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CPC", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CPC", "HAP", "EFC", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CPC", "HAP", Nothing, Nothing, True, False, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CPC", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CPC", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CPC", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CPC", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CPC", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CPC", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CPC", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CPC", "ADH", Nothing, Nothing, False, False, False)
        ' HOM is optional here, while every other modality helper that lists HOM in ADH marks it
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "HOM", "CPC", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CPC", "ADH", "ENC", Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CHP. INT holds only EDI, as in CPC, but ADH has ARP and a mandatory HOM. AND is
    ''' listed before ANO in EPU, which affects only row order.
    ''' </summary>
    Private Sub AdicionaRemessaChamamentoPublicoCHP(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "EDI", "CHP", "INT", Nothing, Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CHP", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CHP", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CHP", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CHP", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CHP", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CHP", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CHP", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CHP", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CHP", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CHP", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CHP", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CHP", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CHP", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CHP", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CHP", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CHP", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CHP", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CHP", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CHP", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CHP", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CHP", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CHP", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CHP", "HAP", "SUM", Nothing, False, True, False)
        ' The optional RPR row follows the SUM row rather than sitting next to its AJR partner.
        ' The pairing is carried by the shared event code, not by position.
        AdicionaItemListaRelacionamento(Dados, "RPR", "CHP", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AHP", "CHP", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CHP", "HAP", Nothing, Nothing, True, False, False)
        ' PRO is proponent-required and mandatory here, as in TMP, CNV and CNC.
        AdicionaItemListaRelacionamento(Dados, "PRO", "CHP", "HAP", Nothing, Nothing, True, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CHP", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CHP", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CHP", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "CHP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CHP", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CHP", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CHP", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CHP", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CHP", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CHP", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CHP", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CHP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CHP", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CHP", "ADH", "ENC", Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality PDE, which follows the PRE and PRP layout: AJR with RHP, APR, and DOH and PRO both
    ''' optional. However, its purpose-bearing INT rows are optional rather than mandatory.
    ''' </summary>
    Private Sub AdicionaRemessaDispensaEletronicaPDE(Dados As List(Of clsItem))

        ' CRN, DBD, DES, OCB and PBT carry the Nenhum purpose but are optional for PDE, while EDI
        ' remains mandatory.
        AdicionaItemListaRelacionamento(Dados, "CRN", "PDE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PDE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PDE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "PDE", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PDE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PDE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, False, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "PDE", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PDE", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PDE", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "PDE", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "PDE", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "PDE", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "PDE", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PDE", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "PDE", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PDE", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PDE", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PDE", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PDE", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "PDE", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PDE", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PDE", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "PDE", "HAP", "RHP", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PDE", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PDE", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PDE", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PDE", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PDE", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "APR", "PDE", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "PDE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "PDE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PDE", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PDE", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PDE", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "PDE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PDE", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PDE", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PDE", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PDE", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PDE", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PDE", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PDE", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "PDE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "PDE", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PDE", "ADH", "ENC", Nothing, False, False, False)

        ' CRO, BDI and DEN without a purpose and all optional, matching PRE and PRP.
        AdicionaItemListaRelacionamento(Dados, "CRO", "PDE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "PDE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "PDE", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CCE. Its HAP phase pairs AJR with all three events RHA, RPR and RHP, and it adds
    ''' APQ, ARD and EPQ. The CCP, PCE and PCP helpers repeat this layout with their own modality
    ''' codes.
    ''' </summary>
    Private Sub AdicionaRemessaConcorrenciaEletronicaLei14133CCE(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "CCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "CCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "CCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "CCE", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "CCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "CCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        ' AED is optional for CCE, while the other modality helpers mark AED mandatory in phase
        ' EPU.
        AdicionaItemListaRelacionamento(Dados, "AED", "CCE", "EPU", "AED", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CCE", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCE", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CCE", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CCE", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CCE", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CCE", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CCE", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CCE", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCE", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCE", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCE", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCE", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CCE", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCE", "HAP", "AND", Nothing, False, True, False)
        ' Three AJR rows, one per event, each followed by the optional row for that event's own
        ' document. The key includes the event, so the three AJR rows do not collide.
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCE", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CCE", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCE", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CCE", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCE", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "CCE", "HAP", "RHP", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "REI", "CCE", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCE", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCE", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCE", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCE", "HAP", "SUM", Nothing, False, True, False)
        ' APQ and EPQ are optional and ARD is mandatory, all without events. DOH and PRO follow as
        ' the proponent-required rows, with PRO also mandatory.
        AdicionaItemListaRelacionamento(Dados, "APQ", "CCE", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ARD", "CCE", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CCE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "EPQ", "CCE", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "CCE", "HAP", Nothing, Nothing, True, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCE", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCE", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCE", "HAP", "EFC", Nothing, False, False, False)

        ' The ADH phase has the same layout as the other four-phase modalities. CRO, BDI and DEN
        ' at the end have no purpose and are optional.
        AdicionaItemListaRelacionamento(Dados, "ARP", "CCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CCE", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCE", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CCE", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCE", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCE", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCE", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCE", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CCE", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCE", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "CCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "CCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "CCE", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality CCP, with the same rows as CCE except that AED is mandatory in EPU.
    ''' </summary>
    Private Sub AdicionaRemessaConcorrenciaPresencialLei14133CCP(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "CCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "CCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "CCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "CCP", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "CCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "CCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "CCP", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CCP", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCP", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "CCP", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "CCP", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "CCP", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "CCP", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CCP", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "CCP", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCP", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCP", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCP", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCP", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "CCP", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCP", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCP", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "CCP", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCP", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "CCP", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "CCP", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "CCP", "HAP", "RHP", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "REI", "CCP", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCP", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCP", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCP", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCP", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "APQ", "CCP", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ARD", "CCP", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "CCP", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "EPQ", "CCP", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "CCP", "HAP", Nothing, Nothing, True, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCP", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCP", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCP", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "CCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "CCP", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "CCP", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "CCP", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "CCP", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "CCP", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "CCP", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "CCP", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "CCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "CCP", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "CCP", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "CCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "CCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "CCP", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Modality PCE, with the same layout as CCP, including AED mandatory and the three AJR
    ''' pairings in HAP.
    ''' </summary>
    Private Sub AdicionaRemessaPregaoEletronicoLei14133PCE(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "PCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "PCE", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PCE", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "PCE", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PCE", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCE", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "PCE", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "PCE", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "PCE", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "PCE", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PCE", "EPU", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REE", "PCE", "EPU", "REE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCE", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCE", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCE", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCE", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "PCE", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCE", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCE", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "PCE", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCE", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "PCE", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCE", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "PCE", "HAP", "RHP", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "REI", "PCE", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCE", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCE", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCE", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCE", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "APQ", "PCE", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ARD", "PCE", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "PCE", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "EPQ", "PCE", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "PCE", "HAP", Nothing, Nothing, True, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCE", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCE", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCE", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "PCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PCE", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCE", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PCE", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCE", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCE", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCE", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCE", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "PCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "PCE", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCE", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "PCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "PCE", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "PCE", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Uses modality code "PCP", with rows laid out like PCE. The one flag difference is REE, which
    ''' is optional in EPU here.
    ''' </summary>
    Private Sub AdicionaRemessaPregaoPregaoPresencialLei14133(Dados As List(Of clsItem))

        AdicionaItemListaRelacionamento(Dados, "CRN", "PCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DBD", "PCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DES", "PCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "EDI", "PCP", "INT", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "OCB", "PCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)
        AdicionaItemListaRelacionamento(Dados, "PBT", "PCP", "INT", Nothing, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.Nenhum), False, True, False)

        AdicionaItemListaRelacionamento(Dados, "AED", "PCP", "EPU", "AED", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PCP", "EPU", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCP", "EPU", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ESC", "PCP", "EPU", "ESC", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "IME", "PCP", "EPU", "IME", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ICE", "PCP", "EPU", "IME", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PUE", "PCP", "EPU", "PUE", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PCP", "EPU", "REI", Nothing, False, True, False)
        ' REE is optional only in this helper. Every other modality that lists REE in EPU marks it
        ' mandatory.
        AdicionaItemListaRelacionamento(Dados, "REE", "PCP", "EPU", "REE", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCP", "EPU", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCP", "EPU", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCP", "EPU", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCP", "EPU", "SUM", Nothing, False, True, False)

        AdicionaItemListaRelacionamento(Dados, "ANO", "PCP", "HAP", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCP", "HAP", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCP", "HAP", "RHA", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHA", "PCP", "HAP", "RHA", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCP", "HAP", "RPR", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RPR", "PCP", "HAP", "RPR", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "AJR", "PCP", "HAP", "RHP", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "RHP", "PCP", "HAP", "RHP", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "REI", "PCP", "HAP", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCP", "HAP", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCP", "HAP", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCP", "HAP", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCP", "HAP", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "APQ", "PCP", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ARD", "PCP", "HAP", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "DOH", "PCP", "HAP", Nothing, Nothing, True, False, False)
        AdicionaItemListaRelacionamento(Dados, "EPQ", "PCP", "HAP", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "PRO", "PCP", "HAP", Nothing, Nothing, True, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCP", "HAP", "EFI", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCP", "HAP", "EFH", Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCP", "HAP", "EFC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "ARP", "PCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "ANO", "PCP", "ADH", "ANO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "AND", "PCP", "ADH", "AND", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REI", "PCP", "ADH", "REI", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "REO", "PCP", "ADH", "REO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUO", "PCP", "ADH", "SUO", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SDJ", "PCP", "ADH", "SDJ", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "SUM", "PCP", "ADH", "SUM", Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, "ADJ", "PCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "HOM", "PCP", "ADH", Nothing, Nothing, False, True, False)
        AdicionaItemListaRelacionamento(Dados, Nothing, "PCP", "ADH", "ENC", Nothing, False, False, False)

        AdicionaItemListaRelacionamento(Dados, "CRO", "PCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "BDI", "PCP", "ADH", Nothing, Nothing, False, False, False)
        AdicionaItemListaRelacionamento(Dados, "DEN", "PCP", "ADH", Nothing, Nothing, False, False, False)

    End Sub

    ''' <summary>
    ''' Resolves one row's codes to ids and appends the row when all resolved ids are usable. The
    ''' phase code is always looked up. Each other code is looked up only when it is not Nothing, so
    ''' a Nothing argument leaves its id as a null Nullable. Every lookup passes the instance's
    ''' cdPais and cdUF. A failed resolution is not reported: the row is simply not added.
    ''' </summary>
    Private Sub AdicionaItemListaRelacionamento(dados As List(Of clsItem),
                                                cdTipoDocumentoAnexoTce As String,
                                                cdModalidadeTce As String,
                                                cdFaseTce As String,
                                                cdTipoEventoTce As String,
                                                cdFinalidadeProcessoTce As String,
                                                flExigidoProponente As Boolean,
                                                flObrigatorio As Boolean,
                                                flDocumentoContrato As Boolean)


        ' The phase id is a plain Integer, because every row must have a phase.
        ' IdentificadorPossuiValorValido later requires it to be greater than zero.
        Dim idfaseTce As Integer

        ' The phase lookup runs unconditionally. Each caller passes a phase code such as "INT",
        ' "EPU", "HAP", "ADH", "PUB" or "CON".
        idfaseTce = clsFaseTceRepository.RetornarId(cdPais, cdUF, cdFaseTce)
        ' Nullable locals start as Nothing. If their code argument is Nothing they are never
        ' assigned, which is what keeps the optional foreign keys null.
        Dim idtipodocumentoAnexoTce As Nullable(Of Integer)
        Dim idModalidadeTce As Nullable(Of Integer)

        ' The modality is resolved only when a code was given. The contract rows pass Nothing, so
        ' they make no modality lookup and end with a null FK_MODALIDADE_TCE.
        If IsNothing(cdModalidadeTce) = False Then idModalidadeTce = clsModalidadeRepository.RetornaIdModalidadeTce(cdPais, cdUF, cdModalidadeTce)

        ' Document type lookup. It is skipped for the event-only rows, such as ENC or EFI, which
        ' pass Nothing here.
        If IsNothing(cdTipoDocumentoAnexoTce) = False Then idtipodocumentoAnexoTce = clsTipoDocumentoAnexoRepository.RetornaIdTipoDocumentoAnexoTce(cdPais, cdUF, cdTipoDocumentoAnexoTce)

        Dim idTipoEventoTce As Nullable(Of Integer)

        ' Event type lookup, skipped when no event code was passed, as for the EDI, DOH, PRO, HOM
        ' and CRO rows.
        If IsNothing(cdTipoEventoTce) = False Then
            idTipoEventoTce = clsTipoEventoTceRepository.RetornaIdTipoEventoTce(cdPais, cdUF, cdTipoEventoTce)
        End If

        Dim idFinalidadeProcessoTce As Nullable(Of Integer)
        ' Purpose lookup. It is made only for the rows whose caller passed the code from
        ' clsTceRS.FinalidadeTCE; every other row leaves the purpose null.
        If IsNothing(cdFinalidadeProcessoTce) = False Then idFinalidadeProcessoTce = clsFinalidadeProcessoRepository.RetornaIDFinalidadeProcessoTCE(cdPais, cdUF, cdFinalidadeProcessoTce)

        ' The row is added only if every resolved id passes the check. For example, with phase id
        ' 3, modality id 7, document id 0, no event and no purpose, the document clause fails
        ' because 0 is not greater than 0, and nothing is added. With document id 12 instead, all
        ' clauses hold and one clsItem is appended.
        If IdentificadorPossuiValorValido(idtipodocumentoAnexoTce, idModalidadeTce, idfaseTce, idTipoEventoTce, idFinalidadeProcessoTce) Then dados.Add(Item(idtipodocumentoAnexoTce, idModalidadeTce, idfaseTce, idTipoEventoTce, idFinalidadeProcessoTce, flExigidoProponente, flObrigatorio, flDocumentoContrato))


        Return

    End Sub

    ''' <summary>
    ''' Accepts the ids of one row when the phase id is positive and each nullable id is either
    ''' absent or positive. Absent means the caller passed no code, while zero or a negative value
    ''' means a lookup did not yield a usable id. The function has no side effects, and
    ''' AdicionaItemListaRelacionamento is its only caller.
    ''' </summary>
    Private Function IdentificadorPossuiValorValido(idTipoDocumentoAnexoTce As Nullable(Of Integer),
                                                    idModalidadeTce As Nullable(Of Integer),
                                                    idFaseTce As Integer,
                                                    idTipoEventoTce As Nullable(Of Integer),
                                                    idFinalidadeProcessoTce As Nullable(Of Integer)) As Boolean

        ' The clauses are joined with And, so all of them are evaluated. Each one is still safe
        ' because OrElse stops before .Value when the Nullable is Nothing. Example: a modality of
        ' Nothing makes that clause True without reading .Value, while a modality of 0 reads
        ' .Value, compares 0 > 0, and makes the whole result False.
        Return (idFaseTce > 0) And
            (IsNothing(idModalidadeTce) OrElse (idModalidadeTce.Value > 0)) And
            (IsNothing(idTipoDocumentoAnexoTce) OrElse (idTipoDocumentoAnexoTce.Value > 0)) And
            (IsNothing(idFinalidadeProcessoTce) OrElse (idFinalidadeProcessoTce.Value > 0)) And
            (IsNothing(idTipoEventoTce) OrElse (idTipoEventoTce.Value > 0))

    End Function

#End Region

    ''' <summary>
    ''' One row of the fixed table. The first five properties are the key columns named in
    ''' _CamposKey, and the last three are the flags passed positionally through
    ''' AdicionaItemListaRelacionamento and Item.
    ''' </summary>
    Public Class clsItem

        ''' <summary>
        ''' Null for event-only rows, such as ENC, EFI, EFH and EFC, and for the contract row linked
        ''' only to event CON.
        ''' </summary>
        Public Property FK_TIPO_DOCUMENTO_ANEXO_TCE As Nullable(Of Integer)
        ''' <summary>
        ''' Null for every contract row in phase CON and set for each row from a modality helper.
        ''' </summary>
        Public Property FK_MODALIDADE_TCE As Nullable(Of Integer)
        ''' <summary>
        ''' Always set, and always positive for rows produced here, because rows with a phase id of
        ''' zero or below are rejected before Item is called.
        ''' </summary>
        Public Property FK_FASE_TCE As Integer
        ''' <summary>
        ''' Null when the caller passed no event code. For most document rows in phases EPU, HAP and
        ''' ADH, it holds the id of the event whose code matches the document code.
        ''' </summary>
        Public Property FK_TIPO_EVENTO_TCE As Nullable(Of Integer)
        ''' <summary>
        ''' Set only for rows passed the Nenhum purpose code from clsTceRS.FinalidadeTCE, and null
        ''' otherwise.
        ''' </summary>
        Public Property FK_FINALIDADE_PROCESSO_TCE As Nullable(Of Integer)
        ''' <summary>
        ''' True only on the DOH, PRO and CNS PRP document rows in phase HAP, and False on every
        ''' contract row.
        ''' </summary>
        Public Property FL_EXIGIDO_POR_PROPONENTE As Boolean
        ''' <summary>
        ''' Mandatory flag. Its value varies per modality for the same document code, for example
        ''' AED, REE, HOM and the purpose-bearing INT rows.
        ''' </summary>
        Public Property FL_OBRIGATORIO As Boolean
        ''' <summary>
        ''' True on each row from AdicionaRemessaContrato and False on every row from the modality
        ''' helpers.
        ''' </summary>
        Public Property FL_DOCUMENTO_CONTRATO As Boolean

    End Class 'clsItem

End Class 'clsTabelaFixa_TCERS_REMESSAS_DOCUMENTOS_TCE
