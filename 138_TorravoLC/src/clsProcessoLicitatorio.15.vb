' Partial of the bidding-process class that handles homologation state, checks against the annual
' rollover of expenses, and the choice of procurement law and procedural rite. Field values live
' in the shared cProcesso container and are reached through properties. SQL is built from PKID, or
' from DtAnoProcesso and NrProcesso, and run through clsSQL. Homologation can be reverted in the
' database and the container together, cleared in memory only, or copied from another instance.
' The law properties all key off CODIGO_LEI_LICITACAO, which is filled only by the
' ID_LEI_LICITACAO setter, so that setter must run before the rite and phase-order properties give
' meaningful results.
Imports [AS].Comum
Imports VBLibrary
Imports SULibrary
Imports System.Linq
Imports System.Text

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' Plain data holder of year, lot, item, quantity and value, with no behaviour of its own.
    ''' </summary>
    Public Class clsDespesaExtraInternal
        Public Ano As Short
        Public Lote As Integer
        Public Item As Integer
        Public Qtd As Decimal
        Public Valor As Decimal
    End Class


#Region " Properties "

    Private glfTabelaPrecoProcessoBKP As clsContainer = New clsContainer

#Region " Campos "

    ''' <summary>
    ''' cProcesso backs the field properties and the homologation methods below, so writes through
    ''' FieldByName are what later reads see.
    ''' </summary>
    Private cProcesso As New clsContainer, _
            cInfoProcesso As New clsContainer, _
            cClasses As New clsContainer

#End Region

#End Region

    Public Sub New()
        ' Every new instance runs the same initialisation routine before use.
        Class_Initialize_VB6()
    End Sub

#Region " Métodos "

    ''' <summary>
    ''' True when at least one expense-item occurrence with the unforeseen-apportionment-inclusion
    ''' code exists for this process, matched by year and number rather than by PKID.
    ''' </summary>
    Function ProcessoTemRateioNaoPrevistoManutencaoDespesa(Optional pAnoExercicio As Short = 0) As Boolean
        Dim sSql As String
        sSql = "  SELECT TOP 1 IIDO.ID  "
        sSql += " FROM INSCON_ITEM_DESPESA IID "
        sSql += " INNER JOIN INSCON_ITEM_DESPESA_OCORRENCIA IIDO ON IIDO.ID_INSCON_ITEM_DESPESA = IID.ID "
        sSql += " INNER JOIN INSCON_DESPESA ID ON ID.ID = IID.ID_INSCON_DESPESA  "
        sSql += " INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = ID.ID_PROCESSOLICITATORIO  "
        sSql += " INNER JOIN INSCON_OCORRENCIA IC ON IC.ID = IIDO.ID_INSCON_OCORRENCIA  "
        sSql += " INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA  "
        sSql += " WHERE PL.DTANOPROCESSO = " & DtAnoProcesso
        sSql += "     AND PL.NRPROCESSO = " & NrProcesso
        sSql += "     AND IC.CODIGO = " & enuOcorrenciaINSCON.InclusaoRateioNaoPrevistaEdital

        ' Zero is the default meaning any expense year; for example, passing 2024 adds a filter on
        ' D.dtAno = 2024.
        If pAnoExercicio <> 0 Then
            sSql += "     AND D.dtAno = " & pAnoExercicio
        End If

        Return clsSQL.ConsultaTemRegistros(sSql, Nothing)
    End Function

    ''' <summary>
    ''' Updates only the InPermiteContrato column by PKID, then writes an audit log entry
    ''' identifying the process by year, type, modality and number.
    ''' </summary>
    Public Sub GravaInPermiteContrato(pMenu As Object)
        clsSQL.Executa(String.Format("UPDATE PROCESSOLICITATORIO SET InPermiteContrato = {0} WHERE PKID = {1}", Me.inPermiteContrato, Me.PKID), 0)
        clsSQL.LogAtualizacao(pMenu, String.Format("Alt ProcessoLicitatorio - dtAnoProcesso = {0}; cdTipoProcesso = {1}; cdTipoModalidade = {2}; nrProcesso = {3}; inPermiteContrato = {4}",
                                                   Me.DtAnoProcesso, Me.cdTipoProcesso, Me.cdTipoModalidade, Me.NrProcesso, Me.inPermiteContrato))
    End Sub

    ''' <summary>
    ''' Clears the homologation date and resets the status to 0 in the database, then mirrors both
    ''' values in cProcesso so the object agrees with the row without reloading. Orderer and decree
    ''' fields are left as they are.
    ''' </summary>
    Public Sub ReverteHomologacao()

        Dim vCommand As String

        vCommand = "UPDATE ProcessoLicitatorio " & _
                         "   SET dtHomologacao = NULL, stProcesso = 0 " & _
                         " WHERE PkId = " & PKID
        clsSQL.Executa(vCommand)

        cProcesso.FieldByName("dtHomologacao").Value = Nothing
        cProcesso.FieldByName("stProcesso").Value = 0

    End Sub

    ''' <summary>
    ''' Only the Homologado and DeliberacaoSuperiorAprovado statuses count as homologated; any other
    ''' flag returns False.
    ''' </summary>
    Public Shared Function IsFlagProcessoHomologado(flag As Short) As Boolean
        Return New Short() {enuSituacaoProcesso.Homologado, enuSituacaoProcesso.DeliberacaoSuperiorAprovado}.Contains(flag)
    End Function


    ''' <summary>
    ''' Reads stProcesso straight from the table and applies the same status rule, for callers that
    ''' hold only an id; the next function does the same by year and number.
    ''' </summary>
    Public Shared Function ProcessoLicitatorioHomologadoByID(IDProcesso As Integer) As Boolean
        Return IsFlagProcessoHomologado(clsSQL.ConsultaScalar(String.Format("select stProcesso from ProcessoLicitatorio where PKID={0}", IDProcesso), Nothing))
    End Function

    Public Shared Function ProcessoLicitatorioHomologadoByNum(ByVal dtAnoProcesso As Short, ByVal nrProcesso As Integer) As Boolean
        Return IsFlagProcessoHomologado(clsSQL.ConsultaScalar(String.Format("select stProcesso from ProcessoLicitatorio where dtAnoProcesso={0} and nrProcesso={1}", dtAnoProcesso, nrProcesso), Nothing))
    End Function

    ''' <summary>
    ''' Lists the expenses of year pAno linked to this process that have no INSCON_ITEM_DESPESA row
    ''' for the given item. A non-empty result means that item was not carried to every expense of
    ''' that year.
    ''' </summary>
    Private Function _montaSqlRegistrosViradaDespesaPorItem(pAno As Short, pIdInsconItem As Integer) As String
        Dim sSql As New StringBuilder

        sSql.AppendLine("  SELECT ID_DESPESA, dtAno, cdDespesa FROM INSCON_DESPESA ID ")
        sSql.AppendLine("  INNER JOIN DESPESA D ON D.ID = ID.ID_DESPESA ")
        sSql.AppendLine(String.Format("  WHERE ID.ID_PROCESSOLICITATORIO = {0}", PKID))

        sSql.AppendLine(String.Format("  	AND D.dtAno = {0} ", pAno))
        sSql.AppendLine("  	AND NOT EXISTS (SELECT TOP 1 1 FROM INSCON_ITEM_DESPESA IID ")
        sSql.AppendLine("  									WHERE IID.ID_INSCON_DESPESA = ID.ID ")
        sSql.AppendLine(String.Format("  										AND IID.ID_INSCON_ITEM = {0}) ", pIdInsconItem))

        Return sSql.ToString
    End Function

    ''' <summary>
    ''' Runs the per-item query for each item of the process and sets the flag when any item is
    ''' missing an expense link. Iteration does not stop at the first hit, and a process with no
    ''' items returns False.
    ''' </summary>
    Public Function ProcessoTemItemComViradaParcial(pAnoExercicio As Short) As Boolean
        Dim lTemViradaParcial = False

        Dim cSqlItem As New StringBuilder
        cSqlItem.AppendLine(" SELECT ID, NUMERO_LOTE, NUMERO_ITEM FROM INSCON_ITEM ")
        cSqlItem.AppendLine("  WHERE ID_PROCESSOLICITATORIO = " & PKID)
        Using rItem As New clsQuery("", Nothing)
            rItem.Open(cSqlItem.ToString, -1)
            rItem.Iterate(
                Sub()
                    If clsSQL.ConsultaTemRegistros(Me._montaSqlRegistrosViradaDespesaPorItem(pAnoExercicio, rItem.Field("ID").AsInteger), Nothing) Then
                        lTemViradaParcial = True
                    End If
                End Sub)
        End Using

        Return lTemViradaParcial
    End Function

    ''' <summary>
    ''' Returns False and fills pMensagem when the homologation year conflicts with the rollover
    ''' state. pMensagem is left untouched when the result is True.
    ''' </summary>
    Public Function funValidaDataViradaAnualHomologacaoDeliberacao(ByVal pAnoHomologacao As Short, ByRef pMensagem As String) As Boolean
        Dim sNomeData As String
        sNomeData = "Homologação"

        ' Type codes below 4 call the date "Deliberação Superior" in the message; others keep
        ' "Homologação".
        If cdTipoProcesso < 4 Then
            sNomeData = "Deliberação Superior"
        End If

        'Valida ano da data da Homologação/Deliberação superior 
        If pAnoHomologacao > Me.DtAnoProcesso Then
            'Homologação para o próximo ano: valida se o processo utiliza virada anual porem se não estiver completa
            If ProcessoUtilizaVirada() AndAlso ProcessoTemViradaCompleta() = False Then
                pMensagem = String.Format("Data da {0} inválida.{1}Processo não possui a virada anual para todos os itens e despesas.", sNomeData, Environment.NewLine)
                Return False
            End If
        ElseIf pAnoHomologacao = Me.DtAnoProcesso Then 'homologação para o mesmo ano de autorização   
            ' Homologating in the process's own year is refused once any rollover exists; for a
            ' 2023 process the message points to 01/01/2024. Years earlier than the process year
            ' reach the final Return True unchecked.
            If ProcessoTemVirada(0, False) Then
                pMensagem = String.Format("Data da {0} inválida. Processo já possui a virada anual para exercício posterior. Deve ser a partir de 01/01/", sNomeData) & (DtAnoProcesso + 1) & "."
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Both suspension checks delegate to the suspension service keyed by PKID.
    ''' </summary>
    Public Function ProcessoEstaSuspenso(dataReferencia As DateTime) As Boolean
        Return clsSuspensaoProcessoService.ProcessoEstaSuspenso(dataReferencia, PKID)
    End Function

    Public Function PossuiSuspensao() As Boolean
        Return clsSuspensaoProcessoService.ProcessoPossuiSuspenso(PKID)
    End Function

    ''' <summary>
    ''' Resets homologation status, date, orderer data, decree and contract permission in memory
    ''' only; unlike ReverteHomologacao, nothing is written to the database here.
    ''' </summary>
    Public Sub RemoveInformacoesHomologacaoDeliberacaoSuperior()
        stProcesso = 0
        dtHomologacao = "Null"
        nmOrdenadorDespesa = " "
        dsFuncaoOrdenador = " "
        nrInscricaoOrdenadorDespesa = " "
        ProcessoComplemento.ID_OrdenadorRatificador = 0
        ProcessoComplemento.ID_OrdenadorResponsavel = 0
        ProcessoComplemento.Tipo_Ordenador_Ratificador = 0
        ProcessoComplemento.Tipo_Ordenador_Responsavel = 0
        dsDecretoHomologacao = " "
        inPermiteContrato = 0
    End Sub

    ''' <summary>
    ''' Copies exactly the set of fields that RemoveInformacoesHomologacaoDeliberacaoSuperior
    ''' clears, taking them from another instance.
    ''' </summary>
    Public Sub AtualizaInformacoesHomologacaoDeliberacaoSuperior(processo As clsProcessoLicitatorio)
        stProcesso = processo.stProcesso
        dtHomologacao = processo.dtHomologacao
        nmOrdenadorDespesa = processo.nmOrdenadorDespesa
        dsFuncaoOrdenador = processo.dsFuncaoOrdenador
        nrInscricaoOrdenadorDespesa = processo.nrInscricaoOrdenadorDespesa
        ProcessoComplemento.ID_OrdenadorRatificador = processo.ProcessoComplemento.ID_OrdenadorRatificador
        ProcessoComplemento.ID_OrdenadorResponsavel = processo.ProcessoComplemento.ID_OrdenadorResponsavel
        ProcessoComplemento.Tipo_Ordenador_Ratificador = processo.ProcessoComplemento.Tipo_Ordenador_Ratificador
        ProcessoComplemento.Tipo_Ordenador_Responsavel = processo.ProcessoComplemento.Tipo_Ordenador_Responsavel
        dsDecretoHomologacao = processo.dsDecretoHomologacao
        inPermiteContrato = processo.inPermiteContrato
    End Sub

    ''' <summary>
    ''' Applies only when the municipality's state is MG: if works are registered for this process
    ''' and the TCE purpose code mapped from tpCompra is not works and engineering services, it
    ''' warns the user and returns False so the caller can stop.
    ''' </summary>
    Private Function VerificaObrasAndFinalidade() As Boolean
        If modXLIB.glbPrefeitura.UF = enuUF.MG _
       AndAlso clsObraRepository.TemObraCadastradaParaProcesso(PKID) _
       AndAlso Not {clsTceMg.enuFinalidadeProcesso.ObrasServicosEngenharia}.Contains(clsFinalidadeProcessoRepository.RetornaCodigoFinalidadeTce(tpCompra)) Then
            supSMsgBox("A Finalidade do TCE deve ser mantida do tipo Obras, pois já existem obras cadastradas neste processo.", 48)
            Return False
        End If
        Return True
    End Function



#Region "Lei Licitacao - Novas Leis"

    ''' <summary>
    ''' Setting the id also loads the law record and stores its code and abbreviation in the
    ''' container, which the read-only law properties depend on.
    ''' </summary>
    Property ID_LEI_LICITACAO As Integer
        Get
            Return cProcesso.FieldByName("ID_LEI_LICITACAO").AsInteger
        End Get
        Set(value As Integer)
            cProcesso.FieldByName("ID_LEI_LICITACAO").AsInteger = value

            Dim lei As clsLeiLicitacaoViewModel = clsLeiLicitacaoRepository.RetornaLeiLicitacao(cProcesso.FieldByName("ID_LEI_LICITACAO").AsInteger)
            cProcesso.FieldByName("CODIGO_LEI_LICITACAO").AsInteger = lei.CODIGO
            cProcesso.FieldByName("ABREVIATURA_LEI_LICITACAO").AsString = lei.ABREVIATURA
        End Set
    End Property

    ReadOnly Property CODIGO_LEI_LICITACAO As Integer
        Get
            Return cProcesso.FieldByName("CODIGO_LEI_LICITACAO").AsInteger
        End Get
    End Property

    ReadOnly Property ABREVIATURA_LEI_LICITACAO As String
        Get
            Return cProcesso.FieldByName("ABREVIATURA_LEI_LICITACAO").AsString
        End Get
    End Property

    ''' <summary>
    ''' Without the Law 14133 licence this is always True. With it, True for Law 8666, or for Law
    ''' 14133 when the 14133 rite flag is off; other law codes give False.
    ''' </summary>
    ReadOnly Property UtilizaRitoProcesssualLei8666 As Boolean
        Get
            'se o usuário não tem a licença da lei 14133, ele continua com seu funcionamento normal
            If Not clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 Then Return True

            Return (UtilizaLei8666() OrElse
                    (UtilizaLei14133 AndAlso Not ProcessoComplemento.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133))

        End Get
    End Property

    ''' <summary>
    ''' Requires the licence, Law 14133 and the rite flag together, so it is never True at the same
    ''' time as the 8666 rite.
    ''' </summary>
    ReadOnly Property UtilizaRitoProcesssualLei14133 As Boolean
        Get
            Return (clsLeiLicitacaoService.UtilizaLicencaUsoLei14133 AndAlso
                    UtilizaLei14133 AndAlso
                    ProcessoComplemento.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133)
        End Get
    End Property

    ReadOnly Property UtilizaLei8666 As Boolean
        Get
            Return CODIGO_LEI_LICITACAO = enuLeiLicitacao.Lei_8666_93
        End Get
    End Property

    ReadOnly Property UtilizaLei14133 As Boolean
        Get
            Return CODIGO_LEI_LICITACAO = enuLeiLicitacao.Lei_14133_2021
        End Get
    End Property

    ''' <summary>
    ''' Exposes the stored code cast to the law enum.
    ''' </summary>
    ReadOnly Property LeiLicitacao As enuLeiLicitacao
        Get
            Return CODIGO_LEI_LICITACAO
        End Get
    End Property

    ''' <summary>
    ''' Under the 8666 rite only the pregão modality takes proposals before qualification; the 14133
    ''' rite always does. If neither rite applies, the getter falls through and returns the enum's
    ''' zero value.
    ''' </summary>
    ReadOnly Property OrdemFasesPropostaHabilitacao As enuOrdemFasesPropostaHabilitacao
        Get
            If UtilizaRitoProcesssualLei8666 Then
                If cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Pregao Then
                    Return enuOrdemFasesPropostaHabilitacao.Proposta_Habilitacao
                Else
                    Return enuOrdemFasesPropostaHabilitacao.Habilitacao_Proposta
                End If
            ElseIf UtilizaRitoProcesssualLei14133 Then
                Return enuOrdemFasesPropostaHabilitacao.Proposta_Habilitacao
            End If
        End Get
    End Property

    ''' <summary>
    ''' True for the pregão modality under any law, or for any modality under the 14133 rite.
    ''' </summary>
    ReadOnly Property EhPregaoOuUtilizaLei14133 As Boolean
        Get
            Return cdTipoModalidade = modEnuProcessoLC.enuTipoModalidade.Pregao OrElse
                UtilizaRitoProcesssualLei14133
        End Get
    End Property

#End Region

#End Region


End Class
