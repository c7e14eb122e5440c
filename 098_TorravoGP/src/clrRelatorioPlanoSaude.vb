' Prints three health-plan reports: beneficiaries per plan, age-band changes, and a month-by-month
' financial statement. The report is chosen by index in lst_Opcao and launched from
' sbbButtonBar_Imprime. Each report method builds one SQL string piece by piece from the form's
' masks, the checkboxes and dadosSelecaoFuncionario (which cmdSeleciona_Click fills through a
' selection form), then walks the rows and writes fixed-column text through the shared glfLinha
' buffer. Form_Load arms glfPrimeiraVez so that the first Form_Activate seeds the date masks, and
' lst_Opcao_Click then reshapes masks and checkboxes for the chosen report. The operator field is
' filled through ConsultaOperadoraConvenio and validated in mskcdOperadora_Leave, which keeps the
' per-operator page break off whenever one operator is chosen.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' The SUControlador base receives the form. The report methods read their inputs straight from the
''' control fields below rather than from parameters, so changing what a control means changes every
''' report that reads it.
''' </summary>
Public Class clrRelatorioPlanoSaude
    Inherits SULibrary.SUControlador
        Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
#Region "Windows"
    ''' <summary>
    ''' Selection state shared by all three reports. cmdSeleciona_Click hands it to the selection
    ''' form, and the reports read dtDe/dtAte, cdOrganograma, the level fields and the ordering
    ''' flags from it. Each report replaces a zero cdOrganograma with the main organogram, and that
    ''' value stays for later runs.
    ''' </summary>
    Private dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' Operator code, where 0 means all operators (Form_Load, sbbButtonBar_Limpa and
    ''' mskcdOperadora_Leave write "0"). A positive value adds a cdOperadora filter to the main
    ''' query of each report.
    ''' </summary>
    Public WithEvents mskcdOperadora As SUControls.ISUMask
    ''' <summary>
    ''' Per-operator page break. RelBenPlanoSaude and RelDemFinanceiroPlanoSaude raise
    ''' glfQuebraPaginaOperadora from it only when mskcdOperadora holds no positive code.
    ''' </summary>
    Public WithEvents chkQuebraPaginaOperadora As SUControls.ISUCheckBox
    ''' <summary>
    ''' Period end. lst_Opcao_Click switches its mask between dd/mm/yyyy for report 0 and mm/yyyy
    ''' for reports 1 and 2, so month-mode readers prepend "01/" before treating the text as a date.
    ''' </summary>
    Public WithEvents mskDataAte As SUControls.ISUMask
    ''' <summary>
    ''' In RelBenPlanoSaude, 0 lists every beneficiary whose plan ended in the period or never
    ''' ended, and 1 only those still active at mskDataAte. lst_Opcao_Click hides it for report 2
    ''' and disables it for report 1.
    ''' </summary>
    Public WithEvents chkSomenteAtivos As SUControls.ISUCheckBox
    ''' <summary>
    ''' Period start, with the same mask switching as mskDataAte; the age-band and financial reports
    ''' take their month from it.
    ''' </summary>
    Public WithEvents mskDataDe As SUControls.ISUMask
    ''' <summary>
    ''' Read only by RelDemFinanceiroPlanoSaude. When it is 1, each dependant line is followed by
    ''' that dependant's expense installments.
    ''' </summary>
    Public WithEvents chkListarDespesasAnaliticas As SUControls.ISUCheckBox
    ''' <summary>
    ''' Report chooser: ListIndex 0, 1 and 2 run RelBenPlanoSaude, RelDemFaixaEtaria and
    ''' RelDemFinanceiroPlanoSaude, matching the order in which Form_Load adds the items.
    ''' </summary>
    Public WithEvents lst_Opcao As SUControls.ISUListBox
    ''' <summary>
    ''' Its "Imprime" button is disabled by Form_Load and sbbButtonBar_Limpa and is enabled again
    ''' only at the end of lst_Opcao_Click.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
#End Region
#Region "Variáveis"
    ''' <summary>
    ''' Rows read by RelBenPlanoSaude, closed once that report finishes.
    ''' </summary>
    Private snfOperadoraConvenio As VBLibrary.DAORecordset
    ''' <summary>
    ''' Rows for RelDemFaixaEtaria and RelDemFinanceiroPlanoSaude; each run opens it again through
    ''' supCreateRecordset.
    ''' </summary>
    Private snfRelatorio As VBLibrary.DAORecordset
    ''' <summary>
    ''' True from Form_Load until the first Form_Activate or sbbButtonBar_Limpa has applied the
    ''' default dates.
    ''' </summary>
    Private glfPrimeiraVez As Boolean
    ''' <summary>
    ''' 132-character line buffer shared by the report loops and the sub* print helpers. Callers
    ''' reset it to Space(132) before composing a new line, and the helpers write into it directly.
    ''' </summary>
    Private glfLinha As String = ""
    ''' <summary>
    ''' Raised during a report run when the per-operator break applies; read by the print loops and
    ''' by the final totals block of the financial report.
    ''' </summary>
    Private glfQuebraPaginaOperadora As Boolean
    Private glfTodosBenef As Boolean
    ''' <summary>
    ''' Thousands-grouped, two-decimal pattern: 1234.5 prints as 1,234.50, with separators following
    ''' the locale.
    ''' </summary>
    Private Const FORMATO_VALORES As String = "###,##0.00"
    Private Const TEXTO_TODAS_OPERADORAS As String = "Todas as operadoras"
#End Region
#Region "Sub-Rotinas"
    ''' <summary>
    ''' Lists every PlanoBeneficiarioDep row per holder (cdMatricula/sqContrato) with beneficiary
    ''' name, kinship and plan, optionally grouped per operator on separate pages. The WHERE and
    ''' ORDER BY are appended in a fixed sequence: each WHERE piece starts with AND, and each sort
    ''' piece ends with a comma except the final column list.
    ''' </summary>
    Private Sub RelBenPlanoSaude()

        Dim lclNomeCampo As String = ""
        Dim lclCampoSQL As String = ""
        Dim lclLenLotacao As Short
        Dim lclMascaraLotacao As Short
        Dim lclCdMatricula As Integer
        Dim lclSqContrato As Short
        Dim lclcdOperadora As Short
        ' Name of the employee table the query reads: "Funcionario" or a per-run work table.
        Dim lclTabelaFunc As Object = Nothing
        Try

            'funcao que carrega as variaveis para montagem do relatorio
            glfQuebraPaginaOperadora = False
            glfTodosBenef = False
            'SE O HR usuario não carregar a lotacao que esta no arquivo imprime tudo ou o subgrupo principal
            lclcdOperadora = 0
            ' With no organogram chosen, the main organogram is used and the selection is switched
            ' to analytic.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                dadosSelecaoFuncionario.inAnalitico = True
            End If
            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Deepest level the sort needs: the larger of the totalisation and page-break levels,
            ' so 2 and 3 give 3. lclMascaraLotacao is the length of the string Monta_Lotacao
            ' returns for that level and becomes the LEFT prefix length in the ORDER BY.
            lclLenLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            lclMascaraLotacao = 0
            If lclLenLotacao > 0 Then
                lclMascaraLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, lclLenLotacao))
            End If

            lclTabelaFunc = "Funcionario"
            ' CShort of a Boolean gives -1 or 0, so the first test holds when dtAte's month/year
            ' differs from glbDtRef's. In that case, or when the cedência or função options are
            ' set, a work table named "Work" plus Timer6() formatted to six digits is built from
            ' the selection and the query uses it.
            If (CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) <> 0) Or (dadosSelecaoFuncionario.inCedencia <> 0) Or (dadosSelecaoFuncionario.inFuncao) <> 0 Then
                lclTabelaFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(lclTabelaFunc, dadosSelecaoFuncionario, False, False, False)
            End If

            ' Base query using comma joins. Here the WHERE only ties FUNCIONARIO to DEP; the other
            ' join conditions are appended below. When cdOrganograma exceeds 100, cdLotacaoQuebra
            ' and the TMPSELECAOMATRICULAQUEBRA table are added to the lists, and later fragments
            ' join them by matrícula, contrato and user.
            Dim selectSql As String =
                String.Format("SELECT PESSOA.Nmfuncionario, FUNCIONARIO.dtRescisao, DEP.cdMatricula, DEP.sqContrato, DEP.cdPessoa, DEP.cdPessoaDep, DEP.cdPlano,
                                  DEP.cdGrauParentesco, GDE.DsGrauDependencia, DEP.nrDependente, Dep.cdOperadora, 
                                  PESDep.Nmfuncionario as nmDep {0} 
                             FROM FUNCIONARIO, PESSOA, Lotacao, PESSOA PesDep,
                                  PlanoBeneficiarioDep DEP LEFT JOIN GrauDependencia GDE 
                                                                  ON GDE.CdGrauDependencia = DEP.cdGrauParentesco
                                  {1} 
                            WHERE FUNCIONARIO.cdMatricula = DEP.cdMatricula
                              AND FUNCIONARIO.SqContrato  = DEP.sqContrato",
                (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), ", cdLotacaoQuebra ", "")),
                (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), " , TMPSELECAOMATRICULAQUEBRA ", "")))


            ' Val returns 0 for blank or non-numeric text, so anything but a positive code means
            ' all operators, and only then can the per-operator page break be switched on.
            If Val(mskcdOperadora.Text) > 0 Then
                selectSql = selectSql & " AND Dep.cdOperadora = " & Val(mskcdOperadora.Text)
            Else
                If chkQuebraPaginaOperadora.Value = 1 Then
                    glfQuebraPaginaOperadora = True
                End If
            End If

            ' Beneficiaries included after mskDataAte are left out in both modes.
            selectSql = selectSql & " AND Dep.dtInclusao <= '" & Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0) & "'"

            ' All-beneficiary mode keeps rows that end inside the period or have no end. When
            ' mskDataAte's month is before glbDtRef's, rows ending after mskDataAte are kept as
            ' well. The YYYYMM strings have a fixed width, so comparing them as text orders them
            ' by month correctly.
            If chkSomenteAtivos.Value = 0 Then
                glfTodosBenef = True
                selectSql = selectSql &
                            String.Format(" AND (
                                    Dep.dtFim BETWEEN '{0}' AND '{1}' 
                                    {2}
                                       OR Dep.dtFim IS NULL 
                                 )",
                                Format6(mskDataDe.Text, "mm/dd/yyyy", 0, 0),
                                Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0),
                                If(Format6(mskDataAte.FormattedText, "YYYYMM", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0),
                                    String.Format(" OR Dep.dtFim > '{0}'", Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0)),
                                    "")
                                )

            Else
                ' Active-only mode keeps rows with no end date or with an end on or after
                ' mskDataAte.
                selectSql = selectSql & String.Format(" AND (
                                    Dep.dtFim >= '{0}' 
                                    OR Dep.dtFim IS NULL 
                                 )",
                                Format6(mskDataAte.Text, "mm/dd/yyyy", 0, 0)
                                )
            End If

            ' Lotação is matched through cdLotacaoQuebra from the temporary selection when
            ' cdOrganograma exceeds 100, and otherwise through the employee's cdLocal.
            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                selectSql = selectSql & " AND lotacao.CdLotacao     = cdLotacaoQuebra "
            Else
                selectSql = selectSql & " AND Funcionario.CdLocal   = Lotacao.cdLocal "
            End If
            selectSql = selectSql & "     AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            ' The query joins TMPSELECAOMATRICULAQUEBRA, so GERATMPSELECAOMATRICULAQUEBRA is
            ' called here, before supCreateRecordset, and after the work table above exists,
            ' because lclTabelaFunc is passed to it.
            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(lclTabelaFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' Keeps only the temporary rows keyed to glbCdUsuario and glbNrUsuario, and ties them
            ' to the row's matrícula and contrato.
            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                selectSql = selectSql & String.Format(" AND cdMatriculaTMP = cdMatricula
                             AND sqContratoTMP  = sqContrato
                             AND cdUsuario      = {0}
                             AND nrUsuario      = {1}",
                             glbCdUsuario, glbNrUsuario)
            End If

            ' A cdPessoaDep of 0 marks the holder's own row, so PesDep then resolves to the
            ' holder's person. The funSQLSelecao filter is placed before ORDER BY, whose column
            ' list the next lines fill in.
            selectSql = selectSql & String.Format(" AND PESSOA.CDPESSOA =  DEP.CDPESSOA 
                         AND PesDep.CdPessoa = CASE WHEN DEP.cdPessoaDep = 0 THEN DEP.cdPessoa ELSE DEP.cdPessoaDep END
                         {0}
                    ORDER BY ", modSELECAO.funSQLSelecao(lclTabelaFunc, dadosSelecaoFuncionario))


            ' Operator goes first in the sort so the loop meets each operator as one contiguous
            ' block.
            If glfQuebraPaginaOperadora = True Then
                selectSql = selectSql & " Dep.cdOperadora , "
            End If

            ' Cargo sorts before lotação when inSeqCargoLotacao is set and after it when
            ' inSeqLotacaoCargo is set. Both tests are combined bitwise with inOpcaoQuebraCargo.
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then selectSql = selectSql & "funcionario.CdCargo,"
            If lclLenLotacao > 0 Then selectSql = selectSql & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(lclMascaraLotacao) & "), "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then selectSql = selectSql & "Funcionario.CdCargo,"

            ' Ordering "A" sorts by holder name, otherwise by matrícula. NmDep last orders each
            ' holder's beneficiaries by name.
            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                selectSql = selectSql & " PESSOA.Nmfuncionario, FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, NmDep "
            Else
                selectSql = selectSql & " FUNCIONARIO.cdMatricula, FUNCIONARIO.sqContrato, NmDep "
            End If

            ' When a work table replaced Funcionario, the finished SQL goes through
            ' subTabWorkFuncionarioSubstituicao, and its result is the text that is run.
            If lclTabelaFunc <> "Funcionario" Then
                selectSql = subTabWorkFuncionarioSubstituicao(lclTabelaFunc, selectSql)
            End If

            ' A failed open and an empty result both end with the same no-data message.
            If Not supCreateRecordset(selectSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snfPadrao, glbPlataforma, snfOperadoraConvenio) Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                Exit Sub
            End If

            If snfOperadoraConvenio.EOF = True Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                Exit Sub
            End If

            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & _
                                                            "@><@" & _
                                                            If(glfTodosBenef <> True, "Beneficiários do Plano de Saúde - Ativos", "Beneficiários do Plano de Saúde - Todos") & _
                                                            Space(35) & _
                                                            "@><@" & _
                                                            Format6(mskDataAte.Text, "mm/yyyy", 0, 0) & _
                                                            "@><@  @>", Nothing) = False Then
                snfOperadoraConvenio.Close()
                Exit Sub
            End If


            ' One blank line, then the emission period from mskDataDe to mskDataAte.
            glfLinha = Space(132)
            supImprimeLinha(glfLinha, "")
            supMontaLinha(glfLinha, "Período de Emissão: " & Format6(mskDataDe.Text, "dd/mm/yyyy", 0, 0) & " à " & Format6(mskDataAte.Text, "dd/mm/yyyy", 0, 0), 100, "E", 1)
            supImprimeLinha(glfLinha, "")

            ' The -1 sentinels match no holder or operator code, so the first record prints the
            ' holder header and, when breaks are on, the operator header.
            lclCdMatricula = -1
            lclSqContrato = -1
            lclcdOperadora = -1

            Do While snfOperadoraConvenio.EOF = False
                If glbRelatorioCancelado = True Then Exit Do
                ' With fewer than 5 lines left, Chr6(12) (the form-feed character) starts a new
                ' page, and the period line is repeated at its top.
                If glbLinhasRestantes < 5 Then
                    lclCampoSQL = Chr6(12)
                    supImprimeLinha(lclCampoSQL, "")
                    glfLinha = Space(132)
                    supImprimeLinha(glfLinha, "")
                    supMontaLinha(glfLinha, "Período de Emissão: " & Format6(mskDataDe.Text, "dd/mm/yyyy", 0, 0) & " - " & Format6(mskDataAte.Text, "dd/mm/yyyy", 0, 0), 100, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    supImprimeLinha(glfLinha, "")
                End If
                glfLinha = Space(132)

                If (glfQuebraPaginaOperadora = True) Then
                    ' On an operator change, a form feed separates it from the previous operator,
                    ' except for the first operator, while lclcdOperadora is still -1. The holder
                    ' sentinels are reset so that a holder who appears again under the new
                    ' operator gets a header again.
                    If lclcdOperadora <> snfOperadoraConvenio("cdOperadora").Value Then
                        If Val(lclcdOperadora) > 0 Then
                            lclCampoSQL = Chr6(12)
                            supImprimeLinha(lclCampoSQL, "")
                        End If
                        supImprimeLinha(glfLinha, "")
                        supMontaLinha(glfLinha, "Operadora de Convênio: " & snfOperadoraConvenio("cdOperadora").Value & _
                                        " - " & _
                                        BuscaDescricao("OperadoraConvenio", snfOperadoraConvenio("cdOperadora").Value, "cdOperadora", "dsOperadora", ""), 100, "E", 1)
                        supImprimeLinha(glfLinha, "")
                        lclcdOperadora = snfOperadoraConvenio("cdOperadora").Value
                        lclCdMatricula = -1
                        lclSqContrato = -1
                    End If
                End If
                ' A change of matrícula or contrato prints the holder line and the NOME / GRAU
                ' PARENTESCO / PLANO column heading before that holder's beneficiaries.
                If snfOperadoraConvenio("cdMatricula").Value <> lclCdMatricula Or snfOperadoraConvenio("Sqcontrato").Value <> lclSqContrato Then

                    supImprimeLinha(glfLinha, "")
                    supMontaLinha(glfLinha, " ", 1, "E", 1)
                    ' Matrícula 123456 prints as 12345-6, and contrato 1 as 01.
                    supMontaLinha(glfLinha, "Titular: " & Format6(snfOperadoraConvenio("cdMatricula").Value, "######-#", 0, 0) & "/" & Format6(snfOperadoraConvenio("Sqcontrato").Value, "00", 0, 0) & " " & snfOperadoraConvenio("nmFuncionario").Value, 70, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    supMontaLinha(glfLinha, " ", 1, "E", 1)
                    supMontaLinha(glfLinha, "NOME" & Space(54) & "GRAU PARENTESCO" & Space(23) & "PLANO", 110, "E", 1)
                    supImprimeLinha(glfLinha, "")
                    lclCdMatricula = snfOperadoraConvenio("cdMatricula").Value
                    lclSqContrato = snfOperadoraConvenio("Sqcontrato").Value
                End If
                ' Fixed columns: name 57 + 1 space, kinship 37 + 1, plan 35, for 131 characters in
                ' all. A 20-character name gets 37 padding spaces plus 1, so kinship starts at
                ' character 59 and plan at 97.
                lclNomeCampo = Mid(Trim(snfOperadoraConvenio("nmDep").Value), 1, 57)
                lclCampoSQL = lclNomeCampo & Space(57 - Len6(lclNomeCampo)) & Space(1)

                ' The LEFT JOIN leaves DsGrauDependencia null when no kinship row matches; the
                ' report prints that as the holder.
                If IsNull(snfOperadoraConvenio("DsGrauDependencia").Value) Then
                    lclNomeCampo = "Titular"
                Else
                    lclNomeCampo = Mid(Trim(snfOperadoraConvenio("DsGrauDependencia").Value), 1, 37)
                End If
                lclCampoSQL = lclCampoSQL & lclNomeCampo & Space(37 - Len6(lclNomeCampo)) & Space(1)

                ' The plan description is looked up row by row from OperadoraPlano by cdPlano and
                ' cdOperadora, then cut or padded to 35 characters.
                lclNomeCampo = Mid(Trim(BuscaDescricao_2("OperadoraPlano", snfOperadoraConvenio("cdPlano").Value, "cdPlano", snfOperadoraConvenio("cdOperadora").Value, "cdOperadora", "dsPlano")), 1, 35)
                lclCampoSQL = lclCampoSQL & lclNomeCampo & Space(35 - Len6(lclNomeCampo))

                ' The width passed is the length of the composed text, 131 when every column is
                ' padded.
                supMontaLinha(glfLinha, lclCampoSQL, CType(Len6(lclCampoSQL), Short), "E", 1)
                supImprimeLinha(glfLinha, "")

                snfOperadoraConvenio.MoveNext()
            Loop

            ' Runs after the loop even when glbRelatorioCancelado stopped it early.
            supFinalizaRelatorio(Nothing)
            snfOperadoraConvenio.Close()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            ' The Finally block restores the default pointer on every exit, including the Exit Sub
            ' paths inside the Try.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Lists beneficiaries moving into a new age band in the mskDataDe month. An inner query
    ''' computes each beneficiary's age and matches it to the bands of their plan, and an outer
    ''' query keeps ages that equal the start of a band above the one recorded on the beneficiary.
    ''' If nothing is found, a second query compares last month's and this month's financial band
    ''' records and lists the increases.
    ''' </summary>
    Private Sub RelDemFaixaEtaria()

        Dim lclLenLotacao As Short
        Dim lclMascaraLotacao As Short
        Dim lclTabelaFunc As Object = Nothing

        Try

            'funcao que carrega as variaveis para montagem do relatorio
            'SE O HR usuario não carregar a lotacao que esta no arquivo imprime tudo ou o subgrupo principal
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                dadosSelecaoFuncionario.inAnalitico = True
            End If
            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            lclLenLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            lclMascaraLotacao = 0
            If lclLenLotacao > 0 Then
                lclMascaraLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, lclLenLotacao))
            End If

            lclTabelaFunc = "Funcionario"
            ' Same work-table rule as RelBenPlanoSaude, except that the month test also requires
            ' dtAte to be non-empty.
            If (CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) And (dadosSelecaoFuncionario.dtAte <> "")) Or (dadosSelecaoFuncionario.inCedencia <> 0) Or (dadosSelecaoFuncionario.inFuncao) <> 0 Then
                lclTabelaFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(lclTabelaFunc, dadosSelecaoFuncionario, False, False, False)
            End If

            'pega tudo de deducao e pensao alimenticia colocando tudo em uma colunapega tudo de provento colocandoem outra coluna
            'pegaos valores de faixas etárias
            'dentro de pseudo montar assim :  pessoa.nome funcionario.matricula,  cargo,  lotacao, dependente e todas as faixas etarias e as verbas referentes

            Dim selectSql As String =
                String.Format("SELECT cdMatricula , sqContrato , Nmfuncionario , cdPessoa , cdPessoaDep ,
                                  cdPlano , nrDependente , nmDep ,  nrFaixaEtariaDe , nrFaixaEtariaAte, 
                                  idade,  NOVAFAIXADE, novafaixaate, DEP_nrFaixaEtariaDe ,   cdOperadora
                            FROM (
                                  SELECT DEP.cdMatricula , DEP.sqContrato , PES.Nmfuncionario , DEP.cdPessoa , DEP.cdPessoaDep ,
                                  DEP.cdPlano , DEP.nrDependente , PESDep.Nmfuncionario AS nmDep , OPPFX.nrFaixaEtariaDe ,
                                  OPPFX.nrFaixaEtariaAte ,
                                           OPPFX.nrFaixaEtariaDe  AS NOVAFAIXADE,
                                           OPPFX.nrFaixaEtariaAte AS novafaixaAte,
                                           DEP.nrFaixaEtariaDe    AS DEP_nrFaixaEtariaDe,
                                             Datediff (YEAR, CASE WHEN DEP.cdPessoaDep = 0 THEN pes.DtNascimento
                                                                  ELSE pesdep.DtNascimento
                                                                  END ,  Getdate () ) AS idade
                                  ,OpePlan.cdOperadora 
                                  {0}
                                  FROM PlanoBeneficiarioDep DEP
                                    INNER JOIN OperadoraConvenio      OpeConv On (OpeConv.cdOperadora = DEP.cdoperadora)
                                    INNER JOIN OperadoraConvenioVerba OPCV    On (OPCV.cdOperadora    = OpeConv.cdOperadora)
                                    INNER JOIN OperadoraPlano         OpePlan On (
                                                                                    OpeConv.cdOperadora     = OpePlan.cdOperadora
                                                                                    AND OpePlan.cdOperadora = DEP.cdOperadora
                                                                                    AND OpePlan.cdPlano     = DEP.cdPlano  
                                                                                 )
                                    INNER JOIN OperadoraPlanoFaixas OPPFX ON ( 
                                                                                OpeConv.cdOperadora = OPPFX.cdOperadora
                                                                                AND OPCV.dtMesAno   = OPPFX.dtMesAno
                                                                                AND OpePlan.cdPlano = OPPFX.cdPlano 
                                                                             )
                                    INNER JOIN FUNCIONARIO FUN ON ( 
                                                                     FUN.cdMatricula    = DEP.cdMatricula
                                                                     AND FUN.sqContrato = DEP.sqContrato
                                                                     AND FUN.CdPessoa   = DEP.cdPessoa 
                                                                  )
                                    INNER JOIN PESSOA PES    ON (FUN.CdPessoa    = PES.CdPessoa)
                                    INNER JOIN PESSOA PESDEP ON (PESDEP.CdPessoa = CASE WHEN DEP.cdPessoaDep = 0 THEN 
                                                                                        DEP.cdPessoa 
                                                                                   ELSE 
                                                                                        DEP.cdPessoaDep 
                                                                                   END 
                                                                )
                                    INNER JOIN Lotacao       ON (FUN.CdLocal     = Lotacao.cdLocal)
                              {1}
                        WHERE {2} 
                              OPCV.inMensalidadeValor = -1   
                          AND ( 
                                 OPCV.dtMesAno BETWEEN '{3}' 
                                                   AND '{4}'
                              ) 
                          AND ( OPCV.dtMesAno = CAST(CAST(MONTH(Pes.dtNAscimento) AS VARCHAR(2)) 
                                                + '/01/' + CAST({5} AS VARCHAR(4)) AS DATETIME)
                              )    
                              {6}
                          AND Lotacao.cdOrganograma = {7}",
                (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), ", cdLotacaoQuebra ", "")),
                (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), " , TMPSELECAOMATRICULAQUEBRA ", "")),
                (If(Val(mskcdOperadora.Text) > 0, String.Format(" OpePlan.cdOperadora = {0} AND ", Val(mskcdOperadora.Text)), "")),
                Format6("01/" & mskDataDe.FormattedText, "MM/DD/YYYY", 0, 0),
                Format6(DateAdd6("D", -1, DateAdd6("M", 1, "01/" & mskDataDe.FormattedText)), "MM/DD/YYYY", 0, 0),
                Format6("01/" & mskDataDe.FormattedText, "YYYY", 0, 0),
                (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), " AND lotacao.CdLotacao = cdLotacaoQuebra ", " AND FUN.CdLocal = Lotacao.cdLocal ")),
                dadosSelecaoFuncionario.cdOrganograma)


            ' The inner query above takes OPCV rows with inMensalidadeValor -1 whose dtMesAno
            ' falls in the mskDataDe month and also equals day 1 of the birth month in that year,
            ' so only people born in that month qualify. Idade comes from DATEDIFF in years
            ' against GETDATE, which counts calendar-year boundaries. The temporary selection is
            ' generated before the query references it.
            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(lclTabelaFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            ' These conditions are appended before the subquery is closed just below, because
            ' cdMatriculaTMP and the user columns exist only inside it.
            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                selectSql = selectSql & String.Format(" AND cdMatriculaTMP = cdMatricula
                             AND sqContratoTMP  = sqContrato
                             AND cdUsuario      = {0}
                             AND nrUsuario      = {1}",
                             glbCdUsuario, glbNrUsuario)
            End If


            ' Outer filter: the age is above the beneficiary's recorded band start and equals some
            ' band's start. For example, a recorded band from 39, an age of 44 and a plan band
            ' 44–48 give one row; an age of 43 gives none.
            selectSql = selectSql & String.Format("{0}
                       ) TESTE
                       WHERE IDADE > DEP_nrFaixaEtariaDe 
                         And Idade = NOVAFAIXADE ",
                                                  modSELECAO.funSQLSelecao(lclTabelaFunc, dadosSelecaoFuncionario))
            ' Renames the alias FUN to lclTabelaFunc, ignoring case. "FUN.cdMatricula" becomes
            ' "Funcionario.cdMatricula" (or the work table's name), and " FUN " in the join turns
            ' into the same name.
            selectSql = Replace(selectSql, "FUN.", lclTabelaFunc & ".", 1, -1, CompareMethod.Text)
            selectSql = Replace(selectSql, " FUN ", " " & lclTabelaFunc & " ", 1, -1, CompareMethod.Text)

            ' Same optional cargo and lotação sort pieces as RelBenPlanoSaude, ending in the outer
            ' query's nmFuncionario, or its cdMatricula and sqContrato.
            selectSql = selectSql & " ORDER BY "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then selectSql = selectSql & "funcionario.CdCargo,"
            If lclLenLotacao > 0 Then selectSql = selectSql & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(lclMascaraLotacao) & "), "
            If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then selectSql = selectSql & "Funcionario.CdCargo,"

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                selectSql = selectSql & " nmFuncionario "
            Else
                selectSql = selectSql & " cdMatricula, sqContrato "
            End If

            If lclTabelaFunc <> "Funcionario" Then
                selectSql = subTabWorkFuncionarioSubstituicao(lclTabelaFunc, selectSql)
            End If


            ' A failed open exits without a message; an empty result switches to the fallback
            ' query.
            If Not supCreateRecordset(selectSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snfPadrao, glbPlataforma, snfRelatorio) Then Exit Sub
            'se não retornou nada entao PODIA ESPREITAR ESTA BUSCANDO AS BENEFICIARIAS QUE FIZERAM FAIXAS ETARIAS NO MES DE REFERENCIA

            If snfRelatorio.EOF = True Then
                ' Fallback: pairs each fichafinanceiraplanosaudebenef row of the month before
                ' mskDataDe (f1) with the row for the same holder, operator, dependant and plan in
                ' the mskDataDe month (f2), and keeps pairs whose band start rose. OPPFX supplies
                ' the old band's end and OPPFXnova the new one.
                selectSql = String.Format("SELECT DISTINCT f1.*, OPPFX.nrFaixaetariaate, f2.nrFaixaEtariaDe , F2.NRFAIXAETARIADE AS NOVAFAIXADE, 
                                  OPPFXnova.nrFaixaEtariaAte AS NOVAFAIXAATE,
                                  Datediff(Year, PESDEP.DtNascimento, Getdate()) AS Idade, 
                                  PESDEP.NmPessoa AS nmDep, PES.Nmfuncionario
                             FROM fichafinanceiraplanosaudebenef f1
                                  INNER JOIN fichafinanceiraplanosaudebenef f2
                                          On ( 
                                               f1.cdMatricula      = f2.cdMatricula
                                               AND f1.sqContrato   = f2.sqContrato
                                               AND f1.cdOperadora  = f2.cdOperadora
                                               AND f1.nrDependente = f2.nrDependente
                                               AND f1.cdPlano      = f2.cdplano 
                                             )
                                 INNER JOIN PlanoBeneficiarioDep DEP 
                                         ON (
                                              dep.cdMatricula      = f1.cdMatricula 
                                              AND dep.cdOperadora  = f1.cdOperadora 
                                              AND dep.cdPlano      = f1.cdPlano
                                              AND dep.nrDependente = f1.nrDependente 
                                            )
                                 INNER JOIN FUNCIONARIO FUN 
                                         ON ( 
                                              FUN.cdMatricula    = DEP.cdMatricula
                                              AND FUN.sqContrato = DEP.sqContrato
                                              AND FUN.CdPessoa   = DEP.cdPessoa 
                                            )
                                 INNER JOIN PESSOA PESDEP
                                         ON ( PESDEP.CdPessoa = CASE
                                                                  WHEN DEP.cdPessoaDep = 0 THEN DEP.cdPessoa
                                                                  ELSE DEP.cdPessoaDep
                                                                END 
                                            )
                                 INNER JOIN pessoa pes ON (pes.cdpessoa = dep.cdpessoa)
                                 INNER JOIN OperadoraPlanoFaixas OPPFX
                                         ON ( 
                                              f1.cdOperadora         = OPPFX.cdOperadora
                                              AND f1.dtMesAno        = OPPFX.dtMesAno
                                              AND f1.cdPlano         = OPPFX.cdPlano
                                              AND f1.nrfaixaetariade = OPPFX.nrfaixaetariade
                                            )
                                 INNER JOIN OperadoraPlanoFaixas OPPFXnova
                                         ON ( 
                                              f2.cdOperadora         = OPPFXnova.cdOperadora
                                              AND f2.dtMesAno        = OPPFXnova.dtMesAno
                                              AND f2.cdPlano         = OPPFXnova.cdPlano
                                              AND f2.nrfaixaetariade = OPPFXnova.nrfaixaetariade
                                            )
                                 INNER JOIN Lotacao ON (FUN.CdLocal = Lotacao.cdLocal)
                                 {0}
                                 {1}
                           WHERE f1.dtMesAno = '{2}'
                             AND f2.dtMesAno = '{3}' 
                             AND f1.nrFaixaEtariaDe < f2.nrFaixaEtariaDe",
                                                      (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), " , TMPSELECAOMATRICULAQUEBRA ", "")),
                                                      modSELECAO.funSQLSelecao(lclTabelaFunc, dadosSelecaoFuncionario),
                                                      Format6("01/" & Format6(DateAdd6("M", -1, mskDataDe.FormattedText), "MM/YYYY", 0, 0), "MM/dd/YYYY", 0, 0),
                                                      Format6("01/" & mskDataDe.FormattedText, "MM/DD/YYYY", 0, 0))

                ' Same alias rewrite, ordering and work-table substitution as the main query.
                selectSql = Replace(selectSql, "FUN.", lclTabelaFunc & ".", 1, -1, CompareMethod.Text)
                selectSql = Replace(selectSql, " FUN ", " " & lclTabelaFunc & " ", 1, -1, CompareMethod.Text)

                selectSql = selectSql & " ORDER BY "
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0 Then selectSql = selectSql & "funcionario.CdCargo,"
                If lclLenLotacao > 0 Then selectSql = selectSql & "Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(lclMascaraLotacao) & "), "
                If (dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0 Then selectSql = selectSql & "Funcionario.CdCargo,"

                If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
                    selectSql = selectSql & " nmFuncionario "
                Else
                    selectSql = selectSql & " cdMatricula, sqContrato "
                End If

                If lclTabelaFunc <> "Funcionario" Then
                    selectSql = subTabWorkFuncionarioSubstituicao(lclTabelaFunc, selectSql)
                End If


                ' Only an empty fallback result produces the no-data message.
                If Not supCreateRecordset(selectSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snfPadrao, glbPlataforma, snfRelatorio) Then Exit Sub

                If snfRelatorio.EOF = True Then
                    supSMsgBox("Não há dados para impressão.", vbExclamation)
                    snfRelatorio.Close()
                    Exit Sub
                End If
            End If

            ' The header shows glbDtRef's month, not the mskDataDe month.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & _
                                                            "@><@" & _
                                                            "Demonstrativo por Faixa Etária" & _
                                                            "@><@" & _
                                                            Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                                            "@><@  @>", Nothing) = False Then
                snfRelatorio.Close()
                Exit Sub
            End If

            ' Two heading lines for report 1. Their column text lines up with the supMontaLinha
            ' positions used in the loop.
            subImprimeCabecalho(1)

            Do While snfRelatorio.EOF = False
                If glbRelatorioCancelado = True Then Exit Do
                ' With fewer than 15 lines left, a form feed starts a new page before the two-line
                ' entry; no heading is repeated.
                If glbLinhasRestantes < 15 Then
                    selectSql = Chr6(12)
                    supImprimeLinha(selectSql, "")
                End If
                glfLinha = Space(132)

                ' First line: matrícula/contrato, holder name cut to 30 characters, beneficiary
                ' name, and operator name cut to 30.
                supMontaLinha(glfLinha, snfRelatorio("cdMatricula").Value & "/" & snfRelatorio("Sqcontrato").Value, 10, "D", 1)
                supMontaLinha(glfLinha, Left(snfRelatorio("nmFuncionario").Value, 30), 30, "E", 16)
                supMontaLinha(glfLinha, snfRelatorio("nmDep").Value, 30, "E", 62)
                supMontaLinha(glfLinha, Left(BuscaDescricao("OperadoraConvenio", snfRelatorio("cdOperadora").Value, "cdOperadora", "dsOperadora", ""), 30), 30, "E", 101)
                supImprimeLinha(glfLinha, "")

                glfLinha = Space(132)
                ' Second line: operator code and plan description, the current band as "de - até
                ' Anos", and the new band.
                supMontaLinha(glfLinha, snfRelatorio("cdOperadora").Value & " - " & _
                                BuscaDescricao_2("OperadoraPlano", snfRelatorio("cdOperadora").Value, "cdOperadora", snfRelatorio("cdPlano").Value, "cdPlano", "dsPlano"), 30, "E", 40)
                supMontaLinha(glfLinha, snfRelatorio("nrFaixaEtariaDe").Value & " - " & snfRelatorio("nrFaixaEtariaAte").Value & " Anos ", 13, "E", 92)
                ' When both new-band values are 0 the age is printed instead, so Idade 44 prints
                ' "44 Anos".
                supMontaLinha(glfLinha, If(snfRelatorio("NOVAFAIXADE").Value = 0 And snfRelatorio("novafaixaate").Value = 0, snfRelatorio("Idade").Value & " Anos", snfRelatorio("NOVAFAIXADE").Value & " - " & snfRelatorio("novafaixaate").Value & " Anos "), 13, "E", 116)

                supImprimeLinha(glfLinha, "")

                snfRelatorio.MoveNext()
            Loop

            supFinalizaRelatorio(Nothing)
            snfRelatorio.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Fills the shared glb* lookup parameters and opens supConsultaTabela over OperadoraConvenio.
    ''' mskcdOperadora_ButtonClick then reads the chosen code (glbRetorno is cdOperadora) from
    ''' glbItemSelect.
    ''' </summary>
    Private Sub ConsultaOperadoraConvenio()

        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Platform 1 names the database and leaves the connect string empty; any other
            ' platform uses the ODBC connect string and leaves the name empty.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Operadora de Convênios"
            glbNomeTabela = "OperadoraConvenio"
            ' Columns and headers are space-separated lists given in matching order.
            glbCampo = "cdOperadora dsOperadora"
            glbNomeColunas = "[Código] [Nome]"
            glbRetorno = "cdOperadora"

            glbSQL = "SELECT DISTINCT cdOperadora, dsOperadora
                        FROM OperadoraConvenio
                    ORDER BY dsOperadora"

            supConsultaTabela("", Nothing)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Prints each holder's plan charges from FichaFinanceiraPlanoSaudeBenef, month by month. Each
    ''' holder gets one summary line with the verba codes and the employee and company totals,
    ''' followed by one line per dependant with inscription, monthly fee, INSS and expenses. Month,
    ''' operator and grand totals accumulate in parallel. The employee share is always vlFuncionario
    ''' + vlInscricao + vlINSS + vlDespesa, and the company share is vlEmpresa alone.
    ''' </summary>
    Private Sub RelDemFinanceiroPlanoSaude()

        Dim lclCdMatricula As Integer
        Dim lclSqContrato As Integer
        Dim lclConstante As Short
        Dim lclLenLotacao As Short, lclMascaraLotacao As Short
        Dim lclTabelaFunc As Object = Nothing
        Dim lclImpDependente As Boolean
        Dim lclQuebraOperadora As Boolean
        Dim lclImpressoTotaisOperadora As Boolean
        Dim lclTotalEmpresa As Decimal
        Dim lclTotalFuncionario As Decimal
        Dim lclTotalEmpresaOperadora As Decimal
        Dim lclTotalFuncionarioOperadora As Decimal
        Dim lclcdOperadora As Short
        Dim lclMesAno As Date
        Dim lclTotalEmpresaMes As Decimal
        Dim lclTotalFuncionarioMes As Decimal
        Dim lclTotalEmpresaLinha As Decimal
        Dim lclTotalFuncionarioLinha As Decimal
        Dim lclSqlDespesas As VBLibrary.DAORecordset = Nothing

        Try

            lclImpDependente = False
            glfQuebraPaginaOperadora = False
            lclQuebraOperadora = False
            lclTotalEmpresa = 0
            lclTotalFuncionario = 0
            lclTotalEmpresaOperadora = 0
            lclTotalFuncionarioOperadora = 0
            lclTotalEmpresaMes = 0
            lclTotalFuncionarioMes = 0
            lclcdOperadora = 0
            'SE O HR usuario não carregar a lotacao que esta no arquivo imprime tudo ou o subgrupo principal
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                dadosSelecaoFuncionario.inAnalitico = True
            End If
            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            lclLenLotacao = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            lclMascaraLotacao = 0
            If lclLenLotacao > 0 Then
                lclMascaraLotacao = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, lclLenLotacao))
            End If

            lclTabelaFunc = "Funcionario"
            ' This report always builds a work table from the selection, whatever the period.
            lclTabelaFunc = "Work" & Format6(Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(lclTabelaFunc, dadosSelecaoFuncionario, False, False, False)

            If chkSomenteAtivos.Value = 1 Then lclImpDependente = True

            ' The base query ends in a bare WHERE, so the next fragment must not start with AND.
            ' FFPS and OPCV are left joins, so cdVerbaFunc and cdVerbaEmpr come back null when
            ' they find no match. PESDEP is the beneficiary's plan row, and PES is the person it
            ' points to (the holder when cdPessoaDep is 0).
            Dim selectSql As String =
                 String.Format("
SELECT DISTINCT 
        FFPS.cdverbaDifBaseFuncionario as cdVerbaFunc, 
        FFPS.cdVerbaBaseFaixaPart as cdVerbaEmpr,
        (SELECT Nmfuncionario FROM Pessoa WHERE PESSOA.CdPessoa = PLANOTIT.cdPessoa)  nmFuncionario, 
        FUN.sqContrato,
        FUN.cdMatricula,
        OPC.cdOperadora,
        OPC.dsOperadora, 
        FFPSBenef.vlInscricao,
        FFPSBenef.vlINSS,
        FFPSBenef.vlDespesa,
        FFPSBenef.vlEmpresa,
        FFPSBenef.VLFUNCIONARIO,
        PES.nmPessoa as nmDep,
        pesdep.cdPessoa,
        pesdep.cdPessoaDep, 
        pesdep.cdPlano, 
        pesdep.nrDependente, 
        FFPSBenef.dtMesAno   
        FROM FichaFinanceiraPlanoSaudeBenef FFPSBenef
            left JOIN FichaFinanceiraPlanoSaude FFPS  ON ( 
                    FFPS.cdOperadora = FFPSBenef.cdOperadora 
                    AND FFPS.dtMesAno = FFPSBenef.dtMesAno 
                    AND FFPSBenef.CDMATRICULA = FFPS.CDMATRICULA 
                    AND FFPSBenef.SQCONTRATO = FFPS.SQCONTRATO 
                    ) 
            left JOIN OperadoraConvenioVerba OPCV ON ( 
                    FFPSBenef.cdOperadora = OPCV.cdOperadora 
                    AND FFPSBenef.dtMesAno = OPCV.DtMesano 
                    AND FFPS.cdVerbaDifBaseFuncionario = OPCV.cdVerbaDifBaseFuncionario 
                    ) 
            INNER JOIN OperadoraConvenio OPC ON (OPC.CDOPERADORA = FFPSBenef.CDOPERADORA) 

            INNER JOIN OperadoraPlano OpePlan ON (OPC.cdOperadora = OpePlan.cdOperadora 
                    AND OpePlan.cdPlano = FFPSBenef.cdPlano) 
            LEFT JOIN OperadoraPlanoFaixas OPPFX ON ( 
                    FFPSBenef.cdOperadora = OPPFX.cdOperadora 
                    AND FFPS.dtMesAno = OPPFX.dtMesAno 
                    AND OpePlan.cdPlano = OPPFX.cdPlano 
		            AND oppfx.nrFaixaEtariaDe = ffpsbenef.nrFaixaEtariaDe 
                    ) 
            INNER JOIN FUNCIONARIO FUN ON ( 
                    FFPSBenef.cdMatricula = FUN.cdMatricula 
                    AND FFPSBenef.sqContrato = FUN.SqContrato 
                    ) 
            INNER JOIN PlanoBeneficiarioDep PlanoTit ON ( 
                    FFPSBenef.nrDependente = PlanoTit.nrDependente 
                    AND PlanoTit.CDMATRICULA = FUN.CDMATRICULA 
                    AND PlanoTit.SQCONTRATO = FUN.SQCONTRATO 
                    AND PlanoTit.CDOPERADORA = OpePlan.CDOPERADORA 
                    AND PlanoTit.CDPLANO = OpePlan.CDPLANO 
                    AND PLANOTIT.cdPessoa = FUN.CdPessoa 
                    ) 
            INNER JOIN PESSOA PES ON (PES.CdPessoa = PES.CdPessoa) 
            INNER JOIN PlanoBeneficiarioDep PESDEP ON ( 
                    PESDEP.nrDependente = FFPSBenef.nrDependente 
                    AND PESDEP.CDMATRICULA = FUN.CDMATRICULA 
                    AND PESDEP.SQCONTRATO = FUN.SQCONTRATO 
                    AND PESDEP.CDOPERADORA = OpePlan.CDOPERADORA 
                    AND PESDEP.CDPLANO = OpePlan.CDPLANO 
                    AND PES.CdPessoa = CASE  
                        WHEN PESDEP.cdPessoaDep = 0 
                            THEN PESDEP.cdPessoa 
                        ELSE PESDEP.cdPessoaDep 
                        END 
                    ) 
            INNER JOIN Lotacao ON (FUN.CdLocal = Lotacao.cdLocal) 

                           {0} 
            WHERE",
                    (If(dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger), " , TMPSELECAOMATRICULAQUEBRA ", "")))

            ' From here on, month grouping applies, so the loop prints month headers and month
            ' totals.
            lclImpDependente = True
            ' Month range from day 1 of the mskDataDe month to day 1 of the mskDataAte month, both
            ' written as MM/DD/YYYY for the SQL literal.
            selectSql = selectSql & " (FFPSBenef.dtMesAno BETWEEN '" & Format6("01/" & mskDataDe.FormattedText, "MM/DD/YYYY", 0, 0) & "' AND '" & Format6("01/" & mskDataAte.FormattedText, "MM/DD/YYYY", 0, 0) & "') "

            If Val(mskcdOperadora.Text) > 0 Then
                selectSql = selectSql & " AND FFPSBenef.cdoperadora = " & Val(mskcdOperadora.Text)
            Else
                If chkQuebraPaginaOperadora.Value = 1 Then
                    glfQuebraPaginaOperadora = True
                End If
            End If


            ' Same organogram split as the other reports; FUN is renamed to the work table after
            ' the query is complete.
            If dadosSelecaoFuncionario.cdOrganograma > 100 Then
                selectSql = selectSql & " AND lotacao.CdLotacao     = cdLotacaoQuebra "
            Else
                selectSql = selectSql & " AND FUN.CdLocal           = Lotacao.cdLocal "
            End If
            selectSql = selectSql & "     AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma


            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                modSELECAO.GERATMPSELECAOMATRICULAQUEBRA(lclTabelaFunc, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            End If

            If dadosSelecaoFuncionario.cdOrganograma > CType(100, UInteger) Then
                selectSql = selectSql & String.Format(" AND cdMatriculaTMP = cdMatricula
                             AND sqContratoTMP  = sqContrato
                             AND cdUsuario      = {0}
                             AND nrUsuario      = {1}",
                             glbCdUsuario, glbNrUsuario)
            End If

            ' The selection filter precedes ORDER BY. With the page-break box ticked, rows run by
            ' operator and then month; otherwise by month and then operator. Then come the
            ' optional names, matrícula and contrato, and the cargo and lotação keys, each
            ' carrying its own leading comma.
            selectSql = selectSql & String.Format("{0}
                        ORDER BY {1} 
                                 {2}
                                 FUN.cdMatricula, FUN.sqContrato 
                                 {3}
                                 {4}
                                 {5}",
                                 modSELECAO.funSQLSelecao(lclTabelaFunc, dadosSelecaoFuncionario),
                                 (If(chkQuebraPaginaOperadora.Value = 1, "OPC.cdOperadora, FFPSBenef.dtMesAno, ", "FFPSBenef.dtMesAno, OPC.cdOperadora, ")),
                                 (If(dadosSelecaoFuncionario.inOrdemClass.Value = "A", " nmfuncionario, nmdep, ", "")),
                                 (If((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao) <> 0, ", funcionario.CdCargo,", "")),
                                 (If(lclLenLotacao > 0, ", Lotacao.cdLotacao, left(Lotacao.cdLotacao, " & CStr(lclMascaraLotacao) & "), ", "")),
                                 (If((dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqLotacaoCargo) <> 0, ", Funcionario.CdCargo,", ""))
                   )


            ' The alias rewrite covers the whole text, ORDER BY included, so FUN.cdMatricula in
            ' the sort also names lclTabelaFunc.
            selectSql = Replace(selectSql, "FUN.", lclTabelaFunc & ".", 1, -1, CompareMethod.Text)
            selectSql = Replace(selectSql, " FUN ", " " & lclTabelaFunc & " ", 1, -1, CompareMethod.Text)

            If Not supCreateRecordset(selectSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snfPadrao, glbPlataforma, snfRelatorio) Then Exit Sub


            If snfRelatorio.EOF = True Then
                supSMsgBox("Não há dados para impressão.", vbExclamation)
                snfRelatorio.Close()
                Exit Sub
            End If
            'cdVerbaFunc , cdVerbaEmpr , nmFuncionario , sqContrato, cdMatricula, cdOperadora,  dsOperadora , vlInscricao , vlINSS, vlDespesa, vlEmpresa, vlFuncionario, nmDep , cdPessoa , cdPessoaDep , cdPlano, nrDependente ,dtMesAno

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & _
                                                            "@><@" & _
                                                            "Demonstrativo Financeiro por Plano de Saúde" & _
                                                            "@><@" & _
                                                            Format6(glbDtRef, "mm/yyyy", 0, 0) & _
                                                            "@><@  @>", Nothing) = False Then
                snfRelatorio.Close()
                Exit Sub
            End If

            subImprimeCabecalho(2)

            lclCdMatricula = -1
            lclSqContrato = -1
            ' Sentinels: -1 for the holder keys, and a date built from DoubleToDate6(-1) that the
            ' first row's dtMesAno is compared against, so that the first row counts as a change.
            lclMesAno = VB6Support.DoubleToDate6(-1)
            lclImpressoTotaisOperadora = False

            Do While snfRelatorio.EOF = False
                If glbRelatorioCancelado = True Then Exit Do
                ' With fewer than 5 lines left, supNovaPagina starts a new page.
                If glbLinhasRestantes < 5 Then
                    supNovaPagina()
                End If
                glfLinha = Space(132)

                ' Month grouping with a per-operator break. glfQuebraPaginaOperadora implies the
                ' ticked box, so rows arrive sorted by operator and then month.
                If lclImpDependente = True And glfQuebraPaginaOperadora = True Then
                    If lclMesAno <> snfRelatorio("dtMesAno").Value Then
                        ' After the first row, a month change first prints the previous month's
                        ' totals. The new month header is printed here only when the month moved
                        ' forward. A backward move comes with an operator change, and the operator
                        ' block below prints both headers after the page break. AbsolutePosition 0
                        ' is treated as the first row, which gets both headers.
                        If snfRelatorio.AbsolutePosition > 0 Then
                            glfLinha = Space(132)
                            subImprimeTotaisMes(lclTotalFuncionarioMes, lclTotalEmpresaMes)
                            lclTotalEmpresaMes = 0
                            lclTotalFuncionarioMes = 0
                            If lclMesAno < snfRelatorio("dtMesAno").Value Then
                                subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                            End If
                        Else
                            glfLinha = Space(132)
                            subImprimeCabecalhoOperadora(snfRelatorio("cdOperadora").Value)
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        End If
                        lclMesAno = snfRelatorio("dtMesAno").Value
                    Else
                        If snfRelatorio.AbsolutePosition = 0 Then
                            glfLinha = Space(132)
                            subImprimeCabecalhoOperadora(snfRelatorio("cdOperadora").Value)
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        End If
                    End If

                    ' The current row joins the month total after any month totals were printed,
                    ' and joins the operator total only after the operator check. Each printed
                    ' total therefore covers just the rows before the break.
                    lclTotalEmpresaMes = lclTotalEmpresaMes + snfRelatorio("vlEmpresa").Value
                    lclTotalFuncionarioMes = lclTotalFuncionarioMes + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)

                    ' An operator change after the first row prints and resets the operator
                    ' totals, starts a new page and repeats the operator and month headers.
                    ' lclQuebraOperadora then forces a fresh holder line even for the same holder.
                    If lclcdOperadora <> snfRelatorio("cdOperadora").Value Then
                        If snfRelatorio.AbsolutePosition > 0 Then
                            glfLinha = Space(132)
                            If lclImpressoTotaisOperadora <> True Then
                                subImprimeTotaisOperadora(lclTotalFuncionarioOperadora, lclTotalEmpresaOperadora)
                            End If
                            lclImpressoTotaisOperadora = False
                            lclTotalEmpresaOperadora = 0
                            lclTotalFuncionarioOperadora = 0
                            supNovaPagina()
                            lclQuebraOperadora = True
                            subImprimeCabecalhoOperadora(snfRelatorio("cdOperadora").Value)
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        End If
                        lclcdOperadora = snfRelatorio("cdOperadora").Value
                    End If

                    lclTotalEmpresaOperadora = lclTotalEmpresaOperadora + snfRelatorio("vlEmpresa").Value
                    lclTotalFuncionarioOperadora = lclTotalFuncionarioOperadora + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)

                ElseIf lclImpDependente = True Then

                    ' Month grouping without operator breaks: rows arrive month first, so each
                    ' change prints the old month's totals followed by the new month's header.
                    If lclMesAno <> snfRelatorio("dtMesAno").Value Then
                        If snfRelatorio.AbsolutePosition > 0 Then
                            glfLinha = Space(132)
                            subImprimeTotaisMes(lclTotalFuncionarioMes, lclTotalEmpresaMes)
                            lclTotalEmpresaMes = 0
                            lclTotalFuncionarioMes = 0
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        Else
                            glfLinha = Space(132)
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        End If
                        lclMesAno = snfRelatorio("dtMesAno").Value
                    Else
                        If snfRelatorio.AbsolutePosition = 0 Then
                            glfLinha = Space(132)
                            subImprimeCabecalhoMes(snfRelatorio("dtMesAno").Value)
                        End If
                    End If

                    lclTotalEmpresaMes = lclTotalEmpresaMes + snfRelatorio("vlEmpresa").Value
                    lclTotalFuncionarioMes = lclTotalFuncionarioMes + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)

                End If

                ' Grand totals take every row once, whatever the grouping.
                lclTotalEmpresa = lclTotalEmpresa + snfRelatorio("vlEmpresa").Value
                lclTotalFuncionario = lclTotalFuncionario + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)

                ' A holder summary line is started when matrícula, contrato, operator or month
                ' changes, or right after an operator page break.
                If snfRelatorio("cdMatricula").Value <> lclCdMatricula Or snfRelatorio("Sqcontrato").Value <> lclSqContrato Or lclQuebraOperadora Or lclcdOperadora <> snfRelatorio("cdOperadora").Value Or (lclImpDependente = True And lclMesAno <> snfRelatorio("dtMesAno").Value) Then
                    lclCdMatricula = snfRelatorio("cdMatricula").Value
                    lclSqContrato = snfRelatorio("Sqcontrato").Value
                    If lclcdOperadora <> snfRelatorio("cdOperadora").Value Then lclcdOperadora = snfRelatorio("cdOperadora").Value

                    lclTotalEmpresaLinha = 0
                    lclTotalFuncionarioLinha = 0

                    supImprimeLinha(glfLinha, "")
                    ' Holder line: matrícula/contrato, holder name and operator name. The verba
                    ' codes and summed values are added after the look-ahead.
                    supMontaLinha(glfLinha, snfRelatorio("cdMatricula").Value & "/" & snfRelatorio("Sqcontrato").Value, 10, "D", 1)
                    supMontaLinha(glfLinha, Left(snfRelatorio("nmFuncionario").Value, 35), 30, "E", 15)
                    supMontaLinha(glfLinha, Left(snfRelatorio("dsOperadora").Value, 30), 30, "E", 49)

                    lclTotalEmpresaLinha = lclTotalEmpresaLinha + snfRelatorio("vlEmpresa").Value
                    lclTotalFuncionarioLinha = lclTotalFuncionarioLinha + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)

                    ' Look-ahead: steps forward over rows with the same matrícula, contrato,
                    ' operator and month, adding them to the line totals. OrElse stops the test
                    ' before any field is read at EOF. Exit For leaves lclConstante equal to the
                    ' number of MoveNext calls: a holder with 3 rows exits on the 3rd step with
                    ' lclConstante 3.
                    For lclConstante = 1 To 99
                        snfRelatorio.MoveNext()
                        If snfRelatorio.EOF = True OrElse Not (snfRelatorio("cdMatricula").Value = lclCdMatricula And snfRelatorio("Sqcontrato").Value = lclSqContrato And snfRelatorio("cdOperadora").Value = lclcdOperadora) OrElse (lclImpDependente = True And lclMesAno <> snfRelatorio("dtMesAno").Value) Then
                            Exit For
                        Else
                            lclTotalEmpresaLinha = lclTotalEmpresaLinha + snfRelatorio("vlEmpresa").Value
                            lclTotalFuncionarioLinha = lclTotalFuncionarioLinha + (snfRelatorio("vlFuncionario").Value + snfRelatorio("vlInscricao").Value + snfRelatorio("vlINSS").Value + snfRelatorio("vlDespesa").Value)
                        End If
                    Next

                    ' Steps back by that count, returning the cursor to the holder's first row (3
                    ' MovePrevious calls in the example). The verba codes, the dependant line and
                    ' the loop's own MoveNext then start from that row.
                    For lclConstante = lclConstante To 1 Step -1
                        snfRelatorio.MovePrevious()
                    Next

                    ' The summed values: rows of 100 + 10 + 5 + 20 and 50 + 0 + 0 + 0 show 185.00
                    ' in the employee column. The verba codes come from the first row.
                    supMontaLinha(glfLinha, snfRelatorio("cdVerbaFunc").Value, 10, "D", 84)
                    supMontaLinha(glfLinha, Format6(lclTotalFuncionarioLinha, FORMATO_VALORES, 0, 0), 10, "D", 95)
                    supMontaLinha(glfLinha, snfRelatorio("cdVerbaEmpr").Value, 10, "D", 105)
                    supMontaLinha(glfLinha, Format6(lclTotalEmpresaLinha, FORMATO_VALORES, 0, 0), 10, "D", 115)

                    lclTotalEmpresaLinha = 0
                    lclTotalFuncionarioLinha = 0

                    supImprimeLinha(glfLinha, "")

                    Dim lclMensagem As String
                    lclMensagem = ""

                    supImprimeLinha(lclMensagem, "")
                    glfLinha = Space(132)
                    ' Column heading for the dependant lines that follow the holder line.
                    supMontaLinha(glfLinha, " DEPENDENTE                                     VALORES (EM R$):       INCLUSÃO       MENSALIDADES       INSS       DESPESAS", 125, "E", 1)

                    supImprimeLinha(glfLinha, "")
                    lclQuebraOperadora = False
                End If
                ' Each row, including the first of a holder block, prints its own dependant line
                ' with the four employee-side values.
                glfLinha = Space(132)
                supMontaLinha(glfLinha, Left(snfRelatorio("nmDep").Value, 30), 30, "E", 2)

                supMontaLinha(glfLinha, Format6(snfRelatorio("vlInscricao").Value, FORMATO_VALORES, 0, 0), 10, "D", 70)
                supMontaLinha(glfLinha, Format6(snfRelatorio("vlFuncionario").Value, FORMATO_VALORES, 0, 0), 10, "D", 89)
                supMontaLinha(glfLinha, Format6(snfRelatorio("vlINSS").Value, FORMATO_VALORES, 0, 0), 10, "D", 100)
                supMontaLinha(glfLinha, Format6(snfRelatorio("vlDespesa").Value, FORMATO_VALORES, 0, 0), 10, "D", 115)

                supImprimeLinha(glfLinha, "")

                ' Expense installments come from LancamentoDespesaParcela, filtered by holder,
                ' contrato, operator, dependant number and a dtCompetencia of day 1 of the
                ' mskDataDe month. A failed open leaves the method at this point.
                If chkListarDespesasAnaliticas.Value = 1 Then
                    If Not supCreateRecordset(String.Format(" SELECT dtDespesa,vlParcela,dsTipoDespesa 
                                  FROM LancamentoDespesaParcela PARCELA INNER JOIN TipoDespesaPlanoSaude TPDESP 
                                                                                ON (PARCELA.cdTipoDespesa=TPDESP.cdTipoDespesa)     
                                 WHERE cdMatricula   = {0}
                                   AND sqContrato    = {1}
                                   AND dtCompetencia = '{2}'       
                                   AND cdOperadora   =  {3}
                                   AND nrDependente  = {4}
                              ORDER BY dtDespesa", lclCdMatricula, lclSqContrato, Format6("01/" & mskDataDe.FormattedText, "MM/DD/YYYY", 0, 0), lclcdOperadora, snfRelatorio("nrDependente").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snfPadrao, glbPlataforma, lclSqlDespesas) Then Exit Sub

                    If lclSqlDespesas.EOF = False Then
                        glfLinha = Space(132)
                        supImprimeLinha(glfLinha, "")
                        glfLinha = Space(132)
                        supMontaLinha(glfLinha, "    DESPESAS                                    DESPESA                               DATA DESPESA             VALOR DESPESA", 125, "E", 1)
                        supImprimeLinha(glfLinha, "")
                        glfLinha = Space(132)
                        ' Each installment writes its type description, date and value into
                        ' glfLinha and prints it.
                        Do While lclSqlDespesas.EOF = False
                            supMontaLinha(glfLinha, Left(lclSqlDespesas("dsTipoDespesa").Value, 35), 35, "E", 50)
                            supMontaLinha(glfLinha, lclSqlDespesas("dtDespesa").Value, 10, "E", 88)
                            supMontaLinha(glfLinha, Format6(lclSqlDespesas("vlParcela").Value, FORMATO_VALORES, 0, 0), 13, "D", 112)
                            supImprimeLinha(glfLinha, "")
                            lclSqlDespesas.MoveNext()
                        Loop
                    End If
                End If

                snfRelatorio.MoveNext()
            Loop

            ' The loop prints month and operator totals only when a change is seen, so the last
            ' pending ones are printed here according to which grouping was active.
            If lclImpDependente = True And glfQuebraPaginaOperadora = True Then
                subImprimeTotaisMes(lclTotalFuncionarioMes, lclTotalEmpresaMes)
                subImprimeTotaisOperadora(lclTotalFuncionarioOperadora, lclTotalEmpresaOperadora)
            ElseIf glfQuebraPaginaOperadora = True Then
                glfLinha = Space(132)
                subImprimeTotaisOperadora(lclTotalFuncionarioOperadora, lclTotalEmpresaOperadora)
            ElseIf lclImpDependente = True Then
                glfLinha = Space(132)
                subImprimeTotaisMes(lclTotalFuncionarioMes, lclTotalEmpresaMes)
                lclTotalEmpresaMes = 0
                lclTotalFuncionarioMes = 0
            End If


            glfLinha = Space(132)

            supImprimeLinha(glfLinha, "")

            supMontaLinha(glfLinha, "TOTAIS DO RELATÓRIO                                                  GERAL                FUNCIONÁRIO           EMPRESA", 125, "E", 1)
            supImprimeLinha(glfLinha, "")
            ' GERAL is employee plus company: 135.00 and 200.00 print 335.00.
            supMontaLinha(glfLinha, Format6(lclTotalFuncionario + lclTotalEmpresa, "###,##0.00", 0, 0), 18, "D", 67)
            supMontaLinha(glfLinha, Format6(lclTotalFuncionario, "###,##0.00", 0, 0), 18, "D", 87)
            supMontaLinha(glfLinha, Format6(lclTotalEmpresa, "###,##0.00", 0, 0), 18, "D", 107)

            supImprimeLinha(glfLinha, "")

            supFinalizaRelatorio(Nothing)
            snfRelatorio.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
#End Region
#Region "Eventos dos Controles"
    ''' <summary>
    ''' Prepares the selection (no other screens, break tab hidden, levels zeroed, so no lotação
    ''' sort unless the form sets levels), shows it over dadosSelecaoFuncionario, and copies dtDe
    ''' into the date fields. lst_Opcao_Click then runs again so masks and text match the chosen
    ''' report.
    ''' </summary>
    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = False
            dadosSelecaoFuncionario.inEscondeGuiaQuebra = True
            dadosSelecaoFuncionario.nrNivelTotalizacao = 0
            dadosSelecaoFuncionario.nrNivelSaltoPagina = 0

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
            mskDataDe.Text = dadosSelecaoFuncionario.dtDe
            ' Day 1 of dtDe's month, plus one month, minus one day, is that month's last day; a
            ' 30-day month gives day 30.
            mskDataAte.Text = DateAdd6("D", -1, DateAdd6("M", 1, "01/" & Month(dadosSelecaoFuncionario.dtDe) & "/" & Year(dadosSelecaoFuncionario.dtDe)))

            lst_Opcao_Click()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Does its work once, on the first activation. Date fields whose selection value is not a date
    ''' get defaults from glbDtRef's month: mskDataDe becomes day 1, and the list is set to item 0.
    ''' </summary>
    Public Sub Form_Activate()

        Try
            If glfPrimeiraVez = True Then

                If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                    mskDataDe.Text = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                End If

                If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                    ' One day before the same day of the next month; this is the month's last day
                    ' when glbDtRef falls on day 1.
                    mskDataAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                End If

                glfPrimeiraVez = False

                lst_Opcao.ListIndex = 0

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Prepares the form before activation. glfPrimeiraVez arms Form_Activate, Imprime stays off
    ''' until a report is configured, and the three items are added in the order
    ''' sbbButtonBar_Imprime maps to reports. The date fields are disabled, so they change only
    ''' through selection and code.
    ''' </summary>
    Public Sub Form_Load()
        Try
            glfPrimeiraVez = True

            ajustaPropriedadesPadrao(MyBase.Form)
            supCentralizaForm(MyBase.Form)

            sbbButtonBar.Buttons("Imprime").Enabled = False

            lst_Opcao.Clear()
            lst_Opcao.AddItem("Beneficiários por Plano de Saúde", -1)
            lst_Opcao.AddItem("Demonstrativo por Faixa Etária", -1)
            lst_Opcao.AddItem("Demonstrativo Financeiro por Plano de Saúde", -1)

            mskDataDe.Enabled = False
            mskDataAte.Enabled = False

            mskcdOperadora.Text = "0"
            mskcdOperadora.Description = TEXTO_TODAS_OPERADORAS

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Reconfigures masks, dates and checkboxes for the selected report, then enables printing.
    ''' </summary>
    Public Sub lst_Opcao_Click()
        Try
            ' With report 0 selected and both masks already in month form, it returns and leaves
            ' the masks as they are.
            If lst_Opcao.ListIndex = 0 And mskDataDe.Mask = "mm/yyyy" And mskDataAte.Mask = "mm/yyyy" Then Exit Sub

            Dim lclDtDe As Date
            ' Dates come from the selection when it has them, otherwise from the mask text, with
            ' "01/" prepended in month mode so that the text forms a full date.
            If dadosSelecaoFuncionario.dtDe <> "" Then
                lclDtDe = dadosSelecaoFuncionario.dtDe
            ElseIf mskDataDe.Mask = "mm/yyyy" Then
                lclDtDe = Format6("01/" & mskDataDe.FormattedText, "DD/MM/YYYY", 0, 0)
            Else
                lclDtDe = Format6(mskDataDe.FormattedText, "DD/MM/YYYY", 0, 0)
            End If

            Dim lclDtAte As Date
            If dadosSelecaoFuncionario.dtAte <> "" Then
                lclDtAte = dadosSelecaoFuncionario.dtAte
            ElseIf mskDataAte.Mask = "mm/yyyy" Then
                lclDtAte = Format6("01/" & mskDataAte.FormattedText, "DD/MM/YYYY", 0, 0)
            Else
                lclDtAte = Format6(mskDataAte.FormattedText, "DD/MM/YYYY", 0, 0)
            End If

            ' Reports 1 and 2 take month periods; report 0 takes day periods.
            If lst_Opcao.ListIndex > 0 Then
                mskDataDe.Mask = "mm/yyyy"
                mskDataDe.Text = Format6(lclDtDe, "MM/YYYY", 0, 0)
                mskDataAte.Mask = "mm/yyyy"
                mskDataAte.Text = Format6(lclDtAte, "MM/YYYY", 0, 0)
            Else
                mskDataDe.Mask = "dd/mm/yyyy"
                mskDataDe.Text = Format6(lclDtDe, "DD/MM/YYYY", 0, 0)
                mskDataAte.Mask = "dd/mm/yyyy"
                mskDataAte.Text = Format6(lclDtAte, "DD/MM/YYYY", 0, 0)
            End If

            ' The age-band report covers a single month, so mskDataAte is reset to mskDataDe's
            ' month.
            If lst_Opcao.ListIndex = 1 Then
                mskDataAte.Text = Format6(DateAdd6("D", -1, DateAdd6("M", 1, "01/" & Month(mskDataDe.FormattedText) & "/" & Year(mskDataDe.FormattedText))), "MM/YYYY", 0, 0)
            End If

            chkSomenteAtivos.Enabled = True
            chkQuebraPaginaOperadora.Enabled = True

            ' Financial report: the ativos box gets a new caption but is hidden, the
            ' expense-listing box appears unticked, and the page break stays disabled while an
            ' operator code is set.
            If lst_Opcao.ListIndex = 2 Then
                chkSomenteAtivos.Text = "Emitir valores de todo o &ano do período informado"
                If Val(mskcdOperadora.Text) <> 0 Then chkQuebraPaginaOperadora.Enabled = False
                chkSomenteAtivos.Visible = False
                chkListarDespesasAnaliticas.Visible = True
                chkListarDespesasAnaliticas.Value = 0
            ElseIf lst_Opcao.ListIndex = 1 Then
                chkSomenteAtivos.Visible = True
                chkSomenteAtivos.Text = "Somente Beneficiários &Ativos"
                chkSomenteAtivos.Value = 0
                chkSomenteAtivos.Enabled = False
                chkQuebraPaginaOperadora.Value = 0
                chkQuebraPaginaOperadora.Enabled = False
                chkListarDespesasAnaliticas.Visible = False
            ElseIf lst_Opcao.ListIndex = 0 Then
                chkSomenteAtivos.Visible = True
                chkSomenteAtivos.Text = "Somente Beneficiários &Ativos"
                If Val(mskcdOperadora.Text) <> 0 Then chkQuebraPaginaOperadora.Enabled = False
                chkListarDespesasAnaliticas.Visible = False
            End If


            ' Printing is enabled only once a report's inputs have been set up here.
            sbbButtonBar.Buttons("Imprime").Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Requires a report choice when focus leaves the list, unless supValidaCampo returns False or
    ''' focus is moving to the button bar.
    ''' </summary>
    Public Sub lst_Opcao_Leave()

        Try
            If supValidaCampo(lst_Opcao) = False Then Exit Sub

            If MyBase.Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If lst_Opcao.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(lst_Opcao)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' DoEvents6 lets pending UI events run before the lookup opens. A non-empty glbItemSelect
    ''' holds the chosen code: it is copied into the mask, cleared with Null6 so the next lookup
    ''' starts empty, and a Tab keystroke moves focus on.
    ''' </summary>
    Public Sub mskcdOperadora_ButtonClick()

        Try
            DoEvents6()

            ConsultaOperadoraConvenio()

            If glbItemSelect <> "" Then
                mskcdOperadora.Text = glbItemSelect
                glbItemSelect = Null6

                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Blank or 0 means all operators and re-enables the page break. A known code shows its
    ''' description and clears and disables the page break, because the reports raise the break flag
    ''' only when no operator code is given. An unknown code keeps focus in the field.
    ''' </summary>
    Public Sub mskcdOperadora_Leave()

        Try
            ' When supValidaCampo returns False, only the all-operators default is restored, and
            ' no lookup is done.
            If supValidaCampo(mskcdOperadora) = False Then
                If Val(mskcdOperadora.Text) = 0 Then
                    mskcdOperadora.Text = "0"
                    mskcdOperadora.Description = TEXTO_TODAS_OPERADORAS
                End If
                Exit Sub
            End If

            If Val(mskcdOperadora.Text) = 0 Then
                mskcdOperadora.Text = "0"
                mskcdOperadora.Description = TEXTO_TODAS_OPERADORAS
                chkQuebraPaginaOperadora.Enabled = True
                Exit Sub
            End If

            mskcdOperadora.Description = BuscaDescricao("OperadoraConvenio", Val(mskcdOperadora.Text), "cdOperadora", "dsOperadora", "")

            If mskcdOperadora.Description = "" Then
                supSMsgBox("Operadora não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdOperadora)
            Else
                chkQuebraPaginaOperadora.Value = 0
                chkQuebraPaginaOperadora.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches on ListIndex; -1 means no report is chosen, and focus goes back to the list.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            If lst_Opcao.ListIndex = -1 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(lst_Opcao)
                Exit Sub
            End If

            If lst_Opcao.ListIndex = 0 Then
                RelBenPlanoSaude()
            ElseIf lst_Opcao.ListIndex = 1 Then
                RelDemFaixaEtaria()
            ElseIf lst_Opcao.ListIndex = 2 Then
                RelDemFinanceiroPlanoSaude()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Resets to report 0 and all operators, clears both checkboxes, and disables the page break
    ''' and Imprime. Default dates are applied only on first use, as in Form_Activate.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            ' Setting -1 and then Selected(0) selects item 0 again.
            lst_Opcao.ListIndex = -1
            lst_Opcao.Selected(0) = True
            supVoltaCampo(lst_Opcao)

            mskcdOperadora.Text = "0"
            mskcdOperadora.Description = TEXTO_TODAS_OPERADORAS
            chkSomenteAtivos.Value = 0
            chkQuebraPaginaOperadora.Value = 0
            chkQuebraPaginaOperadora.Enabled = False
            glfQuebraPaginaOperadora = False
            glfTodosBenef = False

            If glfPrimeiraVez = True Then

                If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                    mskDataDe.Text = Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
                End If

                If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                    mskDataAte.Text = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
                End If
                glfPrimeiraVez = False

            End If

            ' Without a selection dtAte, mskDataAte becomes the last day of the mskDataDe month.
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                mskDataAte.Text = DateAdd6("D", -1, DateAdd6("M", 1, "01/" & Month(mskDataDe.Text) & "/" & Year(mskDataDe.Text)))
            End If

            sbbButtonBar.Buttons("Imprime").Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only the "Seleciona" event is handled; after the selection, focus returns to lst_Opcao.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try

            Select Case parEvento

                Case "Seleciona"
                    cmdSeleciona_Click()
                    supVoltaCampo(lst_Opcao)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region
#Region "Funções"
    ''' <summary>
    ''' Prints two heading lines for report 1 (age bands) or 2 (financial); any other value prints
    ''' nothing. Uses a local buffer rather than glfLinha.
    ''' </summary>
    Private Sub subImprimeCabecalho(parRelatorioSelecionado As Object)

        Dim lclCampoSQL As String = ""

        Try

            lclCampoSQL = Space(132)

            If parRelatorioSelecionado = 1 Then

                supMontaLinha(lclCampoSQL, " MATRÍCULA     FUNCIONÁRIO                                   DEPENDENTE                                 OPERADORA", CType(125, Short), "E", 1)
                supImprimeLinha(lclCampoSQL, "")
                supMontaLinha(lclCampoSQL, "                                     PLANO DE SAÚDE                                     FAIXA ETÁRIA ATUAL     FAIXA ETÁRIA NOVA", 130, "E", 1)
                supImprimeLinha(lclCampoSQL, "")

            ElseIf parRelatorioSelecionado = 2 Then

                supMontaLinha(lclCampoSQL, " MATRÍCULA    FUNCIONÁRIO                       OPERADORA                                  FUNCIONÁRIO           EMPRESA", 125, "E", 1)
                supImprimeLinha(lclCampoSQL, "")
                supMontaLinha(lclCampoSQL, "                                                                                        Verba      Valor     Verba     Valor", 125, "E", 1)
                supImprimeLinha(lclCampoSQL, "")
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' The first print outputs glfLinha as the caller left it. The operator code and its
    ''' OperadoraConvenio description are then built into glfLinha and printed.
    ''' </summary>
    Private Sub subImprimeCabecalhoOperadora(parcdOperadora As Short)
        supImprimeLinha(glfLinha, "")
        supMontaLinha(glfLinha, "Operadora de Convênio: " & parcdOperadora & " - " & _
                        BuscaDescricao("OperadoraConvenio", parcdOperadora, "cdOperadora", "dsOperadora", ""), 100, "E", 1)
        supImprimeLinha(glfLinha, "")
    End Sub
    ''' <summary>
    ''' Heading, then GERAL (employee plus company), the employee amount and the company amount
    ''' under the heading's columns; 185.00 and 300.00 give 485.00.
    ''' </summary>
    Private Sub subImprimeTotaisOperadora(parTotalFuncionarioOperadora As Decimal, parlocTotalEmpresaOperadora As Decimal)

        supImprimeLinha(glfLinha, "")
        supMontaLinha(glfLinha, "TOTAIS DA OPERADORA                                                  GERAL                FUNCIONÁRIO           EMPRESA", 125, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, Format6(parTotalFuncionarioOperadora + parlocTotalEmpresaOperadora, FORMATO_VALORES, 0, 0), 10, "D", 75)
        supMontaLinha(glfLinha, Format6(parTotalFuncionarioOperadora, FORMATO_VALORES, 0, 0), 10, "D", 95)
        supMontaLinha(glfLinha, Format6(parlocTotalEmpresaOperadora, FORMATO_VALORES, 0, 0), 10, "D", 115)
        supImprimeLinha(glfLinha, "")

    End Sub
    ''' <summary>
    ''' Same layout as the operator totals, under the month heading.
    ''' </summary>
    Private Sub subImprimeTotaisMes(parTotalFuncionarioMes As Decimal, parlocTotalEmpresaMes As Decimal)

        supImprimeLinha(glfLinha, "")
        supMontaLinha(glfLinha, "TOTAL DO MÊS                                                         GERAL                FUNCIONÁRIO           EMPRESA", 125, "E", 1)
        supImprimeLinha(glfLinha, "")

        supMontaLinha(glfLinha, Format6(parTotalFuncionarioMes + parlocTotalEmpresaMes, FORMATO_VALORES, 0, 0), 10, "D", 75)
        supMontaLinha(glfLinha, Format6(parTotalFuncionarioMes, FORMATO_VALORES, 0, 0), 10, "D", 95)
        supMontaLinha(glfLinha, Format6(parlocTotalEmpresaMes, FORMATO_VALORES, 0, 0), 10, "D", 115)
        supImprimeLinha(glfLinha, "")

    End Sub
    ''' <summary>
    ''' Month header printed as MM/YYYY, using glfLinha like the other header helpers.
    ''' </summary>
    Private Sub subImprimeCabecalhoMes(pardtMesAno As Date)
        supImprimeLinha(glfLinha, "")
        supMontaLinha(glfLinha, "Mês: " & Format6(pardtMesAno, "MM/YYYY", 0, 0), 100, "E", 1)
        supImprimeLinha(glfLinha, "")
    End Sub
#End Region
End Class
