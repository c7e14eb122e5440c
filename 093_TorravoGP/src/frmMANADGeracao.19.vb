#Region "Options"
Option Strict Off
Option Explicit On

#End Region

#Region "Imports"

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods

#End Region

#Region "frmMANADGeracao"

Partial Friend Class frmMANADGeracao
    Inherits frmBase

#Region "Metodos"

    ''' <summary>
    ''' Returns -1 only when the Proximo6 label is reached without loccancela set. Every early Exit
    ''' Function, and any runtime error raised before On Error GoTo 0, leaves the Short at its
    ''' default of 0. The tratar_erro label at the end does nothing, so an error only ends the
    ''' method.
    ''' </summary>
    Private Function GeraINSS() As Short
        On Error GoTo tratar_erro

        ' Clears the K050 line buffer array to a single slot, so nothing left from an earlier run
        ' in this form reaches the new file.
        ReDim LocRegistro_050(0)

        ' Resets the thirteenth-salary flags before any employee is processed. glfTem13 is also
        ' reset per employee in the K250 loop.
        glfTem13 = False
        locGerarK250_13_2 = False
        locGerarK250_13_5 = False

        ' Per-employee accumulators begin at zero and empty strings here. They are cleared again
        ' before each employee in the K050 and K250 loops, so one worker's values never carry into
        ' the next.
        locverbaant = 0
        locValor = 0
        LocVlDepSF = 0
        LocVlDepIR = 0
        locTpCalculo = 0
        LocDtPagto = ""
        LocDtComp = ""
        LocRegistro_250 = ""
        LocRegistro_300 = ""

        ' Every register counter that feeds the 9900 totals and the K990 count is zeroed here.
        ' Without this, running the export twice in the same form would add the first file's
        ' counts to the second file's trailer lines.
        locTot0000 = 0
        locTot0001 = 0
        locTot0990 = 0
        locTotK001 = 0
        locTotK050 = 0
        locTotK990 = 0
        locTotK100 = 0
        locTotK150 = 0
        locTotK200 = 0
        locTotK250 = 0
        locTotK300 = 0
        locTotI001 = 0
        locTotI990 = 0
        locTotL001 = 0
        locTotL990 = 0
        locTot9001 = 0
        locTot9900 = 0
        locTot9990 = 0
        locTot9999 = 0
        locTotBloco9 = 0
        locTotLinhasBlocoI = 0
        locTotLinhasBlocoL = 0
        locTotContabilistas = 0
        locTotResponsaveis = 0

        'Pegar Numero do arquivo texto
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        ' AbreArquivo returns -1 when no file number could be obtained. In that case the whole
        ' generation is skipped and the method returns 0 without writing anything.
        If locNroArquivo <> -1 Then

            glbSQL = "SELECT TOP 1 * FROM Empresa"
            If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
                Screen6.MousePointer = 0
            Else

                If snpWorkManard.EOF Then
                    LocNrInscricao = 0
                    tpEmpresa = ""

                Else
                    LocNrInscricao = snpWorkManard("nrInscricao").Value
                    tpEmpresa = snpWorkManard("tpEmpresa").Value

                End If
                snpWorkManard.Close()

                LocTotalReg = 0
                locregfun = 0

                ' Month and year of the selection start, with no separators, taken before the
                ' period loop starts overwriting dadosSelecaoFuncionario.dtDe.
                locData = Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)

                ' Looks up the integration type flagged as default (inIntegracaoPadrao = -1). Its
                ' code is spliced into the name of the Variavel table in the K150 and K200
                ' accounting queries.
                glbSQL = "SELECT cdIndicadorContabil, cdOrganogramaContabil, inIntegracaoPadrao, cdTipoIntegracao FROM "
                glbSQL &= "TipoIntegracao "
                glbSQL &= " Where inIntegracaoPadrao = -1"
                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
                    Screen6.MousePointer = 0
                Else

                    ' When no default integration exists, LocinIntegracaoPadrao and
                    ' LoccdOrganograma keep whatever values they already held. The later queries
                    ' then run against the table whose name ends in that value.
                    If snpWorkManard.EOF = False Then
                        LocinIntegracaoPadrao = snpWorkManard("cdTipoIntegracao").Value
                        LoccdOrganograma = snpWorkManard("cdOrganogramaContabil").Value
                    End If
                    snpWorkManard.Close()

                    ''#2123 - RESOLVIDO - tratar flag para nao executar o delete caso o manad nao seja salvo
                    If chkIncluirTomador.Value = 1 Or chkAutonomo.Value = 1 Then
                        ' The entity work table is emptied only when cedidos or autonomous workers
                        ' are requested, so a run without those options leaves its contents
                        ' untouched.
                        glbSQL = "DELETE from " & LocTabelaEntidade
                        supCreateRecordset((glbSQL), Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)
                    End If


                    ' Keeps the full requested range in LocDtDe and locDtAte. The period loop
                    ' overwrites dadosSelecaoFuncionario.dtDe and dtAte with each pass's window,
                    ' and the full range is restored from these copies after the file is closed.
                    LocDtDe = dadosSelecaoFuncionario.dtDe
                    locDtAte = dadosSelecaoFuncionario.dtAte


                    ' locEmpresas is used from index 1 upward and index 0 is left empty. Slot 1
                    ' always holds the logged-in company, so it is processed first in every
                    ' per-company loop, and the grouped companies follow in the order the table
                    ' returns them.
                    ReDim locEmpresas(1)
                    locEmpresas(1) = glbCdEmpresa
                    glbSQL = "SELECT * FROM MANAD_EmpresaAgrupada"
                    ' If the grouped-company query fails, the method returns 0 at once, before any
                    ' employee selection is done.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Each grouped company is appended by growing the array one slot and writing
                    ' into the new upper bound. With three rows, for example, UBound6 goes from 1
                    ' to 4.
                    While Not glbSnapShot.EOF
                        ReDim Preserve locEmpresas(UBound6(locEmpresas, 1) + 1)
                        locEmpresas(UBound6(locEmpresas, 1)) = glbSnapShot("cdEmpresaAgrupada").Value
                        glbSnapShot.MoveNext()

                    End While

                    ' With autonomous workers requested, carregaDadosEntidade runs once for each
                    ' company while that company is active. Afterwards the context is switched
                    ' back to glbCdEmpresa, because the following steps assume the main company.
                    If chkAutonomo.Value Then
                        For kEmp = 1 To UBound6(locEmpresas, 1)
                            TrocaEmpresa(locEmpresas(kEmp))

                            Call carregaDadosEntidade(False, locEmpresas(kEmp))
                        Next kEmp
                        TrocaEmpresa(glbCdEmpresa)
                    End If

                    ' Runs once before the period loop. The loop inserts into locTabelaWorkManad1,
                    ' and the cleanup after the loop drops locTabelaWorkManad1, locTabListaVerbas,
                    ' locTabTipoFolha and locTabParams.
                    CriaTabelaTempManad()

                    ' An organograma code of 0 is replaced by the principal organograma. Every
                    ' later filter on Lotacao.cdOrganograma then uses a real code.
                    If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                        dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                    End If
                    ' The lotação mask is looked up for the organograma now in effect, after the
                    ' replacement above.
                    LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)


                    'ACRESCENTAR NO PARAMETRO DO NRNIVELCABEC, O MAIOR NIVEL ENTRE TOTALIZAÇÃO E OU SALTO DE PAGINA
                    '08/08/2002

                    locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

                    ' The header mask length comes from the lotação text built at the deeper of
                    ' the totalization and page-break levels. When both levels are 0 it stays 0.
                    LocTamanhoMascara = 0
                    If locNivelCabecalho > 0 Then
                        LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
                    End If

                    pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

                    ' File line counters start at zero. The header generators called on the first
                    ' pass add to them.
                    locTotLinhasBloco0 = 0
                    LocTotLinhasArquivo = 0
                    LocTotalReg = 0

                    ' "0" marks that no step has been taken yet. The first multi-month pass
                    ' replaces it with the start date, and later passes add one month to it.
                    locDtControleDeAte = "0"
                    Do

                        ' Stepping happens only when the full range covers more than one month.
                        ' Example: starting on day 15 of month M and ending in month M+2, the
                        ' control date becomes 15/M, then 15/M+1, then 15/M+2. The next step,
                        ' 15/M+3, is later than locDtAte's month, so the loop ends after three
                        ' passes.
                        If Format6(LocDtDe, "mm/yyyy", 0, 0) <> Format6(locDtAte, "mm/yyyy", 0, 0) Then
                            If locDtControleDeAte = "0" Then
                                locDtControleDeAte = Format6(LocDtDe, "dd/mm/yyyy", 0, 0)

                            Else
                                locDtControleDeAte = Format6(DateAdd6("m", 1, locDtControleDeAte), "dd/mm/yyyy", 0, 0)
                                ' The comparison uses year/month strings turned back into dates,
                                ' so the day of month never decides the exit. Only a control month
                                ' later than locDtAte's month stops the loop.
                                If CDate6(Format6(locDtControleDeAte, "yyyy/mm", 0, 0)) > CDate6(Format6(locDtAte, "yyyy/mm", 0, 0)) Then

                                    Exit Do
                                End If
                            End If
                        End If

                        ' Each multi-month pass covers one month counted from the control date,
                        ' ending one day before the same day of the next month. A control date of
                        ' 15/M gives a window from 15/M to 14/M+1. A control date of day 1 gives
                        ' day 1 through the last day of M.
                        If Format6(LocDtDe, "mm/yyyy", 0, 0) <> Format6(locDtAte, "mm/yyyy", 0, 0) Then
                            dadosSelecaoFuncionario.dtDe = Format6(locDtControleDeAte, "dd/mm/yyyy", 0, 0)
                            dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, locDtControleDeAte)), "dd/mm/yyyy", 0, 0)

                        Else
                            ' A range inside one month is used unchanged and processed in a single
                            ' pass.
                            dadosSelecaoFuncionario.dtDe = Format6(LocDtDe, "dd/mm/yyyy", 0, 0)
                            dadosSelecaoFuncionario.dtAte = Format6(locDtAte, "dd/mm/yyyy", 0, 0)

                        End If

                        ' The aggregate table name is built from Timer6 formatted to six digits.
                        ' The loop spins until that value differs from the name used on the
                        ' previous pass, so consecutive passes never reuse the same table name.
                        Do While locTabWorkAgrAnt = locTabWorkAgr
                            locTabWorkAgr = "WorkAgr" & Format6(Timer6(), "000000", 0, 0)
                        Loop

                        ' The table for cedidos is named the same way but without the wait. The
                        ' loop above has already pushed the timer past the previous pass's value.
                        locTabWorkAgrT = "WorkAgrT" & Format6(Timer6(), "000000", 0, 0)

                        ' Remembers this pass's name so the wait loop on the next pass can compare
                        ' against it.
                        locTabWorkAgrAnt = locTabWorkAgr

                        ' Employees of every company go into one shared aggregate table. Company 1
                        ' creates it with SELECT ... INTO, and each later company appends with
                        ' INSERT ... SELECT, so the first iteration must always be the main
                        ' company's.
                        For kEmp = 1 To UBound6(locEmpresas, 1)
                            '#3518 gp-processor - manad - funcionario com mesmo cpf e pis mas com cadastro de pessoa diferentes geram duplicidade (SFP)

                            TrocaEmpresa(locEmpresas(kEmp))

                            ' The filtered employee work table lives in the GP work database. Its
                            ' name joins the timer digits and the trimmed company code, so each
                            ' company in a pass gets its own table.
                            locTabelaWork = NomeDatabaseGPWork & ".DBO.Work" & Format6(Timer6(), "000000", 0, 0) & Trim(locEmpresas(kEmp))
                            ' Any table already using that name is removed before the selection
                            ' creates it again with the current period's filters.
                            subTabWorkFuncionarioDelecao(locTabelaWork)
                            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)


                            glbSQL = ""

                            ' For every company after the first, an INSERT with an explicit column
                            ' list is placed in front of the SELECT. The nineteen names here must
                            ' stay in the same order as the select list below, or values land in
                            ' the wrong columns.
                            If kEmp <> 1 Then
                                glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                                glbSQL = glbSQL & "([cdEmpresa],[inSituacaoFuncional],[dtAdmissao],[dtRescisao],[cdMatricula],[sqContrato],[NrInscricaoEmpresa],"
                                glbSQL = glbSQL & "[NrInscricaoFilial],[cdLotacao],[cdAgenteNocivo],[dsCargo],[cdPessoa],[nmFuncionario],[nrCPF],"
                                glbSQL = glbSQL & "[NrPis],[NmPessoa],[DtNascimento],[cdVinculoEmpregaticio], [TPINSS])"
                            End If

                            ' The company code is written into each row as a literal, so rows from
                            ' grouped companies can later be told apart and the active company
                            ' switched per employee.
                            glbSQL = glbSQL & " Select DISTINCT " & locEmpresas(kEmp) & " as cdEmpresa, "
                            glbSQL = glbSQL & "Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdMatricula, Funcionario.sqContrato, Empresa.NrInscricao as NrInscricaoEmpresa, "
                            glbSQL = glbSQL & "Filial.NrInscricao as NrInscricaoFilial, Lotacao.CdLotacao, Funcionario.cdAgenteNocivo, Cargo.dsCargo, Pessoa.cdPessoa, Pessoa.nmFuncionario, Pessoa.nrCPF,"
                            glbSQL = glbSQL & "Pessoa.NrPis , Pessoa.NmPessoa, Pessoa.DtNascimento, Funcionario.cdVinculoEmpregaticio"
                            glbSQL = glbSQL & " , VINCULOEMPREGATICIO.TPINSS "

                            ' Only the first company's query carries INTO, which creates the
                            ' aggregate table with the select list's column types.
                            If kEmp = 1 Then
                                glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgr
                            End If

                            ' The tables are joined through WHERE conditions rather than JOIN
                            ' clauses. The employee work table is put in place of Funcionario by
                            ' the substitution step further down.
                            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, Cargo, Empresa, filial "
                            glbSQL = glbSQL & " , VINCULOEMPREGATICIO "
                            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "

                            ' Only lotações of the chosen organograma are considered, so each
                            ' employee is tied to that organograma's lotação structure.
                            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

                            glbSQL = glbSQL & " AND (Funcionario.cdCargo = Cargo.cdCargo) "
                            glbSQL = glbSQL & " AND (Funcionario.cdFilial = Filial.cdFilial) "

                            ' Without the option for cedidos, employees whose cedência history
                            ' overlaps the period are left out entirely here. When the option is
                            ' on they are collected separately into the tomador table.
                            If chkIncluirTomador.Value = 0 Then
                                glbSQL = glbSQL & " and not exists ( select HistoricoCedencia.CdMatricula from HistoricoCedencia  "
                                glbSQL = glbSQL & " where  "
                                glbSQL = glbSQL & " Funcionario.SqContrato = HistoricoCedencia.sqContrato "
                                glbSQL = glbSQL & " AND Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"


                                ' The window end is one month after dtAte minus one day. With
                                ' dtAte on day 14 of M+1, the end is day 13 of M+2. A cedência
                                ' matches when it starts inside the window, ends inside it, is
                                ' open and started before the end of the month after dtDe, or
                                ' starts before the end and ends after the start.
                                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"
                                glbSQL = glbSQL & ")"

                            End If

                            ' funSQLSelecao appends the user's selection criteria, built from the
                            ' work table name and dadosSelecaoFuncionario.
                            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

                            ''#6495 - RESOLVIDO: manad - não esta mais buscando alguns funcionários com admissão no periodo que estão com a flag incide 
                            glbSQL = glbSQL & " AND Funcionario.CdVinculoEmpregaticio = VINCULOEMPREGATICIO.CdVinculoEmpregaticio "

                            ' Sorting by company inscription, branch inscription and registration
                            ' keeps equal keys together in the aggregate table's source rows.
                            glbSQL = glbSQL & " order by NrInscricaoEmpresa, NrInscricaoFilial, cdMatricula "

                            ' When the employee data lives in a separate work table, the query
                            ' text is passed through subTabWorkFuncionarioSubstituicao before it
                            ' runs.
                            If locTabelaWork <> "Funcionario" Then
                                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)

                            End If

                            ' Runs as an action statement. A failure returns 0 and abandons the
                            ' whole file.
                            If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                Exit Function

                            End If

                            '''''''''' Selecao de todos os funcionários - inclusive os trainees - OBRIGATORIA PARA O MANAD
                            If chkIncluirTomador.Value = 1 Then

                                ' Builds the same selection into the tomador table, with the same
                                ' column order and the same create-then-append pattern by company
                                ' index.
                                glbSQL = ""
                                If kEmp <> 1 Then
                                    glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgrT
                                    glbSQL = glbSQL & "([cdEmpresa],[inSituacaoFuncional],[dtAdmissao],[dtRescisao],[cdMatricula],[sqContrato],[NrInscricaoEmpresa],"
                                    glbSQL = glbSQL & "[NrInscricaoFilial],[cdLotacao],[cdAgenteNocivo],[dsCargo],[cdPessoa],[nmFuncionario],[nrCPF],"
                                    glbSQL = glbSQL & "[NrPis],[NmPessoa],[DtNascimento],[cdVinculoEmpregaticio], [TPINSS])"
                                End If

                                glbSQL = glbSQL & " Select DISTINCT " & locEmpresas(kEmp) & " as cdEmpresa, "
                                glbSQL = glbSQL & "Funcionario.inSituacaoFuncional, Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdMatricula, Funcionario.sqContrato, Empresa.NrInscricao as NrInscricaoEmpresa, "
                                glbSQL = glbSQL & "Filial.NrInscricao as NrInscricaoFilial, Lotacao.CdLotacao, Funcionario.cdAgenteNocivo, Cargo.dsCargo, Pessoa.cdPessoa, Pessoa.nmFuncionario, Pessoa.nrCPF,"
                                glbSQL = glbSQL & "Pessoa.NrPis , Pessoa.NmPessoa, Pessoa.DtNascimento, Funcionario.cdVinculoEmpregaticio"
                                glbSQL = glbSQL & " , VINCULOEMPREGATICIO.TPINSS "

                                If kEmp = 1 Then
                                    glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabWorkAgrT
                                End If

                                glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, Cargo, Empresa, filial"
                                glbSQL = glbSQL & " , VINCULOEMPREGATICIO "
                                glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                                glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
                                glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                                glbSQL = glbSQL & " AND (Funcionario.cdCargo = Cargo.cdCargo) "
                                glbSQL = glbSQL & " AND (Funcionario.cdFilial = Filial.cdFilial) "

                                ' This is the reverse of the exclusion above: only employees with
                                ' a cedência overlapping the window are kept, using the same four
                                ' date cases.
                                glbSQL = glbSQL & " and exists ( select HistoricoCedencia.CdMatricula from HistoricoCedencia  "
                                glbSQL = glbSQL & " where  "
                                glbSQL = glbSQL & " Funcionario.SqContrato = HistoricoCedencia.sqContrato "
                                glbSQL = glbSQL & " AND Funcionario.CdMatricula = HistoricoCedencia.cdMatricula"
                                ' Cedência rows are further limited to those with inPagamento = 0.
                                glbSQL = glbSQL & " and inPagamento = 0"
                                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"
                                glbSQL = glbSQL & ")"

                                glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

                                ''#6495 - RESOLVIDO: manad - não esta mais buscando alguns funcionários com admissão no periodo que estão com a flag incide 
                                glbSQL = glbSQL & " AND Funcionario.CdVinculoEmpregaticio = VINCULOEMPREGATICIO.CdVinculoEmpregaticio "

                                glbSQL = glbSQL & " order by NrInscricaoEmpresa, NrInscricaoFilial, cdMatricula "

                                If locTabelaWork <> "Funcionario" Then
                                    glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)

                                End If

                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                    Exit Function

                                End If
                            End If
                        Next kEmp
                        ' Restores the main company before the aggregate tables are read back.
                        TrocaEmpresa(glbCdEmpresa)


                        ' Employees are read back ordered by company, registration and contract.
                        ' The K050 and K250 loops walk this same recordset and switch company from
                        ' each row's cdEmpresa.
                        glbSQL = "SELECT * FROM " & locTabWorkAgr & " ORDER BY cdEmpresa, cdmatricula, sqContrato"
                        If Not supCreateRecordset((glbSQL), Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpFuncionario) Then
                            Exit Function
                        End If

                        If chkIncluirTomador.Value = 1 Then
                            glbSQL = "SELECT * FROM " & locTabWorkAgrT & " ORDER BY cdEmpresa, cdmatricula, sqContrato"
                            ' The tomador recordset is opened only when cedidos are included. It
                            ' is not read anywhere else in this method.
                            If Not supCreateRecordset((glbSQL), Nothing, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Snapshot, glbPlataforma, snpTomador) Then
                                Exit Function
                            End If
                        End If

                        ' The pass whose window starts on the range's first date is the first
                        ' pass, because dtDe was set from LocDtDe. Only then are the opening
                        ' blocks written, so a multi-month file has one header.
                        If CDate6(LocDtDe) = CDate6(dadosSelecaoFuncionario.dtDe) Then

                            ' The header generators run in this order, and their lines appear in
                            ' the file in this order: 0000, the tomador header lines, 0001, 0050,
                            ' 0100 and 0990.
                            Call GeraRegistro0(0, "")

                            If chkIncluirTomador.Value Then

                                Call GeraRegistro0Tomadores()

                            End If

                            Call GeraRegistro1()
                            Call GeraRegistro0050()
                            Call GeraRegistro0100()
                            Call GeraRegistro0990()

                            ' A company whose type is not "P" gets the I001/I990 pair here. A "P"
                            ' company instead gets L001/L990 after K990.
                            If tpEmpresa <> "P" Then
                                Call GeraRegistroI001()
                                Call GeraRegistroI990()

                            End If
                            ' K001 opens the K block and counts toward the file total, LocTotalReg
                            ' and its own 9900 total.
                            LocTotalReg = LocTotalReg + 1
                            LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                            locTotK001 = locTotK001 + 1

                            ' K001 is written straight to file number 1, with the separator and a
                            ' "0" indicator.
                            locRegistro = "K001" & LocSeparador.Value
                            locRegistro = locRegistro & "0"
                            FilePrintLine6(1, locRegistro)

                        End If
                        ' locregfun is only a progress counter for the status text. It is reset
                        ' before each stage so the "n of total" figures restart.
                        locregfun = 0

                        If chkTrabalhadores.Value = 1 Then
                            ' An empty employee set jumps past the rewind at Proximo1, so
                            ' MoveFirst is never called on a recordset with no rows.
                            If snpFuncionario.EOF Then
                                GoTo Proximo2
                            End If
                            Do While Not snpFuncionario.EOF

                                ' The company context follows each row's cdEmpresa, so lookups and
                                ' Gera_K050 run against the tables of the company that employs
                                ' that worker.
                                TrocaEmpresa(snpFuncionario("cdEmpresa").Value)

                                ' A cancel request leaves the employee loop through Proximo1,
                                ' which rewinds the recordset and restores the main company.
                                If loccancela Then
                                    GoTo Proximo1
                                End If

                                ' Clears the per-employee values that the K050 step reads, so
                                ' nothing carries over from the previous worker.
                                locverbaant = 0
                                locValor = 0
                                LocVlDepSF = 0
                                LocVlDepIR = 0
                                locTpCalculo = 0
                                LocDtPagto = ""
                                LocDtComp = ""
                                LocRegistro_250 = ""
                                LocRegistro_300 = ""

                                locregfun = locregfun + 1

                                ' DoEvents6 lets the form process events during the long loop,
                                ' which is how a cancel click can set loccancela between
                                ' employees.
                                pnlAviso.Caption = "Aguarde...Gerando Reg. K050 - " & locregfun & " de " & snpFuncionario.RecordCount & " Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                DoEvents6()

                                ' The four empty branches skip an employee whose situation code (1
                                ' to 4) is not selected in
                                ' dadosSelecaoFuncionario.inSituacaoFuncional. Any other code, or
                                ' a selected one, goes on to the date checks.
                                If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpFuncionario("inSituacaoFuncional").Value = 1 Then
                                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpFuncionario("inSituacaoFuncional").Value = 2 Then

                                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpFuncionario("inSituacaoFuncional").Value = 3 Then

                                ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpFuncionario("inSituacaoFuncional").Value = 4 Then

                                Else
                                    ' Dates are compared as yyyy/mm/dd strings, which sort the
                                    ' same way as the dates. Employees admitted after the window's
                                    ' end are skipped.
                                    If Format6(CDate6(snpFuncionario("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                                        ' An employee passes when there is no valid rescission
                                        ' date, when dismissed workers are included, or when the
                                        ' rescission is on or after the window start. OrElse means
                                        ' the rescission date is only converted when it is a date
                                        ' and dismissed workers are excluded.
                                        If (IsDate6(snpFuncionario("dtRescisao").Value) And dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N") = False OrElse Format6(CDate6(snpFuncionario("dtRescisao").Value), "yyyy/mm/dd", 0, 0) >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then
                                            locDtControle = "0"

                                            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                                                If locDtControle = "0" Then
                                                    locDtControle = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                                                Else
                                                    locDtControle = Format6(DateAdd6("m", 1, locDtControle), "dd/mm/yyyy", 0, 0)
                                                End If


                                            End If
                                            LocCdLocalContabil = 0

                                            ' In a pass spanning two months, K050 works on the
                                            ' second month only. For a window from 15/M to 14/M+1,
                                            ' LocDtInicio becomes 01/M+1 and LocDtFim 14/M+1. A
                                            ' single-month window is used as it is.
                                            If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then

                                                LocDtInicio = "01" & (Format6(dadosSelecaoFuncionario.dtAte, "/mm/yyyy", 0, 0))
                                                LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

                                            Else

                                                LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                                                LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                                            End If

                                            LocInTransfer = ""
                                            ' Finds lotação transfers of this contract in
                                            ' LocDtInicio's year to a different company, with type
                                            ' "E" and service "L". Each row can send the employee
                                            ' to Proximo, skipping K050 for this pass.
                                            glbSQL = "SELECT  DtTransferencia, inTransferencia "
                                            glbSQL = glbSQL & " FROM HistoricoLotacao "
                                            glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
                                            glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("sqContrato").Value
                                            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                                            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & snpFuncionario("cdEmpresa").Value
                                            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                                            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

                                            If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                Exit Function
                                            End If

                                            Do While Not glbSnapShot.EOF

                                                ' Because the query fixes the year to LocDtInicio's,
                                                ' a "D" row skips the employee when its month is
                                                ' later than LocDtInicio's month or later than
                                                ' LocDtFim's. With both in month 3, a row in month 5
                                                ' skips the employee, while a row in month 2 lets
                                                ' them through.
                                                If glbSnapShot("inTransferencia").Value = "D" Then
                                                    If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio)))) OrElse Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                                        GoTo Proximo
                                                    End If
                                                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then

                                                    Else
                                                        GoTo Proximo
                                                    End If
                                                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                                                    ' An "O" row skips the employee when the transfer
                                                    ' month is after LocDtInicio's month, or after
                                                    ' LocDtFim's month in the same or a later year. With
                                                    ' both in month 3, a transfer in month 4 skips the
                                                    ' worker, while one in month 3 or earlier does not.
                                                    If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                                        GoTo Proximo
                                                    End If
                                                End If

                                                glbSnapShot.MoveNext()
                                            Loop
                                            ' Only reached when no transfer row caused a skip. A
                                            ' skip jumps straight to Proximo from inside the
                                            ' transfer loop.
                                            glbSnapShot.Close()

                                            If loccancela Then
                                                GoTo Proximo1

                                            End If

                                            ' Gera_K050 runs only for employees that passed the
                                            ' situation, date and transfer checks, with the
                                            ' company context and LocDtInicio/LocDtFim already set
                                            ' for them.
                                            Call Gera_K050()

                                        End If

                                    End If

                                End If
' Target of every skip inside the loop. It advances to the next employee.
Proximo:
                                snpFuncionario.MoveNext()

                            Loop

                        End If

' Reached after the loop ends or on cancel. The recordset is rewound and the main company
' restored, so later stages start from the first employee in the right context.
Proximo1:
                        snpFuncionario.MoveFirst()
                        TrocaEmpresa(glbCdEmpresa)

' Target for the empty-employee case, which has nothing to rewind.
Proximo2:


                        locregfun = 0

                        ' K050 lines for external entities are generated only when both autonomous
                        ' workers and employees are requested.
                        If chkAutonomo.Value = 1 And chkTrabalhadores.Value = 1 Then

                            Call geraEntidadeExternaK050()

                        End If

                        locregfun = 0
                        ' Lotação K100 lines are produced on the first pass only, once per
                        ' company, for every lotação of the organograma, whether or not it has
                        ' employees in the period.
                        If chkLotacao.Value = 1 And CDate6(LocDtDe) = CDate6(dadosSelecaoFuncionario.dtDe) Then

                            For kEmp = 1 To UBound6(locEmpresas, 1)

                                TrocaEmpresa(locEmpresas(kEmp))

                                glbSQL = "SELECT * FROM "
                                glbSQL = glbSQL & "Lotacao "

                                glbSQL = glbSQL & " WHERE cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                                glbSQL = glbSQL & " order by cdLotacao"

                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
                                    Screen6.MousePointer = 0
                                    Exit Function
                                End If
                                Do While Not snpWorkManard.EOF
                                    ' Layout: K100, the range start as ddmmyyyy, lotação code,
                                    ' company inscription padded to 14 digits, lotação name, then
                                    ' 14 spaces, with LocSeparador between fields.
                                    locRegistro = "K100" & LocSeparador.Value
                                    locRegistro = locRegistro & Format6(LocDtDe, "ddmmyyyy", 0, 0) & LocSeparador.Value

                                    ' With locGeraAgrupado = 1, the lotação code is prefixed by
                                    ' locEmpresaAtual padded to four digits. For example, company
                                    ' 7 with lotação "0102" gives "00070102".
                                    If locGeraAgrupado = 1 Then
                                        locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpWorkManard("cdLotacao").Value) & LocSeparador.Value
                                    Else
                                        locRegistro = locRegistro & Trim(snpWorkManard("cdLotacao").Value) & LocSeparador.Value
                                    End If
                                    locRegistro = locRegistro & Format6(LocNrInscricao, "00000000000000", 0, 0) & LocSeparador.Value
                                    locRegistro = locRegistro & Trim(snpWorkManard("nmLotacao").Value) & LocSeparador.Value
                                    locRegistro = locRegistro & Space(14)
                                    TiraEnter()
                                    '------------------------------------------------------------
                                    'NO ORIGINAL O CAMPO NRINSCRICAO NO INSERT NAO VAI FORMATADO
                                    '------------------------------------------------------------
                                    glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                                    ' The full line text is stored both as cdChave and as
                                    ' DsConteudo. Registration, contract and person are 0, and the
                                    ' name is a single space. The final output selects distinct
                                    ' DsConteudo, so identical K100 lines from different companies
                                    ' or passes are written once.
                                    glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
                                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K100") & Chr(34) & ","
                                    glbSQL = glbSQL & "0,"
                                    glbSQL = glbSQL & "0,"
                                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                    ' The inscription goes into the INSERT as a bare number with
                                    ' leading zeros, while the line text keeps the padded form.
                                    glbSQL = glbSQL & Format6(LocNrInscricao, "00000000000000", 0, 0) & ","
                                    glbSQL = glbSQL & "0,"
                                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & ","
                                    ' DtCompetencia holds the range start written as a date
                                    ' literal between # marks in mm/dd/yyyy order.
                                    glbSQL = glbSQL & "#" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                                    glbSQL = glbSQL & ")"
                                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                        Exit Function
                                    End If

                                    snpWorkManard.MoveNext()
                                    pnlAviso.Caption = "Aguarde...Gerando Reg. K100 - Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                    DoEvents6()

                                Loop
                                snpWorkManard.Close()

                            Next kEmp

                        End If

                        TrocaEmpresa(glbCdEmpresa)
                        'Trocado em 02/07/2004, pois deixou de sair os registros
                        'K100 das lotacoes sem funcionarios em 1 unico mês
                        locregfun = 0

                        ' Adds K100 lines for lotações of cedidos who had entity payments in the
                        ' window. Each company's cedência rows are read with that company active.
                        If chkIncluirTomador.Value And chkLotacao.Value = 1 Then
                            For kEmp = 1 To UBound6(locEmpresas, 1)

                                TrocaEmpresa(locEmpresas(kEmp))

                                ' Tracks whether the cedência loop ran at least once.
                                ' snpWorkEntidadePgto is opened only inside the loop, and the
                                ' close after the loop depends on this flag.
                                locPassou = False

                                ' Selects cedências with inPagamento = 0 and inCedido = 0 that
                                ' overlap the window, using the same four date cases as the
                                ' employee selection. The GROUP BY leaves one row per entity,
                                ' registration and contract.
                                glbSQL = "Select EntidadeExterna.cdEntidade,  EntidadeExterna.nmEntidade, HistoricoCedencia.cdMatricula, HistoricoCedencia.sqContrato from HistoricoCedencia, EntidadeExterna "
                                glbSQL = glbSQL & " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
                                glbSQL = glbSQL & " and inPagamento = 0"
                                glbSQL = glbSQL & " AND inCedido = 0"

                                '   LINHAS ABAIXO DIZEM RESPEITO AO PROBLEMA DO HISTORICO DE CEDENCIA NAO ABRANGER UM PERIODO DO MESMO

                                glbSQL = glbSQL & " and ((HistoricoCedencia.DtInicio Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)"
                                glbSQL = glbSQL & "   or (HistoricoCedencia.DtFim >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#))"

                                glbSQL = glbSQL & " group by EntidadeExterna.cdEntidade,nmEntidade, HistoricoCedencia.cdMatricula, HistoricoCedencia.sqContrato"
                                glbSQL = glbSQL & " order by EntidadeExterna.cdEntidade,nmEntidade, HistoricoCedencia.cdMatricula, HistoricoCedencia.sqContrato"

                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                                    Exit Function
                                End If
                                Do While Not snpWork.EOF
                                    locPassou = True

                                    ' Looks for payments from that entity counted for SEFIP, on a
                                    ' lotação of the organograma, with employer INSS or a
                                    ' contribution discount above zero. The payment date must fall
                                    ' between LocDtInicio and LocDtFim as last set in this pass.
                                    glbSQL = "SELECT DISTINCT EntidadeExternaPagamento.cdLocal  "
                                    glbSQL = glbSQL & " , Lotacao.cdLotacao, EntidadeExterna.naEntidade, EntidadeExterna.cdCategoriaTrabalhador,EntidadeExterna.cdAgenteNocivo, EntidadeExterna.NmEntidade, EntidadeExterna.nrCampo1, EntidadeExterna.nrInscricaoEstadual, EntidadeExterna.tpInscricao, EntidadeExterna.nrInscricao "

                                    glbSQL = glbSQL & " FROM EntidadeExterna, EntidadeExternaPagamento, Filial "
                                    glbSQL = glbSQL & " , Lotacao  "
                                    glbSQL = glbSQL & " WHERE EntidadeExterna.cdEntidade = EntidadeExternaPagamento.cdEntidade"
                                    glbSQL = glbSQL & " AND  EntidadeExternaPagamento.cdFilialPagamento = Filial.CdFilial "
                                    glbSQL = glbSQL & " AND EntidadeExternaPagamento.cdLocal = lotacao.cdLocal  "
                                    glbSQL = glbSQL & " AND (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
                                    glbSQL = glbSQL & " AND EntidadeExterna.inConsideraSefip = -1"
                                    glbSQL = glbSQL & " AND EntidadeExterna.cdEntidade = " & snpWork("cdEntidade").Value
                                    glbSQL = glbSQL & " AND (EntidadeExternaPagamento.VlInssEmpresa > 0 "
                                    glbSQL = glbSQL & "  OR  EntidadeExternaPagamento.vlDescontoContribuicao > 0) "
                                    glbSQL = glbSQL & "    and   (dtPagamento Between #" & Format6(LocDtInicio, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(LocDtFim, "mm/dd/yyyy", 0, 0) & "#)"

                                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkEntidadePgto) Then

                                        Screen6.MousePointer = 0
                                        Exit Function
                                    End If
                                    ' Without a qualifying payment nothing is written for that
                                    ' cedência.
                                    If Not snpWorkEntidadePgto.EOF Then
                                        'Navegar para a lotacao e pegar o nome da lotacao
                                        glbSQL = "SELECT funcionario.cdLocal, lotacao.cdLotacao, lotacao.nmLotacao FROM "
                                        glbSQL = glbSQL & "funcionario, lotacao "
                                        ' The lotação comes from the ceded employee's own
                                        ' Funcionario row, not from the payment's cdLocal.
                                        glbSQL = glbSQL & " WHERE funcionario.cdMatricula = " & snpWork("cdMatricula").Value
                                        glbSQL = glbSQL & " And funcionario.sqContrato = " & snpWork("sqContrato").Value
                                        glbSQL = glbSQL & " And funcionario.cdLocal = lotacao.cdLocal"

                                        If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
                                            Screen6.MousePointer = 0
                                            Exit Function
                                        End If
                                        If Not snpWorkManard.EOF Then
                                            ' Here the line carries the entity inscription padded
                                            ' to 12 digits in the fourth field and ends with the
                                            ' company inscription padded to 14 digits.
                                            locRegistro = "K100" & LocSeparador.Value
                                            locRegistro = locRegistro & Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0) & LocSeparador.Value

                                            If locGeraAgrupado = 1 Then
                                                locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpWorkManard("cdLotacao").Value) & LocSeparador.Value
                                            Else
                                                locRegistro = locRegistro & Trim(snpWorkManard("cdLotacao").Value) & LocSeparador.Value
                                            End If
                                            locRegistro = locRegistro & Format6(snpWorkEntidadePgto("nrInscricao").Value, "000000000000", 0, 0) & LocSeparador.Value

                                            locRegistro = locRegistro & Trim(snpWorkManard("nmLotacao").Value) & LocSeparador.Value
                                            locRegistro = locRegistro & Format6(LocNrInscricao, "00000000000000", 0, 0)

                                            ' Closed before the INSERT. The next cedência reopens
                                            ' it with the same variable.
                                            snpWorkManard.Close()

                                            TiraEnter()

                                            '------------------------------------------------------------
                                            'NO ORIGINAL O CAMPO NRINSCRICAO NO INSERT NAO VAI FORMATADO
                                            '------------------------------------------------------------
                                            glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                                            glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K100") & Chr(34) & ","
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                            ' NrInscricao stores the entity's inscription rather
                                            ' than the company's, matching the fourth field of
                                            ' this K100 line.
                                            glbSQL = glbSQL & Format6(snpWorkEntidadePgto("nrInscricao").Value, "000000000000", 0, 0) & ","
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & ","
                                            glbSQL = glbSQL & "#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & ")"

                                            If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                Exit Function
                                            End If

                                            pnlAviso.Caption = "Aguarde...Gerando Reg. K100 - Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                            DoEvents6()
                                        End If
                                    End If

                                    snpWork.MoveNext()
                                Loop
                                ' Closes the payment recordset only when it was opened at least
                                ' once in this company's loop.
                                If locPassou Then
                                    snpWorkEntidadePgto.Close()
                                End If
                                snpWork.Close()

                            Next kEmp
                            TrocaEmpresa(glbCdEmpresa)

                        End If

                        locregfun = 0
                        ' K150 lines list the verbas for each company. One line is produced for
                        ' each ManardVerbasProvDesc row marked inParticipa = 'S', unless the verba
                        ' is reported as repeated.
                        If chkProventos.Value = 1 Then

                            For kEmp = 1 To UBound6(locEmpresas, 1)
                                TrocaEmpresa(locEmpresas(kEmp))

                                glbSQL = "SELECT * FROM "
                                glbSQL = glbSQL & "ManardVerbasProvDesc "
                                glbSQL = glbSQL & " Where inParticipa = 'S'"
                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkManard) Then
                                    Screen6.MousePointer = 0
                                    Exit Function
                                End If
                                Do While Not snpWorkManard.EOF
                                    ' Layout: K150, company inscription padded to 14 digits, range
                                    ' start as ddmmyyyy, verba code, verba description.
                                    locRegistro = "K150" & LocSeparador.Value
                                    locRegistro = locRegistro & Format6(LocNrInscricao, "00000000000000", 0, 0) & LocSeparador.Value
                                    locRegistro = locRegistro & Format6(LocDtDe, "ddmmyyyy", 0, 0) & LocSeparador.Value
                                    ''#3156 resolvido: #99 - manad - verba manard com cd duplicado gerando consistência
                                    locAuxVerba = funVerificaVerba(locEmpresas(kEmp), snpWorkManard("cdVerbaManard").Value, Trim(Procuraverba(Val(snpWorkManard("cdVerbaManard").Value), " ")))
                                    ' funVerificaVerba returns the code to write, or the text
                                    ' "Repetida". Repeated verbas are skipped here, so a code
                                    ' already emitted is not listed twice.
                                    If locAuxVerba <> "Repetida" Then
                                        locRegistro = locRegistro & locAuxVerba & LocSeparador.Value
                                        locRegistro = locRegistro & Trim(Procuraverba(Val(snpWorkManard("cdVerbaManard").Value), " "))

                                        TiraEnter()

                                        '------------------------------------------------------------
                                        'NO ORIGINAL O CAMPO NRINSCRICAO NO INSERT NAO VAI FORMATADO
                                        '------------------------------------------------------------
                                        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                                        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K150") & Chr(34) & ","
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                        glbSQL = glbSQL & Format6(LocNrInscricao, "00000000000000", 0, 0) & ","
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & ","
                                        glbSQL = glbSQL & "#" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ")"

                                        If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                            Exit Function
                                        End If


                                    End If


                                    snpWorkManard.MoveNext()

                                    pnlAviso.Caption = "Aguarde...Gerando Reg. K150 - Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                    DoEvents6()

                                Loop


                                ' With accounting enabled, more K150 lines are added for verbas
                                ' that appear in the default integration's accounting variables
                                ' and also take part in MANAD.
                                If chkContabilizacao.Value = 1 Then

                                    ' The variable table name is "Variavel" followed by
                                    ' LocinIntegracaoPadrao, so the table queried depends on the
                                    ' default integration read at the start.
                                    glbSQL = "select distinct Variavel" & LocinIntegracaoPadrao & ".cdVerba"
                                    glbSQL = glbSQL & " From tipoclassificacaocontabilcampo, variavelcampo, Lotacao, TipoIntegracao, Variavel" & LocinIntegracaoPadrao
                                    glbSQL = glbSQL & " Where tipoclassificacaocontabilcampo.cdTipoClassificacao =  variavel" & LocinIntegracaoPadrao & ".cdTipoClassificacao "
                                    glbSQL = glbSQL & "   and tipoclassificacaocontabilcampo.inContaContabil = -1"
                                    glbSQL = glbSQL & "   and VariavelCampo.cdVariavelTipo = " & LocinIntegracaoPadrao
                                    glbSQL = glbSQL & "   and variavelcampo.nrVariavelCampo = tipoclassificacaocontabilcampo.nrCampoObrigatorio  "
                                    glbSQL = glbSQL & "   and TipoIntegracao.inIntegracaoPadrao = -1 "
                                    glbSQL = glbSQL & "   and lotacao.cdorganograma = TipoIntegracao.cdOrganogramaContabil "
                                    glbSQL = glbSQL & "   and Lotacao.cdLocalContabil = Variavel" & LocinIntegracaoPadrao & ".cdLocalContabil "
                                    glbSQL = glbSQL & "   and Lotacao.nrnivel = TipoIntegracao.nrNivelIntegracao "
                                    ' The EXISTS restricts the accounting verbas to those marked
                                    ' inParticipa = 'S', the same set used by the K150 step above.
                                    glbSQL = glbSQL & "   and EXISTS (SELECT 1 FROM ManardVerbasProvDesc WHERE ManardVerbasProvDesc.cdVerbaManard = variavel" & LocinIntegracaoPadrao & ".cdverba AND ManardVerbasProvDesc.inParticipa = 'S')"
                                    glbSQL = glbSQL & "   order by variavel" & LocinIntegracaoPadrao & ".cdverba "

                                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWorkRubricasContab) Then
                                        Exit Function
                                    End If

                                    Do Until snpWorkRubricasContab.EOF

                                        locRegistro = "K150" & LocSeparador.Value
                                        locRegistro = locRegistro & Format6(LocNrInscricao, "00000000000000", 0, 0) & LocSeparador.Value
                                        ' This block dates the line with the pass's dtDe, while
                                        ' the K150 lines above use the range start LocDtDe. The
                                        ' two agree only on the first pass.
                                        locRegistro = locRegistro & Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0) & LocSeparador.Value
                                        locAuxVerba = funVerificaVerba(locEmpresas(kEmp), snpWorkRubricasContab("cdVerba").Value, Trim(Procuraverba(Val(snpWorkRubricasContab("cdVerba").Value), " ")))
                                        If locAuxVerba <> "Repetida" Then
                                            locRegistro = locRegistro & locAuxVerba & LocSeparador.Value
                                            locRegistro = locRegistro & Trim(Procuraverba(Val(snpWorkRubricasContab("cdVerba").Value), " "))

                                            TiraEnter()

                                            '------------------------------------------------------------
                                            'NO ORIGINAL O CAMPO NRINSCRICAO NO INSERT NAO VAI FORMATADO
                                            '------------------------------------------------------------
                                            glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                                            glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K150") & Chr(34) & ","
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                            glbSQL = glbSQL & Format6(LocNrInscricao, "00000000000000", 0, 0) & ","
                                            glbSQL = glbSQL & "0,"
                                            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & ","
                                            glbSQL = glbSQL & "#" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                                            glbSQL = glbSQL & ")"

                                            If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                                Exit Function
                                            End If


                                        End If
                                        pnlAviso.Caption = "Aguarde...Gerando Reg. K150 - Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                        DoEvents6()

                                        snpWorkRubricasContab.MoveNext()

                                    Loop
                                    snpWorkRubricasContab.Close()

                                End If

                            Next kEmp
                            TrocaEmpresa(glbCdEmpresa)

                        End If

                        ' K200 lines come from the default integration's accounting variables.
                        ' Each row names the value column to read through
                        ' variavelcampo.dsIdentificacaoCampo.
                        If chkContabilizacao.Value = 1 Then

                            For kEmp = 1 To UBound6(locEmpresas, 1)
                                TrocaEmpresa(locEmpresas(kEmp))

                                ' Lotações are matched at the integration level and in the
                                ' integration's accounting organograma through cdLocalContabil.
                                glbSQL = "select distinct variavelcampo.dsIdentificacaoCampo, lotacao.cdlotacao,  Variavel" & LocinIntegracaoPadrao & ".*"
                                glbSQL = glbSQL & " From tipoclassificacaocontabilcampo, variavelcampo, Lotacao, TipoIntegracao, Variavel" & LocinIntegracaoPadrao
                                glbSQL = glbSQL & " Where tipoclassificacaocontabilcampo.cdTipoClassificacao =  variavel" & LocinIntegracaoPadrao & ".cdTipoClassificacao "
                                glbSQL = glbSQL & "   and tipoclassificacaocontabilcampo.inContaContabil = -1"
                                glbSQL = glbSQL & "   and VariavelCampo.cdVariavelTipo = " & LocinIntegracaoPadrao
                                glbSQL = glbSQL & "   and variavelcampo.nrVariavelCampo = tipoclassificacaocontabilcampo.nrCampoObrigatorio  "
                                glbSQL = glbSQL & "   and TipoIntegracao.inIntegracaoPadrao = -1 "
                                glbSQL = glbSQL & "   and lotacao.cdorganograma = TipoIntegracao.cdOrganogramaContabil "
                                glbSQL = glbSQL & "   and Lotacao.cdLocalContabil = Variavel" & LocinIntegracaoPadrao & ".cdLocalContabil "
                                glbSQL = glbSQL & "   and Lotacao.nrnivel = TipoIntegracao.nrNivelIntegracao "
                                glbSQL = glbSQL & "   order by variavel" & LocinIntegracaoPadrao & ".cdverba, "
                                glbSQL = glbSQL & "   lotacao.cdlotacao "

                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork1) Then
                                    Exit Function
                                End If

                                Do Until snpWork1.EOF
                                    ' The part of dsIdentificacaoCampo after the first "." names a
                                    ' column of the same row. For "abc.def", Len is 7 and InStr is
                                    ' 4, so Right takes 3 characters, "def". A line is built only
                                    ' when that column's value is above zero.
                                    If snpWork1(Strings.Right(snpWork1("dsIdentificacaoCampo").Value, Len6(snpWork1("dsIdentificacaoCampo").Value) - InStr(snpWork1("dsIdentificacaoCampo").Value, "."))).Value > 0 Then
                                        glbItemSelect = Strings.Right(snpWork1("dsIdentificacaoCampo").Value, Len6(snpWork1("dsIdentificacaoCampo").Value) - InStr(snpWork1("dsIdentificacaoCampo").Value, "."))
                                        locRegistro = "K200" & LocSeparador.Value
                                        locRegistro = locRegistro & Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0) & LocSeparador.Value
                                        locRegistro = locRegistro & Format6(LocNrInscricao, "00000000000000", 0, 0) & LocSeparador.Value
                                        ' The verba code comes from funVerificaVerba called with
                                        ' locEmpresaAtual and an empty description.
                                        locAuxVerba = funVerificaVerba(locEmpresaAtual, snpWork1("cdVerba").Value, "")
                                        locRegistro = locRegistro & locAuxVerba & LocSeparador.Value
                                        ' The lotação field is prefixed with the four-digit
                                        ' company code when grouping is on. The next field repeats
                                        ' cdLotacao without the prefix. An empty lotação leaves
                                        ' both fields blank, keeping the separator count fixed.
                                        If IsNullOrEmpty(snpWork1("cdLotacao").Value) = False Then
                                            If locGeraAgrupado = 1 Then
                                                locRegistro = locRegistro & Format6(Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & Trim(snpWork1("cdLotacao").Value) & LocSeparador.Value
                                            Else
                                                locRegistro = locRegistro & Trim(snpWork1("cdLotacao").Value) & LocSeparador.Value
                                            End If
                                        Else
                                            locRegistro = locRegistro & LocSeparador.Value
                                        End If
                                        If IsNullOrEmpty(snpWork1("cdLotacao").Value) = False Then

                                            locRegistro = locRegistro & snpWork1("cdLotacao").Value & LocSeparador.Value

                                        Else

                                            locRegistro = locRegistro & LocSeparador.Value

                                        End If

                                        ' The last field is the value from the column named in
                                        ' dsIdentificacaoCampo, written as the recordset returns
                                        ' it.
                                        locRegistro = locRegistro & snpWork1(Strings.Right(snpWork1("dsIdentificacaoCampo").Value, Len6(snpWork1("dsIdentificacaoCampo").Value) - InStr(snpWork1("dsIdentificacaoCampo").Value, "."))).Value
                                        TiraEnter()

                                        '------------------------------------------------------------
                                        'NO ORIGINAL O CAMPO NRINSCRICAO NO INSERT NAO VAI FORMATADO
                                        '------------------------------------------------------------
                                        glbSQL = " INSERT INTO " & locTabelaWorkManad1 & " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
                                        glbSQL = glbSQL & "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas("K200") & Chr(34) & ","
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locRegistro) & Chr(34) & ","
                                        glbSQL = glbSQL & Format6(LocNrInscricao, "00000000000000", 0, 0) & ","
                                        glbSQL = glbSQL & "0,"
                                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Space(1)) & Chr(34) & ","
                                        glbSQL = glbSQL & "#" & Format6(LocDtDe, "mm/dd/yyyy", 0, 0) & "#"
                                        glbSQL = glbSQL & ")"

                                        If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                                            Exit Function
                                        End If

                                        pnlAviso.Caption = "Aguarde...Gerando Reg. K200 - Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)

                                        DoEvents6()
                                    End If
                                    snpWork1.MoveNext()
                                Loop

                                snpWork1.Close()

                            Next kEmp
                            TrocaEmpresa(glbCdEmpresa)

                        End If

                        locregfun = 0

                        ' K250/K300 payroll lines are generated per employee from the same
                        ' aggregate recordset. It is rewound first because the K050 stage moved it
                        ' to the end.
                        If chkFolha.Value = 1 Then
                            If Not snpFuncionario.EOF Then
                                snpFuncionario.MoveFirst()

                                Do Until snpFuncionario.EOF

                                    TrocaEmpresa(snpFuncionario("cdEmpresa").Value)

                                    ' A cancel request leaves the K250 loop at once. The
                                    ' loccancela check after the period loop then skips the file's
                                    ' closing lines.
                                    If loccancela Then

                                        Exit Do

                                    End If

                                    ' The thirteenth-salary flag is cleared for each employee
                                    ' before the generators below run.
                                    glfTem13 = False

                                    locregfun = locregfun + 1
                                    pnlAviso.Caption = "Aguarde...Gerando reg. K250 - " & locregfun & " de " & snpFuncionario.RecordCount & " Período: " & Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
                                    DoEvents6()

                                    ' The same situation filter as the K050 stage, so both stages
                                    ' consider the same set of workers.
                                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) AndAlso snpFuncionario("inSituacaoFuncional").Value = 1 Then


                                    ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(2) AndAlso snpFuncionario("inSituacaoFuncional").Value = 2 Then


                                    ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(3) AndAlso snpFuncionario("inSituacaoFuncional").Value = 3 Then


                                    ElseIf Not dadosSelecaoFuncionario.inSituacaoFuncional(4) AndAlso snpFuncionario("inSituacaoFuncional").Value = 4 Then

                                    Else
                                        If Format6(CDate6(snpFuncionario("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then
                                            ' The same admission and rescission rules as the K050
                                            ' stage, with the rescission date converted only when
                                            ' dismissed workers are excluded.
                                            If (IsDate6(snpFuncionario("dtRescisao").Value) And dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N") = False OrElse Format6(CDate6(snpFuncionario("dtRescisao").Value), "yyyy/mm/dd", 0, 0) >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then
                                                locDtControle = "0"

                                                If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then

                                                    If locDtControle = "0" Then
                                                        locDtControle = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                                                    Else
                                                        locDtControle = Format6(DateAdd6("m", 1, locDtControle), "dd/mm/yyyy", 0, 0)
                                                        If CDate6(Format6(locDtControle, "yyyy/mm", 0, 0)) > CDate6(Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0)) Then

                                                            GoTo Proximo3
                                                        End If
                                                    End If
                                                End If

                                                LocCdLocalContabil = 0

                                                ' In a window spanning two months, LocDtInicio and
                                                ' LocDtFim both become the window start, and that
                                                ' date also becomes the competence.
                                                If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                                                    LocDtInicio = Format6(locDtControle, "dd/mm/yyyy", 0, 0)
                                                    LocDtFim = Format6(locDtControle, "dd/mm/yyyy", 0, 0)

                                                Else

                                                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                                                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)
                                                End If

                                                ' The competence date is the start of the window
                                                ' computed just above.
                                                LocDtCompetencia = LocDtInicio

                                                LocInTransfer = ""
                                                ' The same transfer rules as the K050 stage decide
                                                ' whether this employee's payroll lines are
                                                ' generated. Any skip jumps to Proximo3.
                                                glbSQL = "SELECT  DtTransferencia, inTransferencia "
                                                glbSQL = glbSQL & " FROM HistoricoLotacao "
                                                glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpFuncionario("cdMatricula").Value
                                                glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpFuncionario("sqContrato").Value
                                                glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                                                glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & snpFuncionario("cdEmpresa").Value
                                                glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                                                glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

                                                If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                                                    Exit Function
                                                End If

                                                Do While Not glbSnapShot.EOF

                                                    If glbSnapShot("inTransferencia").Value = "D" Then
                                                        If (Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= Year(CDate6(LocDtInicio)) AndAlso (Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtInicio)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) > Month(CDate6(LocDtInicio)))) OrElse Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtFim)) Then
                                                            GoTo Proximo3
                                                        End If
                                                        If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) OrElse Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim)) Then

                                                        Else
                                                            GoTo Proximo3

                                                        End If
                                                    ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                                                        If (Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) OrElse (Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value)) AndAlso (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) OrElse Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                                                            GoTo Proximo3
                                                        End If
                                                    End If

                                                    glbSnapShot.MoveNext()
                                                Loop
                                                glbSnapShot.Close()

                                                If loccancela Then
                                                    Exit Do

                                                End If

                                                If Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) <> Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
                                                    x = Month(CDate(locDtControle))
                                                Else
                                                    x = Month(CDate(LocDtCompetencia))
                                                End If

                                                ' Accumulators shared with the K250/K300 generators
                                                ' are cleared before each employee, so amounts from
                                                ' one worker never reach another.
                                                locverbaant = 0
                                                locValor = 0
                                                LocVlDepSF = 0
                                                LocVlDepIR = 0
                                                locTpCalculo = 0
                                                LocDtPagto = ""
                                                LocDtComp = ""
                                                LocRegistro_250 = ""

                                                ' "0" tells the generators that no competence has
                                                ' been handled yet for this employee.
                                                LocDtCompAnt = "0"
                                                ' The generators run in a fixed order: regular
                                                ' payroll, advance, complementary, annual
                                                ' thirteenth, final thirteenth. Each receives the
                                                ' same window.
                                                Call funGeraK250_K300_Folha(LocDtInicio, LocDtFim)

                                                Call funGeraK250_K300_Folha_Adiantamento(LocDtInicio, LocDtFim)

                                                Call funGeraK250_K300_Complementar(LocDtInicio, LocDtFim)

                                                Call funGeraK250_K300_13_Anual(LocDtInicio, LocDtFim)

                                                Call funGeraK250_K300_13_Final(LocDtInicio, LocDtFim)

                                            End If

                                        End If
                                    End If
' Advances to the next employee after processing or after any skip.
Proximo3:
                                    snpFuncionario.MoveNext()

                                Loop

                            End If

                        End If

                        TrocaEmpresa(glbCdEmpresa)


                        ' K250 and K300 for external entities are generated only when both
                        ' autonomous workers and payroll are requested, and always K250 before
                        ' K300.
                        If chkAutonomo.Value = 1 And chkFolha.Value = 1 Then

                            Call geraEntidadeExternaK250()
                            Call geraEntidadeExternaK300()

                        End If


                        DoEvents6()

                        ' A cancelled run jumps straight to closing the file. GeraINSS stays 0 and
                        ' the trailer blocks are not written.
                        If loccancela Then GoTo Proximo6

                        ' Removes this pass's employee work table. Each pass creates new tables
                        ' under timer-based names.
                        subTabWorkFuncionarioDelecao(locTabelaWork)

                        glbSQL = "DROP TABLE " & LocNomeTabela

                        ' The Loop While below compares the fixed LocDtDe and locDtAte. A
                        ' single-month range therefore runs once, while a multi-month range
                        ' repeats until the Exit Do at the top.
                        supCreateRecordset((glbSQL), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    Loop While Format6(LocDtDe, "mm/yyyy", 0, 0) <> Format6(locDtAte, "mm/yyyy", 0, 0)

                    DoEvents6()
                    ' Restarts the K990 count at 1. This single line covers K001, written on the
                    ' first pass, and drops the header lines counted earlier from the K block
                    ' total.
                    LocTotalReg = 1

                    glbItemSelect = ""

                    ' K050 rows are read ordered by cdChave. glbItemSelect holds the last key
                    ' written, so only the first row of each key reaches the file.
                    glbSQL = "Select distinct * from " & locTabelaWorkManad1 & " where cdRegistro = 'K050' order by cdchave"

                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If
                    Do While Not snpWork.EOF

                        ' A new key means a new K050 line. Rows with the same key are not written
                        ' again.
                        If glbItemSelect <> snpWork("cdChave").Value Then
                            glbItemSelect = CStr(snpWork("cdChave").Value)
                            If loccancela Then
                                Exit Do
                            End If
                            ' The stored text is trimmed before writing, so any trailing spaces in
                            ' the stored line are removed.
                            locRegistro = Trim(snpWork("dsConteudo").Value)
                            LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                            LocTotalReg = LocTotalReg + 1
                            locTotK050 = locTotK050 + 1
                            FilePrintLine6(1, locRegistro)

                        End If
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        snpWork.MoveNext()
                    Loop

                    snpWork.Close()
                    'K100
                    glbSQL = "Select distinct dsconteudo from " & locTabelaWorkManad1 & " where cdRegistro = 'K100' order by dsconteudo"

                    ' K100 lines are written distinct and sorted by their text, so lines stored by
                    ' several passes or companies appear once.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    Do While Not snpWork.EOF
                        If loccancela Then
                            Exit Do
                        End If

                        locRegistro = Trim(snpWork("dsConteudo").Value)
                        LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                        LocTotalReg = LocTotalReg + 1
                        locTotK100 = locTotK100 + 1
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        FilePrintLine6(1, locRegistro)

                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()

                    'K150
                    glbSQL = "Select distinct dsconteudo from " & locTabelaWorkManad1 & " where cdRegistro = 'K150' order by dsconteudo"

                    ' K150 follows the same pattern: distinct, sorted by text, counted both in the
                    ' K block total and in its own register total.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    Do While Not snpWork.EOF
                        If loccancela Then
                            Exit Do
                        End If

                        locRegistro = Trim(snpWork("dsConteudo").Value)
                        LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                        LocTotalReg = LocTotalReg + 1

                        locTotK150 = locTotK150 + 1
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        FilePrintLine6(1, locRegistro)

                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()

                    'K200
                    glbSQL = "Select distinct dsconteudo from " & locTabelaWorkManad1 & " where cdRegistro = 'K200' order by dsconteudo"

                    ' K200 lines are written distinct and sorted by text, after every K150 line.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If

                    Do While Not snpWork.EOF
                        If loccancela Then
                            Exit Do
                        End If
                        locRegistro = Trim(snpWork("dsConteudo").Value)
                        LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                        LocTotalReg = LocTotalReg + 1

                        locTotK200 = locTotK200 + 1
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        FilePrintLine6(1, locRegistro)

                        snpWork.MoveNext()
                    Loop

                    snpWork.Close()

                    'K250 em Ordem
                    glbSQL = "Select distinct dsconteudo from " & locTabelaWorkManad1 & " where cdRegistro = 'K250' order by dsconteudo"

                    ' K250 lines come after K200. Sorting by text puts them in the order of their
                    ' leading fields.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If
                    Do While Not snpWork.EOF
                        If loccancela Then
                            Exit Do
                        End If
                        locRegistro = Trim(snpWork("dsConteudo").Value)
                        LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                        LocTotalReg = LocTotalReg + 1

                        locTotK250 = locTotK250 + 1
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        FilePrintLine6(1, locRegistro)

                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()

                    'K300 em ordem

                    glbSQL = "Select distinct dsconteudo from " & locTabelaWorkManad1 & " where cdRegistro = 'K300' order by dsconteudo"

                    ' K300 lines are written last in the K block, again distinct and sorted by
                    ' text.
                    If Not supCreateRecordset((glbSQL), Nothing, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
                        Exit Function
                    End If
                    Do While Not snpWork.EOF
                        If loccancela Then
                            Exit Do
                        End If
                        locRegistro = Trim(snpWork("dsConteudo").Value)
                        LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                        LocTotalReg = LocTotalReg + 1

                        locTotK300 = locTotK300 + 1
                        pnlAviso.Caption = "Aguarde...Gerando Arquivo - Total reg.: " & LocTotLinhasArquivo

                        FilePrintLine6(1, locRegistro)

                        snpWork.MoveNext()
                    Loop

                    snpWork.Close()

                    ' The work tables are dropped only after every K register has been read back,
                    ' since all those reads use locTabelaWorkManad1.
                    glbSQL = "Drop Table " & locTabelaWorkManad1

                    supCreateRecordset((glbSQL), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    glbSQL = "Drop Table " & locTabListaVerbas

                    supCreateRecordset((glbSQL), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    glbSQL = "Drop Table " & locTabTipoFolha

                    supCreateRecordset((glbSQL), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    glbSQL = "Drop Table " & locTabParams

                    supCreateRecordset((glbSQL), 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Execute, glbPlataforma)

                    ' From here on, runtime errors are no longer routed to tratar_erro and reach
                    ' the caller.
                    On Error GoTo 0

                    'TOTAL REGISTRO
                    LocTotLinhasArquivo = LocTotLinhasArquivo + 1
                    ' K990 counts itself. Example: 10 K050, 3 K100 and 5 K150 lines give
                    ' LocTotalReg = 1 + 18 + 1 = 20.
                    locTotK990 = locTotK990 + 1
                    LocTotalReg = LocTotalReg + 1

                    locRegistro = "K990" & LocSeparador.Value
                    locRegistro = locRegistro & LocTotalReg
                    FilePrintLine6(1, locRegistro)

                    If tpEmpresa = "P" Then
                        GeraRegistroL001()
                        GeraRegistroL990()

                    End If

                    LocTotLinhasBloco9 = 0

                    ' Block 9 opens with 9001, followed by one 9900 line per register type, in the
                    ' order of the calls below.
                    GeraRegistro9001()

                    glbSQL = "SELECT  cdIndK050, cdIndK100 ,cdIndK150, cdIndK200, cdIndK250, cdIndK300 "


                    ' The 0100 and 0050 totals come from locTotResponsaveis and
                    ' locTotContabilistas rather than from counters named after the registers.
                    GeraRegistro9900("0000", locTot0000)

                    GeraRegistro9900("0001", locTot0001)

                    GeraRegistro9900("0990", locTot0990)

                    GeraRegistro9900("0100", locTotResponsaveis)

                    GeraRegistro9900("0050", locTotContabilistas)

                    GeraRegistro9900("K001", locTotK001)
                    GeraRegistro9900("K990", locTotK990)

                    'TOTAL K050
                    If snpParametros("cdIndK050").Value = 1 Then
                        ' Each K register total is listed only when its flag in snpParametros
                        ' equals 1. snpParametros must therefore already be open and positioned on
                        ' its row.
                        GeraRegistro9900("K050", locTotK050)
                    End If
                    'TOTAL K100
                    If snpParametros("cdIndK100").Value = 1 Then
                        GeraRegistro9900("K100", locTotK100)
                    End If

                    'TOTAL K150
                    If snpParametros("cdIndK150").Value = 1 Then
                        GeraRegistro9900("K150", locTotK150)
                    End If

                    'TOTAL K200
                    If snpParametros("cdIndK200").Value = 1 Then

                        GeraRegistro9900("K200", locTotK200)
                    End If

                    'TOTAL K250
                    If snpParametros("cdIndK250").Value = 1 Then
                        GeraRegistro9900("K250", locTotK250)
                    End If

                    'TOTAL K300
                    If snpParametros("cdIndK300").Value = 1 Then
                        GeraRegistro9900("K300", locTotK300)
                    End If

                    'TOTAL I001
                    If tpEmpresa <> "P" Then
                        GeraRegistro9900("I001", locTotI001)
                        GeraRegistro9900("I990", locTotI990)
                    End If

                    'TOTAL L001
                    If tpEmpresa = "P" Then
                        ' The L totals are listed only for a company of type "P", matching the L
                        ' block written after K990.
                        GeraRegistro9900("L001", locTotL001)
                        GeraRegistro9900("L990", locTotL990)
                    End If

                    GeraRegistro9900("9001", locTot9001)
                    ' locTot9900 is read before the 9900 lines for 9900, 9990 and 9999 are
                    ' written, so those three are added to it. Each of 9990 and 9999 occurs once.
                    GeraRegistro9900("9900", locTot9900 + 3)
                    GeraRegistro9900("9990", 1)
                    GeraRegistro9900("9999", 1)
                    ' 9990 and 9999 close the file after all the 9900 totals.
                    GeraRegistro9990()
                    GeraRegistro9999()

' Reached both at normal completion and on cancel, so the output file is closed in both cases.
Proximo6:
                    FileClose6(locNroArquivo)

                    ' Only an uncancelled run reports success with -1.
                    If loccancela = False Then
                        GeraINSS = -1
                    End If

                    'GERACAO DO RELATORIO DE CONSISTENCIAS
                    locEmiteRel = True
                    ' Restores the full range that the period loop replaced with each pass's
                    ' window, so the consistency report flagged by locEmiteRel and any later use
                    ' see the user's selection.
                    dadosSelecaoFuncionario.dtDe = LocDtDe
                    dadosSelecaoFuncionario.dtAte = locDtAte
                End If

            End If

        End If

' The error target simply ends the method, leaving the return value at whatever it held.
tratar_erro:

    End Function

#End Region

End Class
#End Region
