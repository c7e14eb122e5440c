' Records the approval or cancellation of a legal change to a PPA/LDO plan version.
' subGravaSituacao first checks that the row selected in snpDadosAlteracoes still matches the
' database. Then, inside one transaction, it duplicates or deletes working records, writes history
' rows and updates the version status. History goes through funIncluirHistoricoVersao into
' funGravarHistoricoAlteracaoLegal, and status goes through funAtualizarSituacaoAlteracaoLegal
' into funUpdatePPAVersao. Both pairs walk the same versions: the selected one in the LDO module,
' or each linked LDO year in the PPA module. They share snpDadosAlteracoes, the global
' glbHistoricoAlteracaoLegal holding the legal-basis data, and glfdtAlteracao, the change date
' read by both the history insert and the status update.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUForm

    ' ==============================================================================
    ' TÍTULO DA FUNÇÃO: funGravarHistoricoAlteracaoLegal()
    '
    ' OBJETIVO : Função para obter gravar histórico da alteração legal das emendas
    '
    ' PARÂMETROS:
    '               parcdChavePrimaria - Código PPA/LDO
    '               parnrVersao - Número da Versão
    '               parDtAnoReferencia - Data Ano Referência
    '               parProcesso - Id Processo
    '
    ' ==============================================================================
    Private Function funGravarHistoricoAlteracaoLegal(ByVal parcdChavePrimaria As Short, ByVal parnrVersao As Short, ByVal parDtAnoReferencia As Short, ByVal parProcesso As Short, ByVal parNrFundamentoLDO As String, ByVal parIdFundamentoLDO As Short) As Boolean

        Dim snpHistoricoAlteracao As DAORecordset
        Dim DtAnoReferencia As Short
        Dim idStatus As Short
        Dim strLDOEmElaboracao As String = ""

        DtAnoReferencia = parDtAnoReferencia
        ' Starts as False so every early Exit Function reports failure; funIncluirHistoricoVersao
        ' then aborts and subGravaSituacao rolls the transaction back.
        funGravarHistoricoAlteracaoLegal = False

        ' Tratamento de inclusão de PPA
        If (glbModuloPPA And fugLDOEmElaboracao(DtAnoReferencia, strLDOEmElaboracao)) And (snpDadosAlteracoes("DtAnoReferencia").Value <> parDtAnoReferencia) And (parnrVersao <> 1) Then
            funGravarHistoricoAlteracaoLegal = True
            Exit Function
        Else
            ' Despite its name, idStatus holds the next history sequence number and is inserted
            ' into the cdHistorico column; 1 is the default when no row is returned.
            idStatus = 1
            ' Obtém o código de histórico da versão
            If Not supCreateRecordset("SELECT " &
                       " max(cdHistorico) cdHistorico" &
                       " FROM PPAVersaoHistorico" &
                       "  WHERE PPAVersaoHistorico.cdChavePrimaria = " & parcdChavePrimaria &
                       "    AND PPAVersaoHistorico.nrVersao = " & parnrVersao &
                       "    AND PPAVersaoHistorico.dtAnoReferencia = " & parDtAnoReferencia, NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_RecordSet, glbPlataforma, snpHistoricoAlteracao) Then
                Exit Function
            End If

            If Not snpHistoricoAlteracao.EOF Then
                ' The next sequence is the current maximum plus one, e.g. existing histories 1, 2
                ' and 3 give 4.
                idStatus = snpHistoricoAlteracao("cdHistorico").Value + 1
            End If
            ' The variable is reused as the out parameter of the INSERT below. In that INSERT the
            ' process code goes into the idStatus column, Now into dtHistorico and glfdtAlteracao
            ' into dtProcesso, both as #mm/dd/yyyy hh:mm:ss# literals. Text values pass through
            ' supDuplicaAspas inside double quotes, and numeric values pass through Val.
            snpHistoricoAlteracao.Close()

            ' Grava Histórico da Versão
            If Not supCreateRecordset("INSERT INTO PPAVersaoHistorico (" &
                                "cdChavePrimaria" &
                                ", nrVersao" &
                                ", dtAnoReferencia" &
                                ", cdHistorico" &
                                ", idStatus" &
                                ", dtHistorico" &
                                ", dtProcesso" &
                                ", dsHistorico" &
                                ", nrFundamentoLegalLeiPPA" &
                                ", idFundamentoLegalLeiPPA" &
                                ", nrFundamentoLegalLeiLDO" &
                                ", idFundamentoLegalLeiLDO" &
                                ", idComEmendas" &
                                ", cdUsuario" &
                                ") select " & parcdChavePrimaria & "," &
                                parnrVersao & "," &
                                parDtAnoReferencia & "," &
                                idStatus & "," &
                                parProcesso & "," &
                                "#" & VB6Methods.Format6(Now, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#," &
                                "#" & VB6Methods.Format6(glfdtAlteracao, "mm/dd/yyyy hh:mm:ss", 0, 0) & "#," &
                                """" & supDuplicaAspas(glbHistoricoAlteracaoLegal.dsHistorico) & """," &
                                """" & supDuplicaAspas(glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiPPA) & """," &
                                Val(glbHistoricoAlteracaoLegal.idFundamentoLegalLeiPPA) & "," &
                                """" & supDuplicaAspas(parNrFundamentoLDO) & """," &
                                Val(parIdFundamentoLDO) & "," &
                                Val(glbHistoricoAlteracaoLegal.idComEmendas) & "," &
                                Val(glbCdUsuario), NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_Insert_Update, glbPlataforma, snpHistoricoAlteracao) Then
                Exit Function
            End If
        End If
        funGravarHistoricoAlteracaoLegal = True
    End Function


    ''' <summary>
    ''' Writes the history rows for one process, choosing the legal-basis fields for each version;
    ''' returns False on the first failure so the caller can roll back.
    ''' </summary>
    Private Function funIncluirHistoricoVersao(ByVal parProcesso As enuidProcessos) As Boolean
        Dim strSQL As String
        Dim snpHistoricoVersao As DAORecordset
        Dim strSQLLDO As String
        Dim shtIdLoop As Short
        Dim strNrFundamentoLegalLDO As String
        Dim strIdFundamentoLegalLDO As String

        strSQL = ""
        strNrFundamentoLegalLDO = ""
        strIdFundamentoLegalLDO = ""

        funIncluirHistoricoVersao = False

        ' Obter a data do fundamento legal somente na alteração de ficha
        If parProcesso = enuidProcessos.enuidAlteraFicha Then
            ' Verificar se o processo é de aprovação PPA ou LDO
            If glbModuloPPA Then
                ' In the PPA module the basis is the one linked through ID_FUNDAMENTO_LEGAL; in
                ' the LDO module (below) it is the one linked through ID_FUNDAMENTO_LDO. Both are
                ' filtered by the selected row's key, version and year.
                strSQL = "SELECT DT_CRIACAO dtFundamentoLegal FROM FUNDAMENTO_LEGAL "
                strSQL = strSQL & "  INNER JOIN PPAVersao ON (PPAVersao.ID_FUNDAMENTO_LEGAL = FUNDAMENTO_LEGAL.ID)"
                strSQL = strSQL & "    WHERE PPAVersao.cdChavePrimaria = " & Val(snpDadosAlteracoes("cdChavePrimaria").Value)
                strSQL = strSQL & "      AND PPAVersao.nrVersao = " & Val(snpDadosAlteracoes("nrVersao").Value)
                strSQL = strSQL & "      AND PPAVersao.dtAnoReferencia = " & Val(snpDadosAlteracoes("DtAnoReferencia").Value)
            ElseIf glbModuloLDO Then
                strSQL = "SELECT DT_CRIACAO dtFundamentoLegal FROM FUNDAMENTO_LEGAL "
                strSQL = strSQL & "  INNER JOIN PPAVersao ON (PPAVersao.ID_FUNDAMENTO_LDO = FUNDAMENTO_LEGAL.ID)"
                strSQL = strSQL & "    WHERE PPAVersao.cdChavePrimaria = " & Val(snpDadosAlteracoes("cdChavePrimaria").Value)
                strSQL = strSQL & "      AND PPAVersao.nrVersao = " & Val(snpDadosAlteracoes("nrVersao").Value)
                strSQL = strSQL & "      AND PPAVersao.dtAnoReferencia = " & Val(snpDadosAlteracoes("DtAnoReferencia").Value)
            End If

            ' A failed query leaves the result False.
            If Not supCreateRecordset(strSQL, NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_RecordSet, glbPlataforma, snpHistoricoVersao) Then
                GoTo funExit
            End If

            If Not snpHistoricoVersao.EOF Then
                ' The basis creation date, formatted dd/mm/yyyy and passed through
                ' funRetornaUltimaDataAlteracoesLegais, replaces glfdtAlteracao. For a form
                ' change, this date then goes into both the history row and the dtAlteracao
                ' written by funUpdatePPAVersao. With no basis row, the previous value stays.
                glfdtAlteracao = VB6Methods.Format6(snpHistoricoVersao("dtFundamentoLegal").Value, "dd/mm/yyyy", 0, 0)
                glfdtAlteracao = funRetornaUltimaDataAlteracoesLegais(glfdtAlteracao)
            End If
            snpHistoricoVersao.Close()
        End If

        ' The LDO module writes a single history row for the selected row's key, version and year,
        ' using the first LDO basis fields.
        If glbModuloLDO Then
            ' Atualização do Histórico da LDO
            If Not funGravarHistoricoAlteracaoLegal(Val(snpDadosAlteracoes("cdChavePrimaria").Value), Val(snpDadosAlteracoes("nrVersao").Value), Val(snpDadosAlteracoes("DtAnoReferencia").Value), Val(parProcesso), glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO, glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO) Then
                GoTo funExit
            End If
        Else
            ' Obter as LDOs vinculada ao PPA
            strSQLLDO = fugMontaSQLPPAVersao(Val(snpDadosAlteracoes("cdChavePrimaria").Value), Val(snpDadosAlteracoes("nrVersao").Value))

            ' The PPA module writes one history row per LDO year returned by fugMontaSQLPPAVersao
            ' for the selected PPA key and version.
            If Not supCreateRecordset(strSQLLDO, NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_RecordSet, glbPlataforma, snpHistoricoVersao) Then
                GoTo funExit
            End If

            shtIdLoop = 1
            Do While Not snpHistoricoVersao.EOF
                ' Only the first row uses the first LDO basis; every later row uses the LDO2
                ' fields. For example, three rows give LDO, LDO2, LDO2.
                If shtIdLoop = 1 Then
                    strNrFundamentoLegalLDO = glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO
                    strIdFundamentoLegalLDO = glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO
                Else
                    strNrFundamentoLegalLDO = glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO2
                    strIdFundamentoLegalLDO = glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO2
                End If

                ' Atualização do Histórico da LDO
                If Not funGravarHistoricoAlteracaoLegal(Val(snpDadosAlteracoes("cdChavePrimaria").Value), Val(snpDadosAlteracoes("nrVersao").Value), Val(snpHistoricoVersao("DtAnoReferencia").Value), Val(parProcesso), strNrFundamentoLegalLDO, Val(strIdFundamentoLegalLDO)) Then
                    GoTo funExit
                End If

                ' Advancing and counting must both happen each pass; otherwise the loop repeats
                ' the same year, or every row gets the first basis.
                snpHistoricoVersao.MoveNext()
                shtIdLoop = shtIdLoop + 1
            Loop

        End If

        funIncluirHistoricoVersao = True
funExit:
    End Function

    ''' <summary>
    ''' Builds and runs one UPDATE on the PPAVersao row identified by key, version and year. It
    ''' returns True without writing when the same skip rule as funGravarHistoricoAlteracaoLegal
    ''' applies, so status and history are skipped for the same versions.
    ''' </summary>
    Private Function funUpdatePPAVersao(ByVal parcdChavePrimaria As Short, ByVal parnrVersao As Short, ByVal parDtAnoReferencia As Short, ByVal parProcesso As enuidProcessos, ByVal parNrFundamentoLDO As String, ByVal parIdFundamentoLDO As Short, ByVal parcdEmenta As Short) As Boolean

        Dim strSQL As String
        Dim strSQLFundamento As GARMETIX.Financeira.PL.Aplicacao.FundamentoLegalViewModel
        Dim lngFundamentoLeiPPA As Long
        Dim lngFundamentoLeiLDO As Long

        Dim DtAnoReferencia As Short
        Dim strLDOEmElaboracao As String = ""

        ' Both basis IDs stay 0 unless the process is approval and the service finds a basis.
        lngFundamentoLeiPPA = 0
        lngFundamentoLeiLDO = 0
        DtAnoReferencia = parDtAnoReferencia

        ' Tratamento de inclusão de PPA
        If (glbModuloPPA And fugLDOEmElaboracao(DtAnoReferencia, strLDOEmElaboracao)) And (snpDadosAlteracoes("DtAnoReferencia").Value <> parDtAnoReferencia) And (parnrVersao <> 1) Then
            funUpdatePPAVersao = True
            Exit Function
        Else
            If parProcesso = enuidProcessos.enuidAprovarPPA Then
                ' PPA - obtém o ID do fundamento
                Dim fundamentoLegalService As FundamentoLegalServico = New FundamentoLegalServico(False)
                ' The PPA basis comes from the global history data. The LDO basis comes from the
                ' parameters, so each LDO year in the loop can get its own basis. When Obter
                ' returns Nothing, the ID stays 0.
                strSQLFundamento = fundamentoLegalService.Obter(VB6VariantMethods.Val6(glbCdUgCriacao), glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiPPA, glbHistoricoAlteracaoLegal.idFundamentoLegalLeiPPA, glbHistoricoAlteracaoLegal.cdEmentaFundamentoPPA, glbDataBasePAODBC)
                If strSQLFundamento IsNot Nothing Then
                    lngFundamentoLeiPPA = strSQLFundamento.Id
                End If

                ' LDO - obtém o ID do fundamento
                strSQLFundamento = fundamentoLegalService.Obter(VB6VariantMethods.Val6(glbCdUgCriacao), parNrFundamentoLDO, parIdFundamentoLDO, parcdEmenta, glbDataBasePAODBC)
                If strSQLFundamento IsNot Nothing Then
                    lngFundamentoLeiLDO = strSQLFundamento.Id
                End If
            End If

            strSQL = "UPDATE PPAVersao SET "

            ' The stored status is the process code, except AlteraFicha1509, which is stored as
            ' AprovarPPA.
            strSQL = strSQL & " idStatusPPA = " & Val(If(parProcesso = enuidProcessos.enuidAlteraFicha1509, enuidProcessos.enuidAprovarPPA, parProcesso))

            ' Approval writes the date, both bases' numbers, types and IDs. Cancellation blanks
            ' them to empty strings and zeros. A form change writes only the date. Any other code,
            ' such as ProcessamentoLDO or 0, changes only idStatusPPA.
            If parProcesso = enuidProcessos.enuidAprovarPPA Then
                strSQL = strSQL & ", dtAlteracao = " & funSQLAjustaDataHora_SQLSemConversao(glfdtAlteracao)
                strSQL = strSQL & ", nrFundamentoLegalLeiPPA = " & funSQLAjustaString_SQLSemConversao(glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiPPA)
                strSQL = strSQL & ", idFundamentoLegalLeiPPA = " & Val(glbHistoricoAlteracaoLegal.idFundamentoLegalLeiPPA)
                strSQL = strSQL & ", nrFundamentoLegalLeiLDO = " & funSQLAjustaString_SQLSemConversao(parNrFundamentoLDO)
                strSQL = strSQL & ", idFundamentoLegalLeiLDO = " & Val(parIdFundamentoLDO)
                strSQL = strSQL & ", idComEmendas = " & Val(glbHistoricoAlteracaoLegal.idComEmendas)
                strSQL = strSQL & ", ID_FUNDAMENTO_LEI_PPA = " & lngFundamentoLeiPPA
                strSQL = strSQL & ", ID_FUNDAMENTO_LEI_LDO = " & lngFundamentoLeiLDO
            ElseIf parProcesso = enuidProcessos.enuidCancelarLDO Then
                strSQL = strSQL & ", nrFundamentoLegalLeiPPA = " & funSQLAjustaString_SQLSemConversao("")
                strSQL = strSQL & ", idFundamentoLegalLeiPPA = " & Val(0)
                strSQL = strSQL & ", nrFundamentoLegalLeiLDO = " & funSQLAjustaString_SQLSemConversao("")
                strSQL = strSQL & ", idFundamentoLegalLeiLDO = " & Val(0)
                strSQL = strSQL & ", ID_FUNDAMENTO_LEI_PPA = 0 "
                strSQL = strSQL & ", ID_FUNDAMENTO_LEI_LDO = 0 "
            ElseIf parProcesso = enuidProcessos.enuidAlteraFicha Then
                strSQL = strSQL & ", dtAlteracao = " & funSQLAjustaDataHora_SQLSemConversao(glfdtAlteracao)
            End If

            strSQL = strSQL & "  WHERE cdChavePrimaria = " & parcdChavePrimaria
            strSQL = strSQL & "    AND nrVersao = " & parnrVersao
            strSQL = strSQL & "    AND dtAnoReferencia = " & parDtAnoReferencia

            ' The result of supExecutaSQL is returned as is, so a failed update makes
            ' subGravaSituacao roll back.
            funUpdatePPAVersao = supExecutaSQL(strSQL, 512, glbDataBasePAODBC)
        End If
    End Function

    ''' <summary>
    ''' Updates status for the same versions, in the same order and with the same first/later basis
    ''' choice as funIncluirHistoricoVersao, adding the ementa code for the LDO basis lookup.
    ''' </summary>
    Private Function funAtualizarSituacaoAlteracaoLegal(ByVal parProcesso As enuidProcessos) As Boolean
        Dim snpVersao As DAORecordset
        Dim strNrFundamentoLegalLDO As String
        Dim intIdFundamentoLegalLDO As Short
        Dim idEmentaLDO As Short
        Dim shtIdLoop As Short

        strNrFundamentoLegalLDO = ""

        funAtualizarSituacaoAlteracaoLegal = False

        ' Atualização da situação do PPA
        ' Verificar se o processo é de aprovação PPA ou LDO
        If glbModuloLDO Then
            ' The LDO module updates only the selected row's version and year, with the first LDO
            ' basis.
            If Not funUpdatePPAVersao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value, snpDadosAlteracoes("DtAnoReferencia").Value, parProcesso, glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO, glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO, glbHistoricoAlteracaoLegal.cdEmentaFundamentoLDO) Then
                GoTo funExit
            End If
        Else
            ' Obter as LDOs vinculada ao PPA
            If Not supCreateRecordset(fugMontaSQLPPAVersao(snpDadosAlteracoes("cdChavePrimaria").Value, snpDadosAlteracoes("nrVersao").Value), NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_RecordSet, glbPlataforma, snpVersao) Then
                GoTo funExit
            End If

            shtIdLoop = 1
            Do While Not snpVersao.EOF
                ' The first row takes the first LDO number, type and ementa; every later row takes
                ' the LDO2 ones.
                If shtIdLoop = 1 Then
                    strNrFundamentoLegalLDO = glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO
                    intIdFundamentoLegalLDO = glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO
                    idEmentaLDO = glbHistoricoAlteracaoLegal.cdEmentaFundamentoLDO
                Else
                    strNrFundamentoLegalLDO = glbHistoricoAlteracaoLegal.nrFundamentoLegalLeiLDO2
                    intIdFundamentoLegalLDO = glbHistoricoAlteracaoLegal.idFundamentoLegalLeiLDO2
                    idEmentaLDO = glbHistoricoAlteracaoLegal.cdEmentaFundamentoLDO2
                End If

                If Not funUpdatePPAVersao(Val(snpDadosAlteracoes("cdChavePrimaria").Value), Val(snpDadosAlteracoes("nrVersao").Value), Val(snpVersao("DtAnoReferencia").Value), Val(parProcesso), strNrFundamentoLegalLDO, intIdFundamentoLegalLDO, idEmentaLDO) Then
                    GoTo funExit
                End If

                snpVersao.MoveNext()
                shtIdLoop = shtIdLoop + 1
            Loop
        End If

        funAtualizarSituacaoAlteracaoLegal = True
funExit:
    End Function

    ''' <summary>
    ''' Runs the whole approval or cancellation: concurrency check, authorization, then one
    ''' transaction covering record copying or deletion, history and status, with rollback on any
    ''' failure or runtime error.
    ''' </summary>
    Private Sub subGravaSituacao(ByVal parProcesso As enuidProcessos)

        Dim snpVerificarStatus As DAORecordset
        Dim blnAlterarStatusPPA As Boolean

        On Error GoTo funErro

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        blnAlterarStatusPPA = False

        ' Reads the current status and change date of the version so they can be compared with the
        ' values loaded into snpDadosAlteracoes.
        glbSQL = "SELECT "
        glbSQL = glbSQL & " idStatusPPA, dtAlteracao"
        glbSQL = glbSQL & " FROM PPAVersao"
        glbSQL = glbSQL & "  LEFT JOIN PPA ON PPA.cdChavePrimaria = PPAVersao.cdChavePrimaria  "
        ' The LDO module looks for the key-0 version of the current LDO year. The PPA module looks
        ' for the current PPA key, limited to PPAs with dtInicioPPA of 2010 or later.
        If glbModuloLDO Then
            glbSQL = glbSQL & "  WHERE PPAVersao.dtAnoReferencia = " & glbDadosLDO.DtAnoReferencia
            glbSQL = glbSQL & "    AND PPAVersao.cdChavePrimaria = 0"
        Else
            glbSQL = glbSQL & "  WHERE PPA.dtInicioPPA >= 2010"
            glbSQL = glbSQL & "    AND PPAVersao.cdChavePrimaria = " & glbDadosPPA.cdPPA
        End If
        glbSQL = glbSQL & "    AND PPAVersao.nrVersao = " & snpDadosAlteracoes("nrVersao").Value

        If Not supCreateRecordset(glbSQL, NoMudarCursor, glbDataBasePA, glbDataBasePAODBC, Obj_RecordSet, glbPlataforma, snpVerificarStatus) Then
            Exit Sub
        End If

        ' A missing row, or a status or date different from the loaded one, means another user
        ' changed the version. The process is then cancelled before anything is written.
        If snpVerificarStatus.EOF Then
            blnAlterarStatusPPA = True
        Else
            If snpVerificarStatus("idStatusPPA").Value <> snpDadosAlteracoes("idStatus").Value Or _
                snpVerificarStatus("dtAlteracao").Value <> snpDadosAlteracoes("dtAlteracao").Value Then
                blnAlterarStatusPPA = True
            End If
        End If
        snpVerificarStatus.Close()

        If blnAlterarStatusPPA Then
            supSMsgBox("A situação da Alteração Legal selecionada foi modificada por outro usuário. O processo será cancelado.", vbOKOnly + vbExclamation)
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Authorization is checked for the active button of the bar, still before any write.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            Exit Sub
        End If

        ' From here to the commit everything is one transaction; each failure rolls back and jumps
        ' to funExit, which restores the mouse pointer.
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        Select Case parProcesso
            Case enuidProcessos.enuidAprovarPPA
                ' ====================================================================
                ' Duplica todos os registros no banco de dados temporário
                ' ====================================================================
                If Not funDuplicaRegistros("PPA") Then
                    sugRollback()
                    GoTo funExit
                End If
                ' ====================================================================
                ' Duplica todos os registros LDO no banco de dados temporário
                ' ====================================================================
                If (glbModuloLDO) Or (glbModuloPPA And snpDadosAlteracoes("idAlteraLDO").Value = "Sim") Then
                    ' LDO records are duplicated too in the LDO module, or when the selected PPA
                    ' change has idAlteraLDO set to "Sim". The cancel branch tests the flag
                    ' without checking glbModuloPPA.
                    If Not funDuplicaRegistros("LDO") Then
                        sugRollback()
                        GoTo funExit
                    End If
                End If
                ' -----------------------------------------------------------------------------
                ' Consistências customizadas
                ' -----------------------------------------------------------------------------
                If Not funConsisteDados( _
                            snpDadosAlteracoes("cdChavePrimaria").Value, _
                            snpDadosAlteracoes("nrVersao").Value, _
                            snpDadosAlteracoes("DtAnoReferencia").Value, _
                            snpDadosAlteracoes("idStatus").Value, 210, _
                            glfMsgNaoConformidade) Then
                    ' A failed consistency check cancels the approval, including the records
                    ' already duplicated.
                    sugRollback()
                    GoTo funExit
                End If
            Case enuidProcessos.enuidCancelarLDO
                ' ====================================================================
                ' Eliminação de todos os registros no banco de dados temporário
                ' ====================================================================
                If Not funExcluiRegistros("PPA") Then
                    sugRollback()
                    GoTo funExit
                End If
                ' ====================================================================
                ' Eliminação de todos os registros LDO no banco de dados temporário
                ' ====================================================================
                If (glbModuloLDO) Or (snpDadosAlteracoes("idAlteraLDO").Value = "Sim") Then
                    ' Deletion of the LDO working records follows the same rule as duplication:
                    ' the LDO module, or idAlteraLDO "Sim".
                    If Not funExcluiRegistros("LDO") Then
                        sugRollback()
                        GoTo funExit
                    End If
                End If
        End Select

        ' glfdtAlteracao is set before history and status are written because both read it.
        ' funIncluirHistoricoVersao may still replace it for a form change, and that replacement
        ' must happen before funAtualizarSituacaoAlteracaoLegal writes dtAlteracao.
        glfdtAlteracao = funRetornaUltimaDataAlteracoesLegais(glbHistoricoAlteracaoLegal.dtProcesso)

        ' Tratamento de histórico de alteração
        If Not funIncluirHistoricoVersao(parProcesso) Then
            sugRollback()
            GoTo funExit
        End If

        ' Atualização do Status da Versão do PPA
        If Not funAtualizarSituacaoAlteracaoLegal(parProcesso) Then
            sugRollback()
            GoTo funExit
        End If

        ' Processo LDO com emendas, regrava status emenda (processamentoLDO)
        If parProcesso = enuidProcessos.enuidAprovarPPA Then
            ' An approval with amendments (idComEmendas not 0) gets a second round of history and
            ' status with ProcessamentoLDO, which ends as the stored status. That update changes
            ' only idStatusPPA, so the basis fields written by the approval remain.
            If glbHistoricoAlteracaoLegal.idComEmendas <> 0 Then
                ' Incluir histórico - processamentoLDO
                If Not funIncluirHistoricoVersao(enuidProcessos.enuidProcessamentoLDO) Then
                    sugRollback()
                    GoTo funExit
                End If

                ' Atualizar a situação - processamentoLDO
                If Not funAtualizarSituacaoAlteracaoLegal(enuidProcessos.enuidProcessamentoLDO) Then
                    sugRollback()
                    GoTo funExit
                End If
            End If
        End If

        ' Processo LDO com emendas, regrava status emenda (processamentoLDO)
        If parProcesso = enuidProcessos.enuidCancelarLDO Then
            ' For a cancellation the description is cleared first, so the second history row,
            ' written with process code 0, carries an empty dsHistorico.
            glbHistoricoAlteracaoLegal.dsHistorico = ""

            ' Incluir histórico - elaborarLDO
            If Not funIncluirHistoricoVersao(0) Then
                sugRollback()
                GoTo funExit
            End If

            ' Atualizar a situação - elaborarLDO
            If Not funAtualizarSituacaoAlteracaoLegal(0) Then
                ' The status update with code 0 changes only idStatusPPA, leaving the basis fields
                ' already blanked by the cancellation update.
                sugRollback()
                GoTo funExit
            End If
        End If

        ' Reached only when every step above succeeded.
        sugCommitTrans()

funExit:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

funErro:
        ' Any runtime error rolls back the whole transaction before the system message is shown
        ' and the pointer restored.
        sugRollback()
        sugTrataMensagensSistema()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
