' Builds the table named by locNomeTabela with one row per employee contract for the reference
' competence, holding registration, bank, cargo, salary band, dependents, hours and leave data.
' ProcessaFuncionarios first copies the selected employees into a timer-named work table. It then
' runs one Access-style SELECT INTO whose columns are correlated subqueries on
' FichaFinanceiraHeader and FichaFinanceira, merged by UNION with their Sistema counterparts
' unless altered data is considered. With the função option it overwrites cargo, local, lotação
' and vínculo from header rows of tpRegistro 1. A second work table then fills the earlier salary
' band, the transfer date and the additional-local flag. The class members it reads
' (locDataReferencia, locDataReferenciaFim, locTpCalculo, locNomeTabela, locVerbas,
' locMotivoAfastamento, dadosSelecaoFuncionario) are never assigned here, so they must be set
' before the call.
Imports GP.IU
Imports SULibrary.modSULIB
Imports VBLibrary.DAO
Imports SULibrary.modGPLIB
Imports GP.Calculo
Imports SULibrary.Constantes
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary.mensagem
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6Support

Partial Public Class clrDemonstrativoFolha
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each SQL statement runs through supCreateRecordset. A False return at any step leaves the
    ''' method at once, skipping every later statement, including the Drop Table steps at the end.
    ''' The outcome is the contents of locNomeTabela plus, on cancellation, the locCancelaProcesso
    ''' flag.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal parTodos As Int16, parInstanciaProgresso As clsInstanciaProgresso)

        ' Opened as a dynaset only in the função branch, to walk the tpRegistro 1 header rows one
        ' by one.
        Dim LocWork As DAORecordset
        Dim LocNomeTrabalho As String = ""
        Dim LocSQLFichaNormal As String = ""
        Dim LocSQLFichaSistema As String = ""
        ' Index into locMotivoAfastamento while the IN list of leave reasons is built.
        Dim LocIndice As Short
        ' Class-level member reset on every call. It stays 0 unless an ICTipo row is found below,
        ' and it is later written into the ICLotacaoOrganograma.cdOrganograma filter.
        LocCdOrganogramaContabil = 0

        '11/04/2014 - O Organograma Contábil pode estar Bloqueado por alguns meses.
        '             Faz a Leitura do mais alto Nível, somente se o Organograma Contábil estiver marcado
        If chkOrgContabil.Value = 1 Then
            ' Reads the ICTipo row for the year and month of dtAte. The result arrives in
            ' glbSnapShot because no recordset argument is passed.
            glbSQL = "Select * from ICTipo"
            glbSQL = glbSQL & " where nrAnoExercicio =" & Year(dadosSelecaoFuncionario.dtAte)
            glbSQL = glbSQL & "   And nrMesExercicio =" & Month(dadosSelecaoFuncionario.dtAte)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenDynaset, glbPlataforma) Then
                Exit Sub
            End If
            ' With no ICTipo row for that month, LocCdOrganogramaContabil stays 0 and
            ' dadosSelecaoFuncionario.cdOrganograma keeps its incoming value. When a row exists,
            ' the selection is redirected to that organogram, which also decides the >100 tests
            ' further down.
            If Not glbSnapShot.EOF Then
                LocCdOrganogramaContabil = glbSnapShot("cdOrganogramaContabil").Value
                dadosSelecaoFuncionario.cdOrganograma = LocCdOrganogramaContabil
            End If
            glbSnapShot.Close()
        End If

        'Faz a restrição da Lotação

        LocNomeTrabalho = "WorkFuncion" & Format6(Timer6(), "000000", 0, 0)
        locTabelaWork = "Funcionario"

        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' Organogram codes above 100 take the quebra path. GERATMPSELECAOMATRICULAQUEBRA is called
        ' here, and later lines join TMPSELECAOMATRICULAQUEBRA and use its cdLotacaoQuebra column.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        glbSQL = "Select * into " & LocNomeTrabalho & " from funcionario"
        glbSQL = glbSQL & " where cdMatricula > 0"
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        If Not locTabelaWork = "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        ' Opened as a snapshot only to run the SELECT INTO; no rows are read back.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If
        LocDtInicio = Format6(locDataReferencia, "dd/mm/yyyy", 0, 0)
        glbSQL = "Select * Into " & locNomeTabela & " FROM("
        ' FFH columns describe the contract as recorded in the competence header. The Funcionario
        ' columns (admission, rescission, cheque bank, current local) come from the live
        ' registration.
        LocSQLFichaNormal =
             (" Select FFH.cdMatricula, FFH.sqContrato, Pessoa.nmFuncionario, " &
             " Funcionario.dtAdmissao, Funcionario.dtRescisao, FFH.cdGrupoFaixaSalarial, FFH.cdEstruturaSalarial, " &
             " Funcionario.InPagamentoLiquido, FFH.nrBancoCC, FFH.cdFuncaoCargo, " &
             " FFH.nrAgenciaCC, Funcionario.nrBancoCheque, Funcionario.dtTransfOrigem, " &
             " Funcionario.nrAgenciaCheque, Funcionario.nrContaCorrente, inSituacaoFuncional, " &
             " Funcionario.dgContaCorrente, FFH.cdVinculoEmpregaticio, " &
             " Funcionario.cdLocal")
        LocSQLFichaNormal = LocSQLFichaNormal &
               " , FFH.cdFilial, FFH.nrSequenciaFaixa, FFH.cdCargo, " &
               " Cargo.dsCargo, Local.dsLocal, dsVinculoEmpregaticio, cdLotacao, nrNivel, " &
               "(Select nmBanco from Banco where Banco.nrBanco = FFH.nrBancoCC And FFH.nrBancoCC > 0) As nmBancoContaCorrente, " &
               "(Select top 1 DgAgencia from Agencia where Agencia.nrBanco = FFH.nrBancoCC And Agencia.NrAgencia = FFH.nrAgenciaCC And FFH.nrBancoCC > 0) As dgAgenciaContaCorrente, " &
               "(Select nmBanco from Banco where Banco.nrBanco = Funcionario.nrBancoCheque And Funcionario.nrBancoCheque > 0 ) As nmBancoCheque, " &
               "(Select top 1 DgAgencia from Agencia where Agencia.nrBanco = Funcionario.nrBancoCheque And Agencia.NrAgencia = Funcionario.nrAgenciaCheque And Funcionario.nrBancoCheque > 0) As dgAgenciaCheque, " &
               "(Select top 1 SalarioFaixa.cdFaixaSalarial from SalarioFaixa " &
               " where SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial" &
               " And SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial" &
               " And SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa And Funcionario.nrSequenciaFaixa > 0) As cdFaixaSalarial, " &
               "(Select top 1 dsFaixaSalarial from SalarioFaixa " &
               " where SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial" &
               " And SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial" &
               " And SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa And Funcionario.nrSequenciaFaixa > 0) As dsFaixaSalarial, " &
               "(Select dsMascara from SalarioEstrutura where SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial And Funcionario.cdEstruturaSalarial > 0) As dsMascaraFaixa, " &
               " ' ' as dtTransferencia, " &
               " (Select top 1 FF.vlComplemento from FichaFinanceira FF" &
               " where FF.cdMatricula = FFH.cdMatricula" &
               " and FF.sqContrato = FFH.sqContrato" &
               " and FF.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

        ' CInt writes the calculation type as a plain integer into the SQL text.
        LocSQLFichaNormal = LocSQLFichaNormal &
               " and FF.tpCalculo = " & CInt(locTpCalculo)

        ' Only calculation types 5 to 10 are narrowed to the sequence typed in cboSqCalculo. For
        ' the other types, every sqHabilitacao of the competence can match, and TOP 1 takes one of
        ' them.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
               " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        ' 24/04/2020 - GLPI 8532
        LocSQLFichaNormal = LocSQLFichaNormal & " AND (Ff.CdVerba = 1004 OR FF.CdVerba = 1166)"

        'A consulta abaixo é uma Union (Une os Dados da Tabela Normal com os Dados de Sistema) essa Union não será feita se considerar Dados Alterados
        '28/Mai/2021 - GLPI 10573, Duas tabelas com o mesmo dado
        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            ' Appended only when altered data is not considered. The FichaFinanceira branch
            ' returns a value only if FichaFinanceiraSistema has no row at all for the same
            ' matrícula, contrato, competence, tpCalculo and sqHabilitacao, whatever its verba.
            ' The UNION branch takes the value from FichaFinanceiraSistema, so a system
            ' calculation replaces the normal one.
            LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                                     "                 WHERE FFS.cdMatricula = FF.cdmatricula AND FFS.sqContrato = FF.sqContrato" &
                                     "                 AND FFS.dtCompetencia = FF.dtCompetencia AND FFS.tpCalculo = FF.tpCalculo" &
                                     "                 AND FFS.sqHabilitacao = FF.sqHabilitacao )" &
                                     " UNION" &
                                     " SELECT TOP 1 vlComplemento FROM FichaFinanceiraSistema Ficha" &
                                     " WHERE Ficha.cdMatricula = FFH.cdMatricula" &
                                     " AND Ficha.sqContrato = FFH.sqContrato" &
                                     " AND Ficha.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
                                     " AND Ficha.tpCalculo = " & CInt(locTpCalculo)

            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If

            ' 24/04/2020 - GLPI 8532
            LocSQLFichaNormal = LocSQLFichaNormal & " AND (Ficha.CdVerba = 1004 OR Ficha.CdVerba = 1166)"

        End If

        ' Closes the scalar subquery and names it nrDep. The next three columns (nrDepIRRF,
        ' HorasMes, HorasInt) repeat the same FichaFinanceira/FichaFinanceiraSistema pattern with
        ' another verba or field.
        LocSQLFichaNormal = LocSQLFichaNormal & " ) as nrDep, "
        ' Column nrDepIRRF, again vlComplemento of the competence, but with a verba chosen by
        ' calculation type.
        LocSQLFichaNormal = LocSQLFichaNormal &
               " (Select top 1 vlComplemento from FichaFinanceira FF" &
               " where FF.cdMatricula = FFH.cdMatricula" &
               " and FF.sqContrato = FFH.sqContrato" &
               " and FF.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
               " and FF.tpCalculo = " & CInt(locTpCalculo)

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
               " and FF.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        ' 13/02/2020 - Grava Número de Dependentes para IRRF
        If locTpCalculo = 3 Then
            LocSQLFichaNormal = LocSQLFichaNormal & " and FF.CdVerba = 1197 "
        ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            LocSQLFichaNormal = LocSQLFichaNormal & " and FF.CdVerba = 1299 "
        Else
            LocSQLFichaNormal = LocSQLFichaNormal & " and FF.CdVerba = 1158 "
        End If

        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then

            LocSQLFichaNormal = LocSQLFichaNormal &
                                 " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                                 "                 WHERE FFS.cdMatricula = FF.cdmatricula AND FFS.sqContrato = FF.sqContrato" &
                                 "                 AND FFS.dtCompetencia = FF.dtCompetencia AND FFS.tpCalculo = FF.tpCalculo" &
                                 "                 AND FFS.sqHabilitacao = FF.sqHabilitacao )" &
                                 " UNION" &
                                 " SELECT TOP 1 vlComplemento FROM FichaFinanceiraSistema Ficha" &
                                 " WHERE Ficha.cdMatricula = FFH.cdMatricula" &
                                 " AND Ficha.sqContrato = FFH.sqContrato" &
                                 " AND Ficha.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
                                 " AND Ficha.tpCalculo = " & CInt(locTpCalculo)

            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If

            ' 13/02/2020 - Grava Número de Dependentes para IRRF
            If locTpCalculo = 3 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " and Ficha.CdVerba = 1197 "
            ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " and Ficha.CdVerba = 1299 "
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & " and Ficha.CdVerba = 1158 "
            End If

        End If

        ' Closes the subquery as nrDepIRRF.
        LocSQLFichaNormal = LocSQLFichaNormal & ") as nrDepIRRF, "

        ' Column HorasMes: vlComplemento of verba 2200 in the competence, using the same
        ' sqHabilitacao rule for types 5–10.
        LocSQLFichaNormal = LocSQLFichaNormal &
               " (Select top 1 vlComplemento from FichaFinanceira FF" &
               " where FF.cdMatricula = FFH.cdMatricula" &
               " and FF.sqContrato = FFH.sqContrato" &
               " and FF.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
               " and FF.tpCalculo = " & CInt(locTpCalculo)

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
               " and FF.sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        LocSQLFichaNormal = LocSQLFichaNormal & " and FF.CdVerba = 2200"

        'A consulta abaixo é uma Union (Une os Dados da Tabela Normal com os Dados de Sistema) essa Union não será feita se considerar Dados Alterados
        '28/Mai/2021 - GLPI 10573, Duas tabelas com o mesmo dado
        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                                     "                 WHERE FFS.cdMatricula = FF.cdmatricula AND FFS.sqContrato = FF.sqContrato" &
                                     "                 AND FFS.dtCompetencia = FF.dtCompetencia AND FFS.tpCalculo = FF.tpCalculo" &
                                     "                 AND FFS.sqHabilitacao = FF.sqHabilitacao )" &
                                     " UNION" &
                                     " SELECT TOP 1 vlComplemento FROM FichaFinanceiraSistema Ficha" &
                                     " WHERE Ficha.cdMatricula = FFH.cdMatricula" &
                                     " AND Ficha.sqContrato = FFH.sqContrato" &
                                     " AND Ficha.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
                                     " AND Ficha.tpCalculo = " & CInt(locTpCalculo)

            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            LocSQLFichaNormal = LocSQLFichaNormal & " and Ficha.CdVerba = 2200"
        End If

        ' Closes HorasMes and opens HorasInt, which reads qtIntegral instead of vlComplemento for
        ' the same verba 2200.
        LocSQLFichaNormal = LocSQLFichaNormal & ") as HorasMes, "
        LocSQLFichaNormal = LocSQLFichaNormal &
               " (Select top 1 qtIntegral from FichaFinanceira FF" &
               " where FF.cdMatricula = FFH.cdMatricula" &
               " and FF.sqContrato = FFH.sqContrato" &
               " and FF.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
               " and FF.tpCalculo = " & CInt(locTpCalculo)

        ' Here sqHabilitacao and CdVerba are written without the FF alias. They resolve against
        ' FichaFinanceira, the only table in that subquery's FROM.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
               " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If
        LocSQLFichaNormal = LocSQLFichaNormal & " and CdVerba = 2200"

        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            ' The Sistema branch selects qtIntegral as well, so the UNION stays compatible with
            ' the FichaFinanceira side.
            LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                                     "                 WHERE FFS.cdMatricula = FF.cdmatricula AND FFS.sqContrato = FF.sqContrato" &
                                     "                 AND FFS.dtCompetencia = FF.dtCompetencia AND FFS.tpCalculo = FF.tpCalculo" &
                                     "                 AND FFS.sqHabilitacao = FF.sqHabilitacao )" &
                                     " UNION" &
                                     " SELECT TOP 1 qtIntegral FROM FichaFinanceiraSistema Ficha" &
                                     " WHERE Ficha.cdMatricula = FFH.cdMatricula" &
                                     " AND Ficha.sqContrato = FFH.sqContrato" &
                                     " AND Ficha.DtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
                                     " AND Ficha.tpCalculo = " & CInt(locTpCalculo)

            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                                     " AND Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
            LocSQLFichaNormal = LocSQLFichaNormal & " and Ficha.CdVerba = 2200"
        End If

        ' HorasInt is the last financial column. No comma follows, because the next fragment
        ' starts with its own comma.
        LocSQLFichaNormal = LocSQLFichaNormal & ") as HorasInt "


        ' cdMotivoAfastamento is the reason of a leave that touches the period from
        ' locDataReferencia to locDataReferenciaFim. The leave may start inside the period, end
        ' inside it, still be open having started before the period's end, or start before and end
        ' after it. Leaves whose start date equals a HistoricoCedencia start for the same contract
        ' are excluded. The subquery is left open so a reason filter and the ORDER BY can follow.
        LocSQLFichaNormal = LocSQLFichaNormal &
               ", (SELECT top 1 CdMotivoAfastamento from HistoricoAfastamento " &
               " where cdMatricula = FFH.cdMatricula" &
               " and sqContrato = FFH.sqContrato" &
               " and ((dtinicioafastamento between #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#)" &
               " or (dtfimafastamento between #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#  and #" & Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#" &
               " or (dtfimafastamento is null and dtInicioAfastamento <= #" & Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#)) " &
               " or (dtInicioAfastamento < #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#" &
               " and dtFimAfastamento > #" & Format6(locDataReferenciaFim, "mm/dd/yyyy", 0, 0) & "#))" &
               " and not exists( select * from HistoricoCedencia " &
               " Where HistoricoAfastamento.DtInicioAfastamento = HistoricoCedencia.dtInicio " &
               " AND HistoricoAfastamento.SqContrato = HistoricoCedencia.sqContrato " &
               " AND HistoricoAfastamento.CdMatricula = HistoricoCedencia.cdMatricula) "

        ' The reason filter applies only when the list has entries and the first one holds a
        ' nonzero value. An empty first entry means no restriction on the leave reason.
        If UBound6(locMotivoAfastamento, 1) > 0 Then
            If UBound6(locMotivoAfastamento, 1) > 0 And Val(locMotivoAfastamento(1).campo1) = 0 Then
                'Nada faz
            Else
                LocSQLFichaNormal = LocSQLFichaNormal &
                               " AND cdMotivoAfastamento in ( "
                ' Builds the IN list. Example: with campo1 values "3" and "7" and an upper bound
                ' of 2, the first pass writes 3 and " , ", and the second writes 7 and " ) ". The
                ' result is "in ( 3 , 7 ) ".
                For LocIndice = 1 To UBound6(locMotivoAfastamento, 1)
                    ' Val returning a nonzero number counts as True, so a filled entry is written
                    ' directly. The last entry is written even when it is zero.
                    If Val(locMotivoAfastamento(LocIndice).campo1) Then
                        LocSQLFichaNormal = LocSQLFichaNormal & Val(locMotivoAfastamento(LocIndice).campo1)
                    ElseIf LocIndice = UBound6(locMotivoAfastamento, 1) Then
                        LocSQLFichaNormal = LocSQLFichaNormal & Val(locMotivoAfastamento(LocIndice).campo1)
                    Else
                        Exit For
                    End If
                    ' Before the last entry, a separator is written whichever branch runs. At the
                    ' last entry, the list is closed and the loop ends.
                    If LocIndice < UBound6(locMotivoAfastamento, 1) Then
                        If LocIndice < UBound6(locMotivoAfastamento, 1) And Not Val(locMotivoAfastamento(LocIndice + 1).campo1) = 0 Then
                            LocSQLFichaNormal = LocSQLFichaNormal & " , "
                        Else
                            LocSQLFichaNormal = LocSQLFichaNormal & " , "
                        End If
                    Else
                        LocSQLFichaNormal = LocSQLFichaNormal & " ) "
                        Exit For
                    End If
                Next
            End If
        End If

        LocSQLFichaNormal = LocSQLFichaNormal & " order by DtInicioAfastamento DESC ) as cdMotivoAfastamento, "
        LocSQLFichaNormal = LocSQLFichaNormal & " 0 as inLocalAdicional"

        'Incluída Quebra de Organograma 06/06/2005
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQLFichaNormal = LocSQLFichaNormal & ",cdLotacaoQuebra"
        End If

        ' These are comma joins, and all join conditions live in the WHERE clause that follows.
        LocSQLFichaNormal = LocSQLFichaNormal & " FROM Pessoa, Funcionario, Cargo, Local, VinculoEmpregaticio, FichaFinanceiraHeader FFH"

        ' Lotações come from the accounting organogram only when the accounting option is checked
        ' and the organogram code is 100 or less. In every other case the ordinary Lotacao table
        ' is used.
        If chkOrgContabil.Value = 1 And dadosSelecaoFuncionario.cdOrganograma <= 100 Then
            LocSQLFichaNormal = LocSQLFichaNormal & ",ICLotacaoOrganograma"
        Else
            LocSQLFichaNormal = LocSQLFichaNormal & ",Lotacao"
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQLFichaNormal = LocSQLFichaNormal & ",TMPSELECAOMATRICULAQUEBRA"
        End If

        ' Cargo and vínculo join through the competence header (FFH). Local joins through the
        ' employee's current cdLocal.
        LocSQLFichaNormal = LocSQLFichaNormal &
               " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" &
               " AND Cargo.cdCargo = FFH.cdCargo" &
               " AND Local.cdLocal = Funcionario.cdLocal " &
               " AND VinculoEmpregaticio.cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio"

        ' Restricts ICLotacaoOrganograma to level 7 rows of the organogram read from ICTipo, for
        ' the year and month of locDataReferencia. With LocCdOrganogramaContabil still 0, only
        ' rows with organogram 0 can match.
        If chkOrgContabil.Value = 1 And dadosSelecaoFuncionario.cdOrganograma <= 100 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
                                 " AND ICLotacaoOrganograma.cdOrganograma = " & LocCdOrganogramaContabil &
                                 " AND ICLotacaoOrganograma.nrNivel = 7 " &
                                 " AND ICLotacaoOrganograma.nrAnoExercicio = " & Format6(locDataReferencia, "YYYY", 0, 0) &
                                 " AND ICLotacaoOrganograma.nrMesExercicio = " & Format6(locDataReferencia, "MM", 0, 0)
            ' Each selected lotação becomes a prefix match ORed with the others inside one
            ' parenthesis. Example: "01" and "02" give AND (…cdLotacao LIKE "01*" OR …cdLotacao
            ' LIKE "02*"). The "*" is the Access wildcard.
            If UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1) > 0 Then
                For locContador = 1 To UBound6(dadosSelecaoFuncionario.SelecaoLotacao, 1)
                    If locContador = 1 Then
                        LocSQLFichaNormal = LocSQLFichaNormal & " AND ("
                    Else
                        LocSQLFichaNormal = LocSQLFichaNormal & " OR "
                    End If
                    LocSQLFichaNormal = LocSQLFichaNormal & "ICLotacaoOrganograma.cdLotacao LIKE " & Chr(34) & supDuplicaAspas(Trim(dadosSelecaoFuncionario.SelecaoLotacao(locContador))) & "*" & Chr(34)
                Next locContador
                LocSQLFichaNormal = LocSQLFichaNormal & ")"
            End If

        Else
            LocSQLFichaNormal = LocSQLFichaNormal & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        End If

        ' The Lotacao row is tied to the employee in one of three ways: on the quebra path through
        ' cdLotacaoQuebra, on the accounting path through the accounting local of the same year
        ' and month, and otherwise through the employee's current cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            LocSQLFichaNormal = LocSQLFichaNormal & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            If chkOrgContabil.Value = 1 Then
                ' The accounting lotação must carry the accounting local that ICLocalContabil maps
                ' from the employee's local for the organogram's year and month. TOP 1 picks a
                ' single mapping when there are several.
                LocSQLFichaNormal = LocSQLFichaNormal &
                        " AND (ICLotacaoOrganograma.cdLocalContabil = ( SELECT TOP 1 LC.cdLocalContabil" &
                        "                                              FROM ICLocalContabil LC" &
                        "                                             WHERE LC.cdLocal = FUNCIONARIO.cdlocal" &
                        "                                               AND LC.nrAnoExercicio = iclotacaoorganograma.nrAnoExercicio" &
                        "                                                AND LC.nrMesExercicio = iclotacaoorganograma.nrMesExercicio )"
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                    LocSQLFichaNormal = LocSQLFichaNormal &
                        " OR iclotacaoorganograma.cdlocalcontabil = (SELECT TOP 1 LC.cdLocalContabil" &
                        "                                              FROM ICLocalContabil LC" &
                        "                                             WHERE LC.cdLocal = LOCAL.cdlocal" &
                        "                                               AND LC.nrAnoExercicio = iclotacaoorganograma.nrAnoExercicio" &
                        "                                                AND LC.nrMesExercicio = iclotacaoorganograma.nrMesExercicio )"
                End If
                LocSQLFichaNormal = LocSQLFichaNormal & "     )"
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & " AND Lotacao.cdLocal = Funcionario.cdLocal"
            End If

        End If

        'Incluída Quebra de Organograma 06/06/2005
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Restricts the quebra temp table to the rows of this contract that carry the current
            ' user's glbCdUsuario and glbNrUsuario.
            LocSQLFichaNormal = LocSQLFichaNormal &
        " and cdMatriculaTMP = FFH.cdMatricula" &
        " and sqContratoTMP = FFH.sqContrato" &
        " and cdUsuario =" & glbCdUsuario &
        " and nrUsuario =" & glbNrUsuario
        End If

        ' Opens a group of ORed payment-method conditions. Each checked box adds one condition
        ' ending in "or"/"OR".
        LocSQLFichaNormal = LocSQLFichaNormal & " and ("


        If chkDinheiro.Value = vbChecked Then
            LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "D" & Chr(34) & ") or"
        End If
        If chkCheque.Value = vbChecked Then
            LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "C" & Chr(34) & " "
            If Val(msknrBanco.Text) > 0 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " AND Funcionario.nrBancoCheque = " & Val(msknrBanco.Text)
            End If
            LocSQLFichaNormal = LocSQLFichaNormal & ") OR"
        End If
        If chkCredito.Value = vbChecked Then
            LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "B" & Chr(34) & " "
            If Val(msknrBanco.Text) > 0 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " AND FFH.nrBancoCC = " & Val(msknrBanco.Text)
            End If

            ' The agency filter applies only to credit payments.
            If Val(msknrAgencia.Text) > 0 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " AND FFH.nrAgenciaCC = " & Val(msknrAgencia.Text)
            End If
            LocSQLFichaNormal = LocSQLFichaNormal & ") OR"
        End If
        Mid(LocSQLFichaNormal, Len6(LocSQLFichaNormal) - 1, 2) = ") "

        ' For calculation type 1, the contract is kept when it has a rescission without
        ' reintegration, a reintegration without rescission, or both with the rescission on or
        ' after the reintegration.
        If locTpCalculo = 1 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
                    " AND ( (not Funcionario.dtRescisao is null  And Funcionario.dtReintegracao Is null ) " &
                    "      OR  ( Funcionario.dtRescisao is null  And not Funcionario.dtReintegracao Is null ) " &
                    "      OR  ( not Funcionario.dtRescisao is null And not Funcionario.dtReintegracao Is null And Funcionario.dtRescisao >= Funcionario.dtReintegracao) )"
        Else
            ' For the other types, only type 9 without the dismissed-in-month option removes
            ' contracts rescinded on or before the computed date. One month after
            ' locDataReferencia, minus one day, is the last day of the reference month when
            ' locDataReferencia is the first of a month.
            If Not dadosSelecaoFuncionario.inDemitidosMes = True Then
                If locTpCalculo = 9 Then
                    LocSQLFichaNormal = LocSQLFichaNormal &
                    " And (Funcionario.dtRescisao Is null Or Funcionario.dtRescisao > #" & Format6(DateToDouble6(DateAdd6("m", 1, locDataReferencia)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
                End If
            End If
        End If

        ' Unless every employee is to be listed, the contract must have at least one
        ' FichaFinanceira line in the competence for the calculation type.
        If chkListarFuncionarios.Value <> 1 Then
            LocSQLFichaNormal = LocSQLFichaNormal &
                        " And EXISTS (Select TOP 1 FF.cdmatricula" &
                        "             FROM FichaFinanceira FF" &
                        "             WHERE FFH.cdMatricula = FF.cdMatricula" &
                        "             And FFH.sqContrato = FF.sqContrato" &
                        "             And FF.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"


            ' Here only types 8–10 use the typed sequence, unlike the 5–10 rule in the column
            ' subqueries. Every other type accepts any sqHabilitacao above 0.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.sqHabilitacao = " & Val(cboSqCalculo.Text)
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.sqHabilitacao > 0 "
            End If
            LocSQLFichaNormal = LocSQLFichaNormal &
                        "             And FF.tpCalculo = " & CInt(locTpCalculo)

            ' With optTodas selected, any verba above 0 counts. Otherwise only the verbas listed
            ' in locVerbas count.
            If optTodas.Value = True Then
                LocSQLFichaNormal = LocSQLFichaNormal & "         And FF.cdVerba > 0"
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.cdVerba In("
                For locContador = 1 To UBound6(locVerbas, 1)
                    If locVerbas(locContador).campo1 <> "" Then
                        LocSQLFichaNormal = LocSQLFichaNormal & Val(locVerbas(locContador).campo1) & ","
                    End If
                Next locContador
                LocSQLFichaNormal = Mid(LocSQLFichaNormal, 1, Len6(LocSQLFichaNormal) - 1) & ")"
            End If

            ' Same FichaFinanceira-or-Sistema rule as the column subqueries. A normal line counts
            ' only when no system calculation exists for its key; otherwise the system lines are
            ' checked.
            If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
                LocSQLFichaNormal = LocSQLFichaNormal & "          And Not EXISTS(Select TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                            "                         WHERE FFS.cdMatricula = FF.cdmatricula And FFS.sqContrato = FF.sqContrato" &
                            "                         And FFS.dtCompetencia = FF.dtCompetencia And FFS.tpCalculo = FF.tpCalculo" &
                            "                         And FFS.sqHabilitacao = FF.sqHabilitacao )" &
                            "          UNION" &
                            "          Select TOP 1 Ficha.cdmatricula FROM FichaFinanceiraSistema Ficha" &
                            "          WHERE FFH.cdMatricula = Ficha.cdMatricula" &
                            "          And FFH.sqContrato = Ficha.sqContrato" &
                            "          And Ficha.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

                If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                    LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
                Else
                    LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.sqHabilitacao > 0 "
                End If
                LocSQLFichaNormal = LocSQLFichaNormal &
                            "          And Ficha.tpCalculo = " & CInt(locTpCalculo)

                If optTodas.Value = True Then
                    LocSQLFichaNormal = LocSQLFichaNormal & "      And Ficha.cdVerba > 0"
                Else
                    LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.cdVerba In("
                    For locContador = 1 To UBound6(locVerbas, 1)
                        If locVerbas(locContador).campo1 <> "" Then
                            LocSQLFichaNormal = LocSQLFichaNormal & Val(locVerbas(locContador).campo1) & ","
                        End If
                    Next locContador
                    LocSQLFichaNormal = Mid(LocSQLFichaNormal, 1, Len6(LocSQLFichaNormal) - 1) & ")"
                End If
            End If

            LocSQLFichaNormal = LocSQLFichaNormal & ")"
        End If

        ' Links the header to the employee registration by matrícula and contrato, for header rows
        ' of type 0 in the reference competence.
        LocSQLFichaNormal = LocSQLFichaNormal & " And Funcionario.cdMatricula = FFH.cdMatricula"
        LocSQLFichaNormal = LocSQLFichaNormal & " And Funcionario.sqContrato = FFH.sqContrato"
        LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.tpRegistro = 0"  ' Tipo de Registro
        LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

        'Se Não Considera Dados Alterados. Gerar Union com FichaFinanceiraHeaderSistema
        If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
            ' The Sistema half is copied before the NOT EXISTS below is appended, so the copy does
            ' not contain it. The binary (case-sensitive) Replace first turns the table name into
            ' FichaFinanceiraHeaderSistema. It then renames every uppercase "FFH" alias to "FFHS",
            ' including the aliases inside the column subqueries.
            LocSQLFichaSistema = Replace(LocSQLFichaNormal, "FichaFinanceiraHeader", "FichaFinanceiraHeaderSistema", , , vbBinaryCompare)
            LocSQLFichaSistema = Replace(LocSQLFichaSistema, "FFH", "FFHS", , , vbBinaryCompare)
            ' Keeps a normal header row only when the Sistema header has no row with the same
            ' matrícula, contrato, competence and tpRegistro. The UNION then adds the Sistema
            ' rows, so a system header replaces the normal one.
            LocSQLFichaNormal = LocSQLFichaNormal & " And Not EXISTS (Select TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema Ficha" &
                        "                 WHERE Ficha.cdMatricula = FFH.cdMatricula And Ficha.sqContrato = FFH.sqContrato" &
                        "                 And Ficha.dtCompetencia = FFH.dtCompetencia And Ficha.tpRegistro = FFH.tpRegistro)" &
                        " UNION" &
                        LocSQLFichaSistema
        End If

        glbSQL = glbSQL & LocSQLFichaNormal & ") As Tabela"
        glbSQL = subTabWorkFuncionarioSubstituicao(LocNomeTrabalho, glbSQL)

        ' This step creates locNomeTabela. Every later UPDATE in this method targets it.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' With the função option, the header rows of tpRegistro 1 are read. Their local, lotação,
        ' cargo, função and vínculo are copied over the values the main query wrote.
        If dadosSelecaoFuncionario.inFuncao Then

            ' This query reuses the main query's joins and filters, except that Local and the
            ' accounting local join on FFH.cdLocalTrabalho rather than the employee's cdLocal.
            LocSQLFichaNormal =
             " Select FFH.cdlocaltrabalho, FFH.cdCargo, FFH.cdFuncaoCargo, FFH.cdMatricula,  "
            LocSQLFichaNormal = LocSQLFichaNormal &
            " FFH.sqContrato, FFH.dtCompetencia, FFH.cdVinculoEmpregaticio, cdLotacao " &
             " FROM Pessoa, Funcionario, Cargo, Local, VinculoEmpregaticio, FichaFinanceiraHeader FFH"

            If chkOrgContabil.Value = 1 And dadosSelecaoFuncionario.cdOrganograma <= 100 Then
                LocSQLFichaNormal = LocSQLFichaNormal & ",ICLotacaoOrganograma"
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & ",Lotacao"
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQLFichaNormal = LocSQLFichaNormal & ",TMPSELECAOMATRICULAQUEBRA"
            End If

            LocSQLFichaNormal = LocSQLFichaNormal &
               " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa" &
               " And Cargo.cdCargo = FFH.cdCargo" &
               " And Local.cdLocal = FFH.cdLocalTrabalho" &
               " And VinculoEmpregaticio.cdVinculoEmpregaticio = FFH.cdVinculoEmpregaticio"


            If chkOrgContabil.Value = 1 And dadosSelecaoFuncionario.cdOrganograma <= 100 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                                     " And ICLotacaoOrganograma.cdOrganograma = " & LocCdOrganogramaContabil &
                                     " And ICLotacaoOrganograma.nrNivel = 7 " &
                                     " And ICLotacaoOrganograma.nrAnoExercicio = " & Format6(locDataReferencia, "YYYY", 0, 0) &
                                     " And ICLotacaoOrganograma.nrMesExercicio = " & Format6(locDataReferencia, "MM", 0, 0)
            Else
                LocSQLFichaNormal = LocSQLFichaNormal & " And Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " And Lotacao.cdLotacao = cdLotacaoQuebra"
            Else
                If chkOrgContabil.Value = 1 Then
                    LocSQLFichaNormal = LocSQLFichaNormal &
                        " And (ICLotacaoOrganograma.cdLocalContabil = ( Select TOP 1 LC.cdLocalContabil" &
                        "                                              FROM ICLocalContabil LC" &
                        "                                             WHERE LC.cdLocal = FFH.cdLocalTrabalho " &
                        "                                               And LC.nrAnoExercicio = iclotacaoorganograma.nrAnoExercicio" &
                        "                                                And LC.nrMesExercicio = iclotacaoorganograma.nrMesExercicio )"
                    If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "O" Then
                        LocSQLFichaNormal = LocSQLFichaNormal &
                            " Or iclotacaoorganograma.cdlocalcontabil = (Select TOP 1 LC.cdLocalContabil" &
                            "                                              FROM ICLocalContabil LC" &
                            "                                             WHERE LC.cdLocal = LOCAL.cdlocal" &
                            "                                               And LC.nrAnoExercicio = iclotacaoorganograma.nrAnoExercicio" &
                            "                                                And LC.nrMesExercicio = iclotacaoorganograma.nrMesExercicio )"
                    End If
                    LocSQLFichaNormal = LocSQLFichaNormal & "     )"
                Else
                    LocSQLFichaNormal = LocSQLFichaNormal & " And Lotacao.cdLocal = FFH.cdLocalTrabalho"
                End If
            End If

            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " And cdMatriculaTMP = FFH.cdMatricula" &
                                     " And sqContratoTMP = FFH.sqContrato" &
                                     " And cdUsuario =" & glbCdUsuario &
                                     " And nrUsuario =" & glbNrUsuario
            End If
            LocSQLFichaNormal = LocSQLFichaNormal & " And ("
            If chkDinheiro.Value = vbChecked Then
                LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "D" & Chr(34) & ") Or"
            End If

            If chkCheque.Value = vbChecked Then
                LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "C" & Chr(34) & " "
                If Val(msknrBanco.Text) > 0 Then
                    LocSQLFichaNormal = LocSQLFichaNormal & " And Funcionario.nrBancoCheque = " & Val(msknrBanco.Text)
                End If

                LocSQLFichaNormal = LocSQLFichaNormal & ") Or"
            End If

            If chkCredito.Value = vbChecked Then
                LocSQLFichaNormal = LocSQLFichaNormal & " (Funcionario.inPagamentoLiquido = " & Chr(34) & "B" & Chr(34) & " "
                If Val(msknrBanco.Text) > 0 Then
                    LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.nrBancoCC = " & Val(msknrBanco.Text)
                End If

                If Val(msknrAgencia.Text) > 0 Then
                    LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.nrAgenciaCC = " & Val(msknrAgencia.Text)
                End If

                LocSQLFichaNormal = LocSQLFichaNormal & ") Or"
            End If
            Mid(LocSQLFichaNormal, Len6(LocSQLFichaNormal) - 1, 2) = ") "

            If locTpCalculo = 1 Then
                LocSQLFichaNormal = LocSQLFichaNormal & " And (Not Funcionario.dtRescisao Is null) "
            Else
                If Not dadosSelecaoFuncionario.inDemitidosMes = True Then
                    If locTpCalculo = 9 Then
                        LocSQLFichaNormal = LocSQLFichaNormal & " And (Funcionario.dtRescisao Is null Or Funcionario.dtRescisao > #" &
                                             Format6(DateToDouble6(DateAdd6("m", 1, locDataReferencia)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
                    End If
                End If
            End If

            If chkListarFuncionarios.Value <> 1 Then
                LocSQLFichaNormal = LocSQLFichaNormal &
                            " And EXISTS (Select TOP 1 FF.cdmatricula" &
                            "             FROM FichaFinanceira FF" &
                            "             WHERE FFH.cdMatricula = FF.cdMatricula" &
                            "             And FFH.sqContrato = FF.sqContrato" &
                            "             And FF.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

                If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                    LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.sqHabilitacao = " & Val(cboSqCalculo.Text)
                Else
                    LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.sqHabilitacao > 0 "
                End If
                LocSQLFichaNormal = LocSQLFichaNormal &
                            "             And FF.tpCalculo = " & CInt(locTpCalculo)

                If optTodas.Value = True Then
                    LocSQLFichaNormal = LocSQLFichaNormal & "         And FF.cdVerba > 0"
                Else
                    LocSQLFichaNormal = LocSQLFichaNormal & "          And FF.cdVerba In("
                    For locContador = 1 To UBound6(locVerbas, 1)
                        If locVerbas(locContador).campo1 <> "" Then
                            LocSQLFichaNormal = LocSQLFichaNormal & Val(locVerbas(locContador).campo1) & ","
                        End If
                    Next locContador
                    LocSQLFichaNormal = Mid(LocSQLFichaNormal, 1, Len6(LocSQLFichaNormal) - 1) & ")"
                End If

                If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
                    LocSQLFichaNormal = LocSQLFichaNormal & "          And Not EXISTS(Select TOP 1 cdMatricula FROM FichaFinanceiraSistema FFS" &
                            "                         WHERE FFS.cdMatricula = FF.cdmatricula And FFS.sqContrato = FF.sqContrato" &
                            "                         And FFS.dtCompetencia = FF.dtCompetencia And FFS.tpCalculo = FF.tpCalculo" &
                            "                         And FFS.sqHabilitacao = FF.sqHabilitacao )" &
                            "          UNION" &
                            "          Select TOP 1 Ficha.cdmatricula FROM FichaFinanceiraSistema Ficha" &
                            "          WHERE FFH.cdMatricula = Ficha.cdMatricula" &
                            "          And FFH.sqContrato = Ficha.sqContrato" &
                            "          And Ficha.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

                    If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                        LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.sqHabilitacao = " & Val(cboSqCalculo.Text)
                    Else
                        LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.sqHabilitacao > 0 "
                    End If
                    LocSQLFichaNormal = LocSQLFichaNormal &
                                "          And Ficha.tpCalculo = " & CInt(locTpCalculo)

                    If optTodas.Value = True Then
                        LocSQLFichaNormal = LocSQLFichaNormal & "      And Ficha.cdVerba > 0"
                    Else
                        LocSQLFichaNormal = LocSQLFichaNormal & "       And Ficha.cdVerba In("
                        For locContador = 1 To UBound6(locVerbas, 1)
                            If locVerbas(locContador).campo1 <> "" Then
                                LocSQLFichaNormal = LocSQLFichaNormal & Val(locVerbas(locContador).campo1) & ","
                            End If
                        Next locContador
                        LocSQLFichaNormal = Mid(LocSQLFichaNormal, 1, Len6(LocSQLFichaNormal) - 1) & ")"
                    End If
                End If
                LocSQLFichaNormal = LocSQLFichaNormal & ")"
            End If

            LocSQLFichaNormal = LocSQLFichaNormal & " And Funcionario.cdMatricula = FFH.cdMatricula"
            LocSQLFichaNormal = LocSQLFichaNormal & " And Funcionario.sqContrato = FFH.sqContrato"
            ' Only the type-1 header rows carry the função data applied below.
            LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.tpRegistro = 1" 'Tipo Registro
            LocSQLFichaNormal = LocSQLFichaNormal & " And FFH.dtCompetencia = #" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

            'Se Não Houver Considera Dados Alterados. Gerar Union com FichaFinanceiraHeaderSistema
            If Not dadosSelecaoFuncionario.inConsideraDadosAlterados Then
                LocSQLFichaSistema = Replace(LocSQLFichaNormal, "FichaFinanceiraHeader", "FichaFinanceiraHeaderSistema", , , vbBinaryCompare)
                LocSQLFichaSistema = Replace(LocSQLFichaSistema, "FFH", "FFHS", , , vbBinaryCompare)
                LocSQLFichaNormal = LocSQLFichaNormal & " And Not EXISTS (Select TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema Ficha" &
                        "                 WHERE Ficha.cdMatricula = FFH.cdMatricula And Ficha.sqContrato = FFH.sqContrato" &
                        "                 And Ficha.dtCompetencia = FFH.dtCompetencia And Ficha.tpRegistro = FFH.tpRegistro)" &
                        " UNION" &
                        LocSQLFichaSistema
            End If

            'Na UNION é considerada somente a Coluna cdLotacao das duas Tabelas. Quando
            'Encontra uma lotação que já está no select ela ignora. Como no Sistema Criou alteração
            'de Funcao, a lotação vai aparecer no Sistema e na Lei, portanto somente o da Lei é
            'Considerado, mesmo tendo marcado Tabelas Alteradas. Então para corrigir, nas atualizações
            'é preciso ver se aquela Matricula/Contrato/inTabela está no sistema. Se sim atualiza a tabela
            'no sistema
            glbSQL = LocSQLFichaNormal
            glbSQL = subTabWorkFuncionarioSubstituicao(LocNomeTrabalho, glbSQL)

            ' Passing LocWork makes the rows land in that recordset instead of glbSnapShot. They
            ' can then be walked while each UPDATE reuses glbSQL.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenDynaset, glbPlataforma, LocWork) Then
                Exit Sub
            End If
            ' Each header row triggers seven separate UPDATEs keyed by matrícula and contrato.
            ' When a contract has several type-1 rows, the last one read wins.
            Do Until LocWork.EOF
                ' The numeric codes are concatenated unquoted. The text codes cdLotacao and
                ' cdFuncaoCargo are wrapped in double quotes and passed through supDuplicaAspas.
                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".CdLocal = " & LocWork("cdlocaltrabalho").Value
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".CdLotacao =  " & Chr(34) & supDuplicaAspas(Trim(LocWork("cdLotacao").Value)) & Chr(34)
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".cdCARGO =  " & LocWork("cdCargo").Value
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                ' BuscaDescricao receives the table, the code and the code and description column
                ' names. Its result, held in glbItemSelect, becomes dsCargo.
                glbItemSelect = BuscaDescricao("Cargo", LocWork("cdCargo").Value, "cdCargo", "dsCargo", "")

                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".dsCargo =  " & Chr(34) & supDuplicaAspas(Trim(glbItemSelect)) & Chr(34)
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".cdCaRGO = " & LocWork("cdCargo").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".cdFuncaoCargo =  " & Chr(34) & supDuplicaAspas(LocWork("cdFuncaoCargo").Value) & Chr(34)
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".cdVinculoEmpregaticio =  " & LocWork("cdVinculoEmpregaticio").Value
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If

                glbItemSelect = BuscaDescricao("VinculoEmpregaticio", LocWork("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", "")

                glbSQL = "UPDATE " & locNomeTabela & " Set "
                glbSQL = glbSQL & locNomeTabela & ".dsVinculoEmpregaticio =  " & Chr(34) & supDuplicaAspas(Trim(glbItemSelect)) & Chr(34)
                glbSQL = glbSQL & " WHERE " & locNomeTabela & ".cdMatricula = " & LocWork("cdMatricula").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".sqContrato = " & LocWork("sqContrato").Value
                glbSQL = glbSQL & "   And " & locNomeTabela & ".cdVinculoEmpregaticio = " & LocWork("cdVinculoEmpregaticio").Value
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
                    Exit Sub
                End If
                LocWork.MoveNext()
            Loop
        End If


        ' Cancellation is checked only once, after locNomeTabela is complete. It sets
        ' locCancelaProcesso and returns before the work tables are removed.
        If glbInstanciaProgresso.Cancelado Then
            locCancelaProcesso = True
            Exit Sub
        End If

        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        '06/11/2006 - Por causa de problemas no SQL de terceira instância
        '             Vamos Gerar a Work das Informações sobre Histórico por Funcionário
        '             Com duas Work, uma para o SQL (Tabela de Valores) e outra para o VBA
        '             como work temporária que guarda todas as informações de todas as Workstations
        glbSQL = "Drop Table " & LocNomeTrabalho
        ' The drop's result is not checked, so the method continues even if the drop fails.
        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma)

        LocNomeTrabalho = "WorkDeFol" & Format6(Timer6(), "000000", 0, 0)

        glbSQL = ""
        glbSQL = glbSQL &
                      " Select " & locNomeTabela & ".cdMatricula," & locNomeTabela & ".sqContrato, "
        glbSQL = glbSQL &
                 " (Select top 1 SalarioFaixa.cdFaixaSalarial FROM HistoricoSalarial,SalarioFaixa "
        glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSQL = glbSQL & " And   HistoricoSalarial.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSQL = glbSQL & " And   HistoricoSalarial.cdCargo = " & locNomeTabela & ".cdCargo"
        glbSQL = glbSQL & " And   HistoricoSalarial.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
        glbSQL = glbSQL & " And SalarioFaixa.cdEstruturaSalarial = HistoricoSalarial.cdEstruturaSalarial"
        glbSQL = glbSQL & " And SalarioFaixa.cdGrupoFaixaSalarial = HistoricoSalarial.cdGrupoFaixaSalarial"
        glbSQL = glbSQL & " And SalarioFaixa.nrSequenciaFaixa = HistoricoSalarial.nrSequenciaFaixa"
        glbSQL = glbSQL & " And   " & locNomeTabela & ".nrSequenciaFaixa > 0"
        glbSQL = glbSQL & " And   dtHistorico = "
        glbSQL = glbSQL & " (Select max(HistoricoSalarial.dtHistorico) FROM HistoricoSalarial "
        glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSQL = glbSQL & " And   HistoricoSalarial.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSQL = glbSQL & " And   HistoricoSalarial.cdCargo = " & locNomeTabela & ".cdCargo"
        glbSQL = glbSQL & " And   HistoricoSalarial.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
        glbSQL = glbSQL & " And dtHistorico <= #" & Format6(CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "# And " & locNomeTabela & ".nrSequenciaFaixa > 0)) As cdFaixaSalarialAnt, "
        ' dsFaixaSalarialAnt follows the same rule, except that neither the entry nor its date is
        ' matched on cargo or função.
        glbSQL = glbSQL &
                 " (Select top 1 SalarioFaixa.dsFaixaSalarial FROM HistoricoSalarial,SalarioFaixa "
        glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSQL = glbSQL & " And   HistoricoSalarial.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSQL = glbSQL & " And SalarioFaixa.cdEstruturaSalarial = HistoricoSalarial.cdEstruturaSalarial"
        glbSQL = glbSQL & " And SalarioFaixa.cdGrupoFaixaSalarial = HistoricoSalarial.cdGrupoFaixaSalarial"
        glbSQL = glbSQL & " And SalarioFaixa.nrSequenciaFaixa = HistoricoSalarial.nrSequenciaFaixa"
        glbSQL = glbSQL & " And   " & locNomeTabela & ".nrSequenciaFaixa > 0"
        glbSQL = glbSQL & " And   dtHistorico = "
        glbSQL = glbSQL & " (Select max(HistoricoSalarial.dtHistorico) FROM HistoricoSalarial "
        glbSQL = glbSQL & " WHERE HistoricoSalarial.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSQL = glbSQL & " And   HistoricoSalarial.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSQL = glbSQL & " And dtHistorico <= #" & Format6(CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "# And " & locNomeTabela & ".nrSequenciaFaixa > 0)) As dsFaixaSalarialAnt, "
        ' dtTransferencia is an incoming transfer from another company (cdEmpresaTransf differs
        ' from glbCdEmpresa) dated in the year of LocDtInicio. The three letter codes must also
        ' match.
        glbSQL = glbSQL &
                 " (Select  top 1 DtTransferencia FROM HistoricoLotacao "
        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & locNomeTabela & ".cdMatricula"
        glbSQL = glbSQL & " And HistoricoLotacao.sqContrato = " & locNomeTabela & ".sqContrato"
        ' Only the year of the reference date matters. A transfer on any day of that year
        ' qualifies.
        glbSQL = glbSQL & " And Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
        glbSQL = glbSQL & " And HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSQL = glbSQL & " And HistoricoLotacao.TpTransferencia = 'E'"
        glbSQL = glbSQL & " AND HistoricoLotacao.inTransferencia = 'O'"
        glbSQL = glbSQL & " AND HistoricoLotacao.inServico <> 'A') as dtTransferencia "

        ' The Access SELECT … INTO form creates LocNomeTrabalho; it must not already exist.
        glbSQL = glbSQL & " Into " & LocNomeTrabalho
        glbSQL = glbSQL & " from  " & locNomeTabela

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' Replaces CdFaixaSalarial only for contracts whose work row holds a non-null earlier
        ' band. The outer EXISTS stops other rows from being set to Null by an empty subquery.
        glbSQL = "UPDATE " & locNomeTabela & " SET "
        glbSQL = glbSQL & locNomeTabela & ".CdFaixaSalarial = (Select " & LocNomeTrabalho & ".CdFaixaSalarialAnt "
        glbSQL = glbSQL & " from " & LocNomeTrabalho
        glbSQL = glbSQL & " where " & locNomeTabela & ".cdMatricula = " & LocNomeTrabalho & ".cdMatricula "
        glbSQL = glbSQL & " and " & locNomeTabela & ".sqContrato = " & LocNomeTrabalho & ".sqContrato) "
        glbSQL = glbSQL & " where exists(Select cdMatricula " & " from " & LocNomeTrabalho
        glbSQL = glbSQL & " where " & locNomeTabela & ".cdMatricula = " & LocNomeTrabalho & ".cdMatricula "
        glbSQL = glbSQL & " and   " & locNomeTabela & ".sqContrato = " & LocNomeTrabalho & ".sqContrato "
        glbSQL = glbSQL & " and   not(" & LocNomeTrabalho & ".CdFaixaSalarialAnt is null)) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        'Atualiza o dtTransferencia
        glbSQL = "UPDATE " & locNomeTabela & " SET "
        glbSQL = glbSQL & locNomeTabela & ".dtTransferencia = (Select " & LocNomeTrabalho & ".dtTransferencia "
        glbSQL = glbSQL & " from " & LocNomeTrabalho
        glbSQL = glbSQL & " where " & locNomeTabela & ".cdMatricula = " & LocNomeTrabalho & ".cdMatricula "
        glbSQL = glbSQL & " and " & locNomeTabela & ".sqContrato = " & LocNomeTrabalho & ".sqContrato) "
        glbSQL = glbSQL & " where exists(Select cdMatricula " & " from " & LocNomeTrabalho
        glbSQL = glbSQL & " where " & locNomeTabela & ".cdMatricula = " & LocNomeTrabalho & ".cdMatricula "
        glbSQL = glbSQL & " and   " & locNomeTabela & ".sqContrato = " & LocNomeTrabalho & ".sqContrato "
        glbSQL = glbSQL & " and   not(" & LocNomeTrabalho & ".dtTransferencia is null)) "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        ' Marks with -1 the contracts that have a HIST_FUNC_LOCAL_ADICIONAL period covering the
        ' reference date, whether closed (between dtInicio and dtFim) or open-ended (dtFim null).
        glbSQL = "UPDATE " & locNomeTabela & " SET "
        glbSQL = glbSQL & locNomeTabela & ".inLocalAdicional = -1"
        glbSQL = glbSQL & " where exists(Select cdMatricula  from HIST_FUNC_LOCAL_ADICIONAL"
        glbSQL = glbSQL & " where " & locNomeTabela & ".cdMatricula = HIST_FUNC_LOCAL_ADICIONAL.cdMatricula "
        glbSQL = glbSQL & " and   " & locNomeTabela & ".sqContrato = HIST_FUNC_LOCAL_ADICIONAL.sqContrato "
        glbSQL = glbSQL & " and   (#" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim "
        glbSQL = glbSQL & " or (#" & Format6(locDataReferencia, "mm/dd/yyyy", 0, 0) & "# >= HIST_FUNC_LOCAL_ADICIONAL.dtInicio "
        glbSQL = glbSQL & " and  HIST_FUNC_LOCAL_ADICIONAL.DtFim is null)))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "Drop Table " & LocNomeTrabalho
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rsOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

    End Sub

End Class
