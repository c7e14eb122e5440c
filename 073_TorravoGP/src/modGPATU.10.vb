' Runs the monthly salary-band and job progression for the employee in the current row of
' snpFuncionario, against the reference date glbDtRef. The band step loops: each pass reads the
' months required by the current SalarioFaixa row, moves the employee up one band when enough
' months have passed, and writes HistoricoSalarial and Funcionario. The job step reads the
' promotion targets from Cargo, looks for a free vacancy in QuadroLotacaoVagas, then writes
' HistoricoCargo, HistoricoSalarial and Funcionario. Both steps share module-level state
' (locCargo, locNrSequenciaFaixa, locDtInicioProgressao, glbSQL) and an already open log on file
' number 1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBA = Microsoft.VisualBasic.Information
Imports System.Math
Imports VBLibrary
Imports SULibrary
Partial Module modGPATU

    ''' <summary>
    ''' PErro is set to False on entry and to True only at Erro. Some failures leave it False and
    ''' end the sub with Exit Sub: the delete at the start, the Lotacao lookup and the vacancy
    ''' lookup. A caller cannot tell these apart from a normal finish.
    ''' </summary>
    Sub TrataProgressaoFaixaCargo(ByRef PErro)
        '********************************************************************************************************************
        'Processamento de Faixas Salariais 17/08/2009 10:46
        '********************************************************************************************************************

        'Variáveis Locais

        Dim locAtuMnemoLocal As String
        Dim LocLocal As String

        ' LocLocal stays empty when no Lotacao row matches the employee's local, and is masked and
        ' trimmed as it stands.
        locAtuMnemoLocal = ""
        LocLocal = ""

        ' Holds the function code written with the new band or job. It keeps the employee's
        ' current function during band steps and is cleared to empty for a job promotion.
        Dim LocCdFuncaoCargoPromocao As String

        PErro = False

        '*****
        '* Buscar dados das Faixas
        '*****
        Dim LocCdFaixaEstrutura As Short
        ' These three keys, with locNrSequenciaFaixa, select one SalarioFaixa row. They start as
        ' the employee's values and are replaced by the Cargo promotion targets in the job step.
        Dim LocCdGrupoFaixaSalarial As Short
        ' Keeps the employee's job as it was on entry, so the log lines can show the old job after
        ' locCargo is changed to the promotion target.
        Dim LocCdCargoPromocao As Short
        Dim LocNrMesesProgressao As Short

        ' A suspended band skips straight to the job step at ProgressaoCargo. Neither step stores
        ' anything about the skip.
        If Not CBool(snpFuncionario.fields("inSuspendeFaixa").Value) Then 'EstruturaSalarial

            ' locCargo is a module-level variable. It holds the current job here and the promotion
            ' target later in the sub.
            LocCdCargoPromocao = snpFuncionario.fields("cdCargo").Value
            locCargo = snpFuncionario.fields("cdCargo").Value
            LocCdFuncaoCargoPromocao = snpFuncionario.fields("cdFuncaoCargo").Value

            LocCdFaixaEstrutura = snpFuncionario.fields("cdEstruturaSalarial").Value
            LocCdGrupoFaixaSalarial = snpFuncionario.fields("cdGrupoFaixaSalarial").Value
            locNrSequenciaFaixa = snpFuncionario.fields("nrSequenciaFaixa").Value

            ' The band start date seeds the month count. LocData copies it and is moved forward
            ' one progression period per band gained.
            locDtInicioProgressao = snpFuncionario.fields("dtInicioFaixa").Value

            Dim LocSequencia As Short

            Dim LocData As String
            LocData = locDtInicioProgressao

            ' Clears this contract's HistoricoSalarial rows dated from glbDtRef plus one month
            ' onward, for the same job and function and with inMovtoFuncao = 0. Band records for
            ' those months are then written again from the current data. On failure the sub exits
            ' without setting PErro.
            glbSQL = "Delete * FROM HistoricoSalarial"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpFuncionario.fields("Sqcontrato").Value
            glbSQL = glbSQL & " ) and inMovtoFuncao = 0"
            'Alterações Diversas 15/02/2011 15:51
            glbSQL = glbSQL & "   and cdCargo = " & snpFuncionario.fields("cdCargo").Value
            glbSQL = glbSQL & "   and cdFuncaoCargo = """ & supDuplicaAspas(snpFuncionario.fields("cdFuncaoCargo").Value) & """"

            glbSQL = glbSQL & "   and dtHistorico >= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then Exit Sub

            ' Each pass checks one band. The loop only ends through a GoTo or Exit Sub, when the
            ' band is missing, has zero months, too few months have passed, no higher band exists,
            ' or the limit is passed. An employee can move up several bands in one run if enough
            ' months have built up.
            Do
                glbSQL = "Select * FROM SalarioFaixa "
                glbSQL = glbSQL & " Where cdEstruturaSalarial = " & LocCdFaixaEstrutura
                glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & LocCdGrupoFaixaSalarial
                glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpSalarioFaixa) Then GoTo Erro
                ' A missing band row is logged as invalid to file 1, and the job step still runs.
                If snpSalarioFaixa.EOF Then
                    VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & ") Cargo (" & locCargo & ") Estrutura (" & LocCdFaixaEstrutura & ") Grupo (" & LocCdGrupoFaixaSalarial & ") Seq.Faixa(" & locNrSequenciaFaixa & ") Inválido")
                    snpSalarioFaixa.Close()
                    GoTo ProgressaoCargo
                End If

                LocNrMesesProgressao = snpSalarioFaixa.fields("nrMesesProgressao").Value

                ' Bands above this number are candidates for the next step. The query that follows
                ' takes the first row it returns at or above this value, so a gap in the numbering
                ' does not stop progression.
                LocSequencia = snpSalarioFaixa.fields("nrSequenciaFaixa").Value + 1

                snpSalarioFaixa.Close()

                ' A band with zero progression months ends the whole sub, so the job step is
                ' skipped as well.
                If LocNrMesesProgressao = 0 Then Exit Sub

                'Corrigido pois o Total de Meses não estava batendo
                If VB6VariantMethods.DateDiff6("m", LocData, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) + 1 < LocNrMesesProgressao Then GoTo ProgressaoCargo

                ' Moves the counting date forward by one full period. The next pass then needs
                ' another full period. In the example above, 15/07/2020 gives -1 + 1 = 0 months,
                ' so the loop stops.
                LocData = VB6VariantMethods.DateAdd6("m", LocNrMesesProgressao, LocData)

                '*****
                '* Buscar dados das Faixas
                '*****
                glbSQL = "Select top 1 * FROM SalarioFaixa "
                glbSQL = glbSQL & " Where cdEstruturaSalarial = " & LocCdFaixaEstrutura
                glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & LocCdGrupoFaixaSalarial
                glbSQL = glbSQL & " and nrSequenciaFaixa >= " & LocSequencia
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpSalarioFaixa) Then GoTo Erro
                If snpSalarioFaixa.EOF Then
                    snpSalarioFaixa.Close()
                    GoTo ProgressaoCargo
                End If

                LocSequencia = snpSalarioFaixa.fields("nrSequenciaFaixa").Value()
                locNrSequenciaFaixa = snpSalarioFaixa.fields("nrSequenciaFaixa").Value()
                snpSalarioFaixa.Close()
                ' Incluso uma verificação para impedir que seja feita uma promoção para uma sequencia acima do nrSequenciaFaixaLimite
                If locNrSequenciaFaixa > snpFuncionario.fields("nrSequenciaFaixaLimite").Value Then
                    GoTo ProgressaoCargo
                End If
                VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & " com Progressão para Faixa " & locNrSequenciaFaixa)

                ' Records the new band. It uses the employee's current job, level and function,
                ' glbDtRef, and LocData already moved forward. Any failure makes the whole call
                ' report an error.
                If Not GeraHistoricoSalarial(snpFuncionario.fields("cdMatricula").Value, snpFuncionario.fields("Sqcontrato").Value, glbDtRef, snpFuncionario.fields("cdCargo").Value, snpFuncionario.fields("nrNivelCargo").Value, snpFuncionario.fields("cdFuncaoCargo").Value, locMotivoEvolucaoFaixa, 0, locNrSequenciaFaixa, LocCdGrupoFaixaSalarial, LocCdFaixaEstrutura, LocData, "", False, snpFuncionario.fields("tpPagamento").Value, 0, 12, False, 0, False) Then GoTo Erro


                ' The employee row gets the new band and glbDtRef as its band start date. LocData
                ' still carries the moved-forward date into the next pass.
                glbSQL = "UPDATE Funcionario SET "
                glbSQL = glbSQL & "nrSequenciaFaixa = " & locNrSequenciaFaixa
                glbSQL = glbSQL & ",dtInicioFaixa = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
                glbSQL = glbSQL & " AND SqContrato = " & snpFuncionario.fields("Sqcontrato").Value & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then GoTo Erro
            Loop
        End If

ProgressaoCargo:
        ' The job step runs whenever job progression is not suspended. This covers a normal end of
        ' the band loop and the skip from a suspended band.
        If Not CBool(snpFuncionario.fields("inSuspendeCargo").Value) Then

            '*****
            '* Buscar dados do Cargo Promocao
            '*****
            glbSQL = "SELECT * FROM Cargo"
            glbSQL = glbSQL & " WHERE Cargo.cdCargo = " & snpFuncionario.fields("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpCargo) Then GoTo Erro
            If snpCargo.EOF Then
                VB6FileMethods.FilePrintLine6(1, "Funcionário " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & " com Cargo (" & locCargo & ") Inválido")
                snpCargo.Close()
                GoTo Erro
            End If

            ' Reads the promotion targets from the current job's Cargo row. From here on, locCargo
            ' and the band keys describe the target job, not the employee's current one.
            locCargo = snpCargo.fields("CdCargoPromocao").Value
            LocCdFuncaoCargoPromocao = ""
            LocCdFaixaEstrutura = snpCargo.fields("cdEstruturaSalarialPromocao").Value
            LocCdGrupoFaixaSalarial = snpCargo.fields("cdGrupoFaixaSalarialPromocao").Value
            locNrSequenciaFaixa = snpCargo.fields("nrSequenciaFaixaPromocao").Value

            LocNrMesesProgressao = 0
            ' A null NrMesesPromocao counts as 0. The month test below then passes whenever the
            ' job start date is no later than the last day of the reference month.
            If Not IsNull(snpCargo.fields("NrMesesPromocao").Value) Then LocNrMesesProgressao = snpCargo.fields("NrMesesPromocao").Value


            snpCargo.Close()

            ' Any zero target means the job has no promotion set up. The sub ends quietly, with
            ' PErro left False.
            If locCargo = 0 Or LocCdFaixaEstrutura = 0 Or LocCdGrupoFaixaSalarial = 0 Or locNrSequenciaFaixa = 0 Then Exit Sub

            glbSQL = "SELECT * FROM HistoricoCargo"
            glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpFuncionario.fields("Sqcontrato").Value
            glbSQL = glbSQL & " order by DtHistorico DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpHistoricoCargo) Then GoTo Erro
            ' With no job history at all for the contract, a starting record is built first. It is
            ' dated the first day of the admission month, with the employee's current job, level,
            ' function and vacancy.
            If snpHistoricoCargo.EOF Then
                glbSQL = "INSERT INTO HistoricoCargo ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "dtHistorico, "
                glbSQL = glbSQL & "dtValidade, "
                glbSQL = glbSQL & "CdMotivo, "
                glbSQL = glbSQL & "CdCargo, "
                glbSQL = glbSQL & "nrNivelCargo,"
                glbSQL = glbSQL & "CdFuncaoCargo, "
                glbSQL = glbSQL & "sqVaga, "
                glbSQL = glbSQL & "cdAtoPessoal,"
                glbSQL = glbSQL & "cdTipoDocumentoLegal,"
                glbSQL = glbSQL & "DtAnoDocumentoLegal,"
                glbSQL = glbSQL & "NrDocumentoLegal,"
                glbSQL = glbSQL & "nrConcurso,"
                glbSQL = glbSQL & "nrInscricaoConcurso, "
                glbSQL = glbSQL & "cdAgenteNocivo)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpFuncionario.fields("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpFuncionario.fields("Sqcontrato").Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpFuncionario.fields("dtAdmissao").Value, "mm/yyyy"), "dd/mm/yyyy") & "#"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(snpFuncionario.fields("dtAdmissao").Value, "mm/yyyy"), "dd/mm/yyyy") & "#"
                glbSQL = glbSQL & ", " & locMotivoEvolucaoCargo
                glbSQL = glbSQL & ", " & snpFuncionario.fields("cdCargo").Value
                glbSQL = glbSQL & ", " & snpFuncionario.fields("nrNivelCargo").Value
                glbSQL = glbSQL & ", """ & supDuplicaAspas(snpFuncionario.fields("cdFuncaoCargo").Value) & """"
                glbSQL = glbSQL & ", " & snpFuncionario.fields("sqVaga").Value

                ' Looks up the employee's legal document with cdTipoAto 3. Calls without a
                ' recordset argument leave their result in glbSnapShot.
                locSQL = "Select * from FuncionarioDocumentoLegal"
                locSQL = locSQL & " where cdMatricula =" & snpFuncionario.fields("cdMatricula").Value
                locSQL = locSQL & " and   sqContrato =" & snpFuncionario.fields("Sqcontrato").Value
                locSQL = locSQL & " and   cdTipoAto = 3" 'Ato de admissão

                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDynamic, glbPlataforma) Then GoTo Erro
                If Not glbSnapShot.EOF Then
                    locSQL = locSQL & " CdAtoPessoal = " & glbSnapShot.fields("cdAtoPessoal").Value & ", "
                    locSQL = locSQL & " CdTipoDocumentoLegal = " & glbSnapShot.fields("CdTipoDocumentoLegal").Value & ", "
                    locSQL = locSQL & " DtAnoDocumentoLegal = " & glbSnapShot.fields("DtAnoDocumentoLegal").Value & ", "
                    locSQL = locSQL & " NrDocumentoLegal = " & glbSnapShot.fields("NrDocumentoLegal").Value & ", "
                Else
                    locSQL = locSQL & " CdAtoPessoal = 0,"
                    locSQL = locSQL & " CdTipoDocumentoLegal = 0,"
                    locSQL = locSQL & " DtAnoDocumentoLegal = 0,"
                    locSQL = locSQL & " NrDocumentoLegal = 0,"
                End If
                glbSnapShot.Close()

                locSQL = locSQL & Val(snpFuncionario.fields("nrConsurso").Value) & ", "
                locSQL = locSQL & Val(snpFuncionario.fields("nrInscricaoConsurso").Value) & ","
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ")"
                ' Runs the starting-history insert. A failure goes to Erro.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then GoTo Erro

            End If
            snpHistoricoCargo.Close()

            locDtInicioProgressao = snpFuncionario.fields("dtInicioCargo").Value

            ' Uses the same inclusive month count as the band step, but starts from dtInicioCargo.
            ' Too few months end the sub without error. Example: dtInicioCargo 01/03/2020 and
            ' glbDtRef 01/06/2020 give 3 + 1 = 4 months, which falls short of a 12-month promotion
            ' period.
            If VB6VariantMethods.DateDiff6("m", locDtInicioProgressao, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))) + 1 < LocNrMesesProgressao Then Exit Sub

            glbSQL = "SELECT * FROM Cargo"
            glbSQL = glbSQL & " WHERE cdCargo = " & locCargo

            ' Confirms that the target job exists in Cargo. A missing target is logged and treated
            ' as an error.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpCargo) Then GoTo Erro
            If snpCargo.EOF Then
                VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & " com Cargo (" & locCargo & ") com Cargo Progressão Inválido")
                snpCargo.Close()
                GoTo Erro
            End If

            snpCargo.Close()

            '*****
            '* Buscar dados das Faixas
            '*****
            glbSQL = "Select * FROM SalarioFaixa "
            glbSQL = glbSQL & " Where cdEstruturaSalarial = " & LocCdFaixaEstrutura
            glbSQL = glbSQL & " and cdGrupoFaixaSalarial = " & LocCdGrupoFaixaSalarial
            glbSQL = glbSQL & " and nrSequenciaFaixa = " & locNrSequenciaFaixa
            ' Confirms that the target structure, group and band exist. Otherwise the promotion
            ' would point at a salary band that is not there.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma, snpSalarioFaixa) Then GoTo Erro
            If snpSalarioFaixa.EOF Then
                VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & " com Cargo (" & LocCdCargoPromocao & ") e Progressão p/Cargo (" & locCargo & ") com Estr/Grupo/Fxa Salarial Invalidos")
                snpSalarioFaixa.Close()
                GoTo Erro
            End If

            snpSalarioFaixa.Close()

            ' Reads the display mask of the main organisation chart. It is used to format the
            ' lotação code before it is cut to the quadro level.
            locAtuMnemoLocal = BuscaDescricao("Organograma", glbcdOrganogramaPrincipal, "cdOrganograma", "dsMascara", "")

            glbSQL = "Select * from Lotacao"
            glbSQL = glbSQL & " where cdOrganograma =" & glbcdOrganogramaPrincipal
            glbSQL = glbSQL & "   and cdLocal =" & Val(snpFuncionario.fields("cdlocal").Value)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDynamic, glbPlataforma) Then Exit Sub

            If Not glbSnapShot.EOF Then LocLocal = glbSnapShot.fields("cdLotacao").Value
            glbSnapShot.Close()

            ' Keeps only the first LocnrNivelQuadroLotacao levels of the masked lotação. Vacancies
            ' are looked up at that level, not at the employee's full unit.
            LocLocal = supRetornaNNiveisMascara(supEditaMascara(LocLocal, locAtuMnemoLocal), LocnrNivelQuadroLotacao)
            ' Looks for a vacancy for the target job at year-end competence 31/12 of the reference
            ' year in that lotação. Vacancies held by other employees with the target job in that
            ' lotação are excluded, but this employee's own vacancy is not. Vacancies used by
            ' MovimentoFuncao rows are also excluded when those rows start or end inside the
            ' window from glbDtRef to the day before the same day next month, or start after it.
            glbSQL = "Select * from QuadroLotacaoVagas"
            glbSQL = glbSQL & " where dtCompetencia = #12/31/" & Year(glbDtRef) & "#"
            glbSQL = glbSQL & "   and cdCargo =" & locCargo
            glbSQL = glbSQL & "   and cdLotacao =""" & supDuplicaAspas(supTiraMascara(LocLocal, glbParametro)) & """"

            glbSQL = glbSQL & "   and sqVaga not in"
            glbSQL = glbSQL & "   (Select sqVaga from Funcionario,Lotacao"
            glbSQL = glbSQL & "    where cdOrganograma =" & glbcdOrganogramaPrincipal
            glbSQL = glbSQL & "      and Lotacao.cdLocal = Funcionario.cdLocal"
            glbSQL = glbSQL & "      and Lotacao.cdLotacao =""" & supDuplicaAspas(supTiraMascara(LocLocal, glbParametro)) & """"
            glbSQL = glbSQL & "      and cdCargo =" & locCargo
            glbSQL = glbSQL & "      and not(cdMatricula =" & snpFuncionario.fields("cdMatricula").Value
            glbSQL = glbSQL & "      and sqContrato =" & snpFuncionario.fields("Sqcontrato").Value & "))"
            glbSQL = glbSQL & "   and sqVaga not in"
            glbSQL = glbSQL & "   (Select sqVaga from MovimentoFuncao,Lotacao"
            glbSQL = glbSQL & "     where (MovimentoFuncao.DtInicio between "
            glbSQL = glbSQL & "       #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"
            'Alterações Diversas 01/07/2009 10:22
            glbSQL = glbSQL & "       and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "       or MovimentoFuncao.DtFim between "
            glbSQL = glbSQL & "       #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"
            'Alterações Diversas 01/07/2009 10:22
            glbSQL = glbSQL & "       and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & "       or  MovimentoFuncao.DtInicio > #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & "       and cdOrganograma =" & glbcdOrganogramaPrincipal
            glbSQL = glbSQL & "       and Lotacao.cdLocal = MovimentoFuncao.cdLocal"
            glbSQL = glbSQL & "       and Lotacao.cdLotacao =""" & supDuplicaAspas(supTiraMascara(LocLocal, glbParametro)) & """"
            glbSQL = glbSQL & "       and cdCargo =" & locCargo & ")"

            ' A failed vacancy query ends the sub without setting PErro.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supDynamic, glbPlataforma) Then Exit Sub
            Dim LocSqVagaPromocao As Short
            ' The first matching row supplies the vacancy. With no match LocSqVagaPromocao keeps
            ' the Short default 0, and the promotion still goes ahead with vacancy 0.
            If Not glbSnapShot.EOF Then LocSqVagaPromocao = glbSnapShot.fields("sqVaga").Value
            glbSnapShot.Close()


            ' The promotion is dated glbDtRef plus one month. If a history row already exists for
            ' this contract on that date, it is updated. Otherwise a new one is inserted, so
            ' running the same month again does not duplicate it.
            glbSQL = "SELECT * FROM HistoricoCargo"
            glbSQL = glbSQL & " WHERE cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
            glbSQL = glbSQL & " and sqContrato = " & snpFuncionario.fields("Sqcontrato").Value
            'Alterações Diversas 01/07/2009 10:22
            glbSQL = glbSQL & " and dtHistorico = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supPessimistic, glbPlataforma) Then GoTo Erro
            If glbSnapShot.EOF Then
                ' The new job history row has level 0, the cleared function code and the chosen
                ' vacancy. All document, contest and agent columns are 0.
                glbSQL = "INSERT INTO HistoricoCargo ("
                glbSQL = glbSQL & "cdMatricula, "
                glbSQL = glbSQL & "sqContrato, "
                glbSQL = glbSQL & "dtHistorico, "
                glbSQL = glbSQL & "dtValidade, "
                glbSQL = glbSQL & "CdMotivo, "
                glbSQL = glbSQL & "CdCargo, "
                glbSQL = glbSQL & "nrNivelCargo,"
                glbSQL = glbSQL & "CdFuncaoCargo, "
                glbSQL = glbSQL & "sqVaga, "
                glbSQL = glbSQL & "cdAtoPessoal,"
                glbSQL = glbSQL & "cdTipoDocumentoLegal,"
                glbSQL = glbSQL & "DtAnoDocumentoLegal,"
                glbSQL = glbSQL & "NrDocumentoLegal,"
                glbSQL = glbSQL & "nrConcurso,"
                glbSQL = glbSQL & "nrInscricaoConcurso, "
                glbSQL = glbSQL & "cdAgenteNocivo)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & snpFuncionario.fields("cdMatricula").Value
                glbSQL = glbSQL & ", " & snpFuncionario.fields("Sqcontrato").Value
                'Alterações Diversas 01/07/2009 10:22
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
                'Alterações Diversas 01/07/2009 10:22
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & locMotivoEvolucaoCargo
                glbSQL = glbSQL & ", " & locCargo
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(LocCdFuncaoCargoPromocao) & """"
                glbSQL = glbSQL & ", " & LocSqVagaPromocao
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & ", " & "0"
                glbSQL = glbSQL & "," & "0 "
                glbSQL = glbSQL & "," & "0"
                glbSQL = glbSQL & "," & "0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then GoTo Erro
            Else
                glbSnapShot.Close()
                ' The update writes the same job, function, vacancy and dates. Level and document
                ' columns keep their stored values.
                glbSQL = "UPDATE HistoricoCargo SET "
                glbSQL = glbSQL & "cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
                glbSQL = glbSQL & ", sqContrato = " & snpFuncionario.fields("Sqcontrato").Value
                'Alterações Diversas 01/07/2009 10:22
                glbSQL = glbSQL & ", dtHistorico = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
                'Alterações Diversas 01/07/2009 10:22
                glbSQL = glbSQL & ", dtValidade = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", CdMotivo = " & locMotivoEvolucaoCargo
                glbSQL = glbSQL & ", CdCargo = " & locCargo
                glbSQL = glbSQL & ", CdFuncaoCargo = """ & supDuplicaAspas(LocCdFuncaoCargoPromocao) & """"
                glbSQL = glbSQL & ", sqVaga = " & LocSqVagaPromocao
                glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & snpFuncionario.fields("Sqcontrato").Value & ")"
                'Alterações Diversas 01/07/2009 10:22
                glbSQL = glbSQL & " AND dtHistorico = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", 1, glbDtRef), "mm/dd/yyyy") & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then GoTo Erro
            End If

            ' Records the salary for the target band. It passes level 0 and uses glbDtRef for both
            ' date arguments, while the band step passes LocData for the second one.
            If Not GeraHistoricoSalarial(snpFuncionario.fields("cdMatricula").Value, snpFuncionario.fields("Sqcontrato").Value, glbDtRef, locCargo, 0, LocCdFuncaoCargoPromocao, locMotivoEvolucaoFaixa, 0, locNrSequenciaFaixa, LocCdGrupoFaixaSalarial, LocCdFaixaEstrutura, glbDtRef, "", False, snpFuncionario.fields("tpPagamento").Value, 0, 12, False, 0, False) Then GoTo Erro

            ' Moves the employee to the target job, band and vacancy, with glbDtRef as the job
            ' start date. dtInicioFaixa is not changed here.
            glbSQL = "UPDATE Funcionario SET "
            glbSQL = glbSQL & "cdCargo = " & locCargo
            glbSQL = glbSQL & ", cdEstruturaSalarial = " & LocCdFaixaEstrutura
            glbSQL = glbSQL & ", cdGrupoFaixaSalarial = " & LocCdGrupoFaixaSalarial
            glbSQL = glbSQL & ", nrSequenciaFaixa = " & locNrSequenciaFaixa
            glbSQL = glbSQL & ", sqVaga = " & LocSqVagaPromocao
            glbSQL = glbSQL & ",dtInicioCargo = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & snpFuncionario.fields("cdMatricula").Value
            glbSQL = glbSQL & " AND SqContrato = " & snpFuncionario.fields("Sqcontrato").Value & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supSnapshot, glbPlataforma) Then GoTo Erro
            VB6FileMethods.FilePrintLine6(1, "Funcionário: " & snpFuncionario.fields("cdMatricula").Value & "/" & snpFuncionario.fields("Sqcontrato").Value & " com Progressão do Cargo (" & LocCdCargoPromocao & ") para o Cargo (" & locCargo & ")")
        End If
        ' A normal finish must not reach Erro, so PErro stays False.
        Exit Sub

' Every GoTo Erro lands here, and the failure is reported only through PErro.
Erro:
        PErro = True
    End Sub

End Module
