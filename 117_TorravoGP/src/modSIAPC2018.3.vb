' Builds a fixed-width payroll text file, TCE_4810.TXT, from financial records of the current
' company and every company listed in EmpresaAgrupadaSIAPC. In the first phase, for each company
' and each calculation type ticked on the form, a SELECT INTO or INSERT fills one shared work
' table (nmArquivo) with two kinds of row: ordinary item rows (TIPOREG 0) and totalizer rows
' (TIPOREG from SELLEBEX_VERBA_TOTALIZADORA). In the second phase that table is read twice, item
' rows first and totalizer rows second. Neighbouring rows for the same employee and item are
' summed into one output line. Each line can be checked against and stored in
' SelleBexSiapcHistoricoGeracao, and rows paid after their competence month go into a container
' for a post-payroll payment file. The open company database, glbSQL, glbSnapShot and snpWork are
' shared globals, so every exit path tries to reopen glbCdEmpresa.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN
Imports VBLibrary

Partial Module modSIAPC2018
    ''' <summary>
    ''' Returns True only when the run ends without locCancela set and
    ''' funGeraArquivoPagamentoPosFolha succeeds. Every Exit Function before that returns the False
    ''' set at the start. A jump to GeraTermino also returns False, and it skips the trailer, the
    ''' commit, the file close and the table drops. parLocCriticas is not read here.
    ''' dadosSelecaoFuncionario supplies the period (dtDe to dtAte), the filters and the
    ''' organograma. Its cdOrganograma and inOpcaoFiltragem are changed while the function runs:
    ''' inOpcaoFiltragem is restored only on the normal path, and cdOrganograma is left at the main
    ''' company's value.
    ''' </summary>
    Public Function GeraFolha_2_2018(ByVal parLocCriticas As clsCriticasRS, parForm As frmSELLEBEXSiapcGera, ByVal dadosSelecaoFuncionario As Seleciona) As Boolean

        Dim snpFuncionario As DAORecordset, rsHistorico As DAORecordset
        Dim rpesTipoPrevidencia As TipoDePrevidencia
        ' Counts the rows read in the current reading pass. It is used only for the progress label
        ' and is reset when the second pass starts.
        Dim sResetarContador As Double
        ' Relative file name, so the file is created in the process's current directory and
        ' overwritten on every run because it is opened in Output mode.
        Dim nmArquivoTCE As String = "TCE_4810.TXT"
        Dim nmTabWorkFuncionario As String = ""
        Dim lonTpCalculoGP As Short
        Dim linReg As String = ""
        Dim container As clsContainer
        Dim dsLinReg As String = ""
        Dim lonDsDescricao As String = ""
        Dim lonConteudoHistorico As Object = Nothing
        Dim lofValor As Double
        Dim lonSqContrato As Short
        Dim lonCdFilial As Short
        Dim lonNrContaCorrente As String = ""
        Dim lonNrAgenciaContaCorrente As String = ""
        Dim lonNrBancoContaCorrente As Short
        Dim lonTemp3 As String = ""
        Dim lonDtCompetenciaSelecionada As String = ""
        ' lonTotProventos carries a signed running sum across merged rows until a line is written,
        ' after which it goes back to zero. lonValorAux holds the value of one totalizer row
        ' before its sign is applied.
        Dim lonTotProventos, lonValorAux As Double
        Dim pararCiclo As Short
        ' lonDtCompPesquisa holds the selected GP calculation codes from index 1 up.
        ' lonTpCalcSIAPC holds export codes that are looked up by the same position. lonFilial
        ' holds company codes from index 1 up; slot 0 of each array is never used.
        Dim lonDtCompPesquisa(), lonTpCalcSIAPC(), lonFilial() As Short
        Dim lonCdEmpresa As Short
        Dim nmArquivo As String = ""
        Dim nmArquivoTemp As String = ""
        Dim lonCountTemp, i, lonCdVerba As Short
        Dim glbSQL1 As String = ""
        Dim glbSQL3 As String = ""
        Dim lonDtCompPesquisaAux As String = ""
        Dim lonin13Integral As String = ""
        Dim lonTemp2 As Short
        Dim lonTpCalculoSIAPC As Integer
        Dim lodDtCompPesquisa As String = ""
        Dim lonDgAgencia As String = ""
        ' Set when the row's payment month is later than its competence month. It is reset at the
        ' top of every row and then drives the trailing S/N flag and the container entries.
        Dim lofVlDescoParcela As Boolean = False
        Dim lonLen As Short
        Dim lonTemp As Short
        Dim lonNmRegistro As Short
        ' Holds the sheet identifier from ObterIdentificadorDaFolha so the same value goes both
        ' into the line and into field 1 of the container.
        Dim lochaveRegistro As String

        parForm.lblPnlAviso.Text = "Aguarde... Gerando Folha de Pagamento."
        GeraFolha_2_2018 = False

        ' The container collects the data of payments made after the competence month while lines
        ' are written. It is consumed only after the text file is closed, by
        ' funGeraArquivoPagamentoPosFolha.
        container = New clsContainer
        'cria container da folha de pagamento posterior
        subInicializaContainerPagamentoPos(container)
        'abre arquivo em modo de escrita
        FileOpen6(CShort(FreeFile6()), nmArquivoTCE, Microsoft.VisualBasic.OpenMode.Output)

        ' locRegProcesso counts the lines written across both passes. It also becomes SqMovimento
        ' in the history table and the count in the FINALIZADOR trailer.
        sResetarContador = 0
        parForm.Controlador.locRegProcesso = 0
        parForm.Controlador.locSegSelecionado = 0

        '****************** ACUMULAR DADOS DO FUNCIONARIO ****************
        dsLinReg = ""
        lofValor = 0
        lonSqContrato = 0
        lonCdFilial = 0
        lonNrContaCorrente = ""
        lonNrAgenciaContaCorrente = "0"
        lonNrBancoContaCorrente = 0
        lonTotProventos = 0
        lonValorAux = 0
        lonTemp3 = ""
        lonDtCompetenciaSelecionada = ""

        ' The array grows by one slot for each ticked checkbox, in the fixed order 9, 6, 3, 1, 10,
        ' 99. For example, with only chkCalculo9 and chkCalculo3 ticked it becomes (0, 9, 3) with
        ' UBound6 = 2. With nothing ticked UBound6 is 0, so the type loop below never runs and no
        ' work table is created.
        ReDim lonDtCompPesquisa(0)
        If parForm.chkCalculo9.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 9
        End If

        If parForm.chkCalculo6.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 6
        End If

        If parForm.chkCalculo3.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 3
        End If

        If parForm.chkCalculo1.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 1
        End If

        If parForm.chkCalculo10.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 10
        End If

        If parForm.chkCalculoOutros.Value = CheckBoxConstants.vbChecked Then
            ReDim Preserve lonDtCompPesquisa(UBound6(lonDtCompPesquisa) + 1)
            lonDtCompPesquisa(UBound6(lonDtCompPesquisa)) = 99
        End If

        ' Index 1..6 matches the positions of lonDtCompPesquisa, not its codes. The tpCalcSIAPC
        ' column written for a calculation type is the entry at that type's position in the ticked
        ' list.
        ReDim lonTpCalcSIAPC(6)
        lonTpCalcSIAPC(1) = 1    'Mensal
        lonTpCalcSIAPC(2) = 2    'Rescisão
        lonTpCalcSIAPC(3) = 3    'Adiantamento
        lonTpCalcSIAPC(4) = 4    '13o Salário
        lonTpCalcSIAPC(5) = 5    'Férias
        lonTpCalcSIAPC(6) = 9    'Suplementar

        'Exportação por períodos de competência desse período
        For i = 1 To UBound6(lonDtCompPesquisa)
            If i > 1 Then
                lonDtCompPesquisaAux = lonDtCompPesquisaAux & ", "
            End If

            If lonDtCompPesquisa(i) <> 99 Then
                lonDtCompPesquisaAux = lonDtCompPesquisaAux & lonDtCompPesquisa(i)
            Else
                lonDtCompPesquisaAux = lonDtCompPesquisaAux & "2"
            End If
        Next

        ' Company 1 of the loop is always the current company. The grouped companies follow in the
        ' order EmpresaAgrupadaSIAPC returns them, and a company listed there can appear twice if
        ' it is also glbCdEmpresa.
        ReDim lonFilial(1)
        lonFilial(1) = glbCdEmpresa

        glbSQL = "SELECT * FROM EmpresaAgrupadaSIAPC"
        ' On failure the function returns False with the output file already opened and no work
        ' table created.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            Exit Function
        End If

        Do While Not glbSnapShot.EOF
            ReDim Preserve lonFilial(UBound6(lonFilial) + 1)
            lonFilial(UBound6(lonFilial)) = glbSnapShot("cdEmpresaAgrupada").Value
            glbSnapShot.MoveNext()
        Loop

        ' Both table names end in Timer6 formatted as six digits, so runs started at different
        ' moments use different tables. nmArquivo is later qualified with NomeDatabaseGPWork in
        ' the INSERT and DROP statements, but read without qualification through
        ' glbDataBaseWorkODBC.
        nmArquivo = "SIAPCWorkAgr" & Format6(Timer6(), "000000")
        nmArquivoTemp = NomeDatabaseGPWork + ".DBO.SIAPCWorkMat" & Format6(Timer6(), "000000")

        ' Companies whose database cannot be opened are skipped silently. Their rows are then
        ' simply absent from the file.
        For lonCountTemp = 1 To UBound6(lonFilial)

            If Not AbreDatabaseEmpresa(lonFilial(lonCountTemp)) Then
                Continue For
            End If

            ' The organograma and the lotação mask are looked up again for each company, because
            ' every query below filters Lotacao by this company's cdOrganograma.
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalization level and the page-break level.
            ' For example, levels 2 and 3 give 3, and Monta_Lotacao is asked for that level only
            ' when it is above zero.
            parForm.Controlador.locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            If parForm.Controlador.locNivelCabecalho > 0 Then lonLen = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, parForm.Controlador.locNivelCabecalho))

            parForm.lblPnlAviso.Text = "Aguarde... Selecionando Funcionários."

            ' The user's filter option is saved before it is overwritten. From the second company
            ' on it is forced to "T", so the grouped companies are not filtered by a selection
            ' that belongs to the main company. It is restored near the end.
            parForm.Controlador.glfTipoSelecaoAgrupada = dadosSelecaoFuncionario.inOpcaoFiltragem.Value
            If lonCountTemp <> 1 Then dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"

            ' A new employee work table is named and built for each company. The SQL below is
            ' rewritten to use it, and the purge statement deletes from it.
            nmTabWorkFuncionario = NomeDatabaseGPWork + ".DBO.SIAPCWork" & Format6(Timer6(), "000000")

            subTabWorkFuncionarioCriacao(nmTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)

            ' lonCdVerba is a position in lonDtCompPesquisa and lonTpCalcSIAPC, not an item code.
            ' Each pass adds that calculation type's rows for this company to nmArquivo.
            For lonCdVerba = 1 To UBound6(lonDtCompPesquisa)

                ' The temporary matrícula table is dropped before it is rebuilt, and a failure is
                ' ignored so the first pass works when the table does not yet exist.
                glbSQL = "DROP TABLE " & nmArquivoTemp
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                End If

                ' Collects the distinct matrícula and contract pairs in this organograma with
                ' CdLocal above zero that were not terminated before dtDe and have P, V or D
                ' financial rows. The INSERT below joins against this set.
                glbSQL = " Select DISTINCT "
                glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato INTO " & nmArquivoTemp
                glbSQL = glbSQL & "   FROM Funcionario, Pessoa , Lotacao, FichaFinanceira, Local, Cargo, Verba "
                glbSQL = glbSQL & "  WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                glbSQL = glbSQL & "    AND (Funcionario.CdLocal = Lotacao.cdLocal) "
                glbSQL = glbSQL & "    AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & "    AND Funcionario.CdLocal > 0"
                glbSQL = glbSQL & "    AND (Funcionario.CdLocal = Local.cdLocal) "
                glbSQL = glbSQL & "    AND (Funcionario.cdCargo = Cargo.cdCargo) "
                glbSQL = glbSQL & " and ((dtCalcRescisao is null or dtCalcRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & " or (dtRescisao is null or dtRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#))"
                ' When optTodos is not checked, the admission year and the admission month are
                ' each limited on their own. For example, dtDe 15/03/2018 to dtAte 20/05/2018
                ' keeps admissions in March, April or May of 2018. A range that crosses a year end
                ' can therefore reject every month.
                If Not parForm.optTodos.Checked Then
                    glbSQL = glbSQL & " AND (year(Funcionario.DTADMISSAO) between " & Year(dadosSelecaoFuncionario.dtDe) & " and " & Year(dadosSelecaoFuncionario.dtAte)
                    glbSQL = glbSQL & " AND month(Funcionario.DTADMISSAO) between " & Month(dadosSelecaoFuncionario.dtDe) & " and " & Month(dadosSelecaoFuncionario.dtAte) & ")"
                End If

                glbSQL = glbSQL & " and ("
                glbSQL = glbSQL & "     (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                glbSQL = glbSQL & " and  FichaFinanceira.cdVerba = Verba.cdVerba)"
                glbSQL = glbSQL & " OR"
                glbSQL = glbSQL & "     (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                glbSQL = glbSQL & " and  FichaFinanceira.cdVerba = Verba.cdVerba"
                glbSQL = glbSQL & " and  FichaFinanceira.tpCalculo = 10"
                glbSQL = glbSQL & " and  FichaFinanceira.dtPagamento between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "     )"
                glbSQL = glbSQL & " and  Verba.TpCategoria IN ('P','V','D')"

                If nmTabWorkFuncionario <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(nmTabWorkFuncionario, glbSQL)
                End If

                ' If the matrícula query fails, the main company's database is reopened before
                ' returning False, because the loop may have switched to a grouped company.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpFuncionario) Then
                    'nunca era ODBCDIRECT
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Function
                End If

                glbSQL = ""

                ' The very first pass (company 1, first type) creates nmArquivo through the SELECT
                ' INTO added below. Every later pass appends with this explicit column list
                ' instead. The list has to stay in the same order as both SELECT lists that
                ' follow, so a new column must be added in all three places.
                If lonCountTemp <> 1 Or lonCdVerba <> 1 Then
                    glbSQL = glbSQL & "INSERT INTO " & NomeDatabaseGPWork & ".DBO." & nmArquivo & "([TIPOREG],[CDEMPRESA],[TPCALCULO],[SQHABILITACAO],[TPCALCSIAPC],[TPCALCULOGP],[NRBANCOCONTACORRENTE],[NRAGENCIACONTACORRENTE],[dgAgencia],[NRCONTACORRENTE],[DGCONTACORRENTE],[INPAGAMENTOLIQUIDO],[CDMATRICULA],"
                    glbSQL = glbSQL & "[SQCONTRATO],[VLMENSAL],[DTCOMPETENCIA],[DTPAGAMENTO],[CDVERBA],[INRETIFICACAO],[SQCATEGORIA],[INSITUACAOFUNCIONAL],[DTADMISSAO],[DTRESCISAO],[DTCALCRESCISAO],[DTREINTEGRACAO],[VLCOMPLEMENTO],[QTINTEGRAL],[QTMENSAL],[NMPESSOA],[CDPESSOA],"
                    glbSQL = glbSQL & "[TPCATEGORIA],[CdVinculoEmpregaticio],[DescontouVerbaSaude],[nrReciboPagto])"
                End If

                ' First UNION branch: ordinary financial rows, all tagged TIPOREG 0. cdEmpresa,
                ' tpCalculo and tpCalcSIAPC are written in as literals for the current company and
                ' position.
                glbSQL = glbSQL & "Select DISTINCT " & 0 & " as TIPOREG "
                glbSQL = glbSQL & "," & lonFilial(lonCountTemp) & " As cdEmpresa "
                glbSQL = glbSQL & "," & lonDtCompPesquisa(lonCdVerba) & " As tpCalculo "
                glbSQL = glbSQL & ", FF.sqHabilitacao As SQHABILITACAO "
                glbSQL = glbSQL & "," & lonTpCalcSIAPC(lonCdVerba) & " As tpCalcSIAPC "
                glbSQL = glbSQL & ", FF.tpCalculo As tpCalculoGP "
                glbSQL = glbSQL & ", Funcionario.NrBancoContaCorrente "
                glbSQL = glbSQL & ", Funcionario.NrAgenciaContaCorrente "
                ' The agency check digit is kept only for bank 1. Other banks get an empty string,
                ' and an employee without a matching AGENCIA row gets NULL through the left join.
                glbSQL = glbSQL & ", CASE WHEN Funcionario.NrBancoContaCorrente = 1 Then Agencia.dgAgencia Else '' End As dgAgencia "
                glbSQL = glbSQL & ", Funcionario.NrContaCorrente "
                glbSQL = glbSQL & ", Funcionario.DgContaCorrente "
                glbSQL = glbSQL & ", Funcionario.InPagamentoLiquido "
                glbSQL = glbSQL & ", Funcionario.cdMatricula "
                glbSQL = glbSQL & ", Funcionario.sqContrato "
                glbSQL = glbSQL & ", FF.vlmensal "
                glbSQL = glbSQL & ", FF.dtCompetencia "
                glbSQL = glbSQL & ", FF.dtPagamento "
                glbSQL = glbSQL & ", FF.cdVerba As cdVerba "
                glbSQL = glbSQL & ", inRetificacao "
                glbSQL = glbSQL & ", sqCategoria "
                glbSQL = glbSQL & ", inSituacaoFuncional "
                glbSQL = glbSQL & ", dtAdmissao "
                glbSQL = glbSQL & ", dtrescisao "
                glbSQL = glbSQL & ", dtCalcRescisao "
                glbSQL = glbSQL & ", dtReintegracao "
                glbSQL = glbSQL & ", FF.vlcomplemento "
                glbSQL = glbSQL & ", FF.qtintegral"
                glbSQL = glbSQL & ", FF.qtmensal "
                glbSQL = glbSQL & ", PES.nmPessoa "
                glbSQL = glbSQL & ", PES.cdPessoa "
                glbSQL = glbSQL & ", V.TpCategoria "
                glbSQL = glbSQL & ", Funcionario.CdVinculoEmpregaticio "
                ' Holds the code of some health item from SELLEBEX_VERBAS_SAUDE with
                ' INDICADOR_DESCONTO 1 or 3 that the same employee has in the same competence,
                ' habilitação and calculation. It is NULL when there is none, and later only its
                ' being above zero is tested.
                glbSQL = glbSQL & ", ( SELECT TOP 1 TV.CD_VERBA From SELLEBEX_VERBAS_SAUDE TV"
                glbSQL = glbSQL & "    INNER JOIN FICHAFINANCEIRA FF2 On (FF2.cdMatricula = FF.cdMatricula"
                glbSQL = glbSQL & "                    And FF2.sqContrato = FF.sqContrato"
                glbSQL = glbSQL & "                    And FF2.dtCompetencia = FF.dtCompetencia"
                glbSQL = glbSQL & "                    And FF2.sqHabilitacao = FF.sqHabilitacao"
                glbSQL = glbSQL & "                    And FF2.tpCalculo = FF.tpCalculo"
                glbSQL = glbSQL & "                    And FF2.cdVerba = TV.CD_VERBA"
                glbSQL = glbSQL & "                    And TV.INDICADOR_DESCONTO In (1,3))"
                glbSQL = glbSQL & "  )   AS DescontouVerbaSaude "
                glbSQL = glbSQL & ", FFHC.nrReciboPagto "

                ' The first pass creates nmArquivo here. Its column types are therefore taken from
                ' this SELECT, so later INSERTs must produce compatible values.
                If lonCountTemp = 1 And lonCdVerba = 1 Then
                    glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & nmArquivo
                End If

                glbSQL = glbSQL & " FROM Funcionario "
                glbSQL = glbSQL & "     LEFT JOIN AGENCIA ON (AGENCIA.nrbanco = Funcionario.nrbancocontacorrente AND AGENCIA.nragencia = Funcionario.nragenciacontacorrente  ) "
                glbSQL = glbSQL & "     INNER JOIN PESSOA PES ON (Funcionario.CdPessoa = PES.CdPessoa) "
                glbSQL = glbSQL & "     INNER JOIN LOTACAO LOT ON (Funcionario.cdlocal = LOT.cdlocal AND LOT.cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & ") "
                glbSQL = glbSQL & "     INNER JOIN FICHAFINANCEIRA FF ON (FF.cdmatricula = Funcionario.cdmatricula AND FF.sqcontrato = Funcionario.sqcontrato AND FF.sqhabilitacao > 0) "
                ' The receipt number comes from the calculation header through a left join, so
                ' rows without a header still export, with a NULL nrReciboPagto.
                glbSQL = glbSQL & "     LEFT JOIN FichaFinanceiraHeaderCalculo FFHC ON (FF.cdMatricula = FFHC.cdMatricula AND FF.sqContrato = FFHC.sqContrato AND FF.dtCompetencia = FFHC.dtCompetencia AND FF.tpCalculo = FFHC.tpCalculo AND FF.sqHabilitacao = FFHC.sqHabilitacao) "
                glbSQL = glbSQL & "     INNER JOIN VERBA V ON (FF.cdverba = V.cdverba) "
                ' Joining the temporary matrícula table limits this query to the employees chosen
                ' by the earlier query and its filters.
                glbSQL = glbSQL & "     INNER JOIN " & nmArquivoTemp & " MAT ON (Funcionario.cdMatricula = MAT.cdMatricula AND Funcionario.sqContrato = MAT.sqContrato) "
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "     LOT.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & "     AND Funcionario.CdLocal > 0 "
                glbSQL = glbSQL & "     AND ((dtCalcRescisao is null or dtCalcRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "         OR (dtRescisao is null or dtRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#))"
                glbSQL = glbSQL & "     AND V.TpCategoria IN ('P','V','D')"
                ' Code 99 stands for every calculation type outside the standard set (1, 3, 6, 7,
                ' 9, 10, 11). Any other code must match exactly.
                If lonDtCompPesquisa(lonCdVerba) = 99 Then
                    glbSQL = glbSQL & " and not FF.tpcalculo in (1,3,6,7,9,10,11)  "
                Else
                    glbSQL = glbSQL & " and  FF.tpcalculo = " & lonDtCompPesquisa(lonCdVerba)
                End If
                ' Type 10 is chosen by payment date within the period, and every other type by
                ' competence date.
                If lonDtCompPesquisa(lonCdVerba) = 10 Then
                    glbSQL = glbSQL & " and FF.dtPagamento between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# "
                Else
                    glbSQL = glbSQL & " and FF.DtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# "
                End If
                ' funSQLSelecao appends the user's employee selection conditions, built for the
                ' current work table.
                glbSQL = glbSQL & funSQLSelecao(nmTabWorkFuncionario, dadosSelecaoFuncionario)

                ' Second UNION branch: totalizer rows. TIPOREG comes from
                ' SELLEBEX_VERBA_TOTALIZADORA, so only items mapped there appear, and a row
                ' appears once for each mapping valid on the chosen start date. UNION also drops
                ' any exact duplicate rows between the two branches.
                glbSQL = glbSQL & "  UNION "
                glbSQL = glbSQL & " Select DISTINCT  TCRSVT.CD_TIPO_REGISTRO as TIPOREG"
                glbSQL = glbSQL & "," & lonFilial(lonCountTemp) & " As cdEmpresa "
                glbSQL = glbSQL & "," & lonDtCompPesquisa(lonCdVerba) & " As tpCalculo "
                glbSQL = glbSQL & ", FF.sqHabilitacao As SQHABILITACAO "
                glbSQL = glbSQL & "," & lonTpCalcSIAPC(lonCdVerba) & " As tpCalcSIAPC "
                glbSQL = glbSQL & ", FF.tpCalculo As tpCalculoGP "
                glbSQL = glbSQL & ", Funcionario.NrBancoContaCorrente "
                glbSQL = glbSQL & ", Funcionario.NrAgenciaContaCorrente "
                glbSQL = glbSQL & ", CASE WHEN Funcionario.NrBancoContaCorrente = 1 Then Agencia.dgAgencia Else '' End As dgAgencia "
                glbSQL = glbSQL & ", Funcionario.NrContaCorrente "
                glbSQL = glbSQL & ", Funcionario.DgContaCorrente "
                glbSQL = glbSQL & ", Funcionario.InPagamentoLiquido "
                glbSQL = glbSQL & ", Funcionario.cdMatricula "
                glbSQL = glbSQL & ", Funcionario.sqContrato "
                glbSQL = glbSQL & ", FF.vlmensal "
                glbSQL = glbSQL & ", FF.dtCompetencia "
                glbSQL = glbSQL & ", FF.dtPagamento "
                glbSQL = glbSQL & ", FF.cdVerba As cdVerba "
                glbSQL = glbSQL & ", inRetificacao "
                glbSQL = glbSQL & ", sqCategoria "
                glbSQL = glbSQL & ", inSituacaoFuncional "
                glbSQL = glbSQL & ", dtAdmissao "
                glbSQL = glbSQL & ", dtrescisao "
                glbSQL = glbSQL & ", dtCalcRescisao "
                glbSQL = glbSQL & ", dtReintegracao "
                glbSQL = glbSQL & ", FF.vlcomplemento "
                glbSQL = glbSQL & ", FF.qtintegral"
                glbSQL = glbSQL & ", FF.qtmensal "
                glbSQL = glbSQL & ", PES.nmPessoa "
                glbSQL = glbSQL & ", PES.cdPessoa "
                glbSQL = glbSQL & ", V.TpCategoria "
                glbSQL = glbSQL & ", Funcionario.CdVinculoEmpregaticio "
                glbSQL = glbSQL & ", ( SELECT TOP 1 TV.CD_VERBA From SELLEBEX_VERBAS_SAUDE TV"
                glbSQL = glbSQL & "    INNER JOIN FICHAFINANCEIRA FF2 On (FF2.cdMatricula = FF.cdMatricula"
                glbSQL = glbSQL & "                    And FF2.sqContrato = FF.sqContrato"
                glbSQL = glbSQL & "                    And FF2.dtCompetencia = FF.dtCompetencia"
                glbSQL = glbSQL & "                    And FF2.sqHabilitacao = FF.sqHabilitacao"
                glbSQL = glbSQL & "                    And FF2.tpCalculo = FF.tpCalculo"
                glbSQL = glbSQL & "                    And FF2.cdVerba = TV.CD_VERBA"
                glbSQL = glbSQL & "                    And TV.INDICADOR_DESCONTO In (1,3))"
                glbSQL = glbSQL & "  )   AS DescontouVerbaSaude "
                glbSQL = glbSQL & ", FFHC.nrReciboPagto "

                glbSQL = glbSQL & " FROM Funcionario "
                glbSQL = glbSQL & "     LEFT JOIN AGENCIA ON (AGENCIA.nrbanco = Funcionario.nrbancocontacorrente AND AGENCIA.nragencia = Funcionario.nragenciacontacorrente  ) "
                glbSQL = glbSQL & "     INNER JOIN PESSOA PES ON (Funcionario.CdPessoa = PES.CdPessoa) "
                glbSQL = glbSQL & "     INNER JOIN LOTACAO LOT ON (Funcionario.cdlocal = LOT.cdlocal AND LOT.cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & " ) "
                glbSQL = glbSQL & "     INNER JOIN FICHAFINANCEIRA FF ON (FF.cdmatricula = Funcionario.cdmatricula AND FF.sqcontrato = Funcionario.sqcontrato AND FF.sqhabilitacao > 0) "
                glbSQL = glbSQL & "     LEFT JOIN FichaFinanceiraHeaderCalculo FFHC ON (FF.cdMatricula = FFHC.cdMatricula AND FF.sqContrato = FFHC.sqContrato AND FF.dtCompetencia = FFHC.dtCompetencia AND FF.tpCalculo = FFHC.tpCalculo AND FF.sqHabilitacao = FFHC.sqHabilitacao) "
                glbSQL = glbSQL & "     INNER JOIN VERBA V ON (FF.cdverba = V.cdverba) "
                glbSQL = glbSQL & "     INNER JOIN " & nmArquivoTemp & " MAT ON (Funcionario.cdMatricula = MAT.cdMatricula AND Funcionario.sqContrato = MAT.sqContrato) "
                ' Unlike the first branch, this one does not filter on Verba.TpCategoria. Any item
                ' listed in the totalizer table is included whatever its category.
                glbSQL = glbSQL & "     INNER JOIN SELLEBEX_VERBA_TOTALIZADORA TCRSVT ON (FF.cdVerba = TCRSVT.CD_VERBA) "
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "     LOT.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                glbSQL = glbSQL & "     AND Funcionario.CdLocal > 0 "
                glbSQL = glbSQL & "     AND ((dtCalcRescisao is null or dtCalcRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#)"
                glbSQL = glbSQL & "         OR (dtRescisao is null or dtRescisao >= #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#))"
                If lonDtCompPesquisa(lonCdVerba) = 99 Then
                    glbSQL = glbSQL & "     AND not FF.tpcalculo in (1,3,6,7,9,10,11)  "
                Else
                    glbSQL = glbSQL & "     AND  FF.tpcalculo = " & lonDtCompPesquisa(lonCdVerba)
                End If

                If lonDtCompPesquisa(lonCdVerba) = 10 Then
                    glbSQL = glbSQL & "     AND FF.dtPagamento between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                Else
                    glbSQL = glbSQL & "     AND FF.DtCompetencia between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#"
                End If
                ' Only the mappings of the latest validity start on or before the row's competence
                ' are used. For example, with starts 01/01/2017 and 01/04/2018 and competence
                ' 01/03/2018, the 2017 set is used.
                glbSQL = glbSQL & "     AND TCRSVT.DT_INICIO_VALIDADE = (SELECT MAX (DT_INICIO_VALIDADE) FROM SELLEBEX_VERBA_TOTALIZADORA WHERE DT_INICIO_VALIDADE <= FF.dtCompetencia) "
                glbSQL = glbSQL & funSQLSelecao(nmTabWorkFuncionario, dadosSelecaoFuncionario)

                ' This ordering only affects how rows are inserted. Both reading passes below
                ' apply their own ORDER BY.
                glbSQL = glbSQL & " ORDER BY "
                glbSQL = glbSQL & " TIPOREG, FF.DtCompetencia, Funcionario.cdmatricula, Funcionario.sqContrato, sqCategoria, FF.cdVerba "

                If nmTabWorkFuncionario <> "Funcionario" Then
                    glbSQL = subTabWorkFuncionarioSubstituicao(nmTabWorkFuncionario, glbSQL)
                End If

                ' Before the insert, employees with no matching financial row in the period are
                ' removed from the employee work table: no item 1013 above zero and no P, V or D
                ' item of a selected type with competence or payment date in range. The DELETE
                ' runs again for each type position and gives the same result each time.
                If lonDtCompPesquisaAux <> "" Then
                    glbSQL3 = ""

                    glbSQL3 = glbSQL3 & "    DELETE FROM " & nmTabWorkFuncionario & " WHERE NOT EXISTS ( SELECT VB2.cdverba FROM fichafinanceira, VERBA VB2"
                    glbSQL3 = glbSQL3 & "       WHERE ((fichafinanceira.cdverba = 1013 AND fichafinanceira.vlmensal > 0) OR"
                    glbSQL3 = glbSQL3 & "              (VB2.CdVerba = fichafinanceira.cdVerba AND VB2.tpcategoria in ('P','V','D')))"
                    glbSQL3 = glbSQL3 & "         AND FichaFinanceira.cdmatricula = " & nmTabWorkFuncionario & ".cdmatricula"
                    glbSQL3 = glbSQL3 & "         AND FichaFinanceira.sqContrato = " & nmTabWorkFuncionario & ".sqContrato and FichaFinanceira.sqHabilitacao > 0"
                    If parForm.chkCalculoOutros.Value = CheckBoxConstants.vbChecked Then
                        ' With Outros ticked, rows of any non-standard type are kept as well as
                        ' rows of the listed types.
                        glbSQL3 = glbSQL3 & "     AND (NOT FichaFinanceira.tpcalculo IN (1,3,6,7,9,10,11) OR FichaFinanceira.tpcalculo in (" & lonDtCompPesquisaAux & ")) "
                    Else
                        glbSQL3 = glbSQL3 & "     AND FichaFinanceira.tpcalculo IN (" & lonDtCompPesquisaAux & ")"
                    End If
                    glbSQL3 = glbSQL3 & " AND ((FichaFinanceira.DtCompetencia BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# )"
                    glbSQL3 = glbSQL3 & " OR (FichaFinanceira.DtPagamento BETWEEN #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# AND #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# ))"
                    glbSQL3 = glbSQL3 & ")"

                    ' Each failure path reopens the main company's database before returning
                    ' False. The output file and any work tables already created are left in
                    ' place.
                    If Not supExecutaSQL(glbSQL3, 0, glbDatabaseEmpresaODBC) Then
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Exit Function
                    End If
                End If

                If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
                    AbreDatabaseEmpresa(glbCdEmpresa)
                    Exit Function
                End If

            Next

            ' After all types for a company, rows of type 10 whose HabilitacaoCalculo has
            ' inTransitaFolhaComp = -1 are removed. The DELETE covers the whole nmArquivo,
            ' including rows inserted for earlier companies.
            glbSQL1 = "DELETE FROM " + NomeDatabaseGPWork + ".DBO." + nmArquivo
            glbSQL1 = glbSQL1 & " Where Exists"
            glbSQL1 = glbSQL1 & " ("
            glbSQL1 = glbSQL1 & "     SELECT tpCalculo"
            glbSQL1 = glbSQL1 & "     FROM HabilitacaoCalculo HC"
            glbSQL1 = glbSQL1 & "     WHERE(HC.tpCalculo = 10"
            glbSQL1 = glbSQL1 & "           AND HC.tpCalculo = " + NomeDatabaseGPWork + ".DBO." + nmArquivo + ".TPCALCULO"
            glbSQL1 = glbSQL1 & "           AND HC.sqHabilitacao = " + NomeDatabaseGPWork + ".DBO." + nmArquivo + ".SQHABILITACAO"
            glbSQL1 = glbSQL1 & "           AND HC.dtCompetencia = " + NomeDatabaseGPWork + ".DBO." + nmArquivo + ".DTCOMPETENCIA"
            glbSQL1 = glbSQL1 & "           AND HC.inTransitaFolhaComp = -1)"
            glbSQL1 = glbSQL1 & " )"
            If Not supExecutaSQL(glbSQL1, 0, glbDatabaseEmpresaODBC) Then
                AbreDatabaseEmpresa(glbCdEmpresa)
                Exit Function
            End If
        Next

        ' The main company's database is reopened because the loop leaves the last grouped company
        ' open. The organograma is then reset to the main one for the reading phase.
        AbreDatabaseEmpresa(glbCdEmpresa)

        dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

        If parForm.Controlador.locCancela Then GoTo GeraTermino
        ' Pass 0 reads the ordinary item rows (TIPOREG 0) and pass 1 reads the totalizer rows
        ' (TIPOREG above 1 by this filter). Checking cancellation before each pass jumps to
        ' GeraTermino, which skips the closing steps.
        For pararCiclo = 0 To 1 Step 1
            If parForm.Controlador.locCancela Then GoTo GeraTermino

            If pararCiclo = 0 Then
                glbSQL = "Select * FROM " & nmArquivo & " WHERE TIPOREG  = " & pararCiclo
                ' This ordering places rows with the same company, competence, matrícula, contract
                ' and item next to each other. The look-ahead merge below depends on that.
                glbSQL = glbSQL & " ORDER BY TIPOREG, tpCalcSIAPC, cdEmpresa, DtCompetencia, cdmatricula, sqContrato, sqCategoria, cdVerba"
            Else
                'limpar todas variaveis abaixo
                snpFuncionario.Close()
                sResetarContador = 0
                parForm.Controlador.locSegSelecionado = 0
                dsLinReg = ""
                lofValor = 0
                lonSqContrato = 0
                lonTotProventos = 0
                lonValorAux = 0
                lonTemp3 = ""
                lonDtCompetenciaSelecionada = ""

                glbSQL = "Select * FROM " & nmArquivo & " WHERE TIPOREG  > " & pararCiclo
                ' Pass 1 is ordered so that rows of the same employee and TIPOREG come together.
                ' The pass-1 look-ahead compares TIPOREG, matrícula and contract.
                glbSQL = glbSQL & " ORDER BY cdEmpresa, DtCompetencia, cdmatricula, sqContrato,tpCalcSIAPC, TIPOREG "
            End If

            If Not supConsultaSQL(glbSQL, 0, glbDataBaseWorkODBC, snpFuncionario) Then
                Exit Function
            End If

            ' With rows present and chkAtualiza ticked, a transaction starts, and it starts again
            ' if pass 1 also has rows. One supCommitTrans follows at the end. With optTodos,
            ' earlier history for exactly this period is deleted first, and if that delete fails
            ' the run jumps to GeraTermino.
            If snpFuncionario.RecordCount > 0 Then
                If parForm.chkAtualiza.Value = CheckBoxConstants.vbChecked Then
                    supBeginTrans()
                    If parForm.optTodos.Checked Then
                        glbSQL = "DELETE FROM SelleBexSiapcHistoricoGeracao WHERE  cdRegistro = 2 And dtCompetenciaDe = #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "# And dtCompetenciaAte =  #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "# "
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            GoTo GeraTermino
                        End If
                    End If
                End If

                ' Reads the company's cdFilial, then that branch's own bank account. That account
                ' fills the employer bank fields of every line in the pass, with the agency check
                ' digit appended to the agency number.
                glbSQL = "Select cdFilial from Empresa"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                    'nunca era ODBCDIRECT
                End If

                If Not snpWork.EOF Then lonCdFilial = snpWork("cdFilial").Value
                snpWork.Close()

                glbSQL = "Select nrContaCorrente, nrBancoContaCorrente, nrAgenciaContaCorrente, Case When nrBancoContaCorrente = 1 Then dgAgencia Else '' end as dgAgencia from filial inner join Agencia"
                glbSQL = glbSQL & " on Agencia.nrBanco = nrBancoContaCorrente and Agencia.nrAgencia = nrAgenciaContaCorrente"
                glbSQL = glbSQL & " where cdfilial = " & lonCdFilial
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                    'nunca era ODBCDIRECT
                End If

                If Not snpWork.EOF Then
                    lonNrContaCorrente = snpWork("NrContaCorrente").Value
                    lonNrBancoContaCorrente = snpWork("NrbancoContaCorrente").Value
                    lonNrAgenciaContaCorrente = snpWork("NrAgenciaContaCorrente").Value & CStr(snpWork("dgAgencia").Value)
                End If
                snpWork.Close()
            End If

            ' Tracks which company database is open, so AbreDatabaseEmpresa runs only when
            ' cdEmpresa changes between rows. The lookups done per row need the database of the
            ' row's company.
            lonCdEmpresa = glbCdEmpresa

            While Not snpFuncionario.EOF
                lofVlDescoParcela = False

                If parForm.Controlador.locCancela Then Exit While

                DoEvents6()

                If snpFuncionario("CdEmpresa").Value <> lonCdEmpresa Then
                    AbreDatabaseEmpresa(snpFuncionario("CdEmpresa").Value)
                    lonCdEmpresa = snpFuncionario("CdEmpresa").Value
                End If

                ' The pension type is looked up again only when the key made of company,
                ' competence, matrícula, contract and TIPOREG changes. For example, two
                ' consecutive rows of company 1, matrícula 55, contract 1 and the same competence
                ' share one RetornaTipoDePrevidencia call.
                If lodDtCompPesquisa <> snpFuncionario("CdEmpresa").Value & snpFuncionario("DtCompetencia").Value & snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value & snpFuncionario("TIPOREG").Value Then

                    lodDtCompPesquisa = snpFuncionario("CdEmpresa").Value & snpFuncionario("DtCompetencia").Value & snpFuncionario("cdMatricula").Value & snpFuncionario("sqContrato").Value & snpFuncionario("TIPOREG").Value
                    rpesTipoPrevidencia = RetornaTipoDePrevidencia(snpFuncionario.Fields("cdVinculoEmpregaticio").Value, snpFuncionario.Fields("DtCompetencia").Value)

                End If

                sResetarContador = sResetarContador + 1
                parForm.lblPnlAviso.Text = "Aguarde...Gerando Folha de Pagamento " & sResetarContador & " de " & snpFuncionario.RecordCount

                '************* Tipo de Linha: Funcionario (Resumo) *************
                If ((dadosSelecaoFuncionario.inSituacaoFuncional(1) = False) Or ((dadosSelecaoFuncionario.inSituacaoFuncional(1) = True) And (snpFuncionario("inSituacaoFuncional").Value <> 1))) _
                        And ((dadosSelecaoFuncionario.inSituacaoFuncional(2) = False) Or ((dadosSelecaoFuncionario.inSituacaoFuncional(2) = True) And (snpFuncionario("inSituacaoFuncional").Value <> 2))) _
                                And ((dadosSelecaoFuncionario.inSituacaoFuncional(3) = False) Or ((dadosSelecaoFuncionario.inSituacaoFuncional(3) = True) And (snpFuncionario("inSituacaoFuncional").Value <> 3))) _
                                        And ((dadosSelecaoFuncionario.inSituacaoFuncional(4) = False) Or ((dadosSelecaoFuncionario.inSituacaoFuncional(4) = True) And (snpFuncionario("inSituacaoFuncional").Value <> 4))) Then
                    If snpFuncionario("TIPOREG").Value = 0 Then
                        ' A row whose calculated termination date falls before dtDe is dropped.
                        ' The exception is an employee admitted and terminated in dtDe's own
                        ' month. Dates are compared as yyyy/mm/dd strings, which sort in date
                        ' order.
                        If IsDate6(snpFuncionario("dtCalcRescisao").Value) _
                                AndAlso Not (Year(snpFuncionario("dtAdmissao").Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpFuncionario("dtAdmissao").Value) = Month(dadosSelecaoFuncionario.dtDe) _
                                         And Year(snpFuncionario("dtCalcRescisao").Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpFuncionario("dtCalcRescisao").Value) = Month(dadosSelecaoFuncionario.dtDe)) Then

                            If Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                                'rescisao com competência de rescisão menor do que o período solicitado 
                                GoTo ProximoReg
                            End If
                        End If

                        ' A new competence resets lofValor, so the employee comparison that
                        ' follows restarts even for the same matrícula.
                        If Not (IsDate6(lonDtCompetenciaSelecionada) AndAlso lonDtCompetenciaSelecionada = snpFuncionario("DtCompetencia").Value) Then
                            lonDtCompetenciaSelecionada = snpFuncionario("DtCompetencia").Value
                            lofValor = 0
                        End If

                        ' lofValor holds the current cdMatricula here, paired with lonSqContrato,
                        ' for the look-ahead comparison.
                        If Not (lofValor = snpFuncionario("cdMatricula").Value And lonSqContrato = snpFuncionario("sqContrato").Value) Then
                            lofValor = snpFuncionario("cdMatricula").Value
                            lonSqContrato = snpFuncionario("sqContrato").Value
                        End If

                        ' AbsolutePosition starts at zero, so this test means "not the last row".
                        ' If the next row has the same item, matrícula, contract and competence
                        ' month, this row's signed value goes into lonTotProventos, no line is
                        ' written, and the cursor is moved back so ProximoReg advances to that
                        ' next row. For example, two P rows of 300 and 200 with inRetificacao "C"
                        ' yield one line with 500.
                        If snpFuncionario.RecordCount <> snpFuncionario.AbsolutePosition + 1 Then
                            lonTemp = snpFuncionario("cdVerba").Value
                            snpFuncionario.MoveNext()

                            'CdVerba igual e matrícula igual e competência do dia do ultimo dia igual ao primeiro dia
                            If lonTemp = snpFuncionario("cdVerba").Value And (lofValor = snpFuncionario("cdMatricula").Value And lonSqContrato = snpFuncionario("sqContrato").Value) And Format6(lonDtCompetenciaSelecionada, "YYYY-MM") = Format6(snpFuncionario("dtCompetencia").Value, "YYYY-MM") Then
                                snpFuncionario.MovePrevious()
                                ' Sign rule: P and V add when inRetificacao is C or B and subtract
                                ' otherwise. D adds when it is D or B and subtracts otherwise. Any
                                ' other category always adds.
                                If snpFuncionario("TpCategoria").Value = "P" Or snpFuncionario("TpCategoria").Value = "V" Then
                                    If Trim(snpFuncionario("inRetificacao").Value) = "C" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                        lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                                    Else
                                        lonTotProventos = lonTotProventos - snpFuncionario("VlMensal").Value
                                    End If
                                ElseIf snpFuncionario("TpCategoria").Value = "D" Then
                                    'vlComplemento, Reduz Desconto
                                    If Trim(snpFuncionario("inRetificacao").Value) = "D" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                        lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                                    Else
                                        lonTotProventos = lonTotProventos - snpFuncionario("VlMensal").Value
                                    End If
                                Else
                                    lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                                End If
                                GoTo ProximoReg
                            Else
                                snpFuncionario.MovePrevious()
                            End If
                        End If

                        ' Compares yyyymm strings. For example, payment 05/04/2018 against
                        ' competence 01/03/2018 gives "201804" > "201803", so the row is marked as
                        ' paid later.
                        If Format6(snpFuncionario("dtPagamento").Value, "yyyymm") > Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") Then
                            lofVlDescoParcela = True
                        End If

                        lonTemp3 = ""
                        lonTpCalculoGP = snpFuncionario("tpCalculo").Value
                        ' Maps the GP calculation type to the one-digit export code. Any type not
                        ' listed becomes 9, and its description is looked up in TipoCalculo.
                        Select Case lonTpCalculoGP
                            Case 9
                                lonTpCalculoSIAPC = 1
                            Case 6
                                lonTpCalculoSIAPC = 2
                            Case 3
                                lonTpCalculoSIAPC = 3
                            Case 1
                                lonTpCalculoSIAPC = 4
                            Case 10
                                lonTpCalculoSIAPC = 5
                            Case Else
                                lonTpCalculoSIAPC = 9
                                lonTemp3 = BuscaDescricao("TipoCalculo", snpFuncionario("tpCalculoGP").Value, "cdTipoCalculo", "dsTipoCalculo", "")
                        End Select

                        ' The export code goes through Byte to a one-character string and starts
                        ' the line.
                        linReg = Convert.ToByte(lonTpCalculoSIAPC)

                        ' Both layouts give 12 characters: a 3-digit company, 7-digit matrícula
                        ' and 2-digit contract when grouped, or a 10-digit matrícula and 2-digit
                        ' contract otherwise. The column positions that follow are the same either
                        ' way.
                        If parForm.Controlador.locGeraAgrupado = 1 Then
                            linReg = linReg & Format6(Format6(snpFuncionario("CdEmpresa").Value, "000"), "@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000"), "@@@@@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@")
                        Else
                            linReg = linReg & Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000000"), "@@@@@@@@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@")
                        End If

                        linReg = linReg & Format6(snpFuncionario("DtCompetencia").Value, "ddmmyyyy")
                        ' When payment falls in a later month than competence, the payment date
                        ' field is written as eight zeros. The same condition drives the trailing
                        ' S/N flag.
                        If Format6(snpFuncionario("dtPagamento").Value, "yyyymm") > Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") Then
                            linReg = linReg & "00000000"
                        Else
                            linReg = linReg & Format6(snpFuncionario("DtPagamento").Value, "ddmmyyyy")
                        End If
                        linReg = linReg & "000"
                        If snpFuncionario("TpCategoria").Value = "P" Or snpFuncionario("TpCategoria").Value = "V" Then
                            If Trim(snpFuncionario("inRetificacao").Value) = "C" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                            Else
                                lonTotProventos = lonTotProventos - snpFuncionario("VlMensal").Value
                            End If
                        ElseIf snpFuncionario("TpCategoria").Value = "D" Then
                            If Trim(snpFuncionario("inRetificacao").Value) = "D" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                            Else
                                lonTotProventos = lonTotProventos - snpFuncionario("VlMensal").Value
                            End If
                        Else
                            lonTotProventos = lonTotProventos + snpFuncionario("VlMensal").Value
                        End If

                        ' The merged sum is clamped at zero, then written in cents as 17 digits.
                        ' For example, 1234.56 becomes "00000000000123456" and -10 becomes all
                        ' zeros. It is reset right after, so the next line starts a new sum.
                        If lonTotProventos < 0 Then lonTotProventos = 0

                        linReg = linReg & Format6(Format6(lonTotProventos * 100, "00000000000000000"), "@@@@@@@@@@@@@@@@@")

                        lonTotProventos = 0
                        ' Category F is written as T and P as V. Every other category letter is
                        ' written unchanged.
                        If snpFuncionario("TpCategoria").Value = "F" Then
                            linReg = linReg & "T"
                        ElseIf snpFuncionario("TpCategoria").Value = "P" Then
                            linReg = linReg & "V"
                        Else
                            linReg = linReg & snpFuncionario("TpCategoria").Value
                        End If

                        ' Adds S when the item has incidence 3120 or 3122 in VerbaIncidencia, and
                        ' N when it has none of the three codes or only 3121. A failed query is
                        ' not checked here before EOF is read.
                        glbSQL = "Select cdIncidencia from VerbaIncidencia where cdVerba = " & snpFuncionario("cdVerba").Value & " and cdIncidencia in(3120,3121,3122)"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                            'nunca era ODBCDIRECT
                        End If

                        If Not snpWork.EOF Then
                            If snpWork("cdIncidencia").Value = 3120 Or snpWork("cdIncidencia").Value = 3122 Or snpWork("cdIncidencia").Value = 3122 Then
                                linReg = linReg & "S"
                            Else
                                linReg = linReg & "N"
                            End If
                        Else
                            linReg = linReg & "N"
                        End If

                        snpWork.Close()

                        ' The employer's bank, agency and account from the branch come first, then
                        ' the employee's own bank, agency plus check digit, a 19-digit account and
                        ' a one-digit account check digit.
                        linReg = linReg & Format6(Format6(lonNrBancoContaCorrente, "00000"), "@@@@@")
                        linReg = linReg & Format6(Format6(lonNrAgenciaContaCorrente, "00000"), "@@@@@")
                        linReg = linReg & Format6(Right("00000000000000000000" & lonNrContaCorrente, 20), "@@@@@@@@@@@@@@@@@@@@")

                        linReg = linReg & Format6(Format6(snpFuncionario("NrbancoContaCorrente").Value, "00000"), "@@@@@")

                        If IsNull(snpFuncionario("dgAgencia").Value) Then
                            lonDgAgencia = ""
                        Else
                            lonDgAgencia = snpFuncionario("dgAgencia").Value
                        End If

                        ' The agency and its check digit are joined before being formatted to five
                        ' digits. For example, agency 123 with no digit gives "00123", and 1234
                        ' with digit 5 gives "12345".
                        linReg = linReg & Format6(Format6(snpFuncionario("NrAgenciaContaCorrente").Value & lonDgAgencia, "00000"), "@@@@@")
                        linReg = linReg & Mid(Format6(Format6(Val(snpFuncionario("NrContaCorrente").Value), "0000000000000000000"), "@@@@@@@@@@@@@@@@@@@"), 1, 19)
                        linReg = linReg & Mid(Format6(Format6(Val(snpFuncionario("dgContaCorrente").Value), "0"), "@"), 1, 1)

                        ' Only D rows that are a pension or health-plan discount take a percentage
                        ' from vlComplemento. It is formatted "00.00" and the comma is dropped, so
                        ' with a comma decimal separator "7,5" becomes "0750". Empty values or
                        ' values containing "/" give "0000", and so do all other rows.
                        If snpFuncionario("TpCategoria").Value <> "D" Then
                            lonin13Integral = "0000"
                            lonTemp3 = "Valor fixo do Plano de Saúde"
                        Else
                            If EhDescontoPrevidenciaSaude(snpFuncionario("DtCompetencia").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("cdVerba").Value) Then
                                If Trim(snpFuncionario("vlComplemento").Value) = "" Or InStr(Trim(snpFuncionario("vlComplemento").Value), "/") <> 0 Then
                                    lonin13Integral = "0000"
                                    lonTemp3 = "Valor fixo do Plano de Saúde"
                                Else
                                    lonin13Integral = Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                                End If
                                lofIndicadorDesconto = 4
                            ElseIf EhPlanoSaude(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("DtCompetencia").Value, snpFuncionario("cdVerba").Value) Then
                                If Trim(snpFuncionario("vlComplemento").Value) = "" Or InStr(Trim(snpFuncionario("vlComplemento").Value), "/") <> 0 Then
                                    lonin13Integral = "0000"
                                    lonTemp3 = "Valor fixo do Plano de Saúde"
                                Else
                                    lonin13Integral = Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                                End If
                                lofIndicadorDesconto = 4
                            Else
                                lonin13Integral = "0000"
                                lonTemp3 = "Valor fixo do Plano de Saúde"
                            End If
                        End If
                        ' The description is stripped of accents, cut to 30 characters,
                        ' upper-cased and right-padded with spaces to exactly 30.
                        lonDsDescricao = RetiraAcentuacao(lonTemp3)
                        lonDsDescricao = UCase(Trim(Left(lonDsDescricao, 30)))
                        linReg = linReg & lonDsDescricao & Space(30 - Len6(Mid(lonDsDescricao, 1, 30)))

                        ' The company is written in minimal digits and the item code in four
                        ' digits. For example, company 1 with item 17 gives "10017".
                        linReg = linReg & Format6(snpFuncionario("CdEmpresa").Value, "0") & Format6(snpFuncionario("cdVerba").Value, "0000")
                        lofIndicadorDesconto = 0

                        ' The health indicator is looked up only when the row's employee had a
                        ' health discount in the same calculation. Otherwise N is written.
                        If snpFuncionario!DescontouVerbaSaude.Value > 0 Then
                            linReg = linReg & BuscarIndicadorIncidenciaSaude(snpFuncionario!cdVerba.Value)
                        Else
                            linReg = linReg & "N"
                        End If

                        ' D and F rows get X. A pension type of 0 gives N, and any other type is
                        ' looked up per item and employee.
                        If snpFuncionario!TpCategoria.Value = "D" Or snpFuncionario!TpCategoria.Value = "F" Then
                            linReg = linReg & "X"
                        ElseIf rpesTipoPrevidencia = 0 Then
                            linReg = linReg & "N"
                        Else
                            linReg = linReg & BuscarIndicadorIncidenciaRPPS(snpFuncionario.Fields("DtCompetencia").Value, snpFuncionario.Fields("cdMatricula").Value, snpFuncionario.Fields("sqContrato").Value, snpFuncionario.Fields("cdVerba").Value)
                        End If

                        ' For the INSS indicator, D and F rows get X, a pension type of enuFundo
                        ' gives N, and any other type is looked up for the item and competence.
                        If snpFuncionario!TpCategoria.Value = "D" Or snpFuncionario!TpCategoria.Value = "F" Then
                            linReg = linReg & "X"
                        ElseIf rpesTipoPrevidencia = TipoDePrevidencia.enuFundo Then
                            linReg = linReg & "N"
                        Else
                            linReg = linReg & BuscarIndicadorIncidenciaINSS(snpFuncionario.Fields("cdVerba").Value, snpFuncionario.Fields("DtCompetencia").Value)
                        End If

                        ' When the item feeds the IRRF or pension base, the vlComplemento
                        ' percentage goes in, formatted like the health percentage. Otherwise
                        ' "0000" is written. Unlike that field, a value containing "/" is not
                        ' turned into zeros here.
                        If EhVerbaDestinoIRRF(snpFuncionario!DtCompetencia.Value, snpFuncionario!cdVerba.Value, snpFuncionario!cdVinculoEmpregaticio.Value) Then
                            If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                linReg = linReg & "0000"
                            Else
                                linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                            End If
                        Else
                            linReg = linReg & "0000"
                        End If

                        If EhVerbaDestinoPrevidencia(snpFuncionario!DtCompetencia.Value, snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value, snpFuncionario!cdVinculoEmpregaticio.Value, snpFuncionario!cdVerba.Value) Then
                            If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                linReg = linReg & "0000"
                            Else
                                linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                            End If
                        Else
                            linReg = linReg & "0000"
                        End If

                        linReg = linReg & lonin13Integral

                        ' In this pass a D row without the indicator 4 set above gets "4" when
                        ' BuscarIndicadorDescontoSaude returns 1, 3 or 4, and "0" otherwise. Non-D
                        ' rows always get "0". The raw indicator is then written as its own field.
                        lonTemp2 = BuscarIndicadorDescontoSaude(snpFuncionario!cdVerba.Value)

                        If snpFuncionario!TpCategoria.Value <> "D" Then
                            linReg = linReg & "0"
                        ElseIf lofIndicadorDesconto = 0 Then
                            If lonTemp2 = 1 Or lonTemp2 = 3 Or lonTemp2 = 4 Then
                                linReg = linReg & "4"
                            Else
                                linReg = linReg & "0"
                            End If
                        Else
                            linReg = linReg & CInt(lofIndicadorDesconto)
                        End If

                        linReg = linReg & CInt(lonTemp2)

                        ' The sheet identifier is built from the current row and the export code.
                        linReg = linReg & ObterIdentificadorDaFolha(snpFuncionario, lonTpCalculoSIAPC)

                        If lofVlDescoParcela Then
                            linReg = linReg & "S"
                        Else
                            linReg = linReg & "N"
                        End If

                        ' The line passes through Tira_Enter before it serves as both the history
                        ' key and the content.
                        linReg = Tira_Enter(linReg)
                        dsLinReg = linReg

                        ' With optNovas, a history row of type 2 with the same key and identical
                        ' content skips writing to the file. The run then goes straight to the
                        ' history step, so only lines not yet recorded reach the file.
                        If parForm.optNovas.Checked Then
                            glbSQL = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 2 and cdChave = " & Chr(34) & supDuplicaAspas(dsLinReg) & Chr(34)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsHistorico) Then
                                Exit Function
                            End If

                            If Not rsHistorico.EOF Then
                                lonConteudoHistorico = rsHistorico("dsConteudo").Value
                                If linReg = lonConteudoHistorico Then
                                    GoTo GravaHistorico
                                End If
                            End If

                            rsHistorico.Close()

                        End If

                        ' The header from locCabecalho is written once, before the first line of
                        ' this pass. The totalizer branch never writes it, so a run with no item
                        ' lines has no header.
                        parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1
                        If parForm.Controlador.locRegProcesso = 1 Then
                            FilePrintLine6(1, parForm.Controlador.locCabecalho)
                        End If
                        FilePrintLine6(1, linReg)

                        linReg = ""
                    Else
                        ' Totalizer rows are dropped when both the row value and the running sum
                        ' are zero, or under the same early-termination rule used for item rows.
                        If snpFuncionario!VlMensal.Value = 0 And lonTotProventos = 0 OrElse (IsDate6(snpFuncionario("dtCalcRescisao").Value) _
                                AndAlso Not (Year(snpFuncionario("dtAdmissao").Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpFuncionario("dtAdmissao").Value) = Month(dadosSelecaoFuncionario.dtDe) _
                                         And Year(snpFuncionario("dtCalcRescisao").Value) = Year(dadosSelecaoFuncionario.dtDe) And Month(snpFuncionario("dtCalcRescisao").Value) = Month(dadosSelecaoFuncionario.dtDe)) _
                                AndAlso Format6(CDate6(snpFuncionario("dtCalcRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then
                            'rescisao com competência de rescisão menor do que o período solicitado e zerado (caso do faltoso)
                            GoTo ProximoReg
                        End If

                        If Not (IsDate6(lonDtCompetenciaSelecionada) AndAlso lonDtCompetenciaSelecionada = snpFuncionario("DtCompetencia").Value) Then
                            lonDtCompetenciaSelecionada = snpFuncionario("DtCompetencia").Value
                            lofValor = 0
                        End If

                        If Not (lofValor = snpFuncionario("cdMatricula").Value And lonSqContrato = snpFuncionario("sqContrato").Value) Then
                            lofValor = snpFuncionario("cdMatricula").Value
                            lonSqContrato = snpFuncionario("sqContrato").Value
                        End If

                        ' Rows for item 2200 never merge. For other items, if the next row has the
                        ' same TIPOREG, matrícula and contract, this row's signed value is added
                        ' to lonTotProventos and no line is written. Competence is not compared
                        ' here.
                        If snpFuncionario("cdVerba").Value <> 2200 Then
                            If snpFuncionario.RecordCount <> snpFuncionario.AbsolutePosition + 1 Then
                                lonNmRegistro = snpFuncionario("TIPOREG").Value
                                snpFuncionario.MoveNext()

                                If lonNmRegistro = snpFuncionario("TIPOREG").Value And (lofValor = snpFuncionario("cdMatricula").Value And lonSqContrato = snpFuncionario("sqContrato").Value) Then
                                    snpFuncionario.MovePrevious()
                                    ' The value used depends on TIPOREG: 1 to 6 use VlMensal, 7
                                    ' uses QtIntegral divided by 5, 8 uses QtIntegral, 9 uses
                                    ' QtMensal and 10 uses the number in vlComplemento. For
                                    ' example, QtIntegral 200 with TIPOREG 7 gives 40.
                                    Select Case snpFuncionario("TIPOREG").Value
                                        Case 1, 2, 3, 4, 5, 6
                                            lonValorAux = snpFuncionario("VlMensal").Value
                                        Case 7
                                            lonValorAux = snpFuncionario("QtIntegral").Value / 5
                                        Case 8
                                            lonValorAux = snpFuncionario("QtIntegral").Value
                                        Case 9
                                            lonValorAux = snpFuncionario("QtMensal").Value
                                        Case 10
                                            lonValorAux = Val(snpFuncionario("vlComplemento").Value)
                                    End Select
                                    If snpFuncionario("TpCategoria").Value = "P" Or snpFuncionario("TpCategoria").Value = "V" Then
                                        If Trim(snpFuncionario("inRetificacao").Value) = "C" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                            lonTotProventos = lonTotProventos + lonValorAux
                                        Else
                                            lonTotProventos = lonTotProventos - lonValorAux
                                        End If
                                    ElseIf snpFuncionario("TpCategoria").Value = "D" Then
                                        If Trim(snpFuncionario("inRetificacao").Value) = "D" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                            lonTotProventos = lonTotProventos + lonValorAux
                                        Else
                                            lonTotProventos = lonTotProventos - lonValorAux
                                        End If
                                    Else
                                        lonTotProventos = lonTotProventos + lonValorAux
                                    End If
                                    GoTo ProximoReg
                                End If

                                snpFuncionario.MovePrevious()
                            End If
                        End If

                        ' Only item 1013 paid in a later month opens a new container entry.
                        ' Container.Insert has to come before the
                        ' subAdicionaRegistroContainerPagamentoPos calls below, which fill fields
                        ' 1 to 7 of that entry.
                        If Format6(snpFuncionario("dtPagamento").Value, "yyyymm") > Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") And snpFuncionario("cdVerba").Value = 1013 Then
                            'Insere PLR novo no fluxo do TCR-RS
                            lofVlDescoParcela = True
                            container.Insert()
                        End If

                        lonTemp3 = ""
                        lonTpCalculoGP = snpFuncionario("tpCalculo").Value
                        Select Case lonTpCalculoGP
                            Case 9
                                lonTpCalculoSIAPC = 1
                            Case 6
                                lonTpCalculoSIAPC = 2
                            Case 3
                                lonTpCalculoSIAPC = 3
                            Case 1
                                lonTpCalculoSIAPC = 4
                            Case 10
                                lonTpCalculoSIAPC = 5
                            Case Else
                                lonTpCalculoSIAPC = 9
                                lonTemp3 = BuscaDescricao("TipoCalculo", snpFuncionario("tpCalculoGP").Value, "cdTipoCalculo", "dsTipoCalculo", "")
                        End Select

                        linReg = Convert.ToByte(lonTpCalculoSIAPC)

                        If parForm.Controlador.locGeraAgrupado = 1 Then
                            linReg = linReg & Format6(Format6(snpFuncionario("CdEmpresa").Value, "000"), "@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000"), "@@@@@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@")

                            ' Field 2 of the container entry gets the same 12-character employee
                            ' identifier written to the line.
                            If lofVlDescoParcela = True Then
                                'Insere PLR novo no fluxo do TCR-RS
                                subAdicionaRegistroContainerPagamentoPos(container, 2, Format6(Format6(snpFuncionario("CdEmpresa").Value, "000"), "@@@") & Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000"), "@@@@@@@") & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@"))
                            End If
                        Else
                            linReg = linReg & Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000000"), "@@@@@@@@@@")
                            linReg = linReg & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@")

                            If lofVlDescoParcela = True Then
                                'Insere PLR novo no fluxo do TCR-RS
                                subAdicionaRegistroContainerPagamentoPos(container, 2, Format6(Format6(snpFuncionario("cdMatricula").Value, "0000000000"), "@@@@@@@@@@") & Format6(Format6(snpFuncionario("sqContrato").Value, "00"), "@@"))
                            End If
                        End If

                        linReg = linReg & Format6(snpFuncionario("DtCompetencia").Value, "ddmmyyyy")
                        If Format6(snpFuncionario("dtPagamento").Value, "yyyymm") > Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") Then
                            linReg = linReg & "00000000"
                        Else
                            linReg = linReg & Format6(snpFuncionario("DtPagamento").Value, "ddmmyyyy")
                        End If

                        ' Field 3 gets the real payment date, even though the line itself carries
                        ' zeros for the late payment.
                        If lofVlDescoParcela Then
                            'Insere PLR novo no fluxo do TCR-RS
                            subAdicionaRegistroContainerPagamentoPos(container, 3, Format6(snpFuncionario("DtPagamento").Value, "ddmmyyyy"))
                        End If
                        linReg = linReg & "000"

                        Select Case snpFuncionario("TIPOREG").Value
                            Case 1, 2, 3, 4, 5, 6
                                lonValorAux = snpFuncionario("VlMensal").Value
                            Case 7
                                lonValorAux = snpFuncionario("QtIntegral").Value / 5
                            Case 8
                                lonValorAux = snpFuncionario("QtIntegral").Value
                            Case 9
                                lonValorAux = snpFuncionario("QtMensal").Value
                            Case 10
                                lonValorAux = Val(snpFuncionario("vlComplemento").Value)
                        End Select

                        If snpFuncionario("TpCategoria").Value = "P" Or snpFuncionario("TpCategoria").Value = "V" Then
                            If Trim(snpFuncionario("inRetificacao").Value) = "C" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                lonTotProventos = lonTotProventos + lonValorAux
                            Else
                                lonTotProventos = lonTotProventos - lonValorAux
                            End If
                        ElseIf snpFuncionario("TpCategoria").Value = "D" Then
                            If Trim(snpFuncionario("inRetificacao").Value) = "D" Or Trim(snpFuncionario("inRetificacao").Value) = "B" Then
                                lonTotProventos = lonTotProventos + lonValorAux
                            Else
                                lonTotProventos = lonTotProventos - lonValorAux
                            End If
                        Else
                            lonTotProventos = lonTotProventos + lonValorAux
                        End If

                        If lonTotProventos < 0 Then lonTotProventos = 0
                        linReg = linReg & Format6(Format6(lonTotProventos * 100, "00000000000000000"), "@@@@@@@@@@@@@@@@@")

                        ' Field 4 gets the amount in the same 17-digit cents format as the line.
                        ' Unlike the other fields it also requires item 1013, which is always the
                        ' case when the entry was opened.
                        If lofVlDescoParcela And snpFuncionario("cdVerba").Value = 1013 Then
                            'Insere PLR novo no fluxo do TCR-RS
                            subAdicionaRegistroContainerPagamentoPos(container, 4, Format6(Format6(lonTotProventos * 100, "00000000000000000"), "@@@@@@@@@@@@@@@@@"))
                        End If
                        lonTotProventos = 0

                        ' Types 1 to 6 are marked T and 7 to 10 are marked O. In this pass TIPOREG
                        ' is always above zero, so the incidence field is X and the
                        ' VerbaIncidencia query is never reached.
                        Select Case snpFuncionario("TIPOREG").Value
                            Case 1 To 6
                                linReg = linReg & "T"
                            Case 7 To 10
                                linReg = linReg & "O"
                        End Select

                        If snpFuncionario("TIPOREG").Value > 0 Then
                            linReg = linReg & "X"
                        Else
                            glbSQL = "Select cdIncidencia from VerbaIncidencia where cdVerba = " & snpFuncionario("cdVerba").Value & " and cdIncidencia in(3120,3121,3122)"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
                                'nunca era ODBCDIRECT
                            End If

                            If Not snpWork.EOF Then
                                If snpWork("cdIncidencia").Value = 3120 Or snpWork("cdIncidencia").Value = 3122 Or snpWork("cdIncidencia").Value = 3122 Then
                                    linReg = linReg & "S"
                                Else
                                    linReg = linReg & "N"
                                End If
                            Else
                                linReg = linReg & "N"
                            End If

                            snpWork.Close()
                        End If

                        linReg = linReg & Format6(Format6(lonNrBancoContaCorrente, "00000"), "@@@@@")
                        linReg = linReg & Format6(Format6(lonNrAgenciaContaCorrente, "00000"), "@@@@@")
                        linReg = linReg & Format6(Right("00000000000000000000" & lonNrContaCorrente, 20), "@@@@@@@@@@@@@@@@@@@@")

                        ' Fields 5 to 7 of the container entry get the employer's bank, agency and
                        ' account, formatted exactly as on the line.
                        If lofVlDescoParcela Then
                            'Insere PLR novo no fluxo do TCR-RS
                            subAdicionaRegistroContainerPagamentoPos(container, 5, Format6(Format6(lonNrBancoContaCorrente, "00000"), "@@@@@"))
                            subAdicionaRegistroContainerPagamentoPos(container, 6, Format6(Format6(lonNrAgenciaContaCorrente, "00000"), "@@@@@"))
                            subAdicionaRegistroContainerPagamentoPos(container, 7, Format6(Right("00000000000000000000" & lonNrContaCorrente, 20), "@@@@@@@@@@@@@@@@@@@@"))
                        End If

                        linReg = linReg & Format6(Format6(snpFuncionario("NrbancoContaCorrente").Value, "00000"), "@@@@@")

                        If IsNull(snpFuncionario("dgAgencia").Value) Then
                            lonDgAgencia = ""
                        Else
                            lonDgAgencia = snpFuncionario("dgAgencia").Value
                        End If

                        linReg = linReg & Format6(Format6(snpFuncionario("NrAgenciaContaCorrente").Value & lonDgAgencia, "00000"), "@@@@@")
                        linReg = linReg & Mid(Format6(Format6(Val(snpFuncionario("NrContaCorrente").Value), "0000000000000000000"), "@@@@@@@@@@@@@@@@@@@"), 1, 19)
                        linReg = linReg & Mid(Format6(Format6(Val(snpFuncionario("dgContaCorrente").Value), "0"), "@"), 1, 1)

                        ' Each TIPOREG from 1 to 10 has a fixed description, padded to 30
                        ' characters like the item descriptions.
                        Select Case snpFuncionario("TIPOREG").Value
                            Case 1
                                lonDsDescricao = RetiraAcentuacao("TCERS804-Total de horas extras")
                            Case 2
                                lonDsDescricao = RetiraAcentuacao("TCERS805-Base cálc. desc. prev")
                            Case 3
                                lonDsDescricao = RetiraAcentuacao("TCERS806-Base cálculo do IRRF")
                            Case 4
                                lonDsDescricao = RetiraAcentuacao("TCERS801-Total de vantagens")
                            Case 5
                                lonDsDescricao = RetiraAcentuacao("TCERS802-Total de descontos")
                            Case 6
                                lonDsDescricao = RetiraAcentuacao("TCERS803-Total Liquido")
                            Case 7
                                lonDsDescricao = RetiraAcentuacao("TCERS901-Jornada sem. trabalho")
                            Case 8
                                lonDsDescricao = RetiraAcentuacao("TCERS902-Jornada men. trabalho")
                            Case 9
                                lonDsDescricao = RetiraAcentuacao("TCERS903-Qtde horas normais")
                            Case 10
                                lonDsDescricao = RetiraAcentuacao("TCERS904-Qtde total horas ext.")
                        End Select

                        lonDsDescricao = UCase(Trim(Left(lonDsDescricao, 30)))

                        linReg = linReg & lonDsDescricao & Space(30 - Len6(Mid(lonDsDescricao, 1, 30)))

                        ' The five-character item code is built from TIPOREG and matches the
                        ' number in the description. For example, TIPOREG 1 gives 99804, TIPOREG 4
                        ' gives 99801 and TIPOREG 7 gives 99901.
                        Select Case snpFuncionario("TIPOREG").Value
                            Case 1 To 3
                                linReg = linReg & "9980" & CStr(snpFuncionario("TIPOREG").Value + 3)
                            Case 4 To 6
                                linReg = linReg & "9980" & CStr(snpFuncionario("TIPOREG").Value - 3)
                            Case 7 To 10
                                linReg = linReg & "9990" & CStr(snpFuncionario("TIPOREG").Value - 6)
                        End Select

                        lofIndicadorDesconto = 0
                        If snpFuncionario!DescontouVerbaSaude.Value > 0 Then
                            linReg = linReg & BuscarIndicadorIncidenciaSaude(snpFuncionario!cdVerba.Value)
                        Else
                            linReg = linReg & "N"
                        End If

                        If snpFuncionario!TpCategoria.Value = "D" Or snpFuncionario!TpCategoria.Value = "F" Then
                            linReg = linReg & "X"
                        ElseIf rpesTipoPrevidencia = 0 Then
                            linReg = linReg & "N"
                        Else
                            linReg = linReg & BuscarIndicadorIncidenciaRPPS(snpFuncionario.Fields("DtCompetencia").Value, snpFuncionario.Fields("cdMatricula").Value, snpFuncionario.Fields("sqContrato").Value, snpFuncionario.Fields("cdVerba").Value)
                        End If

                        If snpFuncionario!TpCategoria.Value = "D" Or snpFuncionario!TpCategoria.Value = "F" Then
                            linReg = linReg & "X"
                        ElseIf rpesTipoPrevidencia = TipoDePrevidencia.enuFundo Then
                            linReg = linReg & "N"
                        Else
                            linReg = linReg & BuscarIndicadorIncidenciaINSS(snpFuncionario.Fields("cdVerba").Value, snpFuncionario.Fields("DtCompetencia").Value)
                        End If

                        If EhVerbaDestinoIRRF(snpFuncionario!DtCompetencia.Value, snpFuncionario!cdVerba.Value, snpFuncionario!cdVinculoEmpregaticio.Value) Then
                            If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                linReg = linReg & "0000"
                            Else
                                linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                            End If
                        Else
                            linReg = linReg & "0000"
                        End If

                        If EhVerbaDestinoPrevidencia(snpFuncionario!DtCompetencia.Value, snpFuncionario!cdMatricula.Value, snpFuncionario!sqContrato.Value, snpFuncionario!cdVinculoEmpregaticio.Value, snpFuncionario!cdVerba.Value) Then
                            If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                linReg = linReg & "0000"
                            Else
                                linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                            End If
                        Else
                            linReg = linReg & "0000"
                        End If

                        ' Unlike the item pass, the health percentage here is written straight
                        ' into the line. A value containing "/" is not turned into "0000" in this
                        ' branch.
                        If snpFuncionario("TpCategoria").Value <> "D" Then
                            linReg = linReg & "0000"
                        Else
                            If EhDescontoPrevidenciaSaude(snpFuncionario("DtCompetencia").Value, snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("cdVerba").Value) Then
                                If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                    linReg = linReg & "0000"
                                Else
                                    linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                                End If
                                lofIndicadorDesconto = 4
                            ElseIf EhPlanoSaude(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, snpFuncionario("DtCompetencia").Value, snpFuncionario("cdVerba").Value) Then
                                If Trim(snpFuncionario("vlComplemento").Value) = "" Then
                                    linReg = linReg & "0000"
                                Else
                                    linReg = linReg & Replace(Format6(Trim(snpFuncionario("vlComplemento").Value), "00.00"), ",", "")
                                End If
                                lofIndicadorDesconto = 4
                            Else
                                linReg = linReg & "0000"
                            End If
                        End If

                        lonTemp2 = BuscarIndicadorDescontoSaude(snpFuncionario!cdVerba.Value)

                        ' In this pass a D row without the indicator 4 set above gets "4" only
                        ' when BuscarIndicadorDescontoSaude returns 1 or 3, unlike the item pass,
                        ' which also accepts 4.
                        If snpFuncionario!TpCategoria.Value <> "D" Then
                            linReg = linReg & "0"
                        ElseIf lofIndicadorDesconto = 0 Then
                            If lonTemp2 = 1 Or lonTemp2 = 3 Then
                                linReg = linReg & "4"
                            Else
                                linReg = linReg & "0"
                            End If
                        Else
                            linReg = linReg & CInt(lofIndicadorDesconto)
                        End If

                        linReg = linReg & CInt(lonTemp2)

                        lochaveRegistro = ObterIdentificadorDaFolha(snpFuncionario, lonTpCalculoSIAPC)
                        linReg = linReg & lochaveRegistro

                        ' Field 1 of the container entry gets the sheet identifier computed for
                        ' this line.
                        If lofVlDescoParcela Then
                            'Insere PLR novo no fluxo do TCR-RS
                            subAdicionaRegistroContainerPagamentoPos(container, 1, lochaveRegistro)
                        End If

                        If Format6(snpFuncionario("dtPagamento").Value, "yyyymm") > Format6(snpFuncionario("DtCompetencia").Value, "yyyymm") Then
                            linReg = linReg & "S"
                        Else
                            linReg = linReg & "N"
                        End If

                        linReg = Tira_Enter(linReg)
                        dsLinReg = linReg

                        If parForm.optNovas.Checked Then
                            glbSQL = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 2 and cdChave = " & Chr(34) & supDuplicaAspas(dsLinReg) & Chr(34)
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsHistorico) Then
                                Exit Function
                            End If

                            If Not rsHistorico.EOF Then
                                lonConteudoHistorico = rsHistorico("dsConteudo").Value
                                If linReg = lonConteudoHistorico Then
                                    GoTo GravaHistorico
                                End If
                            End If

                            rsHistorico.Close()

                        End If

                        ' Totalizer lines increase the same counter as item lines, so the trailer
                        ' counts both kinds of line.
                        parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1

                        FilePrintLine6(1, linReg)
                        linReg = ""
                    End If

' Reached after a line is written or when optNovas found identical history. With chkAtualiza
' ticked it records a type-2 history row with the current line count as SqMovimento, the selected
' period and today's date, and an insert failure is ignored.
GravaHistorico:
                    If parForm.chkAtualiza.Value = CheckBoxConstants.vbChecked Then
                        glbSQL = "INSERT INTO SelleBexSiapcHistoricoGeracao ("
                        glbSQL = glbSQL & "cdRegistro, "
                        glbSQL = glbSQL & "SqMovimento, "
                        glbSQL = glbSQL & "cdChave, "
                        glbSQL = glbSQL & "DsConteudo, "
                        glbSQL = glbSQL & "dtCompetenciaDe, "
                        glbSQL = glbSQL & "dtCompetenciaAte, "
                        glbSQL = glbSQL & "dtGravacao) VALUES ("
                        glbSQL = glbSQL & "2, "
                        glbSQL = glbSQL & parForm.Controlador.locRegProcesso & ", "
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(dsLinReg) & Chr(34) & ", "
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(linReg) & Chr(34) & ", "
                        glbSQL = glbSQL & "#" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy") & "#, "
                        glbSQL = glbSQL & "#" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy") & "#, "
                        glbSQL = glbSQL & "#" & Format6(Now(), "mm/dd/yyyy") & "#)"

                        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                            'nunca era ODBCDIRECT
                        End If
                    End If
                End If

' Every path for a row, whether skipped, merged or written, ends here and moves to the next row.
ProximoReg:
                snpFuncionario.MoveNext()
            End While
        Next

        AbreDatabaseEmpresa(glbCdEmpresa)

        ' Puts back the filter option saved before the company loop, then clears the saved copy.
        dadosSelecaoFuncionario.inOpcaoFiltragem.Value = parForm.Controlador.glfTipoSelecaoAgrupada
        parForm.Controlador.glfTipoSelecaoAgrupada = ""

        ' The trailer is "FINALIZADOR" followed by the line count in ten digits. For example, 37
        ' lines give FINALIZADOR0000000037. With no lines written there is no trailer.
        If parForm.Controlador.locRegProcesso > 0 Then
            linReg = "FINALIZADOR" & Format6(Format6(parForm.Controlador.locRegProcesso, "0000000000"), "@@@@@@@@@@")
            FilePrintLine6(1, linReg)
        End If

        ' The commit is decided from the pass-1 recordset, the one left open after the loop.
        If snpFuncionario.RecordCount > 0 Then
            If parForm.chkAtualiza.Value = CheckBoxConstants.vbChecked Then
                supCommitTrans()
            End If
        End If

        snpFuncionario.Close()

        FileClose6(1)

        ' The post-payroll payment file is built from the container only after the main file is
        ' closed. A failure sets locCancela, which keeps the result False.
        If Not funGeraArquivoPagamentoPosFolha(container, parForm) Then
            parForm.Controlador.locCancela = True
            GeraFolha_2_2018 = False
        End If

        If Not parForm.Controlador.locCancela Then
            GeraFolha_2_2018 = True
        End If

        ' The temporary matrícula table, the shared work table and the last employee work table
        ' are dropped, and failures are ignored.
        glbSQL = "DROP TABLE " & nmArquivoTemp
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "DROP TABLE " & NomeDatabaseGPWork & ".DBO." & nmArquivo
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

        glbSQL = "DROP TABLE " & nmTabWorkFuncionario
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        End If

' Jumps to this label come before GeraFolha_2_2018 is set to True, so they always return False.
GeraTermino:
    End Function

End Module
