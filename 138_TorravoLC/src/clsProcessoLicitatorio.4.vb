' Saves the bidding deadline-maintenance record, locates and loads a bidding process, resets the
' class for a new process, and totals the awarded value. Grava_Manutencao_Prazo writes a row to
' PROCESSOLICITATORIO_MANUTENCAO_PRAZOS from the instance's deadline properties. For deadline
' maintenance it also copies the same values into PROCESSOLICITATORIO and writes an audit log
' entry, all inside one transaction. The loading methods all end in funInicializa with an SQL
' filter on the "P" alias. Novo clears the shared container before it sets the header properties.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum.modXLIB
Imports System.Object

Imports [AS].Comum
Imports [AS].Comum.modEnuProcessoLC
Imports VBLibrary
Imports VBLibrary.VB6SpecialMethods
Imports VBLibrary.VB6Methods
Imports Newtonsoft.Json
Imports Torravo.LC.clsLeiLicitacaoRepository
Imports LC.Resources
Imports Torravo.LC.clsMenuProcessoLicitatorioRepository

Partial Public Class clsProcessoLicitatorio
    Implements IProcesso

    ''' <summary>
    ''' Returns True when the row was written and logged, or when a conversion finds an existing
    ''' row. Edit mode 1 reloads the instance first, so the saved values come from the database
    ''' rather than from the screen. For any mode other than 1, 2 or 3, no lookup is made, so the
    ''' method runs the INSERT branch with the conversion label and no transaction.
    ''' </summary>
    Public Function Grava_Manutencao_Prazo(parTpManutencao As Short) As Boolean

        Dim strSQL As String = ""
        Dim rs As DAORecordset
        Dim bAchou As Boolean = False
        ' Starts as False, so every Exit Function below reports failure.
        Grava_Manutencao_Prazo = False
        If parTpManutencao = 1 Then
            ' With PKID = 0 nothing is reloaded, and the current property values are used as they
            ' are.
            If PKID <> 0 Then
                Me.CarregaSemID(PKID)
            End If
        End If
        'tipo de manutenção Edital = 1; Prazos = 2; Conversão = 3
        If parTpManutencao = 1 Or parTpManutencao = 3 Then
            'se veio da tela de editais é Inclusão do Processo, então verificar se já Existe registro de manutenção de prazos para o processo se existir fazer update, se não insert 
            'se veio da rotina de cnversão já existir o registo de manutenção de Prazos então não incluir
            strSQL = "SELECT PKID FROM PROCESSOLICITATORIO_MANUTENCAO_PRAZOS "
            ' The maintenance row is matched only by the process PKID, so at most one existing row
            ' is checked for modes 1 and 3.
            strSQL = strSQL & " WHERE FK_PROCESSO_LICITATORIO = " & CStr(PKID)
            ' If the query fails, the method returns False before any write is made.
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, srOpenDynaSet, glbPlataforma, rs) Then
                Exit Function
            End If


            ' Only whether a row exists matters here; its content is not read.
            If Not rs.EOF Then
                bAchou = True
            End If
            rs.Close()
        End If

        ' Mode 3 with an existing row writes nothing and does not log, yet still returns True.
        If parTpManutencao = 3 And bAchou = True Then
            Grava_Manutencao_Prazo = True
        Else
            ' Only mode 2 opens a transaction, and each rollback and the commit below are guarded
            ' by the same test. Modes 1 and 3 run their statements without a transaction opened
            ' here.
            If parTpManutencao = 2 Then
                supBeginTrans()
            End If
            strSQL = String.Empty
            ' bAchou is set only by the lookup for modes 1 and 3. Mode 2 always takes the INSERT
            ' branch, so each deadline maintenance adds a new row.
            If bAchou = True Then
                ' The UPDATE leaves DS_MANUTENCAO unchanged, so the row keeps the label set when
                ' it was inserted.
                strSQL = "UPDATE PROCESSOLICITATORIO_MANUTENCAO_PRAZOS SET "
                ' The maintenance timestamp and the user code are refreshed on every update.
                strSQL = strSQL & " DT_MANUTENCAO = " & fugAjustaCampoSQL(Now(), srDateType)
                strSQL = strSQL & ", CD_USUARIO = " & fugAjustaCampoSQL(glbCdUsuario, srIntegerType)
                strSQL = strSQL & ", DS_PRAZO_EXECUCAO = " & fugAjustaCampoSQL(ByVal6(dsPrazoExecucao), srStringType)
                strSQL = strSQL & ", DS_VALIDADE_PROPOSTA = " & fugAjustaCampoSQL(ByVal6(dsValidadeProposta), srStringType)

                strSQL = strSQL & ", DT_INICIO_RECEBIMENTO = " & fugAjustaCampoSQL(ByVal6(dtInicioRecebimento), srDateType)
                strSQL = strSQL & ", HR_INICIO_RECEBIMENTO_MANHA = " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoManha), srIntegerType)
                strSQL = strSQL & ", HR_TERMINO_REC_MANHA = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecManha), srIntegerType)
                strSQL = strSQL & ", HR_INICIO_RECEBIMENTO_TARDE = " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoTarde), srIntegerType)
                strSQL = strSQL & ", HR_TERMINO_REC_TARDE = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecTarde), srIntegerType)
                strSQL = strSQL & ", NM_CONTATO_RECEBIMENTO = " & fugAjustaCampoSQL(ByVal6(nmContatoRecebimento), srStringType)
                strSQL = strSQL & ", DT_TERMINO_RECEBIMENTO = " & fugAjustaCampoSQL(ByVal6(dtTerminoRecebimento), srDateType)
                strSQL = strSQL & ", HR_TERMINO_RECEBIMENTO = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecebimento), srIntegerType)


                strSQL = strSQL & ", DT_JULGAMENTO_PROPOSTA = " & fugAjustaCampoSQL(ByVal6(dtJulgamentoProposta), srDateType)
                strSQL = strSQL & ", HR_JULGAMENTO_PROPOSTA = " & fugAjustaCampoSQL(ByVal6(hrJulgamentoProposta), srIntegerType)
                strSQL = strSQL & ", DT_RESPOSTASO_LICITACAO = " & fugAjustaCampoSQL(ByVal6(dtRespostaSolicitacao), srDateType)
                strSQL = strSQL & ", DT_SOLICITACAO_FIM = " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoFim), srDateType)
                strSQL = strSQL & ", DT_SOLICITACAO_INICIO = " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoInicio), srDateType)


                strSQL = strSQL & ", DT_PAGAMENTO = " & fugAjustaCampoSQL(ByVal6(dtPagamento), srDateType)
                strSQL = strSQL & ", DT_ETAPA_LANCES = " & fugAjustaCampoSQL(ByVal6(dtEtapaLances), srDateType)
                strSQL = strSQL & ", HR_ETAPA_LANCES = " & fugAjustaCampoSQL(ByVal6(hrEtapaLances), srIntegerType)
                strSQL = strSQL & ", DT_INICIO_ENVIO_PROPOSTA = " & fugAjustaCampoSQL(ByVal6(dtInicioEnvioProposta), srDateType)
                strSQL = strSQL & ", HR_INICIOENVIO_PROPOSTA = " & fugAjustaCampoSQL(ByVal6(hrInicioEnvioProposta), srIntegerType)

                strSQL = strSQL & " WHERE FK_PROCESSO_LICITATORIO = " & CStr(PKID)
            Else
                ' The column list order must match the VALUES order built below, one value for
                ' each of the 24 columns.
                strSQL = "INSERT INTO PROCESSOLICITATORIO_MANUTENCAO_PRAZOS ("
                strSQL = strSQL & " FK_PROCESSO_LICITATORIO,"
                strSQL = strSQL & " DT_MANUTENCAO,"
                strSQL = strSQL & " DS_MANUTENCAO,"
                strSQL = strSQL & " CD_USUARIO,"
                strSQL = strSQL & " DS_PRAZO_EXECUCAO,"
                strSQL = strSQL & " DS_VALIDADE_PROPOSTA,"
                strSQL = strSQL & " DT_INICIO_RECEBIMENTO,"
                strSQL = strSQL & " HR_INICIO_RECEBIMENTO_MANHA,"
                strSQL = strSQL & " HR_TERMINO_REC_MANHA,"
                strSQL = strSQL & " HR_INICIO_RECEBIMENTO_TARDE,"
                strSQL = strSQL & " HR_TERMINO_REC_TARDE,"
                strSQL = strSQL & " NM_CONTATO_RECEBIMENTO,"
                strSQL = strSQL & " DT_TERMINO_RECEBIMENTO,"
                strSQL = strSQL & " HR_TERMINO_RECEBIMENTO,"
                strSQL = strSQL & " DT_JULGAMENTO_PROPOSTA,"
                strSQL = strSQL & " HR_JULGAMENTO_PROPOSTA,"
                strSQL = strSQL & " DT_RESPOSTASO_LICITACAO,"
                strSQL = strSQL & " DT_SOLICITACAO_FIM,"
                strSQL = strSQL & " DT_SOLICITACAO_INICIO,"
                strSQL = strSQL & " DT_PAGAMENTO,"
                strSQL = strSQL & " DT_ETAPA_LANCES,"
                strSQL = strSQL & " HR_ETAPA_LANCES,"
                strSQL = strSQL & " DT_INICIO_ENVIO_PROPOSTA,"
                strSQL = strSQL & " HR_INICIOENVIO_PROPOSTA"
                strSQL = strSQL & " ) VALUES ("
                ' PKID is added directly as a number, so it must already hold the process key when
                ' this runs.
                strSQL = strSQL & CStr(PKID)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(Now(), srDateType)
                ' The label written to DS_MANUTENCAO depends on the mode: 1 gives Edital, 2 gives
                ' deadline maintenance, and any other value gives the conversion label.
                Select Case parTpManutencao
                    Case 1
                        strSQL = strSQL & ", 'Edital'"
                    Case 2
                        strSQL = strSQL & ", 'Mantenção de Prazos'"
                    Case Else
                        strSQL = strSQL & ", 'Conversão - Mantenção de Prazos'"
                End Select

                strSQL = strSQL & ", " & fugAjustaCampoSQL(glbCdUsuario, srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dsPrazoExecucao), srStringType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dsValidadeProposta), srStringType)

                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtInicioRecebimento), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoManha), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrTerminoRecManha), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoTarde), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrTerminoRecTarde), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(nmContatoRecebimento), srStringType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtTerminoRecebimento), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrTerminoRecebimento), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtJulgamentoProposta), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrJulgamentoProposta), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtRespostaSolicitacao), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoFim), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoInicio), srDateType)

                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtPagamento), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtEtapaLances), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrEtapaLances), srIntegerType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(dtInicioEnvioProposta), srDateType)
                strSQL = strSQL & ", " & fugAjustaCampoSQL(ByVal6(hrInicioEnvioProposta), srIntegerType)

                strSQL = strSQL & " )"
            End If


            ' Runs the UPDATE or the INSERT that was built above. On failure, only mode 2 has a
            ' transaction to roll back.
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, srExecuteSQL, glbPlataforma) Then
                If parTpManutencao = 2 Then
                    supRollback()
                End If

                Exit Function
            End If

            strSQL = String.Empty
            ' The SET list is kept in its own variable because it is reused as the changed-fields
            ' text in the log entry.
            Dim strcamposAlterados As String
            strcamposAlterados = String.Empty
            ' Only mode 2 copies the deadline values into the main process row. In modes 1 and 3
            ' the list stays empty, so the log shows no changed fields.
            If parTpManutencao = 2 Then
                strSQL = "UPDATE PROCESSOLICITATORIO SET "
                strcamposAlterados &= " dsPrazoExecucao = " & fugAjustaCampoSQL(ByVal6(dsPrazoExecucao), srStringType)
                strcamposAlterados &= ",dsValidadeProposta = " & fugAjustaCampoSQL(ByVal6(dsValidadeProposta), srStringType)
                strcamposAlterados &= ",dtInicioRecebimento = " & fugAjustaCampoSQL(ByVal6(dtInicioRecebimento), srDateType)
                strcamposAlterados &= ",hrInicioRecebimentoManha = " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoManha), srIntegerType)
                strcamposAlterados &= ",hrTerminoRecManha = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecManha), srIntegerType)
                strcamposAlterados &= ",hrInicioRecebimentoTarde = " & fugAjustaCampoSQL(ByVal6(hrInicioRecebimentoTarde), srIntegerType)
                strcamposAlterados &= ",hrTerminoRecTarde = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecTarde), srIntegerType)
                strcamposAlterados &= ",nmContatoRecebimento = " & fugAjustaCampoSQL(ByVal6(nmContatoRecebimento), srStringType)
                strcamposAlterados &= ",dtTerminoRecebimento = " & fugAjustaCampoSQL(ByVal6(dtTerminoRecebimento), srDateType)
                strcamposAlterados &= ",hrTerminoRecebimento = " & fugAjustaCampoSQL(ByVal6(hrTerminoRecebimento), srIntegerType)
                strcamposAlterados &= ",dtJulgamentoProposta = " & fugAjustaCampoSQL(ByVal6(dtJulgamentoProposta), srDateType)
                strcamposAlterados &= ",hrJulgamentoProposta = " & fugAjustaCampoSQL(ByVal6(hrJulgamentoProposta), srIntegerType)
                strcamposAlterados &= ",dtRespostaSolicitacao = " & fugAjustaCampoSQL(ByVal6(dtRespostaSolicitacao), srDateType)
                strcamposAlterados &= ",DtSolicitacaoFim = " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoFim), srDateType)
                strcamposAlterados &= ",DtSolicitacaoInicio = " & fugAjustaCampoSQL(ByVal6(DtSolicitacaoInicio), srDateType)
                strcamposAlterados &= ",dtPagamento = " & fugAjustaCampoSQL(ByVal6(dtPagamento), srDateType)
                strcamposAlterados &= ",dtEtapaLances = " & fugAjustaCampoSQL(ByVal6(dtEtapaLances), srDateType)
                strcamposAlterados &= ",hrEtapaLances = " & fugAjustaCampoSQL(ByVal6(hrEtapaLances), srIntegerType)
                strcamposAlterados &= ",dtInicioEnvioProposta = " & fugAjustaCampoSQL(ByVal6(dtInicioEnvioProposta), srDateType)
                strcamposAlterados &= ",hrInicioEnvioProposta = " & fugAjustaCampoSQL(ByVal6(hrInicioEnvioProposta), srIntegerType)
                strSQL &= strcamposAlterados

                ' The process row is found by year, process type, process number and modality, not
                ' by PKID, and each value is added as a raw number.
                strSQL = strSQL & " WHERE dtAnoProcesso = " & DtAnoProcesso
                strSQL = strSQL & "   AND cdTipoProcesso = " & cdTipoProcesso
                strSQL = strSQL & "   AND nrProcesso = " & NrProcesso
                strSQL = strSQL & "   AND cdTipoModalidade = " & cdTipoModalidade


                If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, srExecuteSQL, glbPlataforma) Then
                    If parTpManutencao = 2 Then
                        supRollback()
                    End If

                    Exit Function
                End If

            End If

            ' The menu used to label the audit entry is worked out from the process type,
            ' modality, concession flag, price-registration flag and law code.
            Dim strMenu = RetornaMenuEdital(DirectCast(cdTipoProcesso, enuTipoProcesso),
                                            DirectCast(cdTipoModalidade, enuTipoModalidade),
                                            EhConcessao,
                                            EhRegistroPreco, CODIGO_LEI_LICITACAO)


            ' Double quotes in the changed-fields text are replaced with spaces before it goes
            ' into the log description. If logging fails, mode 2 rolls back, so the row and the
            ' process update are undone together.
            If supLogAtualizacao(strMenu,
                                 "Manutenção de Prazos - dtAnoProcesso = " & DtAnoProcesso & "; cdTipoProcesso =" & cdTipoProcesso & ";  cdTipoModalidade = " & cdTipoModalidade & "; nrProcesso = " & NrProcesso & "; Campos Alterados: " & Replace(strcamposAlterados, """", " ")) = False Then


                If parTpManutencao = 2 Then
                    supRollback()
                End If

                Exit Function
            End If
            ' The commit comes only after the write, the process update and the log have all
            ' succeeded.
            If parTpManutencao = 2 Then
                supCommitTrans()
            End If
            Grava_Manutencao_Prazo = True
        End If

    End Function
    ''' <summary>
    ''' Looks up the process number for a modality number within a year, process type, modality and
    ''' management unit, then loads that process into the container.
    ''' </summary>
    Public Function Inicializa_Por_Modalidade(parAnoProcesso As Short, parNrModalidade As Integer, parcdUnidadeGestora As Short, parcdTipoProcesso As Short, parCdTipoModalidade As Short) As Boolean

        Dim strSQL As String
        strSQL = "SELECT nrProcesso FROM ProcessoLicitatorio where dtAnoProcesso = " & parAnoProcesso
        ' When the general parameter reports that these waivers share one numbering sequence for
        ' the type and year, process types 1 and 2 are searched together, since a modality number
        ' may belong to either.
        If glbParametrosGerais.DispensasLimiteJustificativaMesmaSequencia(CType(parcdTipoProcesso, enuTipoProcesso), parAnoProcesso) Then
            strSQL = strSQL & " and cdTipoProcesso IN (" & 1 & "," & 2 & ")"
        Else
            strSQL = strSQL & " and cdTipoProcesso = " & parcdTipoProcesso
        End If
        strSQL = strSQL & " and cdTipoModalidade = " & parCdTipoModalidade
        strSQL = strSQL & " and nrModalidade = " & parNrModalidade
        strSQL = strSQL & " and cdUnidadeGestora = " & parcdUnidadeGestora
        Dim rs As DAORecordset
        Dim NrProcessoEncontrado As Integer

        ' supCreateRecordset returns True on success, so Not gives False, and False compared with
        ' 0 is True. The block therefore runs only when the query succeeded.
        If (Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, srOpenDynaSet, glbPlataforma, rs)) = 0 Then
            If Not rs.EOF Then
                ' Only the first matching row is used.
                NrProcessoEncontrado = rs("NrProcesso").Value
            End If
            rs.Close()

            ' If no row matched, NrProcessoEncontrado stays 0 and the container is loaded with
            ' process number 0.
            InicializaContainer(parAnoProcesso, NrProcessoEncontrado, parcdTipoProcesso, True)
        End If
    End Function
    ''' <summary>
    ''' Resets the instance to a blank process and sets the header values the caller supplies.
    ''' </summary>
    Public Sub Novo(pardtAnoProcesso As Short, parTipoProcesso As enuTipoProcesso, parTipoModalidade As modEnuProcessoLC.enuTipoModalidade, parRegistroPreco As Boolean, LeiLicitacao As enuLeiLicitacao)


        ' Dependent objects and the container's records and fields are cleared first, so nothing
        ' from a process loaded earlier survives.
        subRemoveClasses()

        cProcesso.DeleteAll()
        cProcesso.DeleteFields()

        ' Loads with year 0 and number 0. The header properties are assigned only after this, so
        ' they apply to the freshly loaded state.
        InicializaContainer(0, 0, 0, True)
        DtAnoProcesso = pardtAnoProcesso
        cdTipoProcesso = parTipoProcesso
        cdTipoModalidade = parTipoModalidade
        EhRegistroPreco = parRegistroPreco
        ' The law enum is turned into its database id through the law repository.
        ID_LEI_LICITACAO = RetornarId(LeiLicitacao)


    End Sub
    ''' <summary>
    ''' The filter uses only the year and the process number; parLimparRoteiro is passed on to
    ''' funInicializa.
    ''' </summary>
    Public Function InicializaContainer(parAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short, Optional parLimparRoteiro As Boolean = True) As Boolean
        Return funInicializa("P.dtAnoProcesso = " & parAnoProcesso & " AND P.nrProcesso = " & parNrProcesso, parLimparRoteiro)

    End Function

    ''' <summary>
    ''' Loads by primary key and leaves parLimparRoteiro at funInicializa's own default.
    ''' </summary>
    Public Function InicializaPorID(ByVal parID As Integer) As Boolean
        Return funInicializa("P.PKID = " & parID)

    End Function

    ''' <summary>
    ''' Sums VL_TOTAL over the award rows flagged as winners and rounds the total to two decimals. A
    ''' new container is used, so the instance's own container is not changed.
    ''' </summary>
    Public Function funValorAdjudicadoProcesso() As Double

        Dim oContainerTotal As clsContainer
        oContainerTotal = New clsContainer

        oContainerTotal.LoadFromSQL(CarregaAdjudicacao(0))
        ' For example, winner rows of 100.456 and 50.10 plus a losing row of 30 give 150.556,
        ' which rounds to 150.56.
        Return Round6(oContainerTotal.SumWhere("VL_TOTAL", "inVencedor = 'S'"), 2)


    End Function

End Class
