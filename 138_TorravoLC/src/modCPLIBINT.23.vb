' Maps a bidding process to the process type code used for CP integration, and builds SQL text
' used when listing processes together with their commitment requests. The lookup overload reads
' the process flags from PROCESSOLICITATORIO and its complement and law tables, then passes them
' to the flag-based overload. That overload decides by process type, modality, state and exercise.
' For RS electronic licitations it may consult the parent of a complementary commitment request
' through GetTipoProcessoPedidoEmpenhoPaiOfComplementar. Both overloads show errors in a message
' box and fall back to 1 instead of raising. The SQL builders only return text; the fragment from
' funRetornaSqlLeftJoinAjusteAudesp relies on a PEDIDO alias such as the one produced by
' fugGetSQLProcessosPedidosLC.
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls.modControls
Imports [AS].Comum
Imports [AS].Comum.modXLIB

Partial Public Module modCPLIBINT

    ''' <summary>
    ''' Obtém o Tipo do Processo Licitatorio de um Pedido de Empenho
    ''' Verifica se existe o codigo do PE Pai para um Pedido de Empenho Complementar
    ''' Obtém o Tipo no Procedor NotaEmpenbho
    ''' </summary>
    ''' <param name="NumPedEmpenho">Numero do Pedido de Empenho posterior</param>
    ''' <param name="AnoPedEmpenho">Ano do Pedido de Empenho posterior</param>
    ''' <param name="Tipo">Variavel que acumula o Tipo do PE Antes</param>
    ''' <returns>Se conseguiu obter o Tipo corretamente</returns>
    Private Function GetTipoProcessoPedidoEmpenhoPaiOfComplementar _
    (ByVal NumPedEmpenho As Integer, _
    ByVal AnoPedEmpenho As Short, _
    ByRef Tipo As Short) _
    As Boolean

        ' One recordset variable is reused for three successive queries. Each Try/Finally closes
        ' it before the next Consulta reopens it, so a new query must not be issued before the
        ' previous Close.
        Dim rsPedidoEmpenho As DAORecordset = Nothing
        ' Looks up the request by number and year. COALESCE turns a missing parent ID into 0,
        ' which is tested after the recordset is closed. Because of the inner join, a request
        ' whose type row is missing is reported as not found.
        Call clsSQL.Consulta("select COALESCE(PE.ID_Pedido_Empenho, 0) as IDPai," & _
                             " PET.Codigo as Tipo" & _
                             " from Pedido_Empenho PE" & _
                             " inner join Pedido_Empenho_Tipo PET on PET.ID = PE.ID_Pedido_Empenho_Tipo" & _
                             String.Format(" where PE.Numero={0}", NumPedEmpenho) & _
                             String.Format("   and PE.Ano={0}", AnoPedEmpenho), rsPedidoEmpenho, 0)
        Dim idPai As Integer
        Try
            If rsPedidoEmpenho.EOF Then
                Throw New Exception(String.Format("Pedido de Empenho n. {0}/{1} não encontrado", _
                                                  NumPedEmpenho, AnoPedEmpenho))
            End If
            ' Non-complementary requests stop here with False and Tipo untouched, and the Finally
            ' still closes the recordset. Callers must therefore read Tipo only when True is
            ' returned.
            If Not rsPedidoEmpenho("Tipo").Value = enuTipoPedidoEmpenho.Complementar Then Return False
            idPai = rsPedidoEmpenho("IDPai").Value
        Finally
            rsPedidoEmpenho.Close()
        End Try
        ' Only complementary requests reach this check. A 0 here comes from the COALESCE above,
        ' meaning the complementary request has no parent link.
        If idPai = 0 Then
            Throw New Exception(String.Format("Pedido de Empenho Complementar n. {0}/{1} sem informação do ID do Pedido de Empenho Pai", _
                                              NumPedEmpenho, AnoPedEmpenho))
        End If
        ' Resolves the parent ID to its number and year, which are the keys the integration
        ' movement table is searched by.
        Call clsSQL.Consulta("select Numero, Ano from Pedido_Empenho where ID=" & idPai, rsPedidoEmpenho, 0)
        Dim numeroPai As Integer
        Dim anoPai As Short
        Try
            If rsPedidoEmpenho.EOF Then
                Throw New Exception(String.Format("Pedido de Empenho ID {0} não encontrado", idPai))
            End If
            numeroPai = rsPedidoEmpenho("Numero").Value
            anoPai = rsPedidoEmpenho("Ano").Value
        Finally
            rsPedidoEmpenho.Close()
        End Try
        ' The movement table stores a date rather than a year, so the parent's year is matched
        ' against YEAR(dtMovimento). Example: parent 15 of year 2023 matches a row with
        ' nrPedidoEmpenho 15 whose dtMovimento falls in 2023. If several rows match, only the
        ' first returned is read.
        Call clsSQL.Consulta("select cdTipoProcesso" & _
                             " from MOVIMENTOINTEGRACAOPEDIDOLCCP" & _
                             String.Format(" where nrPedidoEmpenho={0}", numeroPai) & _
                             String.Format("   and YEAR(dtMovimento)={0}", anoPai), rsPedidoEmpenho, 0)
        Try
            If rsPedidoEmpenho.EOF Then
                Throw New Exception(String.Format("Empenho do CP não encontrado para o Pedido de Empenho {0}/{1}", _
                                                  numeroPai, anoPai))
            End If
            Tipo = rsPedidoEmpenho("cdTipoProcesso").Value
        Finally
            rsPedidoEmpenho.Close()
        End Try
        ' True signals that Tipo now holds the parent's cdTipoProcesso from the movement table.
        Return True
    End Function

    ''' <summary>
    ''' Loads the flags of process numeroProcesso/anoProcesso and delegates the decision to the
    ''' flag-based overload. codigoTipoProcesso is used here only for the 99 short cut; the
    ''' delegated call uses the cdTipoProcesso read from the database.
    ''' </summary>
    Public Function funTipoProcessoLicitatorioCP(ByVal anoProcesso As Short, _
                                                 ByVal numeroProcesso As Integer, _
                                                 ByVal codigoTipoProcesso As Short, _
                                                 Optional ByVal numeroPedidoEmpenho As Integer = 0, _
                                                 Optional ByVal anoPedidoEmpenho As Short = 0) As Short
        Try

            ' 99 is passed through unchanged without touching the database.
            If codigoTipoProcesso = 99 Then
                Return 99
            End If

            Using query As New clsQuery("", Nothing)
                ' The inner joins require both a complement row and a law row. A process lacking
                ' either yields no record, and the function then returns 1.
                query.Append(String.Format(" SELECT PL.cdTipoProcesso, PL.cdTipoModalidade, PL.inRegistroPreco, PL.inPregaoEletronico, PL.inCredenciamento, 
                                          PL.IN_LICITACAO_CONSORCIO_PUBLICO, PLC.IN_ELETRONICA, LL.CODIGO AS CODIGO_LEI_LICITACAO
                                   FROM PROCESSOLICITATORIO PL
                                   INNER JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC ON PLC.FK_PROCESSOLICITATORIO = PL.PKID 
                                   INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO 
                                   WHERE PL.dtAnoProcesso = {0}
                                     AND PL.nrProcesso = {1} ", anoProcesso, numeroProcesso))
                query.Open("", -1)
                If query.HasRecords Then
                    ' The request number and year are forwarded so that the RS
                    ' electronic-licitation rule can check a complementary request's parent.
                    Return funTipoProcessoLicitatorioCP(query.Field("cdTipoProcesso").AsShort, _
                        query.Field("cdTipoModalidade").AsShort, _
                        query.Field("inRegistroPreco").AsShort, _
                        query.Field("inPregaoEletronico").AsShort, _
                        query.Field("inCredenciamento").AsShort, _
                        query.Field("IN_LICITACAO_CONSORCIO_PUBLICO").AsShort, _
                        query.Field("IN_ELETRONICA").AsShort, _
                        query.Field("CODIGO_LEI_LICITACAO").AsInteger, _
                        numeroPedidoEmpenho, _
                        anoPedidoEmpenho)
                End If
            End Using
        Catch ex As Exception
            ' Errors, including those thrown by the parent lookup inside the delegated call, are
            ' shown to the user and swallowed. The caller then receives 1, as for an unknown
            ' process.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        ' Result when no process row is found or an error occurred.
        Return 1
    End Function

    ' Função para Verificar o Tipo de Processo Licitatório válido para o CP sem área na Despesa
    Public Function funTipoProcessoLicitatorioCP(ByVal codigoTipoProcesso As Short, ByVal codigoTipoModalidade As Short, ByVal registroPreco As Short, ByVal pregaoEletronico As Short, ByVal credenciamento As Short, ByVal licitacaoConsorcioPublico As Short, ByVal eletronica As Short, ByVal codigoLeiLicitacao As Integer, Optional ByVal numeroPedidoEmpenho As Integer = 0, Optional ByVal anoPedidoEmpenho As Short = 0) As Short
        ' Maps the raw process flags to an enuTipoProcessoLicitatorioCP value. Any type or
        ' modality not handled below, and any error, ends in the final Return 1.
        Try
            If codigoTipoProcesso = 99 Then
                Return 99
            End If

            ' Type 2 is split by the public-consortium flag: value 1 gives
            ' LicitacaoConsorcioPublico, anything else Licitacao44.
            Select Case codigoTipoProcesso
                Case 2
                    If licitacaoConsorcioPublico = 1 Then
                        Return enuTipoProcessoLicitatorioCP.LicitacaoConsorcioPublico
                    End If
                    Return enuTipoProcessoLicitatorioCP.Licitacao44

                Case 1
                    ' Assigning to the function name stores Licitacao as the default result. The
                    ' Return at the end of this case sends it back unless the RS rule below
                    ' returns Eletronica first.
                    funTipoProcessoLicitatorioCP = enuTipoProcessoLicitatorioCP.Licitacao

                    If glbPrefeitura.sgUF = "RS" Then
                        ' The flag is compared with -1, which is the numeric value of True in VB.
                        If eletronica = -1 Then
                            Dim tipo As Short
                            ' Eletronica is returned unless three things hold: a request number is
                            ' given, the request is complementary, and its parent's type equals
                            ' Licitacao. Example: numeroPedidoEmpenho 0 gives Eletronica, while a
                            ' complementary request whose parent was integrated as Licitacao keeps
                            ' Licitacao. If the helper throws, the Catch below yields 1.
                            If Not (numeroPedidoEmpenho > 0 AndAlso _
                                    GetTipoProcessoPedidoEmpenhoPaiOfComplementar( _
                                    numeroPedidoEmpenho, anoPedidoEmpenho, tipo)) OrElse _
                               tipo <> enuTipoProcessoLicitatorioCP.Licitacao Then
                                ' Se o PE não é complementar ou o Tipo do PE Pai não é Licitação
                                ' retorna o tipo corrente da funcão como Eletronica
                                Return enuTipoProcessoLicitatorioCP.Eletronica
                            End If
                        End If
                    End If

                    Return funTipoProcessoLicitatorioCP
                Case 3
                    ' In RS from exercise 2018, credenciamento values 0, 1 and 3 each select their
                    ' own type. Every other value selects Credenciamento11ComEnquadramento.
                    If glbPrefeitura.sgUF = "RS" And glbExercicio >= 2018 Then
                        If credenciamento = 0 Then
                            Return enuTipoProcessoLicitatorioCP.Credenciamento
                        ElseIf credenciamento = 1 Then
                            Return enuTipoProcessoLicitatorioCP.CredenciamentoComEnquadramento
                        ElseIf credenciamento = 3 Then
                            Return enuTipoProcessoLicitatorioCP.Credenciamento11
                        Else
                            Return enuTipoProcessoLicitatorioCP.Credenciamento11ComEnquadramento
                        End If
                    Else
                        ' In other states, or before 2018, value 4 selects
                        ' Credenciamento11ComEnquadramento, any other nonzero value
                        ' Credenciamento11, and 0 plain Credenciamento.
                        If credenciamento = 4 Then
                            Return enuTipoProcessoLicitatorioCP.Credenciamento11ComEnquadramento
                        ElseIf Not credenciamento = 0 Then
                            Return enuTipoProcessoLicitatorioCP.Credenciamento11
                        Else
                            Return enuTipoProcessoLicitatorioCP.Credenciamento
                        End If
                    End If

                Case 4
                    ' Type 4 is decided by modality. Modalities other than 1, 2, 3, 4, 5 and 8
                    ' fall out of both Select blocks to Return 1.
                    Select Case codigoTipoModalidade
                        Case 1
                            ' For RJ under law code 2, modality 1 is split by the electronic flag,
                            ' where any nonzero value counts as True. Otherwise the registro de
                            ' preço flag decides.
                            If glbPrefeitura.UF = enuUF.RJ AndAlso codigoLeiLicitacao = 2 Then
                                If eletronica Then
                                    Return enuTipoProcessoLicitatorioCP.ConcorrenciaEletronica
                                Else
                                    Return enuTipoProcessoLicitatorioCP.Concorrencia
                                End If
                            End If

                            If registroPreco Then
                                ' A nonzero registro de preço flag returns the literal 10.
                                Return 10
                            Else
                                Return enuTipoProcessoLicitatorioCP.ConcorrenciaNormal
                            End If
                        Case 2
                            Return enuTipoProcessoLicitatorioCP.Tomada
                        Case 3
                            Return enuTipoProcessoLicitatorioCP.Convite
                        Case 4
                            Return enuTipoProcessoLicitatorioCP.ConcursoLilao
                        Case 5
                            Return enuTipoProcessoLicitatorioCP.LeilaoRemate
                        Case 8
                            ' For RJ under law code 2, modality 8 depends only on the pregão
                            ' eletrônico flag. In every other case that flag is combined with the
                            ' registro de preço flag.
                            If glbPrefeitura.UF = enuUF.RJ AndAlso codigoLeiLicitacao = 2 Then
                                If pregaoEletronico Then
                                    Return enuTipoProcessoLicitatorioCP.PregaoEletronico
                                Else
                                    Return enuTipoProcessoLicitatorioCP.PregaoPresencialNovo
                                End If
                            ElseIf Not registroPreco And Not pregaoEletronico Then
                                Return enuTipoProcessoLicitatorioCP.PregaoPresencial
                            ElseIf registroPreco And Not pregaoEletronico Then
                                Return enuTipoProcessoLicitatorioCP.RegistroPreco
                            ElseIf Not registroPreco And pregaoEletronico Then
                                Return enuTipoProcessoLicitatorioCP.PregaoEletronico_Outrasmodalidades
                            ElseIf registroPreco And pregaoEletronico Then
                                Return enuTipoProcessoLicitatorioCP.RegistroPreco_eletronica
                            End If
                    End Select

            End Select

        Catch ex As Exception
            ' Errors are reported through a message box instead of propagating to the caller.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
        Return 1
    End Function

    ''' <summary>
    ''' Reads cdTipoProcesso of the integration movement for one reserve of a process expense. The
    ''' row is keyed by process year, number, expense and nrReservaSaldoCP; the result is 0 when no
    ''' row matches.
    ''' </summary>
    Private Function funBuscaTipoProcessoOrigemReserva(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdDespesa As Integer, ByVal parnrReservaSaldoCP As Integer) As Integer
        Dim rstTemp            As DAORecordset = Nothing
        ' Errors jump to LeituraDados_Erro, which shows the translated error. The result then
        ' keeps whatever was assigned before the failure, normally 0.
        On Error GoTo LeituraDados_Erro
        Dim SQL As String
        '
        SQL = "Select cdTipoProcesso FROM MOVIMENTOINTEGRACAOLCCP "
        ' 0 is the result when the reserve has no movement row.
        funBuscaTipoProcessoOrigemReserva = 0
        SQL = SQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
        SQL = SQL & "   And nrProcesso = " & parNrProcesso
        SQL = SQL & "   And cdDespesa = " & parcdDespesa
        SQL = SQL & "   And nrReservaSaldoCP = " & parnrReservaSaldoCP
        '
        If (Not supCreateRecordset(SQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordsetABERTO, glbPlataforma, rstTemp)) = 0 Then
            ' Only the first matching row is read. The recordset is closed on both the found and
            ' not-found paths before Exit Function, which keeps control away from the error label.
            If Not rstTemp.EOF Then
                funBuscaTipoProcessoOrigemReserva = rstTemp("cdTipoProcesso").Value
                rstTemp.Close()
                Exit Function
            End If
            rstTemp.Close()
            Exit Function
        End If
        '
LeituraDados_Erro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
    End Function


    ''' <summary>
    ''' Builds a query for the cdContaContabil codes of the Cronograma_Financeiro subject group that
    ''' are active (idSituacao 0) and of type 'A'. Each group and account is taken in its latest
    ''' version dated on or before glbdtMovimento.
    ''' </summary>
    Private Function funMontaSqlContaCronograma() As String

        ' Both correlated subqueries pick the MAX dtAlteracao not after the movement date, so a
        ' group or account changed after glbdtMovimento is used in its earlier state. The movement
        ' date is written between # signs in mm/dd/yyyy form.
        funMontaSqlContaCronograma = " Select PCGC.cdContaContabil" & _
                                     " FROM PPAPlanoContaGrupos PCG" & _
                                     " JOIN PPAPlanoContaGruposContas PCGC On (PCG.idPlanoContaGrupos = PCGC.idPlanoContaGrupos)" & _
                                     " JOIN PPAGrupoAssunto Grupo On (Grupo.idGrupoAssunto = PCG.idGrupoAssunto)" & _
                                     " JOIN PPAPlanoContaOcorrencia On (PPAPlanoContaOcorrencia.cdContaContabil = PCGC.cdContaContabil)" & _
                                     " Where PCG.idSituacao = 0" & _
                                     " And Grupo.cdGrupoAssunto = " & enuGruposAssunto.Cronograma_Financeiro & _
                                     " And PCG.dtAlteracao = (Select MAX(PCG2.dtAlteracao)" & _
                                     "                         FROM PPAPlanoContaGrupos PCG2" & _
                                     "                         Where PCG2.idGrupoAssunto = PCG.idGrupoAssunto" & _
                                     "                             And PCG2.dtAlteracao <= #" & VB6Methods.Format6(glbdtMovimento, "mm/dd/yyyy", 0, 0) & "#) " & _
                                     " And PPAPlanoContaOcorrencia.idSituacao = 0" & _
                                     " And PPAPlanoContaOcorrencia.idTipoConta = 'A'" & _
                                     " AND PPAPlanoContaOcorrencia.dtAlteracao = (SELECT MAX(dtAlteracao)" & _
                                     "                                  FROM PPAPlanoContaOcorrencia PCO" & _
                                     "                                  Where PCO.cdContaContabil = PPAPlanoContaOcorrencia.cdContaContabil" & _
                                     "                                  AND PCO.dtAlteracao <= #" & VB6Methods.Format6(glbdtMovimento, "mm/dd/yyyy", 0, 0) & "#) "

    End Function

    ''' <summary>
    ''' Returns FROM-clause text that joins the grouped commitment requests (alias PEDIDO) to the
    ''' grouped bidding processes (alias PROCESSO) on year, type and number. Nothing is assigned, so
    ''' Nothing is returned, when fugCriaTabelaPedidoEmpenhoView fails.
    ''' </summary>
    Private Function fugGetSQLProcessosPedidosLC(ByVal parExercicio As Short, _
                                                 ByVal parinUG As String, _
                                                 ByVal pardtAnoProcesso As Short, _
                                                 ByVal parNrProcesso As Integer, _
                                                 ByVal parcdTipoProcesso As Short, _
                                                 ByVal parCdTipoModalidade As Short, _
                                                 Optional ByVal parChamadoPorModProcessos As Boolean = False) As String

        ' The SQL is assembled only after the request view has been created and the registro de
        ' preço step has run for the given process.
        Dim sqlSelect As String = ""
        Dim processo As New clsProcessoLicitatorio

        'Criação do Select para os Pedidos de Empenho
        If fugCriaTabelaPedidoEmpenhoView(False) Then

            'Processos de Registro de Preço
            processo.ProcessoRegistroPreco(CShort(pardtAnoProcesso), parcdTipoProcesso, CInt(parNrProcesso))
            processo = Nothing

            ' The PEDIDO subquery groups by every selected column, which collapses duplicate rows
            ' from the view. A column added to this select list must also be added to the GROUP BY
            ' below.
            sqlSelect &= "( "
            sqlSelect &= " SELECT PEDIDO.nrProcesso "
            sqlSelect &= "     ,PEDIDO.cdTipoProcesso "
            sqlSelect &= "     ,PEDIDO.dtAnoProcesso "
            sqlSelect &= "     ,PEDIDO.nrEmpenho "
            sqlSelect &= "     ,PEDIDO.dtAnoEmpenho "
            sqlSelect &= "     ,PEDIDO.dtEmpenho "
            sqlSelect &= "     ,PEDIDO.cdFornecedor "
            sqlSelect &= "     ,PEDIDO.cdUnidadeGestora "
            sqlSelect &= "     ,PEDIDO.dtAnoEmpenhoCP "
            sqlSelect &= "     ,PEDIDO.nrEmpenhoCP "
            sqlSelect &= "     ,PEDIDO.DATA_EMISSAO_EMPENHO "
            sqlSelect &= "     ,PEDIDO.EhRegistroPreco"
            sqlSelect &= "     ,PEDIDO.EhConcessao"
            sqlSelect &= "     ,PEDIDO.cdUnidadeGestoraDespesa"
            sqlSelect &= "     ,PEDIDO.idTipoEmpenho"
            sqlSelect &= "     ,PEDIDO.DTANOINSTRUMENTOCONTRATUAL AS AnoAjusteContrato"
            sqlSelect &= "     ,PEDIDO.NRINSTRUMENTOCONTRATUAL AS NumeroAjusteContrato "
            sqlSelect &= "     ,PEDIDO.DTASSINATURACONTRATADA AS dtAjusteContrato "
            sqlSelect &= "     ,PEDIDO.PK_CONTRATO "
            sqlSelect &= "     ,'Nota de Empenho' NomeAjuste"
            sqlSelect &= "     ,PEDIDO.cdOrgaoReduzido "
            ' Callers from the processes module read DATAVIEW_PEDIDOEMPENHO; all others read the
            ' request view whose name is suffixed with NomeView.
            If parChamadoPorModProcessos Then
                sqlSelect &= "  FROM DATAVIEW_PEDIDOEMPENHO PEDIDO "
            Else
                sqlSelect &= "  FROM PEDIDO_EMPENHO_VIEW" & NomeView & " PEDIDO "
            End If
            ' WHERE 1=1 lets every optional filter below begin with AND.
            sqlSelect &= " WHERE 1=1"

            'Se Tiver definida a UG da Despesa
            If parinUG <> String.Empty Then
                ' parinUG is appended as written after IN, so it must already be a parenthesised
                ' list such as (1,2).
                sqlSelect &= " AND PEDIDO.cdUnidadeGestoraDespesa IN " & parinUG
            End If

            'Verifica se Existe um Processo Esepcifico 
            If parNrProcesso <> 0 Then

                ' A parNrProcesso of 0 means no specific process: all processes are listed, and
                ' the year and type arguments play no part in the filter.
                sqlSelect &= " AND PEDIDO.dtanoProcesso = " & pardtAnoProcesso
                sqlSelect &= " AND  PEDIDO.nrProcesso = " & parNrProcesso
                sqlSelect &= " AND  PEDIDO.cdTipoProcesso = " & parcdTipoProcesso

            End If

            sqlSelect &= "  GROUP BY PEDIDO.dtAnoProcesso "
            sqlSelect &= "     ,PEDIDO.nrProcesso "
            sqlSelect &= "     ,PEDIDO.cdTipoProcesso "
            sqlSelect &= "     ,PEDIDO.dtAnoProcesso "
            sqlSelect &= "     ,PEDIDO.nrEmpenho "
            sqlSelect &= "     ,PEDIDO.dtAnoEmpenho "
            sqlSelect &= "     ,PEDIDO.dtEmpenho "
            sqlSelect &= "     ,PEDIDO.cdFornecedor "
            sqlSelect &= "     ,PEDIDO.cdUnidadeGestora "
            sqlSelect &= "     ,PEDIDO.dtAnoEmpenhoCP "
            sqlSelect &= "     ,PEDIDO.nrEmpenhoCP "
            sqlSelect &= "     ,PEDIDO.DATA_EMISSAO_EMPENHO "
            sqlSelect &= "     ,PEDIDO.EhRegistroPreco"
            sqlSelect &= "     ,PEDIDO.EhConcessao"
            sqlSelect &= "     ,PEDIDO.cdUnidadeGestoraDespesa"
            sqlSelect &= "     ,PEDIDO.idTipoEmpenho"
            sqlSelect &= "     ,PEDIDO.DTANOINSTRUMENTOCONTRATUAL"
            sqlSelect &= "     ,PEDIDO.NRINSTRUMENTOCONTRATUAL"
            sqlSelect &= "     ,PEDIDO.DTASSINATURACONTRATADA"
            sqlSelect &= "     ,PEDIDO.PK_CONTRATO "
            sqlSelect &= "     ,PEDIDO.cdOrgaoReduzido "
            sqlSelect &= ") AS PEDIDO "

            ' The PROCESSO subquery yields one row per process, carrying the date of the phase
            ' chosen below.
            sqlSelect &= "JOIN ( "
            sqlSelect &= " SELECT PRC.dtAnoProcesso "
            sqlSelect &= "     ,PRC.cdtipoprocesso "
            sqlSelect &= "     ,PRC.nrProcesso "
            sqlSelect &= "     ,PRC.cdTipoModalidade "
            sqlSelect &= "     ,PRC.nrModalidade "
            sqlSelect &= "     ,PRC.PKID AS PK_PROCESSO_LICITATORIO"
            sqlSelect &= "     ,PRC.tpCompra"

            ' The AUDESP columns and join appear only when glbConsultasCP is enuConsultaGeracao.
            ' The select list, the join and the GROUP BY must keep the same condition, or the
            ' query becomes invalid.
            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                sqlSelect &= "     ,PDA.CD_TP_AJUSTE_PRESTACAOCONTAS "
                sqlSelect &= "     ,PDA.FL_INICIAIS_ENVIAR_AUDESP "
            End If
            sqlSelect &= "     ,CAST(PRC.daObjeto AS VARCHAR(400)) AS daObjeto "
            sqlSelect &= "     ,FP.DtFaseProcesso "
            ' fugVALOR_ESTIMADO_ADJUDICADO reads PRC.cdUnidadeGestora, which is why that column is
            ' listed in the GROUP BY although it is not selected.
            sqlSelect &= "     ,DBO.fugVALOR_ESTIMADO_ADJUDICADO (PRC.DTANOPROCESSO, PRC.CDTIPOPROCESSO, PRC.NRPROCESSO, PRC.cdUnidadeGestora, '#MAIOR') AS ValorLicitacao"

            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                sqlSelect &= "     , PDA.ID_CONCLUIDO "
            Else
                ' Outside geração, the constant 0 keeps an ID_CONCLUIDO column present in the
                ' result.
                sqlSelect &= "     , 0 ID_CONCLUIDO"
            End If
            sqlSelect &= "     , '' AS dsTermoAditivo"
            sqlSelect &= "     , PLC.TP_ATUACAO "
            sqlSelect &= "     , PRC.INCREDENCIAMENTO "
            sqlSelect &= "  FROM PROCESSOLICITATORIO PRC "
            sqlSelect &= "  LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PLC ON PLC.FK_PROCESSOLICITATORIO = PRC.PKID "
            sqlSelect &= "  LEFT JOIN INSTRUMENTOCONTRATUAL IC ON IC.dtAnoProcesso = PRC.dtAnoProcesso "
            sqlSelect &= "     AND IC.cdTipoProcesso = PRC.cdTipoProcesso "
            sqlSelect &= "     AND IC.NRPROCESSO = PRC.NRPROCESSO "
            sqlSelect &= "     AND IC.tpInstrumentoContratual = 1 "

            sqlSelect &= "  LEFT JOIN contrato CT ON CT.nrinstrumentocontratual = IC.nrInstrumentoContratual "
            sqlSelect &= "     AND CT.dtAnoInstrumentoContratual = IC.dtAnoInstrumentoContratual "
            sqlSelect &= "     AND CT.cdUnidadeGestora = IC.cdUnidadeGestora"

            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                sqlSelect &= "  LEFT JOIN PROCESSOAUDESP PDA on  "
                sqlSelect &= "     PDA.dt_ano_processo = PRC.dtanoprocesso and "
                sqlSelect &= "     PDA.cd_tipo_processo = PRC.cdtipoprocesso and "
                sqlSelect &= "     PDA.nr_processo = PRC.nrprocesso "

            End If

            sqlSelect &= " INNER JOIN FaseProcesso FP ON FP.nrProcesso = PRC.nrProcesso  "
            sqlSelect &= "         AND FP.DtAnoProcesso = PRC.dtAnoProcesso  "
            sqlSelect &= "         AND FP.cdTipoProcesso = PRC.cdTipoProcesso  "

            ' Modalities 5, 6 and 7 are excluded in both branches. A nonzero parCdTipoModalidade
            ' further restricts the list to that single modality.
            If parCdTipoModalidade <> 0 Then 'Não Processa a Modalidade Adesão Nem Pregão Presencial enquanto não tivver regras
                sqlSelect &= "  WHERE PRC.cdTipoModalidade = " & parCdTipoModalidade
                sqlSelect &= "    AND PRC.cdTipoModalidade NOT IN(5,6,7)"
            Else
                sqlSelect &= "  WHERE PRC.cdTipoModalidade NOT IN(5,6,7)"
            End If
            'Verifica se Existe um Processo Esepcifico 
            If parNrProcesso <> 0 Then
                sqlSelect &= " And PRC.dtanoProcesso = " & pardtAnoProcesso
                sqlSelect &= " And PRC.nrProcesso = " & parNrProcesso
                sqlSelect &= " And PRC.cdTipoProcesso = " & parcdTipoProcesso
            End If

            ' Keeps one phase per process: phase 14 when the process has it, otherwise phase 45. A
            ' process with neither keeps no FaseProcesso row and drops out of the inner join, so
            ' its requests are not listed.
            sqlSelect &= " And FP.cdFaseProcesso = CASE   "
            sqlSelect &= "         WHEN EXISTS (  "
            sqlSelect &= "                 SELECT TOP 1 FP2.dtAnoProcesso  "
            sqlSelect &= "                 FROM FaseProcesso FP2  "
            sqlSelect &= "                 WHERE FP2.dtAnoProcesso = FP.dtAnoProcesso  "
            sqlSelect &= "                     AND FP2.cdTipoProcesso = FP.cdTipoProcesso  "
            sqlSelect &= "                     AND FP2.nrProcesso = FP.nrProcesso  "
            sqlSelect &= "                     AND FP2.cdFaseProcesso = 14  "
            sqlSelect &= "                 )  "
            sqlSelect &= "             THEN 14  "
            sqlSelect &= "         ELSE 45  "
            sqlSelect &= "         END  "

            sqlSelect &= " 	GROUP BY PRC.DTANOPROCESSO "
            sqlSelect &= " 		,PRC.CDTIPOPROCESSO "
            sqlSelect &= " 		,PRC.NRPROCESSO "
            sqlSelect &= " 		,PRC.CDTIPOMODALIDADE "
            sqlSelect &= " 		,PRC.NRMODALIDADE "
            sqlSelect &= " 		,PRC.PKID  "
            sqlSelect &= " 		,PRC.TPCOMPRA "

            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                sqlSelect &= " 		,PDA.CD_TP_AJUSTE_PRESTACAOCONTAS "
                sqlSelect &= " 		,PDA.FL_INICIAIS_ENVIAR_AUDESP "
            End If
            sqlSelect &= " 		,CAST(PRC.DAOBJETO AS VARCHAR(400))  "
            sqlSelect &= " 		,FP.DTFASEPROCESSO "

            If glbConsultasCP = enuConsultasCP.enuConsultaGeracao Then
                sqlSelect &= " 		,PDA.ID_CONCLUIDO		 "
            End If
            sqlSelect &= " 		,PLC.TP_ATUACAO "
            sqlSelect &= " 		,PRC.INCREDENCIAMENTO "
            sqlSelect &= " 		,PRC.CDUNIDADEGESTORA "
            ' Requests whose process is filtered out or has no kept phase are dropped, because
            ' this join is an inner join.
            sqlSelect &= "  ) AS PROCESSO ON PROCESSO.DTANOPROCESSO = PEDIDO.DTANOPROCESSO "
            sqlSelect &= "  AND PROCESSO.CDTIPOPROCESSO = PEDIDO.CDTIPOPROCESSO "
            sqlSelect &= "  AND PROCESSO.NRPROCESSO = PEDIDO.NRPROCESSO "

            fugGetSQLProcessosPedidosLC = sqlSelect
        End If


    End Function

    ''' <summary>
    ''' Returns a LEFT JOIN fragment that attaches to each request row the AUDESP adjustment linked
    ''' to its commitment, together with the contract and additive-term signing dates. It references
    ''' PEDIDO columns, so it must follow a FROM clause that defines that alias.
    ''' </summary>
    Private Function funRetornaSqlLeftJoinAjusteAudesp() As String

        Dim strSQL As String

        ' strSQL starts as Nothing, which VB string concatenation treats as an empty string.
        strSQL = strSQL & "    LEFT JOIN (SELECT TA.DT_ASSINATURA AS DataAssinaturaTA,"
        strSQL = strSQL & "                      AA.CD_TP_AJUSTE , "
        strSQL = strSQL & "                      AA.DT_ANO_PROCESSO,"
        strSQL = strSQL & "                      AA.NR_PROCESSO,"
        strSQL = strSQL & "                      AA.CD_UNIDADE_GESTORA,"
        strSQL = strSQL & "                      AA.DT_ANO_INSTRUMENTO_CONTRATUAL,"
        strSQL = strSQL & "                      AA.NR_INSTRUMENTO_CONTRATUAL,"
        strSQL = strSQL & "                      AA.NR_TERMO_ADITIVO,"
        strSQL = strSQL & "                      AAE.DT_ANO_EMPENHO,"
        strSQL = strSQL & "                      AAE.NR_EMPENHO,"
        strSQL = strSQL & "                      AAE.FL_RELACIONA_AJUSTE,"
        strSQL = strSQL & "                      C.DTASSINATURACONTRATADA AS DT_ASSINATURA_CONTRATO,"
        strSQL = strSQL & "                      C.PKID AS PK_CONTRATO"
        strSQL = strSQL & "                 FROM AJUSTEAUDESP AA"
        strSQL = strSQL & "                INNER JOIN AJUSTEAUDESP_EMPENHOS AAE"
        strSQL = strSQL & "                   ON AAE.FK_AJUSTEAUDESP = AA.PKID"
        strSQL = strSQL & "                 LEFT JOIN CONTRATO C"
        strSQL = strSQL & "                   ON C.DTANOINSTRUMENTOCONTRATUAL = AA.DT_ANO_INSTRUMENTO_CONTRATUAL"
        strSQL = strSQL & "                  AND C.NRiNSTRUMENTOCONTRATUAL = AA.NR_INSTRUMENTO_CONTRATUAL"
        strSQL = strSQL & "                  AND C.cdunidadeGestora = AA.CD_UNIDADE_GESTORA"
        strSQL = strSQL & "                 LEFT JOIN TERMOADITIVO TA"
        strSQL = strSQL & "                   ON TA.dtAnoInstrumentoContratual = AA.DT_ANO_INSTRUMENTO_CONTRATUAL"
        strSQL = strSQL & "                  AND TA.nrInstrumentoContratual = AA.NR_INSTRUMENTO_CONTRATUAL"
        strSQL = strSQL & "                  AND TA.nrTermoAditivo = AA.NR_TERMO_ADITIVO"
        strSQL = strSQL & "                  AND TA.cdUnidadeGestora = AA.CD_UNIDADE_GESTORA"

        ' Only commitment links flagged 'S' are considered. Requests without such a link keep
        ' their row, with null AJUSTE_EMP columns, because the join is LEFT.
        strSQL = strSQL & "                WHERE AAE.FL_RELACIONA_AJUSTE = 'S') AS AJUSTE_EMP"
        strSQL = strSQL & "      ON AJUSTE_EMP.DT_ANO_PROCESSO = PEDIDO.dtAnoProcesso"
        strSQL = strSQL & "     AND AJUSTE_EMP.NR_PROCESSO = PEDIDO.nrProcesso"
        ' An adjustment matches when it is registered under either the expense's unit or the
        ' request's unit. If several adjustments match one commitment, the request row repeats
        ' once for each.
        strSQL = strSQL & "     AND AJUSTE_EMP.CD_UNIDADE_GESTORA in (PEDIDO.cdUnidadeGestoraDespesa, PEDIDO.cdUnidadeGestora)"
        strSQL = strSQL & "     AND AJUSTE_EMP.DT_ANO_EMPENHO = PEDIDO.dtAnoEmpenho"
        strSQL = strSQL & "     AND AJUSTE_EMP.NR_EMPENHO = PEDIDO.nrEmpenho"

        Return strSQL

    End Function


End Module
