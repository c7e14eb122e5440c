' Keeps payroll header rows (FichaFinanceiraHeader) in the company database consistent with
' contract movements, salary history and employee records. A private helper rebuilds the
' WORK_NBCASP month table through a generated stored procedure. Both salary-band updaters call
' that helper first and then join header rows against the table to copy vlSalarioFaixa from
' HistoricoSalarial. funGeraFFH_GravaMovimentoContrato walks MovimentoFuncao, clears type-1 header
' rows per contract and passes each movement to clsHistorico, while
' VI_Atualiza_FFH_Funcionario_187142 removes header rows after a termination and copies location
' fields back to Funcionario. Every routine relies on the global database and platform settings,
' and the reader routines share the module recordset snpWork.
Imports GP.Modelo
Imports VBLibrary
Imports SULibrary

Partial Public Module modGPES

#Region " funGeraFFH_GravaMovimentoContrato - 382393 "
    ''' <summary>
    ''' Rebuilds WORK_NBCASP with one row per calendar month, holding the first day in dtNBCASP01
    ''' and the last day in dtNBCASP30. The rows run from 1900 up to the payroll month moved ten
    ''' years ahead. Returns True only after the procedure has run, and callers must call it before
    ''' any statement that joins WORK_NBCASP. The table and sp_WORK_NBCASP are left in place, so
    ''' callers drop the procedure themselves.
    ''' </summary>
    Private Function FichaFinanceiraHeader_SP_WORK_NBCASP() As Boolean
        Dim sDtFolha As Date

        ' The payroll date (dtFolha) bounds the generated months. If it cannot be read, the error
        ' is written to locFile and glbRelatorioCancelado is set before returning False.
        If Not funCreateRecordsetEx("Select dtFolha From Empresa", _
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            VB6FileMethods.FilePrintLine6(locFile, "Ocorreu erro na leitura da Empresa")
            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
            glbRelatorioCancelado = True
            FichaFinanceiraHeader_SP_WORK_NBCASP = False
            Exit Function
        End If

        ' Only the first Empresa row is used; the date feeds the end bound placed into the
        ' procedure text below.
        sDtFolha = VB6Methods.CDate6(snpWork("dtFolha").Value)

        ' Setting the result to False here means every Exit Function below reports failure until
        ' the final assignment to True.
        FichaFinanceiraHeader_SP_WORK_NBCASP = False

        'Caso não deletar ela agora, deleta após a execução da SP, pois no SQLServer, mesmo que de para deletar imediatamente,
        ' com o recordset aberto, no intervalo de tempo que a base atende a requisição, caso tente utilizar ela, dá erro depois.
        If Not supCreateRecordset(SQL:="DROP TABLE WORK_NBCASP", _
                              Options:=640, _
                              Banco:=glbDataBaseEmpresa, _
                              BancoODBC:=glbDatabaseEmpresaODBC, _
                              TipoRecordset:=TipoRecordset.RecreateOnClient, _
                              Plataforma:=glbPlataforma) Then
        End If

        ' The DROP TABLE above has an empty Then, so a missing table on the first run is not an
        ' error. CREATE TABLE, however, must succeed or the function returns False.
        If Not supCreateRecordset(SQL:="CREATE TABLE WORK_NBCASP (" & _
                              "dtNBCASP01 DATETIME NOT NULL," & _
                              "dtNBCASP30 DATETIME NOT NULL" & _
                              ")", _
                              Options:=512, _
                              Banco:=glbDataBaseEmpresa, _
                              BancoODBC:=glbDatabaseEmpresaODBC, _
                              TipoRecordset:=TipoRecordset.RecreateOnClient, _
                              Plataforma:=glbPlataforma) Then Exit Function

        ' The clustered key on dtNBCASP01 allows only one row per month start. The table was just
        ' recreated empty, so the procedure's inserts cannot collide.
        If Not supCreateRecordset(SQL:="ALTER TABLE WORK_NBCASP WITH NOCHECK ADD" & _
                                  " CONSTRAINT PK_WORK_NBCASP PRIMARY KEY CLUSTERED" & _
                                  " (dtNBCASP01)", _
                                  Options:=640, _
                                  Banco:=glbDataBaseEmpresa, _
                                  BancoODBC:=glbDatabaseEmpresaODBC, _
                                  TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                  Plataforma:=glbPlataforma) Then Exit Function

        ' A failure here is ignored on purpose, like the table drop, so that the CREATE PROCEDURE
        ' below does not fail because a procedure of that name already exists.
        If Not supCreateRecordset(SQL:="DROP PROCEDURE sp_WORK_NBCASP", _
                                  Options:=640, _
                                  Banco:=glbDataBaseEmpresa, _
                                  BancoODBC:=glbDatabaseEmpresaODBC, _
                                  TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                  Plataforma:=glbPlataforma) Then
        End If

        ' The procedure steps @DATA_INICIAL a month at a time from 1900-01-01. Each month's last
        ' day is one month ahead minus one day, so 1900-01-01 gives 1900-01-31 and 1900-02-01
        ' gives 1900-02-28. Each insert is committed on its own, and the loop stops once the start
        ' passes @DATA_FINAL. Placeholder {0} receives the value UltimoDiaDoMes returns for the
        ' payroll date, moved ten years ahead and formatted YYYY-MM-DD, with 23:59:59 appended.
        If Not supCreateRecordset(SQL:=String.Format("CREATE PROCEDURE sp_WORK_NBCASP " & vbNewLine & _
                                          Space(21) & "AS" & vbNewLine & _
                                          Space(21) & "BEGIN" & vbNewLine & vbNewLine & _
                                          Space(26) & "DECLARE @DATA_INICIAL DATETIME," & vbNewLine & _
                                          Space(34) & "@DATA_FINAL DATETIME," & vbNewLine & _
                                          Space(34) & "@DATA_Ultimodiames DATETIME" & vbNewLine & vbNewLine & _
                                          Space(26) & "SET @DATA_INICIAL = '1900-01-01 00:00:00.000'" & vbNewLine & _
                                          Space(27) & "Set @DATA_FINAL = '{0} 23:59:59.000'" & vbNewLine & vbNewLine & _
                                          Space(26) & "While @DATA_INICIAL <= @DATA_FINAL" & vbNewLine & _
                                          Space(26) & "BEGIN" & vbNewLine & _
                                          Space(29) & "BEGIN TRANSACTION" & vbNewLine & _
                                          Space(35) & "Set @DATA_Ultimodiames = DATEADD(MM, 1, @DATA_INICIAL)" & vbNewLine & _
                                          Space(35) & "Set @DATA_Ultimodiames = DATEADD(DD, -1, @DATA_Ultimodiames)" & vbNewLine & vbNewLine & _
                                          Space(29) & "BEGIN" & vbNewLine & _
                                          Space(32) & "INSERT INTO WORK_NBCASP" & vbNewLine & _
                                          Space(41) & "(dtNBCASP01,dtNBCASP30)" & vbNewLine & _
                                          Space(33) & "VALUES" & vbNewLine & _
                                          Space(38) & "(" & vbNewLine & _
                                          Space(38) & "@DATA_INICIAL," & vbNewLine & _
                                          Space(38) & "@DATA_Ultimodiames" & vbNewLine & _
                                          Space(38) & ")" & vbNewLine & _
                                          Space(29) & "End" & vbNewLine & _
                                          Space(29) & "COMMIT TRANSACTION" & vbNewLine & vbNewLine & _
                                          Space(29) & "Set   @DATA_INICIAL = DATEADD(MM, 1, @DATA_INICIAL)" & vbNewLine & vbNewLine & _
                                          Space(26) & "End" & vbNewLine & _
                                          Space(21) & "End", _
                                          VB6Methods.Format6(VB6VariantMethods.DateAdd6("YYYY", 10, UltimoDiaDoMes(sDtFolha.Date)), "YYYY-MM-DD", 0, 0)), _
                  Options:=512, _
                  Banco:=glbDataBaseEmpresa, _
                  BancoODBC:=glbDatabaseEmpresaODBC, _
                  TipoRecordset:=TipoRecordset.RecreateOnClient, _
                  Plataforma:=glbPlataforma) Then

            FichaFinanceiraHeader_SP_WORK_NBCASP = False
            Exit Function
        End If

        ' Executing the procedure fills the table. Because each month commits separately, a
        ' failure part-way leaves the earlier months already in WORK_NBCASP.
        If Not supCreateRecordset(SQL:="EXEC sp_WORK_NBCASP", _
                              Options:=512, _
                              Banco:=glbDataBaseEmpresa, _
                              BancoODBC:=glbDatabaseEmpresaODBC, _
                              TipoRecordset:=TipoRecordset.RecreateOnClient, _
                              Plataforma:=glbPlataforma) Then
            FichaFinanceiraHeader_SP_WORK_NBCASP = False
            Exit Function
        End If

        ' Reached only when the create, key, procedure and execute steps all succeeded.
        FichaFinanceiraHeader_SP_WORK_NBCASP = True

    End Function

    ''' <summary>
    ''' For each MovimentoFuncao row whose contract exists in Funcionario, it deletes that
    ''' contract's type-1 header rows from the movement start onward. It then sends the movement to
    ''' clsHistorico as a recording service call. Rows ordered by matrícula, contract and start date
    ''' reach the history object in chronological order per contract. The result is False if either
    ''' query cannot be opened or any exception occurs, and True otherwise.
    ''' </summary>
    Public Function funGeraFFH_GravaMovimentoContrato()
        Dim objHistorico As clsHistorico              'objeto usado para fazer as alterações no histórico.
        Dim snpFun As DAORecordset                   'objeto Recordset usado para abrir a tabela de MovimentoFuncao
        Dim snpPesquisaFunc As DAORecordset          'objeto Recordset usado para pesquisar dados do funcionário
        Dim sChave As String = ""                     'Chave de acesso à coleção no Histórico
        Dim varDadosH As Object = Nothing

        ' Any exception inside the loop lands in the Catch and ends the whole run with False. A
        ' CShort on a null column raises InvalidCastException, for example, and the rows already
        ' handled stay written.
        Try
            funGeraFFH_GravaMovimentoContrato = False

            'Abre a Tabela de Movimento Funcao
            If Not supCreateRecordset(SQL:="Select * from MovimentoFuncao " & _
                                       " ORDER BY cdMatricula, sqcontrato, dtInicio ", _
                                  Options:=0, _
                                  Banco:=glbDataBaseEmpresa, _
                                  BancoODBC:=glbDatabaseEmpresaODBC, _
                                  TipoRecordset:=TipoRecordset.Snapshot, _
                                  Plataforma:=glbPlataforma, _
                                  Recordset:=snpFun) Then
                Exit Function
            End If

            ' With no movements the code jumps straight to FimFor, where objHistorico is still
            ' Nothing, and the function returns True.
            If snpFun.EOF Then GoTo FimFor

            'Instancia o objeto histórico
            objHistorico = New clsHistorico

            'Varre a tabela de movimento
            Do While Not snpFun.EOF

                ' Adding one to AbsolutePosition makes the first row show "Atualizando 1 de N",
                ' where N is the snapshot's RecordCount.
                InstanciaProgressoCria("", _
                                       1, _
                                       False, _
                                       "Gerando Fichas Financeiras Header - Movimento de Contrato", _
                                       "Atualizando " & (snpFun.AbsolutePosition + 1) & " de " & snpFun.RecordCount, _
                                       "Matrícula: " & snpFun("cdMatricula").Value & "/" & snpFun("Sqcontrato").Value, _
                                       " ", _
                                       False)

                ' Yielding here lets the progress window repaint between rows during a long run.
                VB6Methods.DoEvents6()

                'pega as informações do histórico
                objHistorico.matricula = snpFun("cdMatricula").Value
                ' One clsHistorico instance is reused for every row, so matrícula and contract
                ' must be set again each iteration before Servico is called.
                objHistorico.Seq_Contrato = snpFun("Sqcontrato").Value

                'Abre a Tabela de Funcionários para montar o objeto Histórico
                If Not supCreateRecordset(SQL:="Select top 1 * from " & _
                                            "Funcionario " & _
                                            " Where cdMatricula = " & CInt(snpFun("cdMatricula").Value) & _
                                            " and sqContrato = " & CShort(snpFun("Sqcontrato").Value), _
                                      Options:=0, _
                                      Banco:=glbDataBaseEmpresa, _
                                      BancoODBC:=glbDatabaseEmpresaODBC, _
                                      TipoRecordset:=TipoRecordset.Snapshot, _
                                      Plataforma:=glbPlataforma, _
                                      Recordset:=snpPesquisaFunc) Then
                    ' A failed employee lookup aborts the whole run with False, and rows already
                    ' processed are not rolled back.
                    Exit Function
                End If

                ' There are three outcomes. With no Funcionario row, the movement is skipped. If
                ' the delete fails, the movement is skipped silently. If the delete succeeds, the
                ' movement is recorded. The delete uses a #mm/dd/yyyy# literal of dtInicio, so a
                ' movement starting 5 February removes the type-1 header rows from that day on.
                If snpPesquisaFunc.EOF Then
                    snpPesquisaFunc.Close()
                ElseIf Not supCreateRecordset(SQL:="DELETE FROM FichaFinanceiraHeader " & _
                                           " WHERE cdMatricula = " & CInt(snpFun("cdMatricula").Value) & _
                                           " AND sqContrato = " & CShort(snpFun("Sqcontrato").Value) & _
                                           " AND dtCompetencia >= #" & VB6Methods.Format6(snpFun("dtInicio").Value, "mm/dd/yyyy", 0, 0) & "#" & _
                                           " AND tpRegistro = 1", _
                                      Options:=0, _
                                      Banco:=glbDataBaseEmpresa, _
                                      BancoODBC:=glbDatabaseEmpresaODBC, _
                                      TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                      Plataforma:=glbPlataforma) Then
                    'Não haver dado a ser apagado não retorna erro
                Else
                    'Seta o objeto histórico com as informações do movimento de cargos e salários
                    objHistorico.DataInicioHistorico = VB6Methods.Format6(snpFun("dtInicio").Value, "DD/MM/YYYY", 0, 0)
                    ' A new dictionary is created for each row and released at the end of the
                    ' iteration. CompareMode 1 (text compare) makes keys case-insensitive and has
                    ' to be set while the dictionary is still empty, which is why it comes before
                    ' any Item assignment.
                    varDadosH = VB6Methods.CreateObject6("Scripting.Dictionary", "")
                    sChave = "propriedades"
                    varDadosH.CompareMode = 1

                    ' These two entries repeat the service type and action that are also encoded
                    ' in the key string passed at the Servico call.
                    varDadosH.Item("nrServico") = enuTipoHistorico.H_MovimentoContrato
                    varDadosH.Item("Acao") = enuH_ServicoClasseHistorico.Servico_Grava

                    varDadosH.Item("CdFuncao") = CShort(snpFun("cdFuncao").Value)

                    ' Only nrNivelCargo is mapped from Null to 0. The CShort and CInt conversions
                    ' below raise on a null column, which ends the run through the Catch.
                    varDadosH.Item("nrNivelCargo") = Val(If(IsNull(snpFun("nrNivelCargo").Value), 0, snpFun("nrNivelCargo").Value))
                    varDadosH.Item("CdFuncaoCargo") = supDuplicaAspas(snpFun("cdFuncaoCargo").Value)
                    varDadosH.Item("cdLocal") = CShort(snpFun("cdlocal").Value)
                    ' sqVaga is always sent as 0, and so are vlSalario and VlSalarioAnterior
                    ' further down.
                    varDadosH.Item("sqVaga") = 0
                    varDadosH.Item("CdMotivo") = CShort(snpFun("CdMotivo").Value)
                    varDadosH.Item("nrFaixaSalarial") = CShort(snpFun("nrSequenciaFaixa").Value)
                    varDadosH.Item("nrFaixaSalarialLimite") = CShort(snpFun("nrSequenciaFaixaLimite").Value)
                    varDadosH.Item("cdEstruturaSalarial") = Val(snpFun("cdEstruturaSalarial").Value)
                    varDadosH.Item("cdGrupoFaixaSalarial") = Val(snpFun("cdGrupoFaixaSalarial").Value)
                    ' Dates go to the history object as day-first dd/mm/yyyy text, unlike the
                    ' month-first literal used in the delete.
                    varDadosH.Item("dtInicio") = VB6Methods.Format6(snpFun("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                    varDadosH.Item("dtFim") = VB6Methods.Format6(snpFun("dtFim").Value, "dd/mm/yyyy", 0, 0)
                    varDadosH.Item("vlSalario") = 0
                    varDadosH.Item("VlSalarioAnterior") = 0
                    varDadosH.Item("tpPagamentoFuncao") = UCase(snpFun("tpPagamentoFuncao").Value)
                    varDadosH.Item("cdSituacaoContrato") = CShort(snpFun("cdSituacaoContrato").Value)
                    varDadosH.Item("cdMatriculaTitular") = CInt(snpFun("cdMatriculaTitular").Value)
                    varDadosH.Item("sqContratoTitular") = CShort(snpFun("sqContratoTitular").Value)

                    varDadosH.Item("inAvaliacao") = snpFun("inAvaliacao").Value
                    varDadosH.Item("inSomenteBaseTpoServ") = snpFun("inSomenteBaseTpoServ").Value

                    varDadosH.Item("cdTipoFerias") = Val(snpFun("CdTipoFerias").Value)
                    varDadosH.Item("cdVinculoEmpregaticio") = Val(snpFun("cdVinculoEmpregaticio").Value)

                    varDadosH.Item("cdFundoPrevidencia") = Val(snpFun("cdFundoPrevidencia").Value)
                    varDadosH.Item("nrInscricaoFundoPrev") = Val(snpFun("nrInscricaoFundoPrev").Value)
                    ' Any value that is not a date, including Null, is sent as the text "NULO", so
                    ' both pension-fund dates arrive either as dd/mm/yyyy or as that marker.
                    If VB6Methods.IsDate6(snpFun("dtinicioFundoPrev").Value) Then
                        varDadosH.Item("dtinicioFundoPrev") = VB6Methods.Format6(snpFun("dtinicioFundoPrev").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        varDadosH.Item("dtinicioFundoPrev") = "NULO"
                    End If
                    If VB6Methods.IsDate6(snpFun("dtFimFundoPrev").Value) Then
                        varDadosH.Item("dtFimFundoPrev") = VB6Methods.Format6(snpFun("dtFimFundoPrev").Value, "dd/mm/yyyy", 0, 0)
                    Else
                        varDadosH.Item("dtFimFundoPrev") = "NULO"
                    End If

                    ' The contracheque location is not taken from MovimentoFuncao. It comes from a
                    ' separate lookup by matrícula and contract, and Val turns a non-numeric
                    ' result into 0.
                    varDadosH.Item("cdLocalContraCheque") = Val(BuscaInformacaoFuncionario(snpFun("cdMatricula").Value, snpFun("Sqcontrato").Value, "cdLocalCCheque"))

                    ' The service key is the movement type and the recording action joined by "|"
                    ' and followed by "propriedades", with the dictionary as the payload.
                    objHistorico.Servico(enuTipoHistorico.H_MovimentoContrato & "|" & enuH_ServicoClasseHistorico.Servico_Grava & "|" & sChave, varDadosH)
                End If

                ' MoveNext is reached in all three branches, so skipped rows still advance the
                ' loop.
                snpFun.MoveNext()

                varDadosH = Nothing

            Loop

FimFor:

            ' Reached both by the empty-table jump and by normal loop completion.
            snpFun.Close()
            objHistorico = Nothing
            funGeraFFH_GravaMovimentoContrato = True

        Catch ex As Exception
            funGeraFFH_GravaMovimentoContrato = False
        End Try

    End Function

#End Region ' funGeraFFH_GravaMovimentoContrato - 382393

#Region " VI_Atualiza_FFH_Funcionario_187142 - 420070 "

    ''' <summary>
    ''' Runs two statements in a fixed order, and the update only runs when the delete succeeds. The
    ''' delete removes header rows whose competence falls after the termination date and that have
    ''' no FichaFinanceira row for the same matrícula, contract and competence. The update then
    ''' fills Funcionario from the header row with the latest competence. Deleting first keeps those
    ''' removed rows from being picked as the latest: with termination in June and headers for July
    ''' and August, where only July has detail rows, August is deleted and July becomes the source.
    ''' Returns True only if both statements succeed.
    ''' </summary>
    Public Function VI_Atualiza_FFH_Funcionario_187142() As Boolean
        'Na tabela ficfinc a alteração do CC sempre ocorre de forma correta,
        'mas não está atualizando o CC na Fichafinanceiraheader e na Funcionario.
        'Objetivo: Atualiza os Centros de Custos da Fichafinanceiraheader e Funcionario 
        'pelo último Cc do Mês(fichafinanceiraheader.dtcompetencia = MAX) onde tpregistro in (0,1)
        'Atualiza o Funcionario com o Centro de Custo do mês mais recente da 
        'FichaFinanceiraHeader
        Dim sSql As String

        ' sSql holds only the head of the DELETE; the join and filter are appended in the call
        ' below.
        sSql = "DELETE FFH FROM fichafinanceiraheader FFH "
        'Deleta as Fichas Financeiras Header Indevidas
        '- com a data de competência maior que a data de Rescisao

        'Update entre as tabelas FichaFinanceiraHeader e Funcionario
        'O Funcionario receberá o último Centro de Custo do mês. FichaFinanceiraHeader

        'Monta SQL
        VI_Atualiza_FFH_Funcionario_187142 = False

        If Not supCreateRecordset(SQL:=sSql & _
                                    " INNER JOIN FUNCIONARIO F ON (FFH.cdMatricula = F.cdMatricula AND FFH.sqContrato = F.SqContrato  )" & _
                                    " Where FFH.DtCompetencia > F.dtRescisao " & _
                                    " AND F.dtRescisao IS NOT NULL" & _
                                    " AND NOT EXISTS" & _
                                    " (" & _
                                    " SELECT FF.*  FROM fichafinanceira FF" & _
                                    " Where FF.cdMatricula = F.cdMatricula And FF.sqContrato = F.sqContrato " & _
                                    " And FF.DtCompetencia > F.dtRescisao " & _
                                    " AND F.dtRescisao IS NOT NULL" & _
                                    " AND FF.cdMatricula =  FFH.cdMatricula" & _
                                    " AND F.SqContrato = FFH.sqContrato" & _
                                    " And FF.DtCompetencia = ffh.dtCompetencia" & _
                                    " )", _
                                    Options:=128, _
                                    Banco:=glbDataBaseEmpresa, _
                                    BancoODBC:=glbDatabaseEmpresaODBC, _
                                    TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                    Plataforma:=glbPlataforma) Then

            VI_Atualiza_FFH_Funcionario_187142 = False
        Else
            ' Only employees with at least one of cdfilial, cdlocal or cdlocalccheque equal to 0
            ' are touched. For those employees all three fields are overwritten, including any
            ' that were already non-zero.
            If Not supCreateRecordset(SQL:=" UPDATE F SET f.cdfilial = ffh.cdfilial , f.cdlocal = ffh.cdlocaltrabalho , f.cdlocalccheque = ffh.cdlocalcontracheque" & _
                                          " From Funcionario F" & _
                                          " inner JOIN  fichafinanceiraheader ffh ON ( ffh.cdmatricula = f.cdmatricula AND ffh.sqcontrato = f.sqcontrato )" & _
                                          " WHERE ffh.dtcompetencia = ( SELECT MAX ( fichafinanceiraheader.dtcompetencia ) AS dtcompetencia FROM fichafinanceiraheader" & _
                                          " WHERE fichafinanceiraheader.cdmatricula = f.cdmatricula AND fichafinanceiraheader.sqcontrato = f.sqcontrato )" & _
                                          "  AND ( f.cdfilial = 0 OR f.cdlocal = 0 OR f.cdlocalccheque = 0 )", _
                                          Options:=128, _
                                          Banco:=glbDataBaseEmpresa, _
                                          BancoODBC:=glbDatabaseEmpresaODBC, _
                                          TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                          Plataforma:=glbPlataforma) Then
                VI_Atualiza_FFH_Funcionario_187142 = False
            Else
                VI_Atualiza_FFH_Funcionario_187142 = True
            End If
        End If

    End Function

#End Region

#Region " funAtualizaFFH_SalarioFaixa - 198858" '232317
    'Objetivo 1.c
    '2.3 - Atualizar o vlSalarioFaixa na tabela fichafinanceiraheader de acordo com o valor do salário 
    'na tabela historicosalarial para os meses do exercício corrente

    Public Function funAtualizaFFH_SalarioFaixa_198858() As Boolean
        ' Updates vlSalarioFaixa only on qualifying header rows that are still 0, so a rerun
        ' leaves values that are already filled alone.
        Dim strDtFolha As String
        Dim sDtFolha As String

        Try
            funAtualizaFFH_SalarioFaixa_198858 = False

            ' WORK_NBCASP must be rebuilt first because the UPDATE below joins to it.
            If Not modGPES.FichaFinanceiraHeader_SP_WORK_NBCASP() Then Exit Function

            ' The payroll date is read again into the shared snpWork, which is closed right after
            ' its value is taken.
            If Not supCreateRecordset(SQL:="Select dtFolha From Empresa", _
                                       Banco:=glbDataBaseEmpresa, _
                                       BancoODBC:=glbDatabaseEmpresaODBC, _
                                       Options:=0, _
                                       TipoRecordset:=TipoRecordset.Snapshot, _
                                       Plataforma:=glbPlataforma, _
                                       Recordset:=snpWork) Then Exit Function

            sDtFolha = snpWork("dtFolha").Value

            ' Computes dtFolha plus one month minus one day and stores it as a string. A payroll
            ' date on 1 March gives 31 March, while one on 15 March gives 14 April. The result
            ' bounds the month join below.
            strDtFolha = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, snpWork("dtFolha").Value))

            snpWork.Close()

            ' Each qualifying header row joins every month whose first or last day lies between
            ' its competence and strDtFolha, or whose span contains the competence, so one header
            ' row can match several months. The value copied is the most recent non-simulated,
            ' non-movement history row dated on or before that month's first day, with dtGravacao
            ' breaking ties. If no history row qualifies, the subquery yields NULL.
            If Not supCreateRecordset(SQL:=" UPDATE  FFH " & _
                                       " SET " & _
                                       " FFH.vlSalarioFaixa = " & _
                                       " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa" & _
                                       " From HistoricoSalarial" & _
                                       " WHERE (HistoricoSalarial.CdMatricula = FFH.cdmatricula" & _
                                       " AND HistoricoSalarial.SqContrato = FFH.SqContrato)" & _
                                       " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
                                       " AND HistoricoSalarial.inSimulado = 0" & _
                                       " AND HistoricoSalarial.inMovtoFuncao = 0" & _
                                       " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
                                       " FROM FichaFinanceiraHeader FFH " & _
                                       " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FFH.dtcompetencia AND #" & _
                                           VB6Methods.Format6(strDtFolha, "MM/DD/YYYY", 0, 0) & " # ) " & _
                                       " OR (W.dtNBCASP30 BETWEEN FFH.dtcompetencia AND #" & _
                                           VB6Methods.Format6(strDtFolha, "MM/DD/YYYY", 0, 0) & " #)" & _
                                       " OR (FFH.dtcompetencia BETWEEN W.dtNBCASP01 AND W.dtNBCASP30))" & _
                                       " WHERE FFH.cdEstruturaSalarial > 0 " & _
                                       " AND FFH.cdGrupoFaixaSalarial > 0 " & _
                                       " AND FFH.nrSequenciaFaixa > 0 " & _
                                       " AND NOT FFH.dtInicioFaixa is null" & _
                                       " AND FFH.vlSalarioFaixa = 0 ", _
                                       Banco:=glbDataBaseEmpresa, _
                                       BancoODBC:=glbDatabaseEmpresaODBC, _
                                       Options:=0, _
                                       TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                       Plataforma:=glbPlataforma) Then
                ' This failure path exits without dropping the procedure. WORK_NBCASP is never
                ' dropped here, and the next helper call recreates it.
                glbRelatorioCancelado = True
                Exit Function
            End If

            ' Dropping the procedure after use ignores any failure, in the same way the helper
            ' treats its own drops.
            If Not supCreateRecordset(SQL:="DROP PROCEDURE sp_WORK_NBCASP", _
                                      Options:=640, _
                                      Banco:=glbDataBaseEmpresa, _
                                      BancoODBC:=glbDatabaseEmpresaODBC, _
                                      TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                      Plataforma:=glbPlataforma) Then
            End If

            funAtualizaFFH_SalarioFaixa_198858 = True

        Catch ex As Exception
            ' The drop is attempted on the exception path as well, so the procedure does not
            ' outlive a failed run.
            funAtualizaFFH_SalarioFaixa_198858 = False

            If Not supCreateRecordset(SQL:="DROP PROCEDURE sp_WORK_NBCASP", _
                                      Options:=640, _
                                      Banco:=glbDataBaseEmpresa, _
                                      BancoODBC:=glbDatabaseEmpresaODBC, _
                                      TipoRecordset:=TipoRecordset.RecreateOnClient, _
                                      Plataforma:=glbPlataforma) Then
            End If
        End Try

    End Function

#End Region

#Region " AtualizaFFH_SalarioFaixa - 198858"
    'Objetivo 1.c
    '2.3 - Atualizar o vlSalarioFaixa na tabela fichafinanceiraheader de acordo com o valor do salário 
    'na tabela historicosalarial para os meses do exercício corrente

    Public Function AtualizaFFH_SalarioFaixa() As Boolean
        ' Follows the same flow as funAtualizaFFH_SalarioFaixa_198858 but runs through
        ' supConsultaSQL and supExecutaSQL with only the ODBC connection. It also selects rows
        ' differently: only tpregistro = 0 is required, with no check on dtInicioFaixa or on
        ' vlSalarioFaixa being 0, so existing values on type-0 rows are recomputed.
        Dim strDtFolha As String
        Dim sDtFolha As String

        Try
            AtualizaFFH_SalarioFaixa = False

            If Not modGPES.FichaFinanceiraHeader_SP_WORK_NBCASP() Then Exit Function

            ' Reads the payroll date into the shared snpWork, which is closed before the update.
            If Not supConsultaSQL("Select dtFolha From Empresa", _
                                  0, _
                                  BancoODBC:=glbDatabaseEmpresaODBC, _
                                  snpResult:=snpWork) Then Exit Function

            sDtFolha = snpWork("dtFolha").Value

            strDtFolha = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, snpWork("dtFolha").Value))

            snpWork.Close()

            If Not supExecutaSQL( _
                                    " UPDATE  FFH " & _
                                       " SET " & _
                                       " FFH.vlSalarioFaixa = " & _
                                       " (SELECT TOP 1 HistoricoSalarial.vlSalarioFaixa" & _
                                       " From HistoricoSalarial" & _
                                       " WHERE (HistoricoSalarial.CdMatricula = FFH.cdmatricula" & _
                                       " AND HistoricoSalarial.SqContrato = FFH.SqContrato)" & _
                                       " AND HistoricoSalarial.DtHistorico <= W.dtNBCASP01" & _
                                       " AND HistoricoSalarial.inSimulado = 0" & _
                                       " AND HistoricoSalarial.inMovtoFuncao = 0" & _
                                       " ORDER BY DtHistorico DESC, dtGravacao DESC)" & _
                                       " FROM FichaFinanceiraHeader FFH " & _
                                       " INNER JOIN WORK_NBCASP W ON ((W.dtNBCASP01 BETWEEN FFH.dtcompetencia AND #" & _
                                         VB6Methods.Format6(strDtFolha, "MM/DD/YYYY", 0, 0) & " # ) " & _
                                       " OR (W.dtNBCASP30 BETWEEN FFH.dtcompetencia AND #" & _
                                         VB6Methods.Format6(strDtFolha, "MM/DD/YYYY", 0, 0) & " #)" & _
                                       " OR (FFH.dtcompetencia BETWEEN W.dtNBCASP01 AND W.dtNBCASP30))" & _
                                       " WHERE FFH.cdEstruturaSalarial > 0 " & _
                                       " AND FFH.cdGrupoFaixaSalarial > 0 " & _
                                       " AND FFH.nrSequenciaFaixa > 0 " & _
                                       " AND FFH.tpregistro = 0 ", _
                                       0, _
                                       glbDatabaseEmpresaODBC) Then
                ' A failed update sets glbRelatorioCancelado and exits without attempting to drop
                ' the procedure.
                glbRelatorioCancelado = True
                Exit Function
            End If

            ' The result of the drop is discarded with Call, so its failure does not change the
            ' returned True.
            Call supExecutaSQL("DROP PROCEDURE sp_WORK_NBCASP", _
                               640, _
                               glbDatabaseEmpresaODBC)

            AtualizaFFH_SalarioFaixa = True

        Catch ex As Exception
            ' After an exception the function still tries to drop the procedure before returning
            ' False.
            AtualizaFFH_SalarioFaixa = False

            Call supExecutaSQL("DROP PROCEDURE sp_WORK_NBCASP", _
                               640, _
                               glbDatabaseEmpresaODBC)
        End Try

    End Function

#End Region

End Module
