' Turns rows of movement records and their last transmission occurrence into Evento objects, and
' builds the SQL fragments that such rows are read with. Callers compose a query from
' RetornaSQLComumEventos (columns plus FROM ... MOVIMENTO MV), then
' RetornaSQLComumRegistroEsfingeUltimaOcorrencia (LEFT JOIN on alias ULTOCORRENCIA), then
' RetornaSQLClausulaWhereFiltrosComunEventos (starting with WHERE), and optionally
' RetornaSQLFiltrosSecundariosFundamentoLegal (starting with AND). Because the join fragment ends
' with bare AND conditions, it must directly follow the FROM so they attach to its ON clause.
' RetornaEvento then reads each result row, fills operation and status either from the joined
' columns or from defaults, and attaches a history list that is read with a separate query per
' event.
Imports System.Text
Imports GARMETIX.Financeira.Aplicacao
Imports JALTENOR.CP.Dominio
Imports JALTENOR.CP.Dominio.ESfingeConstantes
Imports SULibrary
Imports VBLibrary

Public Module ConsultasComunsDAO

#Region "Eventos"

    ''' <summary>
    ''' Reads the container's current row, so the caller controls the cursor. The row must always
    ''' supply cdUnidadeGestora, the ULTOCORRENCIA columns, CODIGO_CONTROLE_RETORNO,
    ''' CODIGO_REGISTRO_INFO, CODIGO_STATUS_RETORNO, JUSTIFICATIVA_ALT_EXC and
    ''' ID_FENRETEC_REGISTRO_ESFINGE. It must also supply the columns of its subject's case below.
    ''' </summary>
    Friend Function RetornaEvento(ByVal container As clsContainer, _
                                  ByVal codigoEvento As enuAssuntoTCE, Optional ByVal isCancelamento As Boolean = False) As JALTENOR.CP.Dominio.Evento

        Dim evento As New JALTENOR.CP.Dominio.Evento
        ' Instanciar a nova classe conforme layout do grid.
        InicializaTipoSituacaoOperacaoEvento(container, codigoEvento, evento)

        ' Segundo Retorno
        evento.CodigoUnidadeGestora = container.Fields("cdUnidadeGestora").AsInteger
        evento.UG = container.Fields("cdUnidadeGestora").AsInteger


        ' Subjects not listed here get no dtMovimento and none of the subject-specific fields.
        Select Case codigoEvento
            Case enuAssuntoTCE.evtPublicacao, enuAssuntoTCE.evtExcecao
                evento.nrFundamentoLegal = container.Fields("nrFundamentoLegal").AsString
                evento.idFundamentoLegal = container.Fields("ID_FUNDAMENTO_LEGAL").AsString
                evento.dtPublicacao = container.Fields("DT_PUBLICACAO").AsDate
                evento.dtMovimento = container.Fields("DT_PUBLICACAO").AsDate
            Case enuAssuntoTCE.empenho, enuAssuntoTCE.liquidacao, enuAssuntoTCE.SubEmpenho, enuAssuntoTCE.SubLiquidacao, enuAssuntoTCE.SubDesdobramentoSubEmpenho, enuAssuntoTCE.SubDesdobramentoSubLiquidacao, enuAssuntoTCE.ReducaoSubEmpenho, enuAssuntoTCE.AnulacaoSubDescentralizacao
                evento.nrEmpenho = container.Fields("NREMPENHO").AsString
                evento.dtAnoEmissao = container.Fields("dtAnoEmissao").AsInteger
                evento.dtMovimento = container.Fields("DTMOVIMENTO").AsDate
                evento.nrSequencia = container.Fields("nrSequencia").AsDouble
                ' Only the sub-commitment variants read nrSequenciaSubempenho, so a plain empenho
                ' or liquidacao row doesn't need that column.
                If codigoEvento = enuAssuntoTCE.SubEmpenho OrElse _
                    codigoEvento = enuAssuntoTCE.SubLiquidacao OrElse _
                    codigoEvento = enuAssuntoTCE.SubDesdobramentoSubEmpenho OrElse _
                    codigoEvento = enuAssuntoTCE.SubDesdobramentoSubLiquidacao OrElse _
                    codigoEvento = enuAssuntoTCE.ReducaoSubEmpenho OrElse _
                    codigoEvento = enuAssuntoTCE.AnulacaoSubDescentralizacao Then

                    evento.nrSubEmpenho = container.Fields("nrSequenciaSubempenho").AsDouble
                End If
            Case enuAssuntoTCE.RREO
                evento.AnoBimestre = container.Fields("AnoBimestre").AsString
                evento.cdGestaoFiscal = container.Fields("cdGestaoFiscal").AsInteger
                evento.dtMovimento = container.Fields("DtLimite").AsDate
                evento.cdPrefeitura = container.Fields("cdPrefeitura").AsInteger
            Case enuAssuntoTCE.BalanceteVerificacao
                evento.AnoRegistroContabil = container.Fields("AnoRegistroContabil").AsInteger
                evento.MesRegistroContabil = container.Fields("MesRegistroContabil").AsInteger
                ' The movement date is derived from the accounting month and year rather than read
                ' from a column. The month is passed before the year.
                evento.dtMovimento = ModFuncoesCalendario.FugObterUltimoDiaMes(container.Fields("MesRegistroContabil").AsInteger,
                                                                               container.Fields("AnoRegistroContabil").AsInteger)
        End Select

        ' Cancellation rows must carry ID_REGISTRO_EXCLUSAO. The same flag also switches the
        ' history query to the cancellation view.
        If (isCancelamento) Then
            evento.IdRegistroExclusao = container.Fields("ID_REGISTRO_EXCLUSAO").AsInteger
        End If

        'poderá referenciar informações retornadas através de legendas e/ou mensagens de erro na última transmissão realizada
        evento.CodigoControleRetorno = container.Fields("CODIGO_CONTROLE_RETORNO").AsString
        evento.CodigoRegistroInformacao = container.Fields("CODIGO_REGISTRO_INFO").AsString

        evento.CodigoStatusRetorno = container.Fields("CODIGO_STATUS_RETORNO").AsString
        evento.Justificativa = container.Fields("JUSTIFICATIVA_ALT_EXC").AsString

        'Histórico
        evento.ListaHistoricoEvento = RetornaHistoricoEvento(container.Fields("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger,
                                                             isCancelamento)
        Return evento
    End Function

    ''' <summary>
    ''' Retorna a descrição da operação de acordo com o parametro.
    ''' </summary>
    Friend Function RetornaDescricaoTipoOperacaoFENRETEC(ByVal codigoOperacao As JALTENOR.CP.Dominio.ESfingeConstantes.enuTipoOperacao) As String

        Dim st As String
        ' CStr on the enum yields its numeric value, so the lookup matches CODIGO by number. The
        ' database name is built from glbPrefixoPPA.
        st = String.Format("SELECT DESCRICAO FROM {0}PPA.dbo.FENRETEC_TIPO_OPERACAO WHERE CODIGO = ", Torravo.CP.modConstantesGerais.glbPrefixoPPA) & CStr(codigoOperacao)
        RetornaDescricaoTipoOperacaoFENRETEC = [AS].Comum.clsSQL.LerValorAsString(st)

    End Function

    ''' <summary>
    ''' Retornar o descrição da assunto conforme o parametro informado.
    ''' </summary>
    Public Function RetornaDescricaoEventoFENRETEC(ByVal codigoEvento As JALTENOR.CP.Dominio.ESfingeConstantes.enuAssuntoTCE) As String

        Dim st As String
        ' Same pattern as the operation lookup: the numeric subject code is appended to a query
        ' against the PPA database named with glbPrefixoPPA.
        st = String.Format("SELECT DESCRICAO_ASSUNTO FROM {0}PPA.dbo.FENRETEC_ASSUNTO WHERE CODIGO = ", Torravo.CP.modConstantesGerais.glbPrefixoPPA) & CStr(codigoEvento)
        RetornaDescricaoEventoFENRETEC = [AS].Comum.clsSQL.LerValorAsString(st)

    End Function

#End Region

#Region "SQL"


    ''' <summary>
    ''' Retorna SQL comum dos eventos.
    ''' </summary>
    Friend Function RetornaSQLComumEventos(Optional IncluiTabelaMovimento As Boolean = True) As String
        ' The column list has no SELECT keyword and no leading comma. The caller writes SELECT
        ' and, if it adds its own columns before these, the separating comma.
        Dim SQL As New StringBuilder

        SQL.AppendLine("  ULTOCORRENCIA.ID_FENRETEC_REGISTRO_ESFINGE")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO")
        SQL.AppendLine(" ,ULTOCORRENCIA.DESCRICAO_TIPO_OPERACAO")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_TIPO_OPERACAO")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_ASSUNTO")
        SQL.AppendLine(" ,ULTOCORRENCIA.DESCRICAO_ASSUNTO")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_STATUS_RETORNO")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_CONTROLE_RETORNO")
        SQL.AppendLine(" ,ULTOCORRENCIA.CODIGO_REGISTRO_INFO")
        SQL.AppendLine(" ,ULTOCORRENCIA.JUSTIFICATIVA_ALT_EXC")
        If (IncluiTabelaMovimento) Then
            ' The alias MV is required by the join fragment. With IncluiTabelaMovimento False, the
            ' caller must supply its own FROM that still defines MV.
            SQL.AppendLine(" FROM " & Torravo.CP.modConstantesGerais.glbPrefixoSql & "CPE" & Torravo.CP.modConstantesGerais.glbExercicio & ".dbo.MOVIMENTO MV")
        End If
        Return SQL.ToString()
    End Function

    Public Function RetornaSQLComumRegistroEsfingeUltimaOcorrencia(ByVal codigoEvento As enuAssuntoTCE) As String
        Dim SQL As StringBuilder = New StringBuilder()

        ' For the two monthly subjects no join is written and only the AND conditions are
        ' returned, so the caller must already have joined ULTOCORRENCIA itself.
        Select Case codigoEvento
            Case enuAssuntoTCE.evtMovimentoContabilMensal,
                 enuAssuntoTCE.evtAtoPessoalMensal
                'Não faz link
            Case Else

                ' A LEFT JOIN keeps movements that never had an occurrence; their ULTOCORRENCIA
                ' columns come back null. The IS NULL tests in the WHERE builder and the defaults
                ' in InicializaTipoSituacaoOperacaoEvento rely on this.
                SQL.AppendLine(" LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE ULTOCORRENCIA")
                SQL.AppendLine("   ON ULTOCORRENCIA.NUMERO_SEQUENCIA = MV.NRSEQUENCIA")
                SQL.AppendLine("   AND ULTOCORRENCIA.CODIGO_UNIDADE_GESTORA = MV.CDUNIDADEGESTORA")

        End Select


        ' These conditions extend the ON clause rather than a WHERE. Occurrences of other
        ' subjects, or ones flagged as awaiting transmission, are dropped from the join while the
        ' movement row itself is kept.
        SQL.AppendLine(String.Format("  AND ULTOCORRENCIA.CODIGO_ASSUNTO = {0}",
                                     CShort(codigoEvento)))
        'ativas
        SQL.AppendLine("  AND ULTOCORRENCIA.FL_AGUARDANDO_TRANSMISSAO = 0")

        Return SQL.ToString()
    End Function


    ''' <summary>
    ''' Responsável por expor os filtros dos eventos.
    ''' </summary>
    Public Function RetornaSQLClausulaWhereFiltrosComunEventos(ByVal filtros As FiltroEsfinge,
                                                               ByVal codigoAssunto As enuAssuntoTCE) As String
        Dim SQL As String

        ' A registry info code overrides everything else: the returned WHERE holds only this LIKE
        ' test, ignoring the subject and situation filters.
        If Not String.IsNullOrEmpty(filtros.CodigoRegistroInformacao) Then
            SQL = String.Format(" WHERE ULTOCORRENCIA.CODIGO_REGISTRO_INFO LIKE {0}", [AS].Comum.clsSQL.StringToSQL(filtros.CodigoRegistroInformacao, False))
            Return SQL
        End If

        Dim SQLWhere As New StringBuilder

        ' The IS NULL branch keeps movements with no matched occurrence, which the LEFT JOIN
        ' leaves null.
        SQLWhere.AppendLine(String.Format(" WHERE ( ULTOCORRENCIA.CODIGO_ASSUNTO IS NULL OR ULTOCORRENCIA.CODIGO_ASSUNTO = {0})", CInt(codigoAssunto)))

        Select Case filtros.CodigoSituacaoTransmissao
            Case enuSituacaoTransmissaoConsulta.Todos

            Case enuSituacaoTransmissaoConsulta.PendentePreAprovada

                ' Null, Pendente, Rejeitada and Processada are all accepted, which leaves Aprovada
                ' out among the situations this builder names. The mixed CShort and CInt casts
                ' only affect how the numbers are formatted into the text.
                SQLWhere.AppendLine(String.Format(" 	AND (ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO IS NULL OR ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {0} OR ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {1}  OR ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {2})",
                                                  CShort(enuSituacaoTransmissao.Pendente), CInt(enuSituacaoTransmissao.Rejeitada), CShort(enuSituacaoTransmissao.Processada)))

            Case enuSituacaoTransmissaoConsulta.Aprovada
                SQLWhere.AppendLine(String.Format(" 	AND ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {0}",
                                                  CShort(enuSituacaoTransmissao.Aprovada)))
            ' PreAprovada in the query filter corresponds to the stored situation Processada, the
            ' same pairing used when StatusAssunto is set.
            Case enuSituacaoTransmissaoConsulta.PreAprovada
                SQLWhere.AppendLine(String.Format(" 	AND ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {0}",
                                                  CShort(enuSituacaoTransmissao.Processada)))
            Case enuSituacaoTransmissaoConsulta.Rejeitada
                SQLWhere.AppendLine(String.Format(" 	AND ULTOCORRENCIA.CODIGO_SITUACAO_TRANSMISSAO = {0}",
                                                  CShort(enuSituacaoTransmissao.Rejeitada)))
        End Select


        Return SQLWhere.ToString()
    End Function

    ''' <summary>
    ''' Returns an empty string when neither filter is set. Otherwise each part starts with AND, so
    ''' it must be appended after a WHERE, and the query must define alias FL.
    ''' </summary>
    Public Function RetornaSQLFiltrosSecundariosFundamentoLegal(filtroSecundarios As Torravo.CP.clsFiltro) As String
        Dim sqlWhe As New StringBuilder()

        If filtroSecundarios.ExisteFiltroInformado(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLNumero) Then
            ' The field is renamed to the FL column only while the condition is generated, then
            ' restored to nrFundamentoLegal so the shared filter object still works for other
            ' queries. Skipping the restore would break later uses.
            filtroSecundarios.subAlteraNomeDosCampos(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLNumero, "NR_FUNDAMENTO_LEGAL")
            sqlWhe.AppendLine(" AND ")
            sqlWhe.AppendLine(String.Format("{0}", filtroSecundarios.funGeraWhere("FL", GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLNumero, True, "", 0)))
            filtroSecundarios.subAlteraNomeDosCampos(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLNumero, "nrFundamentoLegal")
        End If

        If filtroSecundarios.ExisteFiltroInformado(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLTipo) Then
            ' Same rename, generate and restore sequence as above, this time for the type filter,
            ' restoring idFundamentoLegal.
            filtroSecundarios.subAlteraNomeDosCampos(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLTipo, "TIPO")
            sqlWhe.AppendLine(" AND ")
            sqlWhe.AppendLine(String.Format("{0}", filtroSecundarios.funGeraWhere("FL", GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLTipo, True, "", 0)))
            filtroSecundarios.subAlteraNomeDosCampos(GARMETIX.Financeira.Dominio.enuCamposDoFiltro.irFDLTipo, "idFundamentoLegal")
        End If

        Return sqlWhe.ToString()
    End Function

    ''' <summary>
    ''' Código comum para carregar  as classes de eventos
    ''' </summary>
    Private Sub InicializaTipoSituacaoOperacaoEvento(ByVal container As clsContainer,
                                                ByVal codigoAssunto As enuAssuntoTCE,
                                                ByRef assunto As JALTENOR.CP.Dominio.Evento)
        ' An empty CODIGO_ASSUNTO means the LEFT JOIN found no occurrence, so the defaults are
        ' used instead of the null columns.
        If String.IsNullOrWhiteSpace(container.Fields("CODIGO_ASSUNTO").AsString) Then
            InicializaEventoValoresPadrao(assunto, codigoAssunto)
        Else
            'Operação
            assunto.CodigoOperacao = CInt(container.Fields("CODIGO_TIPO_OPERACAO").AsInteger)
            assunto.DescricaoOperacao = container.Fields("DESCRICAO_TIPO_OPERACAO").AsString


            'Assunto
            assunto.CodigoAssunto = CByte(container.Fields("CODIGO_ASSUNTO").AsInteger)
            assunto.DescricaoEvento = container.Fields("DESCRICAO_ASSUNTO").AsString

            assunto.IdRegistroEsfinge = container.Fields("ID_FENRETEC_REGISTRO_ESFINGE").AsInteger
            ' Pendente is the fallback: any situation other than the three below, including
            ' Pendente itself, leaves it.
            assunto.StatusAssunto = ESfingeConstantes.enuStatusAssunto.Pendente
            Select Case container.Fields("CODIGO_SITUACAO_TRANSMISSAO").AsInteger
                Case CInt(enuSituacaoTransmissao.Rejeitada)
                    assunto.StatusAssunto = ESfingeConstantes.enuStatusAssunto.Rejeitada
                Case CInt(enuSituacaoTransmissao.Processada)
                    assunto.StatusAssunto = ESfingeConstantes.enuStatusAssunto.PreAprovada
                Case CInt(enuSituacaoTransmissao.Aprovada)
                    assunto.StatusAssunto = ESfingeConstantes.enuStatusAssunto.Aprovada
            End Select
        End If
    End Sub

    Private Sub InicializaEventoValoresPadrao(ByRef evento As JALTENOR.CP.Dominio.Evento,
                                              ByVal codigoEvento As enuAssuntoTCE)
        ' Id 0 marks that no register row exists. Both descriptions are fetched from the PPA
        ' lookup tables, the operation one using the Nenhum code.
        evento.IdRegistroEsfinge = 0
        evento.CodigoAssunto = codigoEvento
        evento.DescricaoEvento = RetornaDescricaoEventoFENRETEC(codigoEvento)
        evento.CodigoOperacao = CInt(ESfingeConstantes.enuTipoOperacao.Nenhum)
        evento.DescricaoOperacao = RetornaDescricaoTipoOperacaoFENRETEC(evento.CodigoOperacao)
        evento.StatusAssunto = ESfingeConstantes.enuStatusAssunto.Pendente

    End Sub

    ''' <summary>
    ''' Builds one HistoricoAssunto per row of the history view, in the order the query returns
    ''' them. An id with no occurrences gives an empty list.
    ''' </summary>
    Public Function RetornaHistoricoEvento(ByVal idRegistro As Integer,
                                           ByVal isCancelamento As Boolean) As List(Of JALTENOR.CP.Dominio.HistoricoAssunto)
        Dim listaHistorico As List(Of JALTENOR.CP.Dominio.HistoricoAssunto) = New List(Of JALTENOR.CP.Dominio.HistoricoAssunto)
        Dim cts As clsContainer = RetornaSQLHistoricoEvento(idRegistro, isCancelamento)

        While Not cts.EOF
            Dim historicoAssunto As JALTENOR.CP.Dominio.HistoricoAssunto = New JALTENOR.CP.Dominio.HistoricoAssunto

            historicoAssunto.IdRegistroEsfingeOcorre = cts.Fields("ID_FENRETEC_REGISTRO_ESFINGE_OCORRE").AsInteger
            historicoAssunto.Operacao = cts.Fields("DESCRICAO_TIPO_OPERACAO").AsString
            historicoAssunto.CodigoRegistroInfo = cts.Fields("CODIGO_REGISTRO_INFO").AsString
            ' The raw field value is mapped through funRetornaSituacaoTramissao rather than cast,
            ' so unknown numbers fall to that function's default.
            historicoAssunto.SituacaoTransmissao = funRetornaSituacaoTramissao(cts.Fields("CODIGO_SITUACAO_TRANSMISSAO").Value)
            historicoAssunto.DataHoraGeracao = cts.Fields("DATA_HORA_GERACAO").AsDate
            historicoAssunto.DataHoraTransmissao = cts.Fields("DATA_HORA_TRANSMISSAO").AsDate
            historicoAssunto.Usuario = RetornaUsuario(cts.Fields("CODIGO_USUARIO").AsInteger)
            historicoAssunto.CodigoStatusRetorno = cts.Fields("CODIGO_STATUS_RETORNO").AsString

            listaHistorico.Add(historicoAssunto)
            cts.MoveNext()
        End While

        Return listaHistorico

    End Function

    Private Function RetornaUsuario(ByVal cdUsuario As Integer) As String
        Dim usuarioServico As New UsuarioServico(False)

        ' The stored user code is offset by 9000 before the lookup; for example, 15 is looked up
        ' as 9015 in the movement database.
        Dim usuarioVw As UsuarioViewModel = usuarioServico.ObterPorCdUsuarioSistema(9000 + cdUsuario,
                                                                    Torravo.CP.modConstantesGerais.glbDatabaseMvtoODBC)

        ' A user that can't be found is shown as an empty string rather than raising an error.
        If usuarioVw Is Nothing Then
            Return ""
        End If

        Return FormataUsuario(usuarioVw.cdUsuario, usuarioVw.nmUsuario)
    End Function

    Private Function FormataUsuario(ByVal codigoUsuario As Integer, ByVal nomeUsuario As String) As String
        ' Code 12 with name Admin gives "12 - Admin".
        Return String.Format("{0} - {1}", codigoUsuario, nomeUsuario)
    End Function

    Private Function RetornaSQLHistoricoEvento(ByVal idRegistro As Integer,
                                               ByVal isCancelamento As Boolean) As clsContainer
        Dim sqlSelect As AutoStringBuilder = New AutoStringBuilder()
        ' The first line is assigned, not appended, and every later piece is added with +=, so the
        ' text is built in order.
        sqlSelect = " SELECT ID_FENRETEC_REGISTRO_ESFINGE_OCORRE"
        sqlSelect += " 	,DESCRICAO_TIPO_OPERACAO"
        sqlSelect += " 	,CODIGO_SITUACAO_TRANSMISSAO"
        sqlSelect += " 	,CODIGO_REGISTRO_INFO"
        sqlSelect += " 	,DATA_HORA_GERACAO"
        sqlSelect += " 	,DATA_HORA_TRANSMISSAO"
        sqlSelect += " 	,CODIGO_USUARIO"
        sqlSelect += " 	,CODIGO_STATUS_RETORNO"

        If isCancelamento Then
            ' For cancellations idRegistro is matched against ID_FENRETEC_REGISTRO_ESFINGE_CANCELA,
            ' not the register id.
            sqlSelect += " FROM VW_FENRETEC_REGESFINGE_OCORRE_CANCELA"
            sqlSelect += String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = {0}", idRegistro)
        Else
            sqlSelect += " FROM VW_FENRETEC_REGESFINGE_OCORRE"
            sqlSelect += String.Format(" WHERE ID_FENRETEC_REGISTRO_ESFINGE = {0}", idRegistro)
        End If

        Dim dao As DAORecordset
        ' On a failed query this returns Nothing instead of an empty container, leaving that case
        ' to the caller.
        If Not supConsultaSQL(sqlSelect, 512, Torravo.CP.modConstantesGerais.glbDataBaseIAODBC, dao) Then
            Return Nothing
        End If

        Dim ctn As clsContainer = New clsContainer
        ctn.LoadFromRecordset(dao, False)

        Return ctn
    End Function

    ''' <summary>
    ''' Translates a raw integer into the situation enum one case at a time. A value matching none
    ''' of the cases leaves the return variable at its default, the enum value whose number is zero.
    ''' </summary>
    Private Function funRetornaSituacaoTramissao(ByVal parValor As Integer) As enuSituacaoTransmissao

        Select Case parValor
            Case enuSituacaoTransmissao.Nenhum
                funRetornaSituacaoTramissao = enuSituacaoTransmissao.Nenhum
            Case enuSituacaoTransmissao.Pendente
                funRetornaSituacaoTramissao = enuSituacaoTransmissao.Pendente
            Case enuSituacaoTransmissao.Processada
                funRetornaSituacaoTramissao = enuSituacaoTransmissao.Processada
            Case enuSituacaoTransmissao.Aprovada
                funRetornaSituacaoTramissao = enuSituacaoTransmissao.Aprovada
            Case enuSituacaoTransmissao.Rejeitada
                funRetornaSituacaoTramissao = enuSituacaoTransmissao.Rejeitada
        End Select
    End Function

#End Region

#Region "ImportarDados"

    ''' <summary>
    ''' Returns the configured path only when integration parameters exist for the current exercise
    ''' and idIntegracao is 2. A missing record or any other integration id gives an empty string.
    ''' </summary>
    Public Function funRetornaCaminhoLC() As String
        Dim par As IParametrosIntegracaoLCServico = New ParametrosIntegracaoLCServico(False)
        Dim itemParamLC As ParametrosIntegracaoLCViewModel

        itemParamLC = par.Obter(Torravo.CP.modConstantesGerais.glbExercicio, Torravo.CP.modConstantesGerais.glbDataBaseCPODBC)

        If itemParamLC IsNot Nothing AndAlso
              itemParamLC.idIntegracao = 2 Then
            Return itemParamLC.dsCaminho
        End If

        Return ""
    End Function

#End Region

End Module
