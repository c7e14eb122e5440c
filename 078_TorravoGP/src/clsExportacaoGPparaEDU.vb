' Exports employees and their contracts from the payroll tables into the GPEDU* staging tables, in
' four modes: a full initial load, new admissions, changes and terminations. Each public Gera*
' method first sets glcTpExportacao and opens a transaction. It then fills glcBuscaDados through a
' Busca* query and BuscaEndereco, and writes people and contracts, plus recurring pay items for
' the initial load and admissions. Finally it moves the matching cut-off date in GPEDUPARAMETROS
' and commits, or rolls back on any failed step or runtime error. The shared writers read
' glcTpExportacao to stamp history rows and to choose which parameter date to advance. The
' incremental modes filter on cut-off dates that only BuscaParametros fills, so it has to run
' before them.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.clsContainer
Imports GP.Comum.modComum
Imports VBLibrary
Imports VBLibrary.modVBLibrary
''' <summary>
''' An instance keeps state between calls: the cut-off dates and empty-table flag loaded by
''' BuscaParametros, and the mode of the latest Gera* call. One instance therefore serves a whole
''' export session.
''' </summary>
Friend Class clsExportacaoGPparaEDU
    Implements IDisposable

    Private glcBuscaDados As clsContainer = New clsContainer
    ''' <summary>
    ''' Recurring pay items for the exported contracts, filled by BuscaEscalaFuncionario and read by
    ''' GravaEscalaFuncionario.
    ''' </summary>
    Private glcEscalaFuncionario As clsContainer = New clsContainer
    ''' <summary>
    ''' Used only inside BuscaParametros, which closes it once the dates are copied out.
    ''' </summary>
    Private snpParametros As DAORecordset
    ''' <summary>
    ''' Label passed to every supLogAtualizacao call, so each logged insert, update or delete is
    ''' attributed to the screen that set NmMenu.
    ''' </summary>
    Private glcNmMenu As String = ""
    ''' <summary>
    ''' Mode of the current run: 0 initial load, 1 admissions, 2 changes, 3 terminations. Each Gera*
    ''' method sets it before any query. It starts at -1 until the first Gera* call.
    ''' </summary>
    Private glcTpExportacao As Short = -1

    ''' <summary>
    ''' Cut-off dates from GPEDUPARAMETROS, held as mm/dd/yyyy text so the loaders can place them
    ''' directly between # delimiters in Jet SQL date literals. Only BuscaParametros assigns them,
    ''' and only when the parameters table has a row.
    ''' </summary>
    Private locDtInclusoes As String = ""
    Private locDtAlteracoes As String = ""
    Private locDtCargaInicial As String = ""
    Private locDtDesligamentos As String = ""
    ''' <summary>
    ''' True when GPEDUPARAMETROS had no row at the last BuscaParametros call. GravaParametros then
    ''' inserts the row during an initial load instead of updating it. The flag is not refreshed
    ''' after that insert, so it reflects the table as of the last BuscaParametros call.
    ''' </summary>
    Private locTabParamVazia As Boolean

    ''' <summary>
    ''' Write-only; its only effect is the label used in the update log.
    ''' </summary>
    Public WriteOnly Property NmMenu() As String
        Set(ByVal parNmMenu As String)
            glcNmMenu = parNmMenu
        End Set
    End Property

    ''' <summary>
    ''' Reports whether GPEDUCARGOS has at least one row. Every export query joins that table, so
    ''' with it empty no contract could be selected. Returns False both for an empty table and when
    ''' the query cannot be run.
    ''' </summary>
    Public Function VerificaCargos() As Boolean

        Dim lcoSQL As String

        ' TOP 1 is enough here, because only the existence of a row matters.
        lcoSQL = "SELECT TOP 1 * FROM GPEDUCARGOS"

        VerificaCargos = False

        ' The result lands in the shared glbSnapShot, which is closed on both branches before
        ' returning.
        If supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

            Else
                VerificaCargos = True
                glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Same existence check for GPEDUVERBAS, the list BuscaEscalaFuncionario filters pay items
    ''' against.
    ''' </summary>
    Public Function VerificaVerbas() As Boolean

        Dim lcoSQL As String

        lcoSQL = "SELECT TOP 1 * FROM GPEDUVERBAS"

        VerificaVerbas = False

        If supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma) Then
            If glbSnapShot.EOF Then
                glbSnapShot.Close()

            Else
                VerificaVerbas = True
                glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' True when no GPEDUPARAMETROS row has both IN_CARGA_INICIAL_GP and IN_CARGA_INICIAL_SA at -1,
    ''' and False as soon as one such row exists. If the query cannot run, the function is never
    ''' assigned and returns the Boolean default, False.
    ''' </summary>
    Public Function ControleCheck() As Boolean

        Dim lcoSQL As String

        lcoSQL = "SELECT * FROM GPEDUPARAMETROS "
        lcoSQL = lcoSQL & "WHERE IN_CARGA_INICIAL_GP = -1 AND IN_CARGA_INICIAL_SA = -1"

        If supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma) Then
            If glbSnapShot.EOF Then
                ControleCheck = True
            Else
                ControleCheck = False
            End If
        End If

    End Function

    ''' <summary>
    ''' Returns 0 after exporting at least one contract. Returns 1 when the selection is empty: the
    ''' transaction is still committed, but nothing has been deleted or written. Returns 2 after a
    ''' rollback. On Error also sends any runtime error to L2.
    ''' </summary>
    Public Function GeraCargaInicial() As Short

        On Error GoTo L2

        GeraCargaInicial = 0

        ' Set before any query, so BuscaEscalaFuncionario, GravaHistoricoFuncionario and
        ' GravaParametros all see mode 0.
        glcTpExportacao = 0

        ' The deletes, inserts and the parameter row form one transaction, so a failure at any
        ' step leaves the staging tables as they were before the call.
        supBeginTrans()

        If BuscaPessoaContratoCargaInicial Then
            ' Rewind needed because BuscaEndereco leaves the cursor at EOF after its pass over the
            ' rows.
            glcBuscaDados.MoveFirst()

            If Not glcBuscaDados.EOF Then

                ' The four staging tables are emptied only once there is something to load, so an
                ' empty selection never wipes the previous export. The 0 assigned before each jump
                ' is replaced by 2 at L2.
                If Not Exclui("GPEDUPESSOA") Then
                    GeraCargaInicial = 0
                    GoTo L2
                End If

                If Not Exclui("GPEDUFUNCIONARIO") Then
                    GeraCargaInicial = 0
                    GoTo L2
                End If

                If Not Exclui("GPEDUHISTORICOFUNCIONARIO") Then
                    GeraCargaInicial = 0
                    GoTo L2
                End If

                If Not Exclui("GPEDUFUNCIONARIOESCALA") Then
                    GeraCargaInicial = 0
                    GoTo L2
                End If

                ' Order matters: BuscaEscalaFuncionario reads GPEDUFUNCIONARIO, so it sees the
                ' contracts only after GravaFuncionario has inserted them within this transaction.
                If GravaPessoa() Then
                    If GravaFuncionario() Then
                        If BuscaEscalaFuncionario() Then
                            If GravaEscalaFuncionario() Then
                            Else
                                ' The pay-item container is emptied on both outcomes, so its rows
                                ' are not carried into a later run.
                                glcEscalaFuncionario.DeleteAll()
                                GoTo L2
                            End If
                            glcEscalaFuncionario.DeleteAll()
                            ' Only the parameter row remains; if it cannot be written, the whole
                            ' load is rolled back.
                            If Not GravaParametros() Then
                                GoTo L2
                            End If
                        Else
                            GoTo L2
                        End If
                    Else
                        GoTo L2
                    End If
                Else
                    GoTo L2
                End If
            Else
                ' Empty selection: skips every delete and write, so the staging tables and
                ' GPEDUPARAMETROS stay untouched.
                GeraCargaInicial = 1
            End If

            ' Reached both after a full export and after an empty selection.
            supCommitTrans()
            glcBuscaDados.DeleteAll()
            Exit Function
        Else
            GoTo L2
        End If

' Common exit for failed steps, failed queries and runtime errors. The container is emptied here
' too, so a retry starts from a fresh load.
L2:
        supRollback()
        glcBuscaDados.DeleteAll()

        GeraCargaInicial = 2

    End Function

    ''' <summary>
    ''' Exports only contracts admitted since the admissions cut-off, appending to the staging
    ''' tables without deleting anything. Return codes are the same as GeraCargaInicial: 0 exported,
    ''' 1 nothing selected, 2 rolled back. The selection depends on locDtInclusoes from
    ''' BuscaParametros.
    ''' </summary>
    Public Function GeraInclusao() As Short

        On Error GoTo L2

        GeraInclusao = 0

        ' Mode 1 does two things: BuscaEscalaFuncionario keeps only pay items of contracts with an
        ' admissions history row since the cut-off, and GravaParametros advances only
        ' DT_NOVAS_ADMISSOES_GP.
        glcTpExportacao = 1

        supBeginTrans()

        If BuscaPessoaContratoInclusao() Then
            glcBuscaDados.MoveFirst()
            If Not glcBuscaDados.EOF Then
                ' Same write order as the initial load: people, then contracts with their history
                ' rows, then the pay items that join back to those contracts.
                If GravaPessoa() Then
                    If GravaFuncionario() Then
                        If BuscaEscalaFuncionario() Then
                            If GravaEscalaFuncionario() Then
                            Else
                                GoTo L2
                            End If
                            If Not GravaParametros() Then
                                GoTo L2
                            End If
                        Else
                            GoTo L2
                        End If
                    Else
                        GoTo L2
                    End If
                Else
                    GoTo L2
                End If
            Else
                ' Nothing new to send; the cut-off date is not advanced, because GravaParametros
                ' is never reached on this branch.
                GeraInclusao = 1
            End If

            supCommitTrans()
            glcBuscaDados.DeleteAll()
            Exit Function
        Else
            GoTo L2
        End If

L2:
        supRollback()
        glcBuscaDados.DeleteAll()

        GeraInclusao = 2

    End Function

    ''' <summary>
    ''' Re-sends people and contracts flagged as changed. Existing GPEDUPESSOA and GPEDUFUNCIONARIO
    ''' rows are updated in place rather than inserted, and no pay items are exported. Return codes
    ''' match the other Gera* methods.
    ''' </summary>
    Public Function GeraAlteracao() As Short

        On Error GoTo L2

        GeraAlteracao = 0

        ' AtualizaFuncionario writes mode 2 into each new history row. The changes loader uses
        ' those rows to skip contracts already sent on the same day.
        glcTpExportacao = 2

        supBeginTrans()

        If BuscaPessoaContratoAlteracao() Then
            glcBuscaDados.MoveFirst()
            If Not glcBuscaDados.EOF Then
                ' AtualizaPessoa and AtualizaFuncionario each rewind glcBuscaDados and walk it
                ' fully, one after the other.
                If AtualizaPessoa() Then
                    If AtualizaFuncionario() Then
                        If Not GravaParametros() Then
                            GoTo L2
                        End If
                    Else
                        GoTo L2
                    End If
                Else
                    GoTo L2
                End If
            Else
                ' No flagged contracts; DT_ALTERACOES_GP keeps its previous value.
                GeraAlteracao = 1
            End If

            supCommitTrans()
            glcBuscaDados.DeleteAll()
            Exit Function
        Else
            GoTo L2
        End If

L2:
        supRollback()
        glcBuscaDados.DeleteAll()

        GeraAlteracao = 2

    End Function

    ''' <summary>
    ''' Sends contracts rescinded since the terminations cut-off. It uses the same update path as
    ''' GeraAlteracao, so the rescission date reaches GPEDUFUNCIONARIO.DT_RESCISAO through
    ''' AtualizaFuncionario.
    ''' </summary>
    Public Function GeraDesligamento() As Short

        On Error GoTo L2

        GeraDesligamento = 0

        ' Mode 3 stamps the history rows. Through the loader's NOT EXISTS filter, those rows keep
        ' a contract from being sent as terminated a second time.
        glcTpExportacao = 3

        supBeginTrans()

        If BuscaPessoaContratoDesligamento() Then
            glcBuscaDados.MoveFirst()
            If Not glcBuscaDados.EOF Then
                If AtualizaPessoa() Then
                    If AtualizaFuncionario() Then
                        If Not GravaParametros() Then
                            GoTo L2
                        End If
                    Else
                        GoTo L2
                    End If
                Else
                    GoTo L2
                End If
            Else
                ' No new rescissions since the cut-off; DT_DESLIGAMENTOS_GP keeps its previous
                ' value.
                GeraDesligamento = 1
            End If

            supCommitTrans()
            glcBuscaDados.DeleteAll()
            Exit Function
        Else
            GoTo L2
        End If

L2:
        supRollback()
        glcBuscaDados.DeleteAll()

        GeraDesligamento = 2

    End Function

    ''' <summary>
    ''' Selects every contract with inSituacaoFuncional 1 in the main organogram that is not
    ''' rescinded on or before glbDtRef, giving one row per person-contract. The first branch takes
    ''' contracts with no MOVIMENTOFUNCAO rows at all and exports FUNCIONARIO.cdCargo. The second
    ''' takes contracts whose function movement overlaps the reference month and exports that
    ''' movement's CdFuncao. Either way the exported code must be listed in GPEDUCARGOS.
    ''' </summary>
    Private Function BuscaPessoaContratoCargaInicial() As Boolean

        BuscaPessoaContratoCargaInicial = True

        Dim lcoSQL As String

        lcoSQL = " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, FUNCIONARIO.cdCargo, "
        lcoSQL = lcoSQL & " LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        ' Placeholder address columns, so the container has fields for BuscaEndereco to overwrite.
        ' A person whose address lookup finds no row keeps these values, which is why every writer
        ' can read the four columns.
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, LOTACAO, FUNCIONARIO "
        lcoSQL = lcoSQL & " INNER JOIN GPEDUCARGOS "
        lcoSQL = lcoSQL & " ON (GPEDUCARGOS.CD_CARGO = FUNCIONARIO.cdCargo) "
        lcoSQL = lcoSQL & " WHERE FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        ' Dates are written mm/dd/yyyy between # because Jet reads date literals month first. A
        ' NULL rescission date also passes, through the IS NULL test.
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM MOVIMENTOFUNCAO "
        lcoSQL = lcoSQL & " WHERE MOVIMENTOFUNCAO.cdMatricula = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.SqContrato = FUNCIONARIO.SqContrato) "

        ' The two branches cannot overlap: the first requires the contract to have no
        ' MOVIMENTOFUNCAO row, and the second requires one.
        lcoSQL = lcoSQL & " UNION "

        lcoSQL = lcoSQL & " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, MOVIMENTOFUNCAO.CdFuncao as cdCargo, LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        ' Old-style comma joins; every link between these six tables is stated in the WHERE clause
        ' that follows.
        lcoSQL = lcoSQL & " FROM PESSOA, FUNCIONARIO, LOTACAO, SITUACAOCONTRATO, MOVIMENTOFUNCAO, GPEDUCARGOS "
        lcoSQL = lcoSQL & " WHERE FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
        ' End of the reference month: one month after glbDtRef, minus one day. With glbDtRef on
        ' the first of a 30-day month this gives the 30th, so a movement counts if it starts by
        ' month end and ends on or after glbDtRef.
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtfim >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND GPEDUCARGOS.CD_CARGO = MOVIMENTOFUNCAO.CdFuncao "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.CdMatricula = MOVIMENTOFUNCAO.CdMatricula "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato "
        ' Movements whose situation has inSubstitui other than 0 are left out, so those functions
        ' never become the exported job code.
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.inSubstitui = 0 "
        ' ORDER BY applies to the whole UNION. Sorting by name keeps a person's contracts next to
        ' each other for GravaPessoa's duplicate check, unless another person has exactly the same
        ' name.
        lcoSQL = lcoSQL & " ORDER BY PESSOA.nmPessoa "

        ' Address lookup runs only when rows came back. A failure in either the load or
        ' BuscaEndereco returns False, and the calling Gera* method rolls back.
        If Not glcBuscaDados.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False) Then
            BuscaPessoaContratoCargaInicial = False
            Exit Function
        Else
            If Not glcBuscaDados.EOF Then
                If Not BuscaEndereco Then
                    BuscaPessoaContratoCargaInicial = False
                    Exit Function
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Same two-branch selection as the initial load, narrowed to contracts whose DtInclusao is on
    ''' or after locDtInclusoes. A contract that already has a GPEDUHISTORICOFUNCIONARIO row of any
    ''' type is excluded, so a contract exported by any earlier mode is never offered as new.
    ''' </summary>
    Private Function BuscaPessoaContratoInclusao() As Boolean

        BuscaPessoaContratoInclusao = True

        Dim lcoSQL As String

        lcoSQL = " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, FUNCIONARIO.cdCargo, "
        lcoSQL = lcoSQL & " LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, LOTACAO, FUNCIONARIO  "
        lcoSQL = lcoSQL & " INNER JOIN GPEDUCARGOS "
        lcoSQL = lcoSQL & " ON (GPEDUCARGOS.CD_CARGO = FUNCIONARIO.cdCargo) "
        lcoSQL = lcoSQL & " WHERE (FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        ' locDtInclusoes is already mm/dd/yyyy text, so it goes between the # delimiters
        ' unchanged.
        lcoSQL = lcoSQL & " AND FUNCIONARIO.DtInclusao >= #" & locDtInclusoes & "#"
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM MOVIMENTOFUNCAO "
        lcoSQL = lcoSQL & " WHERE MOVIMENTOFUNCAO.cdMatricula = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.SqContrato = FUNCIONARIO.SqContrato) "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.SqContrato) "

        lcoSQL = lcoSQL & " UNION "

        lcoSQL = lcoSQL & " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, MOVIMENTOFUNCAO.CdFuncao as cdCargo, LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, FUNCIONARIO, LOTACAO, SITUACAOCONTRATO, MOVIMENTOFUNCAO, GPEDUCARGOS "
        lcoSQL = lcoSQL & " WHERE (FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        ' Both branches repeat the admission cut-off and the history exclusion, so neither can
        ' bring back an already exported contract.
        lcoSQL = lcoSQL & " AND FUNCIONARIO.DtInclusao >= #" & locDtInclusoes & "#"
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtfim >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND GPEDUCARGOS.CD_CARGO = MOVIMENTOFUNCAO.CdFuncao "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.CdMatricula = MOVIMENTOFUNCAO.CdMatricula "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.inSubstitui = 0 "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.SqContrato) "
        lcoSQL = lcoSQL & " ORDER BY PESSOA.nmPessoa "

        If Not glcBuscaDados.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False) Then
            BuscaPessoaContratoInclusao = False
            Exit Function
        Else
            If Not glcBuscaDados.EOF Then
                If Not BuscaEndereco Then
                    BuscaPessoaContratoInclusao = False
                    Exit Function
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Picks contracts with a change movement (TP_MOVIMENTO 2) in GPEDUFUNCIONARIOEXPORTACAO dated
    ''' on or after locDtAlteracoes. A contract that already has a type 2 history row dated today is
    ''' skipped, so running the changes export twice on one day sends each contract once. DISTINCT
    ''' collapses the repeated rows produced when a contract has several change movements.
    ''' </summary>
    Private Function BuscaPessoaContratoAlteracao() As Boolean

        BuscaPessoaContratoAlteracao = True

        Dim lcoSQL As String

        lcoSQL = " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, FUNCIONARIO.cdCargo, "
        lcoSQL = lcoSQL & " LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, LOTACAO, GPEDUFUNCIONARIOEXPORTACAO, FUNCIONARIO "
        lcoSQL = lcoSQL & " INNER JOIN GPEDUCARGOS " 'Obriga o contrato a ter o cargo vinculado ao EDU
        lcoSQL = lcoSQL & " ON (GPEDUCARGOS.CD_CARGO = FUNCIONARIO.cdCargo) "
        lcoSQL = lcoSQL & " WHERE (FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"

        'Campos da alteração de dados do funcionário
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.CD_MATRICULA = FUNCIONARIO.CdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.SQ_CONTRATO = FUNCIONARIO.SqContrato "
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.TP_MOVIMENTO = 2 "
        ' locDtAlteracoes is pasted as mm/dd/yyyy text, as BuscaParametros formatted it.
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.DT_MOVIMENTO >= #" & locDtAlteracoes & "#"

        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM MOVIMENTOFUNCAO "
        lcoSQL = lcoSQL & " WHERE MOVIMENTOFUNCAO.cdMatricula = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.SqContrato = FUNCIONARIO.SqContrato) "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.sqContrato "
        ' Compared with Today rather than glbDtRef, because GravaHistoricoFuncionario stamps
        ' DT_HISTORICO with the current date.
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.DT_HISTORICO = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.TP_EXPORTACAO = 2) "

        lcoSQL = lcoSQL & " UNION "

        lcoSQL = lcoSQL & " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        ' This branch exports FUNCIONARIO.cdCargo even though it joins MOVIMENTOFUNCAO. Its
        ' GPEDUCARGOS check still runs against the movement's CdFuncao.
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, FUNCIONARIO.cdCargo, "
        lcoSQL = lcoSQL & " LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, FUNCIONARIO, LOTACAO, SITUACAOCONTRATO, MOVIMENTOFUNCAO, GPEDUCARGOS, GPEDUFUNCIONARIOEXPORTACAO "
        lcoSQL = lcoSQL & " WHERE (FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        lcoSQL = lcoSQL & " AND (FUNCIONARIO.dtRescisao IS NULL "
        lcoSQL = lcoSQL & " OR FUNCIONARIO.dtRescisao > #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"

        'Campos da alteração de dados do funcionário
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.CD_MATRICULA = FUNCIONARIO.CdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.SQ_CONTRATO = FUNCIONARIO.SqContrato "
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.TP_MOVIMENTO = 2 "
        lcoSQL = lcoSQL & " AND GPEDUFUNCIONARIOEXPORTACAO.DT_MOVIMENTO >= #" & locDtAlteracoes & "#"

        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtfim >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND GPEDUCARGOS.CD_CARGO = MOVIMENTOFUNCAO.CdFuncao "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.CdMatricula = MOVIMENTOFUNCAO.CdMatricula "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.inSubstitui = 0 "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.SqContrato "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.DT_HISTORICO = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#"
        ' This exclusion only covers history written today, so a contract changed again on a later
        ' day is picked up again.
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.TP_EXPORTACAO = 2) "
        lcoSQL = lcoSQL & " ORDER BY PESSOA.nmPessoa "

        If Not glcBuscaDados.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False) Then
            BuscaPessoaContratoAlteracao = False
            Exit Function
        Else
            If Not glcBuscaDados.EOF Then
                If Not BuscaEndereco Then
                    BuscaPessoaContratoAlteracao = False
                    Exit Function
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Picks contracts whose DtRescisao is on or after locDtDesligamentos and that have no
    ''' termination history row (type 3) yet. Unlike the other loaders, the rescission date is not
    ''' compared with glbDtRef.
    ''' </summary>
    Private Function BuscaPessoaContratoDesligamento() As Boolean

        BuscaPessoaContratoDesligamento = True

        Dim lcoSQL As String

        lcoSQL = " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, FUNCIONARIO.cdCargo, "
        lcoSQL = lcoSQL & " LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, LOTACAO, FUNCIONARIO  "
        lcoSQL = lcoSQL & " INNER JOIN GPEDUCARGOS "
        lcoSQL = lcoSQL & " ON (GPEDUCARGOS.CD_CARGO = FUNCIONARIO.cdCargo) "
        lcoSQL = lcoSQL & " WHERE FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal"
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        ' A NULL DtRescisao never satisfies >=, so only rescinded contracts pass this test.
        lcoSQL = lcoSQL & " AND FUNCIONARIO.DtRescisao >= #" & locDtDesligamentos & "#"
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM MOVIMENTOFUNCAO "
        lcoSQL = lcoSQL & " WHERE MOVIMENTOFUNCAO.cdMatricula = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.SqContrato = FUNCIONARIO.SqContrato) "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.SqContrato "
        ' Any earlier termination history row blocks the contract, whatever its date.
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.TP_EXPORTACAO = 3) "

        lcoSQL = lcoSQL & " UNION "

        lcoSQL = lcoSQL & " SELECT DISTINCT PESSOA.cdPessoa, PESSOA.nrCpf, PESSOA.nrIdentidade, PESSOA.dtExpedicaoIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmOrgaoIdentidade, PESSOA.sgEstadoIdentidade, PESSOA.cdPaisIdentidade, "
        lcoSQL = lcoSQL & " PESSOA.nmPessoa, PESSOA.dtNascimento, PESSOA.cdPaisNascimento, PESSOA.sgEstadoNascimento, "
        lcoSQL = lcoSQL & " PESSOA.cdCidadeNascimento, PESSOA.tpSexo, PESSOA.cdPais, PESSOA.cdUf, PESSOA.cdMunicipio, "
        lcoSQL = lcoSQL & " PESSOA.cdLogradouro, PESSOA.nrSegmento, PESSOA.nrEndereco, PESSOA.dsComplLogradouro, "
        lcoSQL = lcoSQL & " PESSOA.nrFone, PESSOA.nrDDD, PESSOA.nrCelular, PESSOA.emailPessoal, PESSOA.email, "
        lcoSQL = lcoSQL & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, FUNCIONARIO.dtAdmissao, "
        lcoSQL = lcoSQL & " FUNCIONARIO.dtRescisao, MOVIMENTOFUNCAO.CdFuncao as cdCargo, LOTACAO.cdLotacao, LOTACAO.nmLotacao, "
        lcoSQL = lcoSQL & " '' as nmBairro, '' as dsEndereco , '0' as cdBairro, '0' as cdCep "
        lcoSQL = lcoSQL & " FROM PESSOA, FUNCIONARIO, LOTACAO, SITUACAOCONTRATO, MOVIMENTOFUNCAO, GPEDUCARGOS "
        lcoSQL = lcoSQL & " WHERE FUNCIONARIO.cdPessoa = PESSOA.cdPessoa "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.inSituacaoFuncional = 1 "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.cdLocal = LOTACAO.cdLocal "
        lcoSQL = lcoSQL & " AND LOTACAO.cdOrganograma = " & glbcdOrganogramaPrincipal
        lcoSQL = lcoSQL & " AND FUNCIONARIO.DtRescisao >= #" & locDtDesligamentos & "#"
        ' The second branch still needs a function movement overlapping the reference month, as in
        ' the other loaders.
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND MOVIMENTOFUNCAO.dtfim >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND GPEDUCARGOS.CD_CARGO = MOVIMENTOFUNCAO.CdFuncao "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.CdMatricula = MOVIMENTOFUNCAO.CdMatricula "
        lcoSQL = lcoSQL & " AND FUNCIONARIO.SqContrato = MOVIMENTOFUNCAO.SqContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.cdSituacaoContrato = MOVIMENTOFUNCAO.cdSituacaoContrato "
        lcoSQL = lcoSQL & " AND SITUACAOCONTRATO.inSubstitui = 0 "
        lcoSQL = lcoSQL & " AND NOT EXISTS (SELECT * FROM GPEDUHISTORICOFUNCIONARIO "
        lcoSQL = lcoSQL & " WHERE GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = FUNCIONARIO.cdMatricula "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = FUNCIONARIO.SqContrato "
        lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.TP_EXPORTACAO = 3) "
        lcoSQL = lcoSQL & " ORDER BY PESSOA.nmPessoa "

        If Not glcBuscaDados.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False) Then
            BuscaPessoaContratoDesligamento = False
            Exit Function
        Else
            If Not glcBuscaDados.EOF Then
                If Not BuscaEndereco Then
                    BuscaPessoaContratoDesligamento = False
                    Exit Function
                End If
            End If
        End If

    End Function

    ''' <summary>
    ''' Fills dsEndereco, cdBairro, cdCep and nmBairro for each row of glcBuscaDados in place, using
    ''' two queries per row. If the person has an ENDERECOPESSOA row, the address comes from there.
    ''' Otherwise it comes from the street segment (POSICAOLOGRADOURO) given by the person's
    ''' country, state, municipality, street and segment codes. A query that cannot run returns
    ''' False at once; a lookup that finds no row leaves the placeholders.
    ''' </summary>
    Private Function BuscaEndereco() As Boolean

        Dim lcoSQL As String
        Dim snpEndereco As DAORecordset
        Dim snpEnderecoAux As DAORecordset

        lcoSQL = ""

        BuscaEndereco = True

        If Not glcBuscaDados.EOF Then

            glcBuscaDados.MoveFirst()

            Do While Not glcBuscaDados.EOF

                ' cdPessoa is concatenated as a bare value, so the comparison is numeric or text
                ' depending on the column type in ENDERECOPESSOA.
                lcoSQL = "SELECT * FROM ENDERECOPESSOA WHERE cdPessoa = " & glcBuscaDados.Fields("cdPessoa").AsString
                If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpEndereco) Then
                    BuscaEndereco = False
                    Exit Function
                Else
                    If Not snpEndereco.EOF Then
                        ' lcoSQL is reused here as a flag. S means the person has no street code
                        ' and ENDERECOPESSOA carries a positive cdBairro, so the neighbourhood
                        ' name can be joined from BAIRRO. A null, zero or negative cdBairro, or
                        ' any street code, gives N. Example: cdLogradouro 0 with cdBairro 12 gives
                        ' S; cdLogradouro 5 gives N whatever cdBairro holds.
                        If glcBuscaDados.Fields("cdLogradouro").AsInteger = 0 Then
                            If IsNull(snpEndereco.Item("cdBairro").Value) Then
                                lcoSQL = "N"
                            Else
                                If Val(snpEndereco.Item("cdBairro").Value) > 0 Then
                                    lcoSQL = "S"
                                Else
                                    lcoSQL = "N"
                                End If
                            End If
                        Else
                            lcoSQL = "N"
                        End If

                        ' Closed before lcoSQL is overwritten with the next query.
                        snpEndereco.Close()

                        If lcoSQL = "N" Then

                            ' N path: there is no BAIRRO join, so nmBairro keeps its loaded value.
                            ' The joins on PAIS, UNIDADEFEDERACAO and MUNICIPIO only require the
                            ' person's codes to exist in those tables; no row means the
                            ' placeholders stay.
                            lcoSQL = "SELECT PAIS.*, ENDERECOPESSOA.cdBairro, ENDERECOPESSOA.cdCep, ENDERECOPESSOA.dsEndereco "
                            lcoSQL = lcoSQL & " FROM PESSOA, ENDERECOPESSOA, PAIS, UNIDADEFEDERACAO, MUNICIPIO "
                            lcoSQL = lcoSQL & " WHERE PESSOA.cdPessoa = " & glcBuscaDados.Fields("cdPessoa").AsString
                            lcoSQL = lcoSQL & " AND PESSOA.cdPessoa = ENDERECOPESSOA.cdPessoa"
                            lcoSQL = lcoSQL & " AND PESSOA.cdPais = PAIS.cdPais"
                            lcoSQL = lcoSQL & " AND (UNIDADEFEDERACAO.cdUF = PESSOA.cdUF"
                            lcoSQL = lcoSQL & " AND  UNIDADEFEDERACAO.cdPais = PESSOA.cdPais)"
                            lcoSQL = lcoSQL & " AND (MUNICIPIO.cdMunicipio = PESSOA.cdMunicipio"
                            lcoSQL = lcoSQL & " AND  MUNICIPIO.cdUF = PESSOA.cdUF"
                            lcoSQL = lcoSQL & " AND  MUNICIPIO.cdPais = PESSOA.cdPais)"

                            If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpEnderecoAux) Then
                                BuscaEndereco = False
                                Exit Function
                            Else
                                If Not snpEnderecoAux.EOF Then
                                    ' Values are copied from ENDERECOPESSOA, not from the person's
                                    ' street code.
                                    glcBuscaDados.Fields("dsEndereco").AsString = snpEnderecoAux.Item("dsEndereco").Value
                                    glcBuscaDados.Fields("cdBairro").AsInteger = snpEnderecoAux.Item("cdBairro").Value
                                    glcBuscaDados.Fields("cdCep").AsInteger = snpEnderecoAux.Item("cdCep").Value
                                End If
                                snpEnderecoAux.Close()
                            End If
                        Else

                            ' S path adds BAIRRO, matched on the person's country, state and
                            ' municipality plus the cdBairro stored in ENDERECOPESSOA, to fetch
                            ' nmBairro as well.
                            lcoSQL = "SELECT PAIS.*, ENDERECOPESSOA.cdBairro, ENDERECOPESSOA.CdCep, ENDERECOPESSOA.dsEndereco, BAIRRO.nmBairro "
                            lcoSQL = lcoSQL & " FROM PESSOA, ENDERECOPESSOA, UNIDADEFEDERACAO, MUNICIPIO, BAIRRO, PAIS "
                            lcoSQL = lcoSQL & " WHERE PESSOA.cdPessoa = " & glcBuscaDados.Fields("cdPessoa").AsString
                            lcoSQL = lcoSQL & " AND PESSOA.cdPessoa = ENDERECOPESSOA.cdPessoa"
                            lcoSQL = lcoSQL & " AND PESSOA.cdPais = PAIS.cdPais"
                            lcoSQL = lcoSQL & " AND (UNIDADEFEDERACAO.cdUF = PESSOA.cdUF"
                            lcoSQL = lcoSQL & " AND  UNIDADEFEDERACAO.cdPais = PESSOA.cdPais)"
                            lcoSQL = lcoSQL & " AND (MUNICIPIO.cdMunicipio = PESSOA.cdMunicipio"
                            lcoSQL = lcoSQL & " AND  MUNICIPIO.cdUF = PESSOA.cdUF"
                            lcoSQL = lcoSQL & " AND  MUNICIPIO.cdPais = PESSOA.cdPais)"
                            lcoSQL = lcoSQL & " AND (BAIRRO.cdPais = PESSOA.cdPais"
                            lcoSQL = lcoSQL & " AND  BAIRRO.cdUF = PESSOA.cdUF"
                            lcoSQL = lcoSQL & " AND  BAIRRO.cdMunicipio = PESSOA.cdMunicipio"
                            lcoSQL = lcoSQL & " AND  BAIRRO.cdBairro = ENDERECOPESSOA.cdBairro)"

                            If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpEnderecoAux) Then
                                BuscaEndereco = False
                                Exit Function
                            Else
                                If Not snpEnderecoAux.EOF Then
                                    glcBuscaDados.Fields("dsEndereco").AsString = snpEnderecoAux.Item("dsEndereco").Value
                                    glcBuscaDados.Fields("cdBairro").AsInteger = snpEnderecoAux.Item("cdBairro").Value
                                    glcBuscaDados.Fields("cdCep").AsInteger = snpEnderecoAux.Item("cdCep").Value
                                    glcBuscaDados.Fields("nmBairro").AsString = snpEnderecoAux.Item("NmBairro").Value
                                End If
                                snpEnderecoAux.Close()
                            End If
                        End If

                    Else
                        ' No ENDERECOPESSOA row: the matching segment supplies dsSegmento as the
                        ' address text, together with its CEP, neighbourhood code and name.
                        lcoSQL = "SELECT PAIS.*, TIPOLOGRADOURO.*,"
                        lcoSQL = lcoSQL & " POSICAOLOGRADOURO.dsSegmento, POSICAOLOGRADOURO.cdCEP,"
                        lcoSQL = lcoSQL & " BAIRRO.cdBairro, BAIRRO.nmBairro "
                        lcoSQL = lcoSQL & " FROM PAIS, UNIDADEFEDERACAO, MUNICIPIO, LOGRADOURO, POSICAOLOGRADOURO, TIPOLOGRADOURO, BAIRRO"
                        ' The five keys come from the loaded person row. A person with street code
                        ' 0 and no ENDERECOPESSOA row normally matches no segment and keeps the
                        ' placeholders.
                        lcoSQL = lcoSQL & " WHERE POSICAOLOGRADOURO.cdPais = " & glcBuscaDados.Fields("cdPais").AsInteger
                        lcoSQL = lcoSQL & " AND   POSICAOLOGRADOURO.cdUF = " & glcBuscaDados.Fields("cdUF").AsInteger
                        lcoSQL = lcoSQL & " AND   POSICAOLOGRADOURO.cdMunicipio = " & glcBuscaDados.Fields("CdMunicipio").AsInteger
                        lcoSQL = lcoSQL & " AND   POSICAOLOGRADOURO.cdLogradouro = " & glcBuscaDados.Fields("cdLogradouro").AsInteger
                        lcoSQL = lcoSQL & " AND   POSICAOLOGRADOURO.nrSegmento = " & glcBuscaDados.Fields("nrSegmento").AsInteger
                        lcoSQL = lcoSQL & " AND   PAIS.cdPais = POSICAOLOGRADOURO.cdPais"
                        lcoSQL = lcoSQL & " AND  (UNIDADEFEDERACAO.cdUF = POSICAOLOGRADOURO.cdUF"
                        lcoSQL = lcoSQL & " AND   UNIDADEFEDERACAO.cdPais = POSICAOLOGRADOURO.cdPais)"
                        lcoSQL = lcoSQL & " AND  (MUNICIPIO.cdMunicipio = POSICAOLOGRADOURO.cdMunicipio"
                        lcoSQL = lcoSQL & " AND   MUNICIPIO.cdUF = POSICAOLOGRADOURO.cdUF"
                        lcoSQL = lcoSQL & " AND   MUNICIPIO.cdPais = POSICAOLOGRADOURO.cdPais)"
                        lcoSQL = lcoSQL & " AND  (LOGRADOURO.cdMunicipio = POSICAOLOGRADOURO.cdMunicipio"
                        lcoSQL = lcoSQL & " AND   LOGRADOURO.cdUF = POSICAOLOGRADOURO.cdUF"
                        lcoSQL = lcoSQL & " AND   LOGRADOURO.cdPais = POSICAOLOGRADOURO.cdPais"
                        lcoSQL = lcoSQL & " AND   LOGRADOURO.cdLogradouro = " & glcBuscaDados.Fields("cdLogradouro").AsInteger & ")"
                        lcoSQL = lcoSQL & " AND   TIPOLOGRADOURO.cdTipoLogradouro = POSICAOLOGRADOURO.cdTipoLogradouro"
                        lcoSQL = lcoSQL & " AND  (BAIRRO.cdBairro = POSICAOLOGRADOURO.cdBairro"
                        lcoSQL = lcoSQL & " AND   BAIRRO.cdUF = POSICAOLOGRADOURO.cdUF"
                        lcoSQL = lcoSQL & " AND   BAIRRO.cdMunicipio = POSICAOLOGRADOURO.cdMunicipio"
                        lcoSQL = lcoSQL & " AND   BAIRRO.cdPais = POSICAOLOGRADOURO.cdPais)"

                        If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpEnderecoAux) Then
                            BuscaEndereco = False
                            Exit Function
                        Else
                            If Not snpEnderecoAux.EOF Then
                                glcBuscaDados.Fields("dsEndereco").AsString = snpEnderecoAux.Item("dsSegmento").Value
                                glcBuscaDados.Fields("cdBairro").AsInteger = snpEnderecoAux.Item("cdBairro").Value
                                glcBuscaDados.Fields("cdCep").AsInteger = snpEnderecoAux.Item("cdCep").Value
                                glcBuscaDados.Fields("nmBairro").AsString = snpEnderecoAux.Item("NmBairro").Value
                            End If
                            snpEnderecoAux.Close()
                        End If
                    End If
                End If

                ' After the loop the cursor sits at EOF, which is why every caller rewinds with
                ' MoveFirst before writing.
                glcBuscaDados.MoveNext()

            Loop
        End If

    End Function

    ''' <summary>
    ''' Loads recurring pay items (MOVIMENTOFIXO rows with TpCalculo 9) for contracts already
    ''' present in GPEDUFUNCIONARIO. The item's code must appear in GPEDUVERBAS at its latest
    ''' validity date, and the item's validity must overlap the reference month. Because
    ''' GPEDUFUNCIONARIO is read, the call must follow GravaFuncionario in the same transaction.
    ''' </summary>
    Private Function BuscaEscalaFuncionario() As Boolean

        BuscaEscalaFuncionario = True

        Dim lcoSQL As String

        lcoSQL = " SELECT GPEDUFUNCIONARIO.CD_MATRICULA, GPEDUFUNCIONARIO.SQ_CONTRATO, MOVIMENTOFIXO.NrOcorrencia, "
        lcoSQL = lcoSQL & " MOVIMENTOFIXO.CdVerba, MOVIMENTOFIXO.TpCalculo, MOVIMENTOFIXO.DtInicioMovto, "
        lcoSQL = lcoSQL & " MOVIMENTOFIXO.DtInicioValidade, MOVIMENTOFIXO.DtFinalValidade, MOVIMENTOFIXO.VlMovimento "
        lcoSQL = lcoSQL & " FROM MOVIMENTOFIXO, GPEDUFUNCIONARIO, GPEDUVERBAS "
        ' In admissions mode the history table is joined, so only contracts with an admissions
        ' history row since locDtInclusoes contribute, rather than every contract in
        ' GPEDUFUNCIONARIO.
        If glcTpExportacao = 1 Then
            lcoSQL = lcoSQL & " ,GPEDUHISTORICOFUNCIONARIO "
        End If
        lcoSQL = lcoSQL & " WHERE MOVIMENTOFIXO.cdverba = GPEDUVERBAS.CD_VERBA "
        lcoSQL = lcoSQL & " AND MOVIMENTOFIXO.CdMatricula = GPEDUFUNCIONARIO.CD_MATRICULA "
        lcoSQL = lcoSQL & " AND MOVIMENTOFIXO.SqContrato = GPEDUFUNCIONARIO.SQ_CONTRATO "
        ' Only items with calculation type 9 are exported as schedule items.
        lcoSQL = lcoSQL & " AND MOVIMENTOFIXO.TpCalculo = 9 "
        If glcTpExportacao = 1 Then
            lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.CD_MATRICULA = GPEDUFUNCIONARIO.CD_MATRICULA "
            lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.SQ_CONTRATO = GPEDUFUNCIONARIO.SQ_CONTRATO "
            lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.TP_EXPORTACAO  = 1 "
            ' locDtInclusoes is already mm/dd/yyyy text; Format6 is applied to it again before it
            ' goes into the literal.
            lcoSQL = lcoSQL & " AND GPEDUHISTORICOFUNCIONARIO.DT_HISTORICO  >= #" & VB6Methods.Format6(locDtInclusoes, "mm/dd/yyyy", 0, 0) & "#"
        End If
        ' Same month window as the contract loaders: the item's validity must start by month end
        ' and end on or after glbDtRef.
        lcoSQL = lcoSQL & " AND MOVIMENTOFIXO.dtiniciovalidade <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef)), "mm/dd/yyyy", 0, 0) & "#"
        lcoSQL = lcoSQL & " AND MOVIMENTOFIXO.dtfinalvalidade >= #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        ' Only GPEDUVERBAS rows sharing the most recent DT_INICIO_VALIDADE in the whole table are
        ' matched, so older versions of the list are ignored.
        lcoSQL = lcoSQL & " AND GPEDUVERBAS.DT_INICIO_VALIDADE = (SELECT MAX(V.DT_INICIO_VALIDADE) FROM GPEDUVERBAS AS V)"

        ' An empty result is not a failure: the container is simply empty and
        ' GravaEscalaFuncionario inserts nothing.
        If Not glcEscalaFuncionario.LoadFromSQL(lcoSQL, glbDatabaseEmpresaODBC, 0, False) Then
            BuscaEscalaFuncionario = False
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Reads the cut-off row from GPEDUPARAMETROS into the loc* fields and records whether the
    ''' table is empty. It returns False only when the query cannot be run; an empty table still
    ''' returns True, with locTabParamVazia set. If several rows exist, only the first one read is
    ''' used.
    ''' </summary>
    Public Function BuscaParametros() As Boolean

        Dim lcoSQL As String

        lcoSQL = "SELECT DT_CARGA_INICIAL_GP, DT_NOVAS_ADMISSOES_GP, DT_DESLIGAMENTOS_GP, DT_ALTERACOES_GP FROM GPEDUPARAMETROS"

        BuscaParametros = True

        If supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpLeitura, glbPlataforma, snpParametros) Then

            If Not snpParametros.EOF Then

                ' Formatting to mm/dd/yyyy here lets the loaders paste the values straight between
                ' # delimiters.
                locDtCargaInicial = VB6Methods.Format6(snpParametros.Item("DT_CARGA_INICIAL_GP").Value, "mm/dd/yyyy", 0, 0)
                locDtInclusoes = VB6Methods.Format6(snpParametros.Item("DT_NOVAS_ADMISSOES_GP").Value, "mm/dd/yyyy", 0, 0)
                locDtDesligamentos = VB6Methods.Format6(snpParametros.Item("DT_DESLIGAMENTOS_GP").Value, "mm/dd/yyyy", 0, 0)
                locDtAlteracoes = VB6Methods.Format6(snpParametros.Item("DT_ALTERACOES_GP").Value, "mm/dd/yyyy", 0, 0)

                locTabParamVazia = False

            Else
                ' With no row, the date fields keep whatever values they held before this call.
                locTabParamVazia = True

            End If

            snpParametros.Close()
        Else
            BuscaParametros = False
        End If

    End Function

    ''' <summary>
    ''' Inserts one GPEDUPESSOA row per run of consecutive rows with the same cdPessoa, so a person
    ''' with two contracts is written once. Example: rows for persons 7, 7 and 9 produce two
    ''' inserts. The first row always inserts, because lcoCdPessoa starts unset.
    ''' </summary>
    Private Function GravaPessoa() As Boolean

        Dim lcoSQL As String
        Dim lcoCdPessoa As String

        lcoSQL = ""

        GravaPessoa = True

        glcBuscaDados.MoveFirst()

        Do While Not glcBuscaDados.EOF

            If lcoCdPessoa <> glcBuscaDados.Fields("cdPessoa").AsString Then

                ' Text values are wrapped in double quotes after supDuplicaAspas, numbers are
                ' concatenated bare, and dates go through SQLDate. DT_ATUALIZAÇÃO gets today and
                ' IN_INTEGROU starts at 0.
                lcoSQL = "INSERT INTO GPEDUPESSOA " _
                              & "(CD_PESSOA, NR_CPF, NR_IDENTIDADE, DT_EXPEDICAO_IDENTIDADE, NM_ORGAO_IDENTIDADE, " _
                              & " SG_UF_IDENTIDADE, CD_PAIS_IDENTIDADE, NM_PESSOA, DT_NASCIMENTO, CD_PAIS_NASCIMENTO, " _
                              & " SG_UF_NASCIMENTO, CD_CIDADE_NASCIMENTO, TP_SEXO, CD_PAIS, CD_UF, CD_MUNICIPIO, " _
                              & " CD_LOGRADOURO, NR_SEGMENTO, NR_ENDERECO, DS_COMPL_LOGRADOURO, DS_ENDERECO, " _
                              & " CD_CEP, CD_BAIRRO, NM_BAIRRO, NR_FONE, NR_DDD, NR_CELULAR, DS_EMAIL_PESSOAL," _
                              & " DT_ATUALIZAÇÃO, IN_INTEGROU) " _
                              & " VALUES( " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("cdPessoa").AsString) & """," _
                              & glcBuscaDados.Fields("nrCpf").AsCurrency & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nrIdentidade").AsString) & """," _
                              & glcBuscaDados.Fields("dtExpedicaoIdentidade").SQLDate & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nmOrgaoIdentidade").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("sgEstadoIdentidade").AsString) & """, " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("cdPaisIdentidade").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nmPessoa").AsString) & """," _
                              & glcBuscaDados.Fields("dtNascimento").SQLDate & ", " _
                              & glcBuscaDados.Fields("cdPaisNascimento").AsInteger & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("sgEstadoNascimento").AsString) & """," _
                              & glcBuscaDados.Fields("cdCidadeNascimento").AsInteger & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("tpSexo").AsString) & """," _
                              & glcBuscaDados.Fields("cdPais").AsInteger & ", " _
                              & glcBuscaDados.Fields("cdUf").AsInteger & ", " _
                              & glcBuscaDados.Fields("cdMunicipio").AsInteger & ", " _
                              & glcBuscaDados.Fields("cdLogradouro").AsInteger & ", " _
                              & glcBuscaDados.Fields("nrSegmento").AsInteger & ", " _
                              & glcBuscaDados.Fields("nrEndereco").AsInteger & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("dsComplLogradouro").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("dsEndereco").AsString) & """," _
                              & glcBuscaDados.Fields("cdCep").AsInteger & ", " _
                              & glcBuscaDados.Fields("cdBairro").AsInteger & ", " _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nmBairro").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nrFone").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nrDDD").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("nrCelular").AsString) & """," _
                              & """" & supDuplicaAspas(glcBuscaDados.Fields("emailPessoal").AsString) & """," _
                              & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, " _
                              & " 0)"

                ' The first failed insert stops the loop and returns False; the caller then rolls
                ' back every person already inserted.
                If Not supCreateRecordset(lcoSQL, 0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                    GravaPessoa = False
                    Exit Function
                Else
                    Call supLogAtualizacao(glcNmMenu, "INC GPEDUPESSOA")
                End If
            End If

            ' Remembered on every row, whether inserted or skipped, so the next row is compared
            ' with it.
            lcoCdPessoa = glcBuscaDados.Fields("cdPessoa").AsString
            glcBuscaDados.MoveNext()

        Loop

    End Function

    ''' <summary>
    ''' Updates GPEDUPESSOA for every row of glcBuscaDados, keyed by CD_PESSOA. Each update resets
    ''' IN_INTEGROU to 0 and stamps today's date. A person with several contracts is updated once
    ''' per row, each time with the same values, and there is no duplicate check as in GravaPessoa.
    ''' </summary>
    Private Function AtualizaPessoa() As Boolean

        AtualizaPessoa = True

        Dim lcoSQL As String

        glcBuscaDados.MoveFirst()

        Do While Not glcBuscaDados.EOF

            lcoSQL = " UPDATE GPEDUPESSOA SET " _
                          & " NR_CPF = " & glcBuscaDados.Fields("nrCpf").AsCurrency & ", " _
                          & " NR_IDENTIDADE = """ & supDuplicaAspas(glcBuscaDados.Fields("nrIdentidade").AsString) & """," _
                          & " DT_EXPEDICAO_IDENTIDADE = " & glcBuscaDados.Fields("dtExpedicaoIdentidade").SQLDate & ", " _
                          & " NM_ORGAO_IDENTIDADE = """ & supDuplicaAspas(glcBuscaDados.Fields("nmOrgaoIdentidade").AsString) & """," _
                          & " SG_UF_IDENTIDADE = """ & supDuplicaAspas(glcBuscaDados.Fields("sgEstadoIdentidade").AsString) & """," _
                          & " CD_PAIS_IDENTIDADE = """ & supDuplicaAspas(glcBuscaDados.Fields("cdPaisIdentidade").AsString) & """," _
                          & " NM_PESSOA = """ & supDuplicaAspas(glcBuscaDados.Fields("nmPessoa").AsString) & """," _
                          & " DT_NASCIMENTO = " & glcBuscaDados.Fields("dtNascimento").SQLDate & ", " _
                          & " CD_PAIS_NASCIMENTO = " & glcBuscaDados.Fields("cdPaisNascimento").AsInteger & ", " _
                          & " SG_UF_NASCIMENTO = """ & supDuplicaAspas(glcBuscaDados.Fields("sgEstadoNascimento").AsString) & """," _
                          & " CD_CIDADE_NASCIMENTO = " & glcBuscaDados.Fields("cdCidadeNascimento").AsInteger & ", " _
                          & " TP_SEXO = """ & supDuplicaAspas(glcBuscaDados.Fields("tpSexo").AsString) & """," _
                          & " CD_PAIS = " & glcBuscaDados.Fields("cdPais").AsInteger & ", " _
                          & " CD_UF = " & glcBuscaDados.Fields("cdUf").AsInteger & ", " _
                          & " CD_MUNICIPIO = " & glcBuscaDados.Fields("cdMunicipio").AsInteger & ", " _
                          & " CD_LOGRADOURO = " & glcBuscaDados.Fields("cdLogradouro").AsInteger & ", " _
                          & " NR_SEGMENTO = " & glcBuscaDados.Fields("nrSegmento").AsInteger & ", " _
                          & " NR_ENDERECO = " & glcBuscaDados.Fields("nrEndereco").AsInteger & ", " _
                          & " DS_COMPL_LOGRADOURO = """ & supDuplicaAspas(glcBuscaDados.Fields("dsComplLogradouro").AsString) & """," _
                          & " DS_ENDERECO = """ & supDuplicaAspas(glcBuscaDados.Fields("dsEndereco").AsString) & """," _
                          & " CD_CEP = " & glcBuscaDados.Fields("cdCep").AsInteger & ", " _
                          & " CD_BAIRRO = " & glcBuscaDados.Fields("cdBairro").AsInteger & ", " _
                          & " NM_BAIRRO = """ & supDuplicaAspas(glcBuscaDados.Fields("nmBairro").AsString) & """," _
                          & " NR_FONE = """ & supDuplicaAspas(glcBuscaDados.Fields("nrFone").AsString) & """," _
                          & " NR_DDD = """ & supDuplicaAspas(glcBuscaDados.Fields("nrDDD").AsString) & """," _
                          & " NR_CELULAR = """ & supDuplicaAspas(glcBuscaDados.Fields("nrCelular").AsString) & """," _
                          & " DS_EMAIL_PESSOAL = """ & supDuplicaAspas(glcBuscaDados.Fields("emailPessoal").AsString) & """," _
                          & " DT_ATUALIZAÇÃO = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, " _
                          & " IN_INTEGROU = 0 " _
                          & " WHERE CD_PESSOA = """ & supDuplicaAspas(glcBuscaDados.Fields("cdPessoa").AsString) & """"

            ' The first failed update returns False at once, leaving the rollback to the calling
            ' Gera* method.
            If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                AtualizaPessoa = False
                Exit Function
            Else
                Call supLogAtualizacao(glcNmMenu, "UP GPEDUPESSOA")
            End If

            glcBuscaDados.MoveNext()

        Loop

    End Function

    ''' <summary>
    ''' Inserts one GPEDUFUNCIONARIO row per person-contract. Right after each insert it adds a
    ''' history row stamped with the current mode. Either failure stops the loop and returns False,
    ''' leaving the rollback to the caller.
    ''' </summary>
    Private Function GravaFuncionario() As Boolean

        GravaFuncionario = True

        Dim lcoSQL As String

        glcBuscaDados.MoveFirst()

        Do While Not glcBuscaDados.EOF

            ' The matricula is written as a currency number and the contract sequence as an
            ' integer; the two together identify the row that AtualizaFuncionario later updates.
            lcoSQL = "INSERT INTO GPEDUFUNCIONARIO " _
                  & "(CD_MATRICULA, SQ_CONTRATO, CD_PESSOA, CD_CARGO, CD_LOTACAO, NM_LOTACAO,  " _
                  & " DT_ADMISSAO, DT_RESCISAO, DS_EMAIL_COMERCIAL, " _
                  & " DT_ATUALIZAÇÃO, IN_INTEGROU) " _
                  & " VALUES( " _
                  & glcBuscaDados.Fields("cdMatricula").AsCurrency & ", " _
                  & glcBuscaDados.Fields("sqContrato").AsInteger & ", " _
                  & """" & supDuplicaAspas(glcBuscaDados.Fields("cdPessoa").AsString) & """," _
                  & glcBuscaDados.Fields("cdCargo").AsInteger & ", " _
                  & """" & supDuplicaAspas(glcBuscaDados.Fields("cdLotacao").AsString) & """," _
                  & """" & supDuplicaAspas(glcBuscaDados.Fields("nmLotacao").AsString) & """," _
                  & glcBuscaDados.Fields("dtAdmissao").SQLDate & ", " _
                  & glcBuscaDados.Fields("dtRescisao").SQLDate & ", " _
                  & """" & supDuplicaAspas(glcBuscaDados.Fields("email").AsString) & """," _
                  & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, " _
                  & " 0)"

            ' The history row is written only after the contract insert succeeds, so every history
            ' entry has a matching contract within the transaction.
            If Not supCreateRecordset(lcoSQL, 0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                GravaFuncionario = False
                Exit Function
            Else
                Call supLogAtualizacao(glcNmMenu, "INC GPEDUFUNCIONARIO")
                'Efetiva o registro na tabela de histórico
                If Not GravaHistoricoFuncionario(glcBuscaDados.Fields("cdMatricula").AsCurrency,
                                                 glcBuscaDados.Fields("sqContrato").AsInteger,
                                                 glcBuscaDados.Fields("cdPessoa").AsString) Then
                    GravaFuncionario = False
                    Exit Function
                End If
            End If

            glcBuscaDados.MoveNext()

        Loop

    End Function

    ''' <summary>
    ''' Updates the contract row keyed by CD_MATRICULA and SQ_CONTRATO, then adds a history row for
    ''' it. Each changed or terminated contract therefore gets one history entry per run, with mode
    ''' 2 or 3. The loaders' NOT EXISTS filters look for exactly these rows.
    ''' </summary>
    Private Function AtualizaFuncionario() As Boolean

        AtualizaFuncionario = True

        Dim lcoSQL As String

        glcBuscaDados.MoveFirst()

        Do While Not glcBuscaDados.EOF

            ' CStr turns the numeric keys into text for the WHERE clause; CD_PESSOA and the
            ' lotação columns are re-sent, so a contract moved to another person or unit is
            ' overwritten too.
            lcoSQL = "UPDATE GPEDUFUNCIONARIO SET " _
                          & " CD_PESSOA = """ & supDuplicaAspas(glcBuscaDados.Fields("cdPessoa").AsString) & """," _
                          & " CD_CARGO = " & CStr(glcBuscaDados.Fields("cdCargo").AsInteger) & ", " _
                          & " CD_LOTACAO = """ & supDuplicaAspas(glcBuscaDados.Fields("cdLotacao").AsString) & """," _
                          & " NM_LOTACAO = """ & supDuplicaAspas(glcBuscaDados.Fields("nmLotacao").AsString) & """," _
                          & " DT_ADMISSAO = " & glcBuscaDados.Fields("dtAdmissao").SQLDate & ", " _
                          & " DT_RESCISAO = " & glcBuscaDados.Fields("dtRescisao").SQLDate & ", " _
                          & " DS_EMAIL_COMERCIAL = """ & supDuplicaAspas(glcBuscaDados.Fields("email").AsString) & """," _
                          & " DT_ATUALIZAÇÃO = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, " _
                          & " IN_INTEGROU = 0 " _
                          & " WHERE CD_MATRICULA = " & CStr(glcBuscaDados.Fields("cdMatricula").AsCurrency) _
                          & " AND SQ_CONTRATO = " & CStr(glcBuscaDados.Fields("sqContrato").AsInteger)

            If Not supCreateRecordset(lcoSQL, 0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                AtualizaFuncionario = False
                Exit Function
            Else
                Call supLogAtualizacao(glcNmMenu, "UP GPEDUFUNCIONARIO")
                'Efetiva o registro na tabela de histórico
                If Not GravaHistoricoFuncionario(glcBuscaDados.Fields("cdMatricula").AsCurrency,
                                                 glcBuscaDados.Fields("sqContrato").AsInteger,
                                                 glcBuscaDados.Fields("cdPessoa").AsString) Then
                    AtualizaFuncionario = False
                    Exit Function
                End If
            End If

            glcBuscaDados.MoveNext()

        Loop


    End Function

    ''' <summary>
    ''' Appends one GPEDUHISTORICOFUNCIONARIO row carrying the current glcTpExportacao and today's
    ''' date. Those rows are what the loaders' NOT EXISTS filters check to decide whether a contract
    ''' is sent again. The matricula arrives as a Double converted from AsCurrency and is
    ''' concatenated as a number.
    ''' </summary>
    Private Function GravaHistoricoFuncionario(parcdMatricula As Double,
                                               parSqContrato As Short,
                                               parcdPessoa As String) As Boolean


        Dim lcoSQL As String = "  INSERT INTO GPEDUHISTORICOFUNCIONARIO "
        GravaHistoricoFuncionario = True

        ' TP_EXPORTACAO takes the class-wide mode, so the same helper serves inserts and updates.
        If Not supCreateRecordset(lcoSQL & "(CD_MATRICULA, SQ_CONTRATO, TP_EXPORTACAO, DT_HISTORICO, CD_PESSOA) " &
                                  " VALUES " &
                                  "(" & parcdMatricula & ", " & parSqContrato & ", " & glcTpExportacao & ", " &
                                  "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, " & parcdPessoa & ")",
                                  0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            GravaHistoricoFuncionario = False
        Else
            Call supLogAtualizacao(glcNmMenu, "INC GPEDUHISTORICOFUNCIONARIO")
        End If

    End Function

    ''' <summary>
    ''' Copies each loaded pay item into GPEDUFUNCIONARIOESCALA, mapping DtInicioMovto to
    ''' DT_MOVIMENTO and starting IN_INTEGROU at 0. The first failed insert returns False; an empty
    ''' container inserts nothing and returns True.
    ''' </summary>
    Private Function GravaEscalaFuncionario() As Boolean

        GravaEscalaFuncionario = True

        Dim lcoSQL As String

        ' Rewinds the container so every pay item loaded by BuscaEscalaFuncionario is written from
        ' the first.
        glcEscalaFuncionario.MoveFirst()

        Do While Not glcEscalaFuncionario.EOF

            lcoSQL = " INSERT INTO GPEDUFUNCIONARIOESCALA " _
                          & "(CD_MATRICULA, SQ_CONTRATO, CD_VERBA, TP_CALCULO, " _
                          & " DT_MOVIMENTO, NR_OCORRENCIA, DT_INICIO_VALIDADE, " _
                          & " DT_FIM_VALIDADE, VL_MOVIMENTO, IN_INTEGROU) " _
                          & " VALUES( " _
                          & glcEscalaFuncionario.Fields("CD_MATRICULA").AsCurrency & ", " _
                          & glcEscalaFuncionario.Fields("SQ_CONTRATO").AsInteger & ", " _
                          & glcEscalaFuncionario.Fields("CdVerba").AsInteger & ", " _
                          & glcEscalaFuncionario.Fields("TpCalculo").AsInteger & ", " _
                          & glcEscalaFuncionario.Fields("DtInicioMovto").SQLDate & ", " _
                          & glcEscalaFuncionario.Fields("NrOcorrencia").AsInteger & ", " _
                          & glcEscalaFuncionario.Fields("DtInicioValidade").SQLDate & ", " _
                          & glcEscalaFuncionario.Fields("DtFinalValidade").SQLDate & ", " _
                          & glcEscalaFuncionario.Fields("VlMovimento").AsCurrency & ", " _
                          & "0)"

            If Not supCreateRecordset(lcoSQL, 0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
                GravaEscalaFuncionario = False
                Exit Function
            Else
                Call supLogAtualizacao(glcNmMenu, "INC GPEDUFUNCIONARIOESCALA")
            End If

            glcEscalaFuncionario.MoveNext()

        Loop

    End Function

    ''' <summary>
    ''' Moves the cut-off for the mode just exported to today. An initial load inserts the row when
    ''' BuscaParametros found the table empty; otherwise it sets IN_CARGA_INICIAL_GP to -1 and
    ''' resets every date. The incremental modes advance only their own date plus
    ''' DT_ULTIMA_ATUALIZACAO_GP. The UPDATE statements have no WHERE clause, so they apply to every
    ''' row in GPEDUPARAMETROS.
    ''' </summary>
    Private Function GravaParametros() As Boolean

        Dim lcoSQL As String

        lcoSQL = ""

        GravaParametros = True

        ' Example: a first initial load on an empty table takes the INSERT. A later run with
        ' locTabParamVazia False takes the matching UPDATE below.
        If locTabParamVazia And glcTpExportacao = 0 Then
            lcoSQL = " INSERT INTO GPEDUPARAMETROS "
            lcoSQL = lcoSQL & "(IN_CARGA_INICIAL_GP, DT_CARGA_INICIAL_GP, DT_NOVAS_ADMISSOES_GP,"
            lcoSQL = lcoSQL & " DT_DESLIGAMENTOS_GP, DT_ALTERACOES_GP, DT_ULTIMA_ATUALIZACAO_GP) "
            lcoSQL = lcoSQL & " VALUES( "
            ' -1 is the value ControleCheck tests IN_CARGA_INICIAL_GP against.
            lcoSQL = lcoSQL & "-1, "
            lcoSQL = lcoSQL & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
            lcoSQL = lcoSQL & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
            lcoSQL = lcoSQL & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
            lcoSQL = lcoSQL & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
            lcoSQL = lcoSQL & "#" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#) "
        Else
            ' All four cut-offs become today, so the next incremental runs only see records from
            ' this load onward.
            If glcTpExportacao = 0 Then
                lcoSQL = " UPDATE GPEDUPARAMETROS SET "
                lcoSQL = lcoSQL & " IN_CARGA_INICIAL_GP = -1, "
                lcoSQL = lcoSQL & " DT_CARGA_INICIAL_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_NOVAS_ADMISSOES_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_DESLIGAMENTOS_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_ALTERACOES_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_ULTIMA_ATUALIZACAO_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "# "
            End If

            ' Modes 1 to 3 each touch only their own cut-off, leaving the other dates as they
            ' were.
            If glcTpExportacao = 1 Then
                lcoSQL = " UPDATE GPEDUPARAMETROS SET "
                lcoSQL = lcoSQL & " DT_NOVAS_ADMISSOES_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_ULTIMA_ATUALIZACAO_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "# "
            End If

            If glcTpExportacao = 2 Then
                lcoSQL = " UPDATE GPEDUPARAMETROS SET "
                lcoSQL = lcoSQL & " DT_ALTERACOES_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_ULTIMA_ATUALIZACAO_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "# "
            End If

            If glcTpExportacao = 3 Then
                lcoSQL = " UPDATE GPEDUPARAMETROS SET "
                lcoSQL = lcoSQL & " DT_DESLIGAMENTOS_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "#, "
                lcoSQL = lcoSQL & " DT_ULTIMA_ATUALIZACAO_GP = #" & VB6Methods.Format6(Today, "mm/dd/yyyy", 0, 0) & "# "
            End If
        End If

        ' A failure here makes the calling Gera* method roll back the whole export, so the cut-off
        ' never moves without the data.
        If Not supCreateRecordset(lcoSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            GravaParametros = False
            Exit Function
        Else
            ' The same log label is used for both the insert and the update forms.
            Call supLogAtualizacao(glcNmMenu, "INC GPEDUPARAMETROS")
        End If

    End Function

    ''' <summary>
    ''' Deletes every row of the named table. The name is concatenated into the statement, and the
    ''' only callers pass fixed staging table names.
    ''' </summary>
    Private Function Exclui(parnmTabela As String) As Boolean

        Dim lcoSQL As String

        lcoSQL = "DELETE FROM " & parnmTabela

        Exclui = True

        If Not supCreateRecordset(lcoSQL, 0, , glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
            Exclui = False
            Exit Function
        Else
            Call supLogAtualizacao(glcNmMenu, " EXC " & parnmTabela)
        End If

    End Function

    ''' <summary>
    ''' Releases both containers; On Error Resume Next keeps a failure during release from escaping
    ''' Dispose.
    ''' </summary>
    Private Sub Class_Terminate_VB6()
        On Error Resume Next

        glcBuscaDados = Nothing
        glcEscalaFuncionario = Nothing
    End Sub

    ''' <summary>
    ''' Calling Dispose more than once only sets the containers to Nothing again.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)

        GC.SuppressFinalize(Me)
    End Sub


    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is not consulted; both containers are released on every call.
        Class_Terminate_VB6()
    End Sub

End Class
