' Builds the per-employee data table behind the annual payroll statement for the period passed in.
' A filtered snapshot of Funcionario is copied into a timestamped table, and one large SELECT INTO
' then fills locNomeTabela with employee, bank, salary-band and payroll-detail columns. A second
' SELECT INTO computes each employee's salary band at the reference date and any outgoing transfer
' date, and two UPDATEs copy those values back. The shared dadosSelecaoFuncionario selection is
' briefly changed to the period and then restored. Statements run in a fixed order through
' supCreateRecordset, and any failed step ends the routine at that point.
Imports Torravo.Comum
Imports VB = Microsoft.VisualBasic
Imports VBLIB = VBLibrary
Imports Torravo.SULibrary
Partial Public Class frmDemonstrativoFolhaAnual
    Inherits frmBase

    ''' <summary>
    ''' Takes the period bounds as untyped values, so they are formatted through Format6 wherever
    ''' they reach SQL. Reads the form-level fields locTpCalculo, locDataReferencia, locNomeTabela
    ''' and cboSqCalculo, and writes LocDtInicio and locTabelaWork. Its output is the table named by
    ''' locNomeTabela.
    ''' </summary>
    Private Sub ProcessaFuncionarios(ByVal parDataDe, ByVal parDataAte)

        ' The snapshot table name joins the start date as yyyymmdd with the Timer6 value padded to
        ' six digits. For example, 3725 seconds gives "003725", so two runs in the same second on
        ' the same start date would produce the same name.
        Dim LocNomeTabelaWorkFuncionario As String = "WorkFuncion" & VBLIB.VB6Methods.Format6(parDataDe, "yyyymmdd", 0, 0) & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.Timer6(), "000000", 0, 0)
        ' The drop runs before the SELECT INTO that creates this table, and its result is not
        ' checked.
        glbSql = "Drop Table " & LocNomeTabelaWorkFuncionario
        Call supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.ForwardOnly, glbPlataforma)

        'Utilizado na selecao de funcionario
        Dim LocDtDeAux As String = dadosSelecaoFuncionario.dtDe
        Dim LocDtAteAux As String = ""
        ' The selection object's dates are set to the requested period only while the work table
        ' is decided and created, so subTabWorkFuncionarioCriacao sees this period rather than the
        ' user's range.
        dadosSelecaoFuncionario.dtDe = CStr(parDataDe)

        LocDtAteAux = dadosSelecaoFuncionario.dtAte
        dadosSelecaoFuncionario.dtAte = CStr(parDataAte)

        ' "Funcionario" means the plain table is used, and later steps compare against this exact
        ' string to decide whether to substitute or delete a work table.
        locTabelaWork = "Funcionario"

        'Verifica se vai utilizar a tabela work de funcionario
        If VBLIB.VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VBLIB.VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or _
            dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            ' The work table name is "Work" plus the six-digit Timer6 value.
            locTabelaWork = "Work" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        'Recoloca os valores iniciais do de e ate
        dadosSelecaoFuncionario.dtDe = LocDtDeAux
        ' Once the dates are restored, the rescission filter further down uses the caller's
        ' original dtAte, not parDataAte.
        dadosSelecaoFuncionario.dtAte = LocDtAteAux

        ' Organograma codes above 100 go through the TMPSELECAOMATRICULAQUEBRA path, which
        ' supplies cdLotacaoQuebra and the per-user matricula filter joined into the main query.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        ' Copies the selected Funcionario rows with a positive matricula into the snapshot table,
        ' using the same funSQLSelecao filter that drives the report.
        glbSql = "Select * into " & LocNomeTabelaWorkFuncionario & " from funcionario"
        glbSql = glbSql & " where cdMatricula > 0"
        glbSql = glbSql & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' When a work table was created, the statement goes through
        ' subTabWorkFuncionarioSubstituicao with that table's name before it runs.
        If locTabelaWork <> "Funcionario" Then
            glbSql = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSql)
        End If

        ' If this fails the routine ends here, so locNomeTabela is not built and nothing after
        ' this point runs.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        ' Formatted as dd/mm/yyyy. It is used later only for its year, to pick transfers.
        LocDtInicio = VBLIB.VB6Methods.Format6(locDataReferencia, "dd/mm/yyyy", 0, 0)

        ' The main SELECT INTO starts here. Bank names and agency digits are looked up only when
        ' the bank number is positive, so an employee with no bank gets nulls instead of a failed
        ' join.
        glbSql = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, "
        glbSql = glbSql & " Funcionario.dtAdmissao, Funcionario.dtRescisao, Funcionario.cdGrupoFaixaSalarial,Funcionario.cdEstruturaSalarial,"
        glbSql = glbSql & " Funcionario.InPagamentoLiquido, Funcionario.nrBancoContaCorrente, cdFuncaoCargo,"
        glbSql = glbSql & " Funcionario.nrAgenciaContaCorrente, Funcionario.nrBancoCheque,"
        glbSql = glbSql & " Funcionario.nrAgenciaCheque, Funcionario.nrContaCorrente, inSituacaoFuncional,"
        glbSql = glbSql & " Funcionario.dgContaCorrente, Funcionario.cdVinculoEmpregaticio, "
        glbSql = glbSql & " Funcionario.cdLocal, Funcionario.cdFilial, Funcionario.nrSequenciaFaixa, Funcionario.cdCargo, "
        glbSql = glbSql & " Cargo.dsCargo, Local.dsLocal, dsVinculoEmpregaticio, cdLotacao, nrNivel, "
        glbSql = glbSql & " (Select nmBanco from Banco where Banco.nrBanco = Funcionario.nrBancoContaCorrente and Funcionario.nrBancoContaCorrente > 0) as nmBancoContaCorrente, "
        ' TOP 1 is used because Agencia may hold more than one row for the same bank and agency
        ' pair.
        glbSql = glbSql & " (Select top 1 DgAgencia from Agencia where Agencia.nrBanco = Funcionario.nrBancoContaCorrente and Agencia.NrAgencia = Funcionario.nrAgenciaContaCorrente and Funcionario.nrBancoContaCorrente > 0) as dgAgenciaContaCorrente, "
        glbSql = glbSql & " (Select nmBanco from Banco where Banco.nrBanco = Funcionario.nrBancoCheque and Funcionario.nrBancoCheque > 0 ) as nmBancoCheque, "
        glbSql = glbSql & " (Select top 1 DgAgencia from Agencia where Agencia.nrBanco = Funcionario.nrBancoCheque and Agencia.NrAgencia = Funcionario.nrAgenciaCheque and Funcionario.nrBancoCheque > 0) as dgAgenciaCheque, "
        ' cdFaixaSalarial and dsFaixaSalarial here come from the employee's current band. The
        ' later UPDATE replaces cdFaixaSalarial with the band in force at the reference date
        ' wherever one is found.
        glbSql = glbSql & " (Select top 1 SalarioFaixa.cdFaixaSalarial from SalarioFaixa "
        glbSql = glbSql & " where SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial"
        glbSql = glbSql & " and SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial"
        glbSql = glbSql & " AND SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa and Funcionario.nrSequenciaFaixa > 0) as cdFaixaSalarial, "
        glbSql = glbSql & " (Select top 1 dsFaixaSalarial from SalarioFaixa "
        glbSql = glbSql & " where SalarioFaixa.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial"
        glbSql = glbSql & " and SalarioFaixa.cdGrupoFaixaSalarial = Funcionario.cdGrupoFaixaSalarial"
        glbSql = glbSql & " AND SalarioFaixa.nrSequenciaFaixa = Funcionario.nrSequenciaFaixa and Funcionario.nrSequenciaFaixa > 0) as dsFaixaSalarial, "
        glbSql = glbSql & " (Select dsMascara from SalarioEstrutura where SalarioEstrutura.cdEstruturaSalarial = Funcionario.cdEstruturaSalarial and Funcionario.cdEstruturaSalarial > 0) as dsMascaraFaixa, "
        ' Placeholder column so the table has a dtTransferencia field, which the second UPDATE
        ' fills in when a transfer exists.
        glbSql = glbSql & " ' ' as dtTransferencia "

        ' nrDep is the vlComplemento of the first FichaFinanceira row in the period for verba 1004
        ' or 1166. Dates use the #mm/dd/yyyy# literal form, whatever the display format.
        glbSql = glbSql & ","
        glbSql = glbSql & " (Select top 1 vlComplemento from FichaFinanceira "
        glbSql = glbSql & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSql = glbSql & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSql = glbSql & " and DtCompetencia between #" & VBLIB.VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & _
            "# and #" & VBLIB.VB6Methods.Format6(parDataAte, "mm/dd/yyyy", 0, 0) & "#"

        ' A positive locTpCalculo limits the subquery to that calculation type. Types 5 to 10 also
        ' require the sqHabilitacao chosen in cboSqCalculo, read with Val so a blank combo becomes
        ' 0.
        If locTpCalculo > 0 Then
            glbSql = glbSql & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                glbSql = glbSql & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
        End If

        glbSql = glbSql & " and (CdVerba = 1004 "
        glbSql = glbSql & " or CdVerba = 1166)) as nrDep, "

        glbSql = glbSql & " (Select top 1 vlComplemento from FichaFinanceira "
        glbSql = glbSql & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSql = glbSql & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSql = glbSql & " and DtCompetencia between #" & VBLIB.VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & _
            "# and #" & VBLIB.VB6Methods.Format6(parDataAte, "mm/dd/yyyy", 0, 0) & "#"

        If locTpCalculo > 0 Then
            glbSql = glbSql & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                glbSql = glbSql & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
        End If

        ' The dependent-count verba for nrDepIRRF depends on the calculation type: type 3 uses
        ' 1197, types 5, 6 and 7 use 1299, and every other type, including 0, uses 1158.
        If locTpCalculo = 3 Then
            glbSql = glbSql & " and CdVerba = 1197 "
        ElseIf locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
            glbSql = glbSql & " and CdVerba = 1299 "
        Else
            glbSql = glbSql & " and CdVerba = 1158 "
        End If
        glbSql = glbSql & ") as nrDepIRRF, "

        ' HorasMes and HorasInt both read verba 2200 under the same filters. HorasMes takes
        ' vlComplemento and HorasInt takes qtIntegral.
        glbSql = glbSql & " (Select top 1 vlComplemento from FichaFinanceira "
        glbSql = glbSql & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSql = glbSql & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSql = glbSql & " and DtCompetencia between #" & VBLIB.VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & _
            "# and #" & VBLIB.VB6Methods.Format6(parDataAte, "mm/dd/yyyy", 0, 0) & "#"

        If locTpCalculo > 0 Then
            glbSql = glbSql & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                glbSql = glbSql & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
        End If

        glbSql = glbSql & " and CdVerba = 2200) as HorasMes, "

        glbSql = glbSql & " (Select top 1 qtIntegral from FichaFinanceira "
        glbSql = glbSql & " where FichaFinanceira.cdMatricula = Funcionario.cdMatricula"
        glbSql = glbSql & " and FichaFinanceira.sqContrato = Funcionario.sqContrato"
        glbSql = glbSql & " and DtCompetencia between #" & VBLIB.VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & _
            "# and #" & VBLIB.VB6Methods.Format6(parDataAte, "mm/dd/yyyy", 0, 0) & "#"

        If locTpCalculo > 0 Then
            glbSql = glbSql & " and tpCalculo = " & locTpCalculo
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Or locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Then
                glbSql = glbSql & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
            End If
        End If

        glbSql = glbSql & " and CdVerba = 2200) as HorasInt "

        ' cdLotacaoQuebra exists only in the TMPSELECAOMATRICULAQUEBRA table, so it is selected
        ' only when that table is in the FROM list.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSql = glbSql & ",cdLotacaoQuebra"
        End If

        ' SELECT INTO creates the table named by the form-level locNomeTabela, which both UPDATEs
        ' below modify in place.
        glbSql = glbSql & " Into " & locNomeTabela

        ' The tables are joined through WHERE conditions, so an employee missing a matching
        ' Pessoa, Cargo, Local, vinculo or Lotacao row is dropped from the result.
        glbSql = glbSql & " FROM Pessoa, Funcionario, Cargo, Local, VinculoEmpregaticio,Lotacao  "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSql = glbSql & ",TMPSELECAOMATRICULAQUEBRA"
        End If

        glbSql = glbSql & " WHERE Pessoa.cdPessoa = Funcionario.cdPessoa"
        glbSql = glbSql & " AND Cargo.cdCargo = Funcionario.cdCargo"

        ' Caso deseje considerar demitidos, pega todos aqueles que estavam
        ' lotados durante o mes da base. Caso contario pega todos aqueles
        ' com data de demissao igual ou maior que a data da base.

        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            glbSql = glbSql & " AND (Funcionario.dtRescisao is null" & _
                " OR Funcionario.dtRescisao > #" & _
                VBLIB.VB6Methods.Format6(VBLIB.VB6Support.DateToDouble6(VBLIB.VB6VariantMethods.DateAdd6("m", 1, _
                dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If
        glbSql = glbSql & " AND Local.cdLocal = Funcionario.cdLocal"
        glbSql = glbSql & " AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
        ' Lotacao is restricted to the chosen organograma and then matched either to the break
        ' lotação or to the employee's local.
        glbSql = glbSql & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSql = glbSql & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            glbSql = glbSql & " AND Lotacao.cdLocal = Funcionario.cdLocal"
        End If

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
        End If

        ' The temporary break table is shared, so its rows are matched to this employee's
        ' matricula and contract and to the current user's cdUsuario and nrUsuario.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSql = glbSql & " and cdMatriculaTMP = cdMatricula"
            glbSql = glbSql & " and sqContratoTMP = sqContrato"
            glbSql = glbSql & " and cdUsuario =" & CStr(glbCdUsuario)
            glbSql = glbSql & " and nrUsuario =" & CStr(glbNrUsuario)
        End If

        ' Se for demonstrativo de pagamento, considera o demitido
        If locTpCalculo = 1 Then 'Demonstrativo de Pagamento
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            glbSql = glbSql & " AND (not(Funcionario.dtRescisao is null)) "
        End If

        ' An employee is included only if at least one FichaFinanceira row with a positive verba
        ' falls inside the period.
        glbSql = glbSql & " and exists (select FichaFinanceira.cdmatricula"
        glbSql = glbSql & " from fichafinanceira "
        glbSql = glbSql & " WHERE (Funcionario.cdMatricula = FichaFinanceira.cdMatricula AND " & _
            " Funcionario.sqContrato = FichaFinanceira.sqContrato)"
        glbSql = glbSql & " and FichaFinanceira.dtCompetencia between #" & VBLIB.VB6Methods.Format6(parDataDe, "mm/dd/yyyy", 0, 0) & _
                "# and #" & VBLIB.VB6Methods.Format6(parDataAte, "mm/dd/yyyy", 0, 0) & "#"

        If locTpCalculo > 0 Then
            ' The sqHabilitacao rule here differs from the column subqueries. Types 8 to 10 need
            ' the selected sequence, while every other positive type, including 5 to 7, accepts
            ' any sequence above zero.
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                glbSql = glbSql & " AND   sqHabilitacao = " & Val(cboSqCalculo.Text)
            Else
                glbSql = glbSql & " AND   sqHabilitacao > 0 "
            End If

            glbSql = glbSql & " AND FichaFinanceira.tpCalculo = " & locTpCalculo
        End If

        glbSql = glbSql & " AND FichaFinanceira.cdVerba > 0)"

        ' The finished statement goes through subTabWorkFuncionarioSubstituicao with the snapshot
        ' table's name before it runs.
        glbSql = subTabWorkFuncionarioSubstituicao(LocNomeTabelaWorkFuncionario, glbSql)

        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        ' The work table is deleted only when one was created above, and only after the main query
        ' has used it.
        If locTabelaWork <> "Funcionario" Then

            Call subTabWorkFuncionarioDelecao(locTabelaWork)

        End If


        ' The snapshot is dropped once locNomeTabela exists, and the result of the drop is not
        ' checked.
        glbSql = "Drop Table " & LocNomeTabelaWorkFuncionario
        Call supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                      TipoRecordset.ForwardOnly, glbPlataforma)

        'Alterei para verificar a faixa na data referencia e nao primeira da competencia dtDe
        'e inclui a opcao para buscar os ou somente considerar os dados alterados

        Dim NMTabelaWkFicha = "WorkDeFol" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.Timer6(), "000000", 0, 0)

        ' cdFaixaSalarialAnt is the band on the FichaFinanceiraHeader row that matches the
        ' employee's contract, cargo and função at the latest competence on or before
        ' locDataReferencia. Employees with nrSequenciaFaixa of 0 get null.
        glbSql = ""
        glbSql = glbSql & " SELECT " & locNomeTabela & ".cdMatricula," & locNomeTabela & ".sqContrato, "
        glbSql = glbSql & "  (SELECT TOP 1 SalarioFaixa.cdFaixaSalarial FROM FichaFinanceiraHeader FFH,SalarioFaixa "
        glbSql = glbSql & "   WHERE  FFH.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSql = glbSql & "     AND  FFH.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSql = glbSql & "     AND  FFH.cdCargo = " & locNomeTabela & ".cdCargo"
        glbSql = glbSql & "     AND  FFH.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
        glbSql = glbSql & "     AND  SalarioFaixa.cdEstruturaSalarial = FFH.cdEstruturaSalarial"
        glbSql = glbSql & "     AND  SalarioFaixa.cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial"
        glbSql = glbSql & "     AND  SalarioFaixa.nrSequenciaFaixa = FFH.nrSequenciaFaixa"
        glbSql = glbSql & "     AND  " & locNomeTabela & ".nrSequenciaFaixa > 0"

        glbSql = glbSql & "     AND  dtCompetencia = "
        glbSql = glbSql & "                       (SELECT MAX(FichaFH.dtCompetencia) FROM FichaFinanceiraHeader FichaFH "
        glbSql = glbSql & "                        WHERE  FichaFH.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSql = glbSql & "                          AND  FichaFH.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSql = glbSql & "                          AND  FichaFH.cdCargo = " & locNomeTabela & ".cdCargo"
        glbSql = glbSql & "                          AND  FichaFH.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
        glbSql = glbSql & "                          AND  dtCompetencia <= #" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "#"
        glbSql = glbSql & "                          AND  " & locNomeTabela & ".nrSequenciaFaixa > 0)"

        ' When changed data is not considered, header rows that have a matching
        ' FichaFinanceiraHeaderSistema row with the same competence and record type are skipped,
        ' and the band from that Sistema table at its own latest competence is unioned in.
        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            glbSql = glbSql & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
            glbSql = glbSql & "                 WHERE FFHS.cdMatricula = FFH.cdMatricula AND FFHS.sqContrato = FFH.sqContrato"
            glbSql = glbSql & "                 AND FFHS.dtCompetencia = FFH.dtCompetencia AND FFHS.tpRegistro = FFH.tpRegistro)"

            glbSql = glbSql & " UNION"
            glbSql = glbSql & "  SELECT TOP 1 SalarioFaixa.cdFaixaSalarial FROM FichaFinanceiraHeaderSistema Ficha,SalarioFaixa "
            glbSql = glbSql & "   WHERE  Ficha.cdMatricula = " & locNomeTabela & ".cdMatricula"
            glbSql = glbSql & "     AND  Ficha.sqContrato = " & locNomeTabela & ".sqContrato"
            glbSql = glbSql & "     AND  Ficha.cdCargo = " & locNomeTabela & ".cdCargo"
            glbSql = glbSql & "     AND  Ficha.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
            glbSql = glbSql & "     AND  SalarioFaixa.cdEstruturaSalarial = Ficha.cdEstruturaSalarial"
            glbSql = glbSql & "     AND  SalarioFaixa.cdGrupoFaixaSalarial = Ficha.cdGrupoFaixaSalarial"
            glbSql = glbSql & "     AND  SalarioFaixa.nrSequenciaFaixa = Ficha.nrSequenciaFaixa"
            glbSql = glbSql & "     AND  " & locNomeTabela & ".nrSequenciaFaixa > 0"

            glbSql = glbSql & "     AND  Ficha.dtCompetencia = "
            glbSql = glbSql & "                             (SELECT MAX(FichaFHS.dtCompetencia) FROM FichaFinanceiraHeaderSistema FichaFHS "
            glbSql = glbSql & "                              WHERE  FichaFHS.cdMatricula = " & locNomeTabela & ".cdMatricula"
            glbSql = glbSql & "                                AND  FichaFHS.sqContrato = " & locNomeTabela & ".sqContrato"
            glbSql = glbSql & "                                AND  FichaFHS.cdCargo = " & locNomeTabela & ".cdCargo"
            glbSql = glbSql & "                                AND  FichaFHS.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
            glbSql = glbSql & "                                AND  FichaFHS.dtCompetencia <= #" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "#"
            glbSql = glbSql & "                                AND  " & locNomeTabela & ".nrSequenciaFaixa > 0)"
        End If

        glbSql = glbSql & ") AS cdFaixaSalarialAnt, "

        ' The description column is built the same way, but the outer header match here uses only
        ' matricula and contract, not cargo and função.
        glbSql = glbSql & "  (SELECT TOP 1 SalarioFaixa.dsFaixaSalarial FROM FichaFinanceiraHeader FFH,SalarioFaixa "
        glbSql = glbSql & "   WHERE  FFH.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSql = glbSql & "     AND  FFH.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSql = glbSql & "     AND  SalarioFaixa.cdEstruturaSalarial = FFH.cdEstruturaSalarial"
        glbSql = glbSql & "     AND  SalarioFaixa.cdGrupoFaixaSalarial = FFH.cdGrupoFaixaSalarial"
        glbSql = glbSql & "     AND  SalarioFaixa.nrSequenciaFaixa = FFH.nrSequenciaFaixa"
        glbSql = glbSql & "     AND  " & locNomeTabela & ".nrSequenciaFaixa > 0"

        glbSql = glbSql & "     AND  dtCompetencia = "
        glbSql = glbSql & "                       (SELECT MAX(FichaFH.dtCompetencia) FROM FichaFinanceiraHeader FichaFH "
        glbSql = glbSql & "                        WHERE  FichaFH.cdMatricula = " & locNomeTabela & ".cdMatricula"
        glbSql = glbSql & "                          AND  FichaFH.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSql = glbSql & "                          AND  FichaFH.cdCargo = " & locNomeTabela & ".cdCargo"
        glbSql = glbSql & "                          AND  FichaFH.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
        glbSql = glbSql & "                          AND  dtCompetencia <= #" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "#"
        glbSql = glbSql & "                          AND  " & locNomeTabela & ".nrSequenciaFaixa > 0)"

        If dadosSelecaoFuncionario.inConsideraDadosAlterados = False Then
            glbSql = glbSql & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema FFHS"
            glbSql = glbSql & "                 WHERE FFHS.cdMatricula = FFH.cdMatricula AND FFHS.sqContrato = FFH.sqContrato"
            glbSql = glbSql & "                 AND FFHS.dtCompetencia = FFH.dtCompetencia AND FFHS.tpRegistro = FFH.tpRegistro)"

            glbSql = glbSql & " UNION"
            glbSql = glbSql & "  SELECT TOP 1 SalarioFaixa.cdFaixaSalarial FROM FichaFinanceiraHeaderSistema Ficha,SalarioFaixa "
            glbSql = glbSql & "   WHERE  Ficha.cdMatricula = " & locNomeTabela & ".cdMatricula"
            glbSql = glbSql & "     AND  Ficha.sqContrato = " & locNomeTabela & ".sqContrato"
            glbSql = glbSql & "     AND  Ficha.cdCargo = " & locNomeTabela & ".cdCargo"
            glbSql = glbSql & "     AND  Ficha.cdFuncaoCargo = " & locNomeTabela & ".cdFuncaoCargo"
            glbSql = glbSql & "     AND  SalarioFaixa.cdEstruturaSalarial = Ficha.cdEstruturaSalarial"
            glbSql = glbSql & "     AND  SalarioFaixa.cdGrupoFaixaSalarial = Ficha.cdGrupoFaixaSalarial"
            glbSql = glbSql & "     AND  SalarioFaixa.nrSequenciaFaixa = Ficha.nrSequenciaFaixa"
            glbSql = glbSql & "     AND  " & locNomeTabela & ".nrSequenciaFaixa > 0"

            glbSql = glbSql & "     AND  Ficha.dtCompetencia = "
            glbSql = glbSql & "                             (SELECT MAX(FichaFHS.dtCompetencia) FROM FichaFinanceiraHeaderSistema FichaFHS "
            glbSql = glbSql & "                              WHERE  FichaFHS.cdMatricula = " & locNomeTabela & ".cdMatricula"
            glbSql = glbSql & "                                AND  FichaFHS.sqContrato = " & locNomeTabela & ".sqContrato"
            glbSql = glbSql & "                                AND  FichaFHS.dtCompetencia <= #" & VBLIB.VB6Methods.Format6(VBLIB.VB6Methods.CDate6(locDataReferencia), "mm/dd/yyyy", 0, 0) & "#"
            glbSql = glbSql & "                                AND  " & locNomeTabela & ".nrSequenciaFaixa > 0)"
        End If

        glbSql = glbSql & ") AS dsFaixaSalarialAnt, "

        ' dtTransferencia is the first HistoricoLotacao entry in the year of LocDtInicio that
        ' moves the employee to another company with TpTransferencia 'E', inTransferencia 'O' and
        ' inServico other than 'A'.
        glbSql = glbSql & "  (SELECT TOP 1 DtTransferencia FROM HistoricoLotacao "
        glbSql = glbSql & "   WHERE  HistoricoLotacao.cdmatricula = " & locNomeTabela & ".cdMatricula"
        glbSql = glbSql & "     AND  HistoricoLotacao.sqContrato = " & locNomeTabela & ".sqContrato"
        glbSql = glbSql & "     AND  Year(HistoricoLotacao.dtTransferencia) = " & Year(VBLIB.VB6Methods.CDate6(LocDtInicio))
        glbSql = glbSql & "     AND  HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
        glbSql = glbSql & "     AND  HistoricoLotacao.TpTransferencia = 'E'"
        glbSql = glbSql & "     AND  HistoricoLotacao.inTransferencia = 'O'"
        glbSql = glbSql & "     AND  HistoricoLotacao.inServico <> 'A') AS dtTransferencia "

        glbSql = glbSql & " INTO " & NMTabelaWkFicha
        glbSql = glbSql & " FROM " & locNomeTabela

        ' If this fails, the UPDATEs are skipped and locNomeTabela keeps the current bands and the
        ' blank dtTransferencia placeholder.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        'Modifica a faixa salarial e a data de transferencia

        glbSql = "UPDATE " & locNomeTabela & " SET "
        ' Only rows with a non-null cdFaixaSalarialAnt are updated. The others keep the band from
        ' the main query rather than being set to null.
        glbSql = glbSql & locNomeTabela & ".CdFaixaSalarial = (Select " & NMTabelaWkFicha & ".CdFaixaSalarialAnt "
        glbSql = glbSql & " from " & NMTabelaWkFicha
        glbSql = glbSql & " where " & locNomeTabela & ".cdMatricula = " & NMTabelaWkFicha & ".cdMatricula "
        glbSql = glbSql & " and " & locNomeTabela & ".sqContrato = " & NMTabelaWkFicha & ".sqContrato) "

        glbSql = glbSql & " where exists(Select cdMatricula  from " & NMTabelaWkFicha
        glbSql = glbSql & " where " & locNomeTabela & ".cdMatricula = " & NMTabelaWkFicha & ".cdMatricula "
        glbSql = glbSql & " and   " & locNomeTabela & ".sqContrato = " & NMTabelaWkFicha & ".sqContrato "
        glbSql = glbSql & " and   not(" & NMTabelaWkFicha & ".CdFaixaSalarialAnt is null)) "

        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        ' Likewise, dtTransferencia is overwritten only where a qualifying transfer was found.
        ' Elsewhere the ' ' placeholder stays.
        glbSql = "UPDATE " & locNomeTabela & " SET "
        glbSql = glbSql & locNomeTabela & ".dtTransferencia = (Select " & NMTabelaWkFicha & ".dtTransferencia "
        glbSql = glbSql & " from " & NMTabelaWkFicha
        glbSql = glbSql & " where " & locNomeTabela & ".cdMatricula = " & NMTabelaWkFicha & ".cdMatricula "
        glbSql = glbSql & " and " & locNomeTabela & ".sqContrato = " & NMTabelaWkFicha & ".sqContrato) "

        glbSql = glbSql & " where exists(Select cdMatricula  from " & NMTabelaWkFicha
        glbSql = glbSql & " where " & locNomeTabela & ".cdMatricula = " & NMTabelaWkFicha & ".cdMatricula "
        glbSql = glbSql & " and   " & locNomeTabela & ".sqContrato = " & NMTabelaWkFicha & ".sqContrato "
        glbSql = glbSql & " and   not(" & NMTabelaWkFicha & ".dtTransferencia is null)) "

        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
       TipoRecordset.ForwardOnly, glbPlataforma) Then Exit Sub

        ' The helper table is dropped last. The earlier exits on failure skip this drop.
        glbSql = "Drop Table " & NMTabelaWkFicha
        Call supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                      TipoRecordset.ForwardOnly, glbPlataforma)

    End Sub

End Class
