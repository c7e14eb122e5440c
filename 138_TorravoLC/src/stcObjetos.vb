' Declares value-type records made only of public fields, with no methods, constructors or shared
' state, so each one is purely a bundle of related values. Being structures, they are copied whole
' on assignment and when passed ByVal, and a new instance starts with zero numbers, Nothing
' strings and Date.MinValue dates. Several fields that share a name across structures have
' different types, for example String in one and Short or Integer in another, so each field's type
' must be checked before values are moved between them. The InteropServices import serves only the
' MarshalAs attributes on three Boolean fields.
Imports System.Runtime.InteropServices
Imports SULibrary

''' <summary>
''' Because this is a structure, reading an instance out of an array or collection gives a copy, so
''' changing that copy's fields leaves the stored element as it was.
''' </summary>
Public Structure typRecibo

    Public Processo As Short
    Public AnoProcesso As Short
    Public TipoProcesso As Short
    Public dsTipoProcesso As String
    Public cdFornecedor As Integer
    Public nmFornecedor As String
    Public Protocolo As String
    ''' <summary>
    ''' dtEntrega is text, so nothing checks its format when it is set, and comparing two values
    ''' orders them character by character, for example "10/01" sorts before "9/01".
    ''' </summary>
    Public dtEntrega As String
    Public Convidado As String
End Structure

Public Structure typFornecedorImpedido

    Public nmFornecedor As String
    Public cdFornecedor As Integer
    ''' <summary>
    ''' Keeping nrCNPJCPF as a String preserves any leading zeros that a numeric field would drop.
    ''' </summary>
    Public nrCNPJCPF As String
    Public dtLimite As String
End Structure

Public Structure typValorProcesso

    Public nmFornecedor As String
    Public cdFornecedor As Integer
    Public nrProcesso As Integer
    Public AnoProcesso As Short
    Public tpProcesso As String
    ''' <summary>
    ''' VlProcesso is Decimal, so adding amounts such as 0.1 and 0.2 gives exactly 0.3, which Double
    ''' would not.
    ''' </summary>
    Public VlProcesso As Decimal
    Public cdUnidadeGestora As Short
End Structure

Public Structure typVerificaEmpate

    Public DtAnoProcesso As Short
    Public cdTipoProcesso As Short
    Public NrProcesso As Integer
    Public cdTipoModalidade As Short
    Public nrModalidade As Integer
    Public cdFornecedor As Integer
    Public Lote As Short
    Public nrItem As Short
    Public cdMaterial As Integer
    Public vlCotacaoProposta As Decimal
    ''' <summary>
    ''' dtClassificacao is a String like the dates above, so date arithmetic on it needs a
    ''' conversion first, and that conversion fails on text that is not a valid date.
    ''' </summary>
    Public dtClassificacao As String
    Public nmFornecedor As String
    Public nmLote As String
    Public dsMaterial As String
    Public inVencedor As String
    ''' <summary>
    ''' FK_TABELA_PRECO_PROCESSO has the same name and Integer type in typItemObjeto, so values copy
    ''' between the two structures without conversion.
    ''' </summary>
    Public FK_TABELA_PRECO_PROCESSO As Integer
    Public VL_PERCENTUAL_PROPOSTA As Decimal
End Structure

''' <summary>
''' From here on, fields are declared with Dim, which inside a Structure makes them Public, so they
''' have the same access as the Public fields above.
''' </summary>
Public Structure typOrgao
    Dim cdOrgao As String
    Dim NmOrgao As String
    Dim nrRequisicao As String
    Dim nrProtocolo As String
    Dim AnoAdm As Short
    Dim MesAdm As Short
    Dim nrProcessoAdm As Integer
    Dim dtAnoExercicio As String
    Dim dsLocalEntrega As String
    Dim cdUnidadeGestora As Short
    Dim InProcAdmPrincipal As Short
End Structure

Public Structure typTramites
    Dim nrOrdem As Short
    Dim dsTramite As String
    Dim inExigeAprovacao As Short
End Structure

'' Valores Praticados....
Public Structure typValoresPraticados
    ''' <summary>
    ''' Every field that holds a value or code text here is a String, so Valores must be converted
    ''' before any arithmetic, and the conversion fails on text that is not numeric.
    ''' </summary>
    Dim tpProcessoValores As String
    Dim ProcessoValores As String
    Dim dtProcessoValores As String
    Dim cdProdutoValores As Integer
    Dim dsProdutoValores As String
    Dim Valores As String
    Dim nmFornecedor As String
    Dim cdFornecedor As Integer
    Dim anoProcessoValores As Short
    Dim inVencedor As String
    Dim UG As String
    Dim Conta As String

End Structure

'' Material    
Public Structure typMaterial
    ''' <summary>
    ''' cdMaterial is a String here but an Integer in typVerificaEmpate, typRateioLote and
    ''' typMaterialFabricante; converting "007" to Integer gives 7, and converting back does not
    ''' restore the zeros.
    ''' </summary>
    Dim cdMaterial As String
    Dim nmMaterial As String
End Structure

Public Structure typValorLicitacao
    Dim dtjulgamento As String
    Dim hrjulgamento As String
    ''' <summary>
    ''' AnoProcesso is a String here but a Short in typRecibo, typValorProcesso and typSuspensao, so
    ''' copying it across needs CShort, which throws on text that is not numeric or that lies
    ''' outside -32768 to 32767.
    ''' </summary>
    Dim AnoProcesso As String
    Dim NrProcesso As Integer
    Dim TpModalidade As String
    Dim nrModalidade As Integer
    Dim dsObjeto As String
    Dim vlCotacao As Decimal
    Dim nrPortariaComissao As String
    Dim TpComissao As String
    Dim cdOrgaoReduzido As String
    Dim NmOrgao As String
    Dim dtHomologacao As String
End Structure

''' <summary>
''' The four Decimal amounts are independent fields, and nothing in the structure enforces any
''' relation between them.
''' </summary>
Public Structure typHistorico
    Dim cdDespesa As Integer
    Dim cdFonteRecurso As Integer
    Dim cdAplicacao As Integer
    Dim dsDespesa As String
    Dim cdFornecedor As Integer
    Dim nmFantasia As String
    Dim vlEstimado As Decimal
    Dim vlReservado As Decimal
    Dim vlProposta As Decimal
    Dim vlEmpenhado As Decimal
End Structure

Public Structure typPedido
    Dim ano As Short
    Dim empenho As Integer
    Dim tipo As String
    Dim Despesa As Integer
    Dim fornecedor As String
    Dim cdFornecedor As Integer
    Dim dtempenho As String
    Dim VALOR As Decimal
    Dim empenhocp As Integer
End Structure

Public Structure typRequisicao
    Dim Almoxarifado As String
    Dim TipoPedido As String
    Dim Pedido As String
    Dim dtPedido As String
    Dim Pesquisa As String
    Dim TipoProcesso As String
    Dim Processo As String
    Dim AnoProcesso As String
End Structure

''' <summary>
''' With quantidade and cotacao both Decimal, a product such as 3 times 2.50 stays exactly 7.50.
''' </summary>
Public Structure typItem
    Dim Lote As Integer
    Dim nmLote As String
    Dim item As Integer
    Dim Produto As String
    Dim unid As String
    Dim quantidade As Decimal
    Dim cotacao As Decimal
End Structure

''' <summary>
''' The balance fields sldQuantidade and sldCompras are Strings, so summing or comparing them as
''' numbers needs a conversion first.
''' </summary>
Public Structure typSaldoVirtual
    Dim tpMaterial As String
    Dim cdMaterial As String
    Dim daMaterial As String
    Dim dsUnidadeMedida As String
    Dim sldQuantidade As String
    Dim sldCompras As String
End Structure

Public Structure typTramite
    Dim idMarcado As Short
    Dim CdTramite As Short
    Dim dsTramite As String
End Structure

Public Structure typLista
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim inPresenca As Short
End Structure


''' <summary>
''' dtAutorizacao is a real Date, so an instance whose field was never assigned holds Date.MinValue
''' rather than an empty value.
''' </summary>
Public Structure typParamImpAutCompra
    Dim tpInstrumentoContratual As Short
    Dim DtAnoContrato As Short
    Dim DtAnoProcesso As Short
    Dim cdTipoProcesso As Short
    Dim cdTipoModalidade As Short
    Dim cdCondicaoPagamento As Short
    Dim RegistroPreco As Short
    Dim Ordem As Short
    Dim cdFornecedor As Integer
    Dim NrContrato As Integer
    Dim NrProcesso As Integer
    Dim cdOrgaoReduzido As Integer
    Dim nrEmpenho As Integer
    Dim cdDespesa As Integer
    Dim FonteRecurso As Integer
    Dim anoExercicio As Short
    Dim cdAplicacao As Integer
    ''' <summary>
    ''' cdUnidadeGestora is a String here but a Short in most other structures, so CShort is needed
    ''' when copying, and it throws on non-numeric text or on values beyond 32767.
    ''' </summary>
    Dim cdUnidadeGestora As String
    Dim dtAutorizacao As Date
End Structure

Public Structure typHabilitacao
    Dim nmFornecedor As String
    Dim inHabilitado As String
End Structure

Public Structure typItensAutorizacao
    Dim Lote As Integer
    Dim nmLote As String
    Dim nrItem As Short
    Dim cdProduto As Integer
    Dim cdFornecedor As Integer
    Dim qtdeItem As Decimal
End Structure

Public Structure typRoteiroIDE
    Dim Key As String
    Dim tipo As Short
    Dim Processo As String
    Dim dsFase As String
    Dim Caption As String
    Dim Fase As Short
    ''' <summary>
    ''' VariantBool only changes how the field is marshaled to unmanaged code, as a two-byte value
    ''' with -1 for True and 0 for False; managed code still sees an ordinary Boolean.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim Obrigatorio As Boolean
    Dim icone As Short
    <MarshalAs(UnmanagedType.VariantBool)> Dim Visivel As Boolean
    Dim Formulario As String
    Dim Menu As String
    Dim Parametros As String
End Structure

Public Structure typProponenteRateioLote
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim nrLote As Integer
    Dim dsLote As String
    Dim vlLote As Decimal
End Structure

Public Structure typMenoPrecoLote
    Dim cdLote As Integer
    Dim nmLote As String
    Dim cdFornecedor As Integer
    Dim dsFornecedor As String
    Dim vlLote As Decimal
End Structure

Public Structure typItemProcesso
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim dsProduto As String
    Dim dsUnidadeMedida As String
    Dim qtdeLicitada As Decimal
    Dim qtdeProposta As Decimal
    Dim vlCotacaoProposta As Decimal
End Structure

Public Structure typPropostaComercial
    Dim nmFornecedor As String
    Dim nrLote As Integer
    Dim nrItem As Integer
    Dim cdProduto As Integer
    Dim vlCotacao As Decimal
End Structure

Public Structure typRateio
    Dim cdFornecedor As Integer
    Dim Lote As Integer
    Dim nrItemProposta As Integer
    Dim vlCotacaoProposta As Decimal
End Structure

Public Structure typUsuarioXorgao
    Dim cdOrgao As String
    Dim cdOrgaoReduzido As String
    Dim NrNivel As String
    Dim NmOrgao As String
    Dim inLibera As String
End Structure

Public Structure typRegistroPreco
    Dim inSituacao As Short
    Dim inControle As Short
    Dim dtAnoExercicioAtual As Short
    Dim cdOrgaoReduzidoAtual As Integer
    Dim dsOrgaoAtual As String
    Dim dtProximoAnoExercicio As Short
    Dim cdProximoOrgaoReduzido As Integer
    Dim dsProximoOrgao As String
End Structure

Public Structure typSuspensao
    ''' <summary>
    ''' cdFornecedor is a Short here, unlike the Integer codes in the other structures, so it can
    ''' only hold values from -32768 to 32767, and assigning a larger Integer to it throws an
    ''' OverflowException.
    ''' </summary>
    Dim cdFornecedor As Short
    Dim nmFornecedor As String
    Dim nrInstrumentoContratual As Short
    Dim nrSuspensao As Short
    Dim AnoProcesso As Short
    Dim nrProcesso As Integer
    Dim tpProcesso As String
    Dim tpSuspensao As String
    Dim dtSuspensao As String
    Dim cdUnidadeGestora As Short
    Dim tpRegistro As String
End Structure

''' <summary>
''' Every field here is a String, including both amounts, so vlEmpenho and vlLiquidacao must be
''' converted before they are compared or subtracted.
''' </summary>
Public Structure typLiquidacao
    Dim dtAnoEmpenho As String
    Dim nrEmpenho As String
    Dim cdFornecedor As String
    Dim nmFantasia As String
    Dim vlEmpenho As String
    Dim vlLiquidacao As String
    Dim cdUnidadeGestora As String
End Structure

Public Structure typPedidoProcesso
    Dim nrPedido As String
    Dim dtPedido As String
    Dim nrPesquisa As String
    Dim cdTipoProcesso As String
    Dim dsTipoProcesso As String
    Dim nrProcesso As String
    Dim cdAlmoxarifado As String
End Structure

Public Structure typQuadroSocietario
    Dim tipo As String
    Dim nrCPFCNPJ As String
    Dim nmSocio As String
    Dim cdCargo As String
End Structure

Public Structure typInstrumentoContratual
    Dim tpInstrumentoContratual As Short
    Dim dtAnoInstrumentoContratual As Short
    Dim nrInstrumentoContratual As Integer
    Dim DtAnoProcesso As Short
    Dim NrProcesso As Integer
    Dim cdTipoProcesso As Short
    Dim cdFornecedor As Integer
    Dim dtInstrumentoContratual As String
    Dim dtEntrega As String
    Dim cdOrgaoReduzido As Integer
    Dim nrOrdem As Integer
    Dim dtAnoPedido As Short
    Dim nrPedido As Integer
    Dim dsMotivo As String
    ''' <summary>
    ''' dtAnoEmpenho and nrEmpenho are Strings here, while typParamImpAutCompra holds nrEmpenho as
    ''' an Integer, so moving a value between them needs a conversion.
    ''' </summary>
    Dim dtAnoEmpenho As String
    Dim nrEmpenho As String
    Dim idTipoEmpenho As Short
    Dim nrSequencia As String
    Dim inRegistroPreco As Short
    Dim cdLocalEntrega As Short
    Dim cdTipoContratoTCE As Short
    Dim dsPrazoExecucaoTCE As String
    Dim cdUnidadeGestora As Short
End Structure

Public Structure typTotProcesso
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim cdTipoProcesso As Short
    Dim dsTipoProcesso As String
    Dim nrProcesso As Integer
    Dim dtAnoProcesso As Short
    Dim locTotProcesso As Decimal
    Dim locTotCancelado As Decimal
    Dim dsOrgao As String
End Structure

Public Structure typUsuariosTramites
    Dim CdRoteiro As Short
    Dim nrOrdemTramite As Short
    Dim cdUsuario As Short
    Dim cdUsuarioSubst As Short
    Dim nmUsuarioAbrev As String
    Dim nmUsuarioCompl As String
    ''' <summary>
    ''' dtVigencia and dtVigenciaRef are Date values, so they compare and sort chronologically,
    ''' unlike the String dates in the other structures.
    ''' </summary>
    Dim dtVigencia As Date
    Dim dtVigenciaRef As Date
    Dim nrSequenciaRef As Short
    Dim cdUsuarioRef As Short
    Dim nmUsuarioRefAbrev As String
    Dim nmUsuarioRefCompl As String
    Dim cdTipoRegistro As Short
    Dim cdTipoIngresso As Short
    ''' <summary>
    ''' As with the fields in typRoteiroIDE, VariantBool affects only interop marshaling, not how
    ''' the field behaves in managed code.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim inExigeAprovacao As Boolean
End Structure

Public Structure typRateioLote
    Dim nrItem As Integer
    Dim cdMaterial As Integer
    Dim dsMaterial As String
    ''' <summary>
    ''' qtdeItem is a Double while the amounts beside it are Decimal, so multiplying them needs a
    ''' conversion, and a quantity such as 0.1 is stored only approximately.
    ''' </summary>
    Dim qtdeItem As Double
    Dim vlItem As Decimal
    Dim vlTotal As Decimal
    Dim pzExecucao As String
    Dim marca As String
    Dim vldProposta As Integer
    Dim vldDiasMes As Short
    Dim pzEntrega As Integer
    Dim pzDiasMes As Short
    Dim VALOR_COTACAO_PARCIAL As Decimal
End Structure

Public Structure typMaterialFabricante
    Dim tipo As String
    Dim cdMaterial As Integer
    Dim dsMaterial As String
    Dim cdCodigoBarra As String
End Structure

Public Structure typMatAprovadores
    Dim idSequencia As Integer
    Dim cdAutorizador As Short
    Dim dtAprovacao As String
    Dim dsComentario As String
    Dim idSituacao As String
    Dim NmCompletoUsuario As String
End Structure

Public Structure typSituacaoGeral
    Dim cdAutorizador As Short
    Dim idSituacao As String
End Structure

''Aditivo de Contrato
Public Structure typReajuste
    Dim cdUnidadeGestora As Short
    Dim nrAutorizacao As String
    Dim tpContrato As String
    Dim Indice As Decimal
    Dim dtReajuste As String
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim nrContrato As Integer
End Structure

Public Structure typTipoAditivo
    Dim dtTipoAditivo As Date
    Dim cdTipoAditivo As Short
    Dim dsTipoAditivo As String
    Dim cdTipoOperacao As Short
    Dim dsTipoOperacao As String
    Dim cdResponsavel As Short
    Dim idMotivo As Short
    Dim cdCessionario As Short
    Dim dtLimite As Date
    Dim inPossuiItens As Short
    ''' <summary>
    ''' If clsContainer is a reference type, copying this structure copies only the reference, so
    ''' both copies share and change the same Itens container; in a new instance, Itens starts as
    ''' Nothing until it is assigned.
    ''' </summary>
    Dim Itens As clsContainer
    Dim vlTotalOperacao As Decimal
End Structure

Public Structure typItemObjeto
    Dim inDesclassifica As Short
    Dim Lote As Integer
    Dim nrItem As Integer
    Dim dsProduto As String
    Dim sgUnidade As String
    Dim qtItem As Decimal
    Dim dsMotivo As String
    ''' <summary>
    ''' FK_TABELA_PRECO_PROCESSO matches the Integer field of the same name in typVerificaEmpate.
    ''' </summary>
    Dim FK_TABELA_PRECO_PROCESSO As Integer
    Dim CD_TABELA As Integer
End Structure

Public Structure typMovimento
    ''' <summary>
    ''' idMarcado is a Short, as in typTramite, so the same value type is used for it in both
    ''' structures.
    ''' </summary>
    Dim idMarcado As Short
    Dim anoDocumento As Short
    Dim nrDocumento As Integer
    Dim cdUsuario As Short
    Dim dtTramite As String
End Structure

Public Structure typVeiculoPublicacao
    ''' <summary>
    ''' Both fields are free text, so dtpublicacao is not checked as a date when it is set.
    ''' </summary>
    Dim dtpublicacao As String
    Dim dspublicacao As String
End Structure
