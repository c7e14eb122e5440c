' Saves a bidding process record back to the database and deletes rows that belong to it in two
' maintenance tables. UPDATE_Processo writes almost every property of the object into the single
' PROCESSOLICITATORIO row identified by year, process type, number and modality. After a
' successful update it writes an audit log entry, so the caller gets True only when both steps
' succeed. The two private delete routines filter by year and process number alone, so those two
' properties must identify the process before either runs. EOF and ExisteCampos are read-only
' views of state: whether a process was found, and whether the cProcesso record has any columns.
Imports VBLibrary
Imports System.Data.Odbc
Imports SULibrary
Imports LC.Resources
Imports LC.Resources.My.Resources
Imports [AS].Comum
Imports System.Windows.Forms
Imports Newtonsoft.Json
Imports LC.Base
Imports LC.Resources.Base

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' EOF reads this flag. Nothing in this code sets it, so it keeps its default False until
    ''' another member assigns it, and in that state EOF reports True.
    ''' </summary>
    Private glfProcessoEncontrado            As Boolean

    ''' <summary>
    ''' Tells callers whether the cProcesso record has columns to read before they try to read field
    ''' values from it.
    ''' </summary>
    Public ReadOnly Property ExisteCampos() As Boolean
        Get
            ' AndAlso short-circuits, so FieldCount is never read when cProcesso is Nothing. A
            ' record that exists but has FieldCount 0 also gives False.
            ExisteCampos = (Not cProcesso Is Nothing AndAlso cProcesso.FieldCount > 0)
        End Get
    End Property

    ''' <summary>
    ''' Writes the in-memory values of this process to its PROCESSOLICITATORIO row and records the
    ''' change. First one UPDATE statement runs through supCreateRecordset. Only when that call
    ''' reports success is a readable summary built in sMsg and passed to supLogAtualizacao under
    ''' the menu title for this kind of process. Every other outcome leaves the False set at the
    ''' start, so a True result means the row was updated and the log call also succeeded.
    ''' </summary>
    Public Function UPDATE_Processo() As Boolean

        Dim cSQL As String = String.Empty
        ' Holds the audit text. It starts empty, so the &= below leaves only this call's summary
        ' in it.
        Dim sMsg As String = ""

        ' Default result. It stays in place when the update or the log reports failure.
        UPDATE_Processo = False

        ' Each column value goes through ByVal6 and then fugAjustaCampoSQL with the type tag that
        ' matches the column (dtInteger, dtMoneyCurrency, dtDate or dtChrMemo), which yields the
        ' text placed in the statement. inLC123_06 differs: when glbPrefeitura.sgUF is "SC" it
        ' takes fugNormalizainLC123ProcessoItem() instead of the property. ID_LEI_LICITACAO and
        ' the four WHERE keys are joined to the text as they stand. The row is chosen by
        ' DtAnoProcesso, cdTipoProcesso, NrProcesso and cdTipoModalidade together, so changing any
        ' of these before the call targets a different row.
        If (Not SULibrary.modSUSQL.supCreateRecordset("UPDATE PROCESSOLICITATORIO SET " & _
                                                    "nrModalidade = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nrModalidade), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdTipoLicitacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(CdTipoLicitacao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inRegistroPreco = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(EhRegistroPreco), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdRegimeContratacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdRegimeContratacao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",vlCotacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(vlCotacao), SULibrary.enuContainerDataType.dtMoneyCurrency, False) & _
                                                    ",vlCompraEdital = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(vlCompraEdital), SULibrary.enuContainerDataType.dtMoneyCurrency, False) & _
                                                    ",dsPrazoExecucao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsPrazoExecucao), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dsValidadeProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsValidadeProposta), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dtInicioRecebimento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtInicioRecebimento), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",hrInicioRecebimentoManha = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoManha), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",hrTerminoRecManha = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrTerminoRecManha), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",hrInicioRecebimentoTarde = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoTarde), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",hrTerminoRecTarde = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrTerminoRecTarde), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",nmContatoRecebimento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nmContatoRecebimento), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dtTerminoRecebimento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtTerminoRecebimento), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",hrTerminoRecebimento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrTerminoRecebimento), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dtJulgamentoProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtJulgamentoProposta), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",hrJulgamentoProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrJulgamentoProposta), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dsGarantia = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsGarantia), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dsCapitalMinimo = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsCapitalMinimo), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dsCriterio = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsCriterio), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",cdIndiceReajuste = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdIndiceReajuste), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdIndiceAtualizacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdIndiceAtualizacao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",daObjeto = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(daObjeto), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dtAnoProtocolo = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtAnoProtocolo), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dsDecretoLeilaoAlienacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsDecretoLeilaoAlienacao), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dsDecretoHomologacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsDecretoHomologacao), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",nrPortariaComissao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nrPortariaComissao), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",tpCompra = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(tpCompra), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",cdCondicaoPagamento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdCondicaoPagamento), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dtExpedicao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtExpedicao), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",dtHomologacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtHomologacao), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",stProcesso = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(stProcesso), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",nmOrdenadorDespesa = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nmOrdenadorDespesa), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dsFuncaoOrdenador = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsFuncaoOrdenador), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",vlRecolhimentoPrevio = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(vlRecolhimentoPrevio), SULibrary.enuContainerDataType.dtMoneyCurrency, False) & _
                                                    ",dtRespostaSolicitacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtRespostaSolicitacao), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",DtSolicitacaoFim = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DtSolicitacaoFim), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",DtSolicitacaoInicio = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DtSolicitacaoInicio), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",dtPagamento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtPagamento), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",LocalEntrega = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(LocalEntrega), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",cdFinalidade = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdFinalidade), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inImprimeItens = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inImprimeItens), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inPregaoEletronico = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inPregaoEletronico), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inLancePorLote = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inLancePorLote), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdTipoGarantia = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdTipoGarantia), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdClausulaProrrogacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdClausulaProrrogacao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inCredenciamento = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inCredenciamento), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdTipoConcessao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdTipoConcessao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",idConcessao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(idConcessao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dsObjeto = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsObjeto), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",cdLocalEntrega = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdLocalEntrega), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",idForma = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(idForma), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dsCriterioAceitabilidade = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsCriterioAceitabilidade), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",nrPrazoExecucao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nrPrazoExecucao), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dsUnidadePrazo = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsUnidadePrazo), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",dtEtapaLances = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtEtapaLances), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",hrEtapaLances = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrEtapaLances), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",cdUnidadeGestora = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdUnidadeGestora), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",nrInscricaoOrdenadorDespesa = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(nrInscricaoOrdenadorDespesa), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",inMaiorDescontoTabela = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inMaiordescontoTabela), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inPermiteContrato = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inPermiteContrato), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",dtInicioEnvioProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtInicioEnvioProposta), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",hrInicioEnvioProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(hrInicioEnvioProposta), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",DT_INICIOVIGENCIA_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DT_INICIOVIGENCIA_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",DT_FINALVIGENCIA_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DT_FINALVIGENCIA_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",IN_LICITACAO_CONSORCIO_PUBLICO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(IN_LICITACAO_CONSORCIO_PUBLICO), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",inLC123_06 = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(If(Global.[AS].Comum.modXLIB.glbPrefeitura.sgUF = "SC", fugNormalizainLC123ProcessoItem(), inLC123_06), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",FL_RECEBE_INSCRICAO_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(FL_RECEBE_INSCRICAO_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                                                    ",DT_INICIOINSCRICAO_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DT_INICIOINSCRICAO_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",HR_INICIO_INSCRICAO_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(HR_INICIO_INSCRICAO_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",DT_FINALINSCRICAO_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DT_FINALINSCRICAO_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtDate, False) & _
                                                    ",HR_FINAL_INSCRICAO_CREDENCIAMENTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(HR_FINAL_INSCRICAO_CREDENCIAMENTO), SULibrary.enuContainerDataType.dtInteger, False) & _
                                                    ",ID_LEI_LICITACAO = " & ID_LEI_LICITACAO & _
                                                    " WHERE dtAnoProcesso = " & DtAnoProcesso & _
                                                    "   AND cdTipoProcesso = " & cdTipoProcesso & _
                                                    "   AND nrProcesso = " & NrProcesso & _
                                                    "   AND cdTipoModalidade = " & cdTipoModalidade, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.dbOpenSnapshot, SULibrary.modSUSQL.glbPlataforma)) = 0 Then

            ' This branch runs when Not applied to the call's result equals 0. A True result (-1)
            ' gives Not = 0 and enters here, while a False result (0) gives -1, which skips the
            ' log and returns False. The summary labels the key fields and the main dates and
            ' values. DATA_PREV_PUBLICACAO and DATA_ABERTURA_CERTAME are formatted by Format6 as
            ' dd/mm/yyyy. dtJulgamentoProposta, dtHomologacao and vlCotacao appear again in their
            ' fugAjustaCampoSQL form. dsModalidade and the law abbreviation add readable names
            ' next to the codes.
            sMsg &= "Alt ProcessoLicitatorio - " & _
                        "ANO_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(DtAnoProcesso), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", NUMERO_PROCESSO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(NrProcesso), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", Tipo Modalidade = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdTipoModalidade), SULibrary.enuContainerDataType.dtInteger, False) & " - " & dsModalidade & _
                        ", Tipo Processo = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdTipoProcesso), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", tpCompra = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(tpCompra), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                        ", DATA_PREV_PUBLICACAO = " & VBLibrary.VB6Methods.Format6(dtExpedicao, "dd/mm/yyyy", 0, 0) & _
                        ", CD_FINALIDADE_PROCESSO_TCE = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdFinalidade), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", CODIGO_TIPO_LICITACAO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(CdTipoLicitacao), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", DESCRICAO_OBJETO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dsObjeto), SULibrary.enuContainerDataType.dtChrMemo, False) & _
                        ", VALOR_PREVISTO = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(vlCotacao), SULibrary.enuContainerDataType.dtMoneyCurrency, False) & _
                        ", DATA_ABERTURA_CERTAME = " & VBLibrary.VB6Methods.Format6(dtJulgamentoProposta, "dd/mm/yyyy", 0, 0) & _
                        ", UG = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(cdUnidadeGestora), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", idConcessao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(idConcessao), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", MaiorDescontoTabela = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inMaiordescontoTabela), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", dtJulgamentoProposta = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtJulgamentoProposta), SULibrary.enuContainerDataType.dtDate, False) & _
                        ", dtHomologacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(dtHomologacao), SULibrary.enuContainerDataType.dtDate, False) & _
                        ", inLancePorLote = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(inLancePorLote), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", vlCotacao = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(vlCotacao), SULibrary.enuContainerDataType.dtMoneyCurrency, False) & _
                        ", idForma = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ByVal6(idForma), SULibrary.enuContainerDataType.dtInteger, False) & _
                        ", Lei da Licitação = " & Global.[AS].Comum.modXLIB.fugAjustaCampoSQL(ABREVIATURA_LEI_LICITACAO, SULibrary.enuContainerDataType.dtChrMemo, False)

            ' The log entry is filed under the title that RetornaMenuEdital returns for the
            ' process type, the modality, two flags and CODIGO_LEI_LICITACAO cast to
            ' enuLeiLicitacao. Any nonzero flag counts as True: for example, EhConcessao = 0 and
            ' EhRegistroPreco = 2 are passed as False and True. The UPDATE above writes
            ' ID_LEI_LICITACAO, while this lookup reads CODIGO_LEI_LICITACAO.
            If (SULibrary.modSULIB.supLogAtualizacao(clsMenuProcessoLicitatorioRepository.RetornaMenuEdital(cdTipoProcesso, cdTipoModalidade, (EhConcessao <> 0), (EhRegistroPreco <> 0), CType(CODIGO_LEI_LICITACAO, Global.[AS].Comum.enuLeiLicitacao)), sMsg)) Then
                ' True is set only here. If the update ran but supLogAtualizacao returns False,
                ' the method still returns False even though the row has already changed, so
                ' callers cannot take False to mean the database is untouched.
                UPDATE_Processo = True
            End If
        End If

    End Function

    ''' <summary>
    ''' Lets callers test whether the last lookup found no process, the same way they would test the
    ''' end of a recordset.
    ''' </summary>
    Public ReadOnly Property EOF() As Boolean
        Get
            ' Inverse of glfProcessoEncontrado: flag True gives EOF False, and flag False gives
            ' EOF True.
            EOF = (glfProcessoEncontrado = False)
        End Get
    End Property

    ''' <summary>
    ''' Deletes every MANUTENCAO_VIGENCIA_CREDENCIAMENTO row for this process year and number. Only
    ''' those two keys filter the delete, unlike the four-key UPDATE, so matching rows go whatever
    ''' process type or modality they were recorded with.
    ''' </summary>
    Private Sub ExcluiManutencaoVigenciaCredenciamento()
        ' Using disposes the query object when the block ends, including when Execute throws.
        Using glbSQL As Global.[AS].Comum.clsQuery = New Global.[AS].Comum.clsQuery("", Nothing)
            glbSQL.Append("DELETE FROM MANUTENCAO_VIGENCIA_CREDENCIAMENTO")
            ' The {0} in each pattern is paired with the argument that follows it. DtAnoProcesso
            ' and NrProcesso must already hold the target process, because they are read at this
            ' point.
            glbSQL.Append(" WHERE DT_ANO_PROCESSO = {0}", DtAnoProcesso)
            glbSQL.Append("   AND NR_PROCESSO = {0}", NrProcesso)
            ' Runs the DELETE that was built. If no row matches, nothing is removed and the
            ' routine ends normally.
            glbSQL.Execute("")
        End Using
    End Sub

    ''' <summary>
    ''' Same pattern as ExcluiManutencaoVigenciaCredenciamento, applied to
    ''' MANUTENCAO_VALOR_REFERENCIA and filtered by year and process number only.
    ''' </summary>
    Private Sub ExcluiManutencaoValorReferencia()
        Using glbSQL As Global.[AS].Comum.clsQuery = New Global.[AS].Comum.clsQuery("", Nothing)
            ' Names the table here, and the two Append calls below add the same year and number
            ' filter used by the credential-validity delete, so the two routines stay aligned on
            ' which process they clear.
            glbSQL.Append("DELETE FROM MANUTENCAO_VALOR_REFERENCIA")
            glbSQL.Append(" WHERE DT_ANO_PROCESSO = {0}", DtAnoProcesso)
            glbSQL.Append("   AND NR_PROCESSO = {0}", NrProcesso)
            glbSQL.Execute("")
        End Using
    End Sub

End Class
