' Validates the bank-file fields on tab 2, selects the payroll entries for one competence and
' calculation, and writes them as a fixed-width text file. The file starts with a "0001" header.
' For each employee it then writes a "1" identification record, a "22" column header, "30101"
' detail lines for earnings and deductions, separator, total and net lines, optional extra lines
' for the configured verba lists, and a "4" trailer. A final "9" record closes the file. One
' running counter numbers every record in its last columns, and the output is laid out field by
' field with fixed spaces. Form-level state is shared with helpers: locTabelaWork, snpSelecao,
' glbSQL, and glbParametro, which TiraEnter rewrites. A work table, and for organograms above 100
' a temporary matrícula table, must exist before the main query runs; both are removed or left as
' the helpers decide once generation ends.
Option Strict Off
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Partial Public Class frmGeraContracheque
	Inherits frmBase
	
    Private Sub GeraCEF()
        ' Despite its name, this is the file's record sequence number. It goes up by one before
        ' each record after the header and is written in that record's last columns. It is still
        ' zero when the header is built, so the header's six-digit field is "000000".
        Dim LocVlProvCEF As Double
        ' Counts the lines written for the current employee after the "22" header. It is reset per
        ' employee and written in the "4" trailer.
        Dim LocQtdeRegCEF As Double
        ' Counts rows consumed from the selection. It is only incremented and never written to the
        ' file.
        Dim LocVlRegCEF As Double
        Dim LocCContrCEF As String
        Dim LocCPIssCEF As String
        Dim LocCPRemCEF As String
        Dim LocCFavCEF As String
        ' Filled with CShort from mskOperacaoConta, so that field must hold numeric text within
        ' the Short range. It is written as three digits in every "1" record.
        Dim LocDAViso As Short
        Dim locDgAgenciaCEF As String
        ' Built from matrícula plus contract, trimmed, and padded to 20 columns. For example,
        ' matrícula "1234" and contract "1" give "12341" followed by 15 spaces.
        Dim locChaveClassificacao As String

        'Obrigatoriedade do campo
        If cboTpCalculo(2).ListIndex = -1 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, cboTpCalculo(2), 2)
            Exit Sub
        End If
        If cboSqCalculo(2).ListIndex = -1 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, cboSqCalculo(2), 2)
            Exit Sub
        End If
        ' The credit date is only validated here. The header takes its dates from the availability
        ' field and glbDtRef instead.
        locData = mskDtCredito(2).FormattedText
        If Not IsDate6(locData) Then
            Call supSMsgBox("Data de crédito inválida.", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, mskDtCredito(2), 2)
            Exit Sub
        End If
        ' The five mask fields are checked in order, and the first empty one stops generation with
        ' focus placed on it.
        If Not supCampoPreenchidoTab(mskCdConvenio, picTabs, 2) Then
            Call supVoltaCampoComSSTab(picTabs, mskCdConvenio, 2)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(mskTipoCompromisso, picTabs, 2) Then
            Call supVoltaCampoComSSTab(picTabs, mskTipoCompromisso, 2)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(mskCdCompromisso, picTabs, 2) Then
            Call supVoltaCampoComSSTab(picTabs, mskCdCompromisso, 2)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(mskDataDisponibilizacao, picTabs, 2) Then
            Call supVoltaCampoComSSTab(picTabs, mskDataDisponibilizacao, 2)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(mskOperacaoConta, picTabs, 2) Then
            Call supVoltaCampoComSSTab(picTabs, mskOperacaoConta, 2)
            Exit Sub
        End If

        ' The availability text is later formatted with "YYYYmmdd" in the header, so it must be
        ' date-like for that field to hold a date.
        LocCContrCEF = mskCdConvenio.Text
        LocCPIssCEF = mskTipoCompromisso.Text
        LocCPRemCEF = mskCdCompromisso.Text
        LocCFavCEF = mskDataDisponibilizacao.Text
        LocDAViso = CShort(mskOperacaoConta.Text)
        ' These checks only warn. An upper bound of zero is treated as "not informed", and
        ' generation continues; those lists then add nothing to the extra lines near the end of
        ' each employee.
        If UBound6(locVerbasSB, 1) = 0 Then
            Call supSMsgBox("Verbas de Salário não informadas!", vbInformation)
        End If
        If UBound6(locVerbasINSS, 1) = 0 Then
            Call supSMsgBox("Verbas de INSS não informadas!", vbInformation)
        End If
        If UBound6(locVerbasFGTS, 1) = 0 Then
            Call supSMsgBox("Verbas de FGTS não informadas!", vbInformation)
        End If
        If UBound6(locVerbasIRRF, 1) = 0 Then
            Call supSMsgBox("Verbas de IRRF não informadas!", vbInformation)
        End If
        If UBound6(locVerbasFgtsR, 1) = 0 Then
            Call supSMsgBox("Verbas de FGTS recolhido não informadas!", vbInformation)
        End If
        If UBound6(locVerbasDepSF, 1) = 0 Then
            Call supSMsgBox("Verbas de quantidade de dependentes de Salário Familia não informadas!", vbInformation)
        End If
        If UBound6(locVerbasDepIR, 1) = 0 Then
            Call supSMsgBox("Verbas de quantidade de dependentes de IRRF não informadas!", vbInformation)
        End If
        'Inicializações
        glbRelatorioCancelado = False
        ' Disabling these buttons prevents a second run while this one is working. Only Seleciona
        ' is enabled again at the end.
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Gera") = False
        cmdCancela.Visible = True
        cmdCancela.Enabled = True
        Call supVoltaCampo(cmdCancela)
        pnlAviso.Visible = True
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários"
        pnlAviso.Refresh()
        glbRelatorioCancelado = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
        'Inicializações
        LocVlProvCEF = 0
        LocVlRegCEF = 0
        ' Counts employees processed, for the progress caption.
        LocQtdeRegistro = 0


        ' By default the query reads Funcionario directly. If the selection's end month differs
        ' from the reference month, or cedência or função selection is on, a work table named
        ' "Work" plus the timer formatted to six digits is built instead. For example, Timer
        ' 43210.6 gives "Work043211". Bank history is then ignored for that table.
        locTabelaWork = "Funcionario"
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = True
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If
        ' An organogram code of zero means "use the principal organogram".
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        Dim inAux As Short
        ' inAux is the larger of the totalization and page-break levels; for example, levels 2 and
        ' 3 give 3. LocTamanhoMascara becomes the length of the lotação code at that level, so
        ' left() cuts cdLotacao down to that prefix. When both levels are zero, the full code is
        ' used.
        inAux = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        If inAux > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, inAux))
        End If
        'Looping para a carga dos dados de Selecao
        glbSQL = "SELECT DISTINCT FichaFinanceira.dtCompetencia, "
        ' Platform 1 uses IIF syntax and maps only 'V' to 'P'. The CASE branch also maps 'F' to
        ' 'X'. This aliased tpCategoria is what the loop later tests and sorts by.
        If glbPlataforma = 1 Then
            glbSQL = glbSQL & " IIF(tpCategoria in ('V'),'P',tpCategoria) "
            glbSQL = glbSQL & " as tpCategoria, "
        Else
            glbSQL = glbSQL & " CASE when tpCategoria in ('V') then 'P' "
            glbSQL = glbSQL & "      when tpCategoria in ('F') then 'X' "
            glbSQL = glbSQL & "      else tpCategoria "
            glbSQL = glbSQL & "      end "
            glbSQL = glbSQL & " as tpCategoria, "
        End If
        glbSQL = glbSQL & "FichaFinanceira.tpCalculo, "
        glbSQL = glbSQL & "FichaFinanceira.sqHabilitacao, "
        glbSQL = glbSQL & "FichaFinanceira.cdVerba, "
        glbSQL = glbSQL & "Verba.sqCategoria, "
        glbSQL = glbSQL & "FichaFinanceira.inRetificacao, "
        glbSQL = glbSQL & "FichaFinanceira.dtPagamento, FichaFinanceira.vlMensal, "
        glbSQL = glbSQL & "FichaFinanceira.qtMensal, FichaFinanceira.vlBaseCalculo, "
        glbSQL = glbSQL & "FichaFinanceira.vlComplemento, "
        glbSQL = glbSQL & "Funcionario.cdMatricula, Funcionario.sqContrato, "
        glbSQL = glbSQL & "Funcionario.cdCargo, Funcionario.CdFuncaoCargo, DtAdmissao, DtNascimento, "
        glbSQL = glbSQL & "Funcionario.cdEstruturaSalarial, Funcionario.cdGrupoFaixaSalarial, Funcionario.nrSequenciaFaixa, "
        glbSQL = glbSQL & "Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente, Funcionario.dgContaCorrente, "
        glbSQL = glbSQL & "Funcionario.NrContaCorrente, Funcionario.DgContaCorrente, "
        glbSQL = glbSQL & "Pessoa.Nmfuncionario as Nmfuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.NrPis, Pessoa.NrIdentidade, "
        glbSQL = glbSQL & "Verba.DsAbreviada, Cargo.dsCargo, "
        glbSQL = glbSQL & "Pessoa.nrCpf, "
        If inAux > 0 Then
            glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao, "
        Else
            glbSQL = glbSQL & "Lotacao.cdLotacao, "
        End If
        glbSQL = glbSQL & " Lotacao.cdLocal, Lotacao.nmLotacao, "
        glbSQL = glbSQL & " Empresa.NrInscricao as nrInscricaoEmpresa, "
        glbSQL = glbSQL & " Filial.NrInscricao "
        ' Organograms above 100 select and join through TMPSELECAOMATRICULAQUEBRA. Its
        ' cdLotacaoQuebra replaces the Funcionario.CdLocal = Lotacao.cdLocal join.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If
        glbSQL = glbSQL & "FROM  FichaFinanceira, Verba, Pessoa, Funcionario, Liquido, cargo, Filial, Lotacao, Empresa"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
        End If
        glbSQL = glbSQL & " WHERE Pessoa.CdPessoa = Funcionario.CdPessoa "
        glbSQL = glbSQL & " AND (Liquido.cdMatricula = Funcionario.CdMatricula"
        glbSQL = glbSQL & " AND  Liquido.sqContrato = Funcionario.SqContrato)"
        glbSQL = glbSQL & " AND (Empresa.CdFilial = Filial.CdFilial "
        glbSQL = glbSQL & " AND   Filial.CdFilial = Funcionario.CdFilial) "
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL = glbSQL & " AND   Cargo.cdCargo = Funcionario.cdCargo"
        'Competência
        glbSQL = glbSQL & " AND   ((tpCategoria in ('P', 'D', 'V')) "
        glbSQL = glbSQL & " OR ("
        glbSQL = glbSQL & " Liquido.cdmatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " AND Liquido.sqContrato = Funcionario.sqContrato "
        ' The competence mask holds month/year, so "01/" is prepended to make a day-first date.
        ' That date is reformatted month-first inside # delimiters for the SQL literal.
        glbSQL = glbSQL & " AND  Liquido.dtCompetencia = #" & Format6(CDate6("01/" & mskDataCompetencia(2).FormattedText), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        ' Calculation types 8, 9 and 10 filter on the exact sequence chosen in the combo; every
        ' other type accepts any positive sqHabilitacao.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND Liquido.sqHabilitacao = " & Val(cboSqCalculo(2).Text)
        Else
            glbSQL = glbSQL & " AND Liquido.sqHabilitacao > 0 "
        End If
        glbSQL = glbSQL & " AND vlParcela > 0"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " )"
        '-------------------------------
        glbSQL = glbSQL & " AND   (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D' "
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1155 "
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1157"
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1156"
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1013"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " AND   (FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskDataCompetencia(2).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = " & locTpCalculo
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo(2).Text)
        Else
            glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao > 0 "
        End If
        glbSQL = glbSQL & " AND   Verba.CdVerba = FichaFinanceira.cdVerba)"
        ' The temporary table has to be filled before the query runs, because the query joins it.
        ' The filters on cdUsuario and nrUsuario keep only the rows filled for this user.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            '----------------------------------------------------------------------------
            'POR QUESTÕES DE DESEMPENHO, DEVERÁ SER GERADA INICIALMENTE A TABELA TEMPORÁRIA
            '----------------------------------------------------------------------------
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario
        End If
        'Seleção
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' This ordering keeps each employee's rows together, which the inner loop depends on
        ' because it stops when cdMatricula changes. tpCategoria DESC puts P (and V mapped to P)
        ' before D, so earnings print above deductions.
        glbSQL = glbSQL & " ORDER BY "
        glbSQL = glbSQL & " Filial.nrInscricao, "
        'Inclusão da ordenação 29/07/2013
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " cdLotacaoQuebra, "
        Else
            If inAux > 0 Then
                glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
            End If
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato, "
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, "
        End If
        glbSQL = glbSQL & " tpCategoria DESC, "
        glbSQL = glbSQL & " FichaFinanceira.cdVerba, "
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao "
        ' Rewrites the finished SQL so it reads the work table in place of Funcionario.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' This is a forward-only recordset. If it cannot be opened, the method exits at once.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_RS_FORWARD, glbPlataforma, snpSelecao) Then
            Exit Sub
        End If
        If snpSelecao.EOF Then
            Call supSMsgBox("Não existem dados para geração.", vbExclamation)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Else
            'Abertura do Arquivo no padrão DOS (ASCII)
            locArquivoSaida = FreeFile6(0)
            FileOpen6(locArquivoSaida, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
            pnlAviso.Visible = True
            Call supVoltaCampo(cmdCancela)
            ' Header layout: "0001", then convênio (6 digits), compromisso type (2), compromisso
            ' code (4), generation date, the six-digit sequence, the availability date, reference
            ' year-month, "01", 78 spaces, a literal label, and nine zeros. For example, convênio
            ' "12345" becomes "012345".
            LocRegCEF = "0001"
            LocRegCEF = LocRegCEF & Format6(Mid(LocCContrCEF, 1, 6), "000000", 0, 0)
            LocRegCEF = LocRegCEF & Format6(Mid(LocCPIssCEF, 1, 2), "00", 0, 0)
            LocRegCEF = LocRegCEF & Format6(Mid(LocCPRemCEF, 1, 4), "0000", 0, 0)
            LocRegCEF = LocRegCEF & Format6(Now, "YYYYmmdd", 0, 0)
            LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000", 0, 0)
            LocRegCEF = LocRegCEF & Format6(LocCFavCEF, "YYYYmmdd", 0, 0)
            LocRegCEF = LocRegCEF & Format6(glbDtRef, "YYYYmm", 0, 0)
            LocRegCEF = LocRegCEF & Format6(1, "00", 0, 0)
            LocRegCEF = LocRegCEF & Space(48)
            LocRegCEF = LocRegCEF & Space(30)
            LocRegCEF = LocRegCEF & "EMISSAO DOCUMENTO"
            LocRegCEF = LocRegCEF & "000000000"
            locnrLote = 0
            ' TiraEnter works on glbParametro, so the record is copied there, cleaned, and copied
            ' back before writing. The same three steps precede most writes below.
            glbParametro = LocRegCEF
            Call TiraEnter()
            LocRegCEF = glbParametro
            FilePrintLine6(locArquivoSaida, LocRegCEF)
            ' Each pass of this loop handles one employee. The inner loop advances the recordset
            ' to the first row of the next employee.
            While Not snpSelecao.EOF
                ' LeituraDgAgencia returns the agency check digit for the bank and agency.
                ' Appending a space and taking one character writes exactly one column, blank when
                ' the digit is empty.
                locDgAgenciaCEF = LeituraDgAgencia(snpSelecao("NrBancoContaCorrente").Value, snpSelecao("NrAgenciaContaCorrente").Value)
                locChaveClassificacao = Trim(snpSelecao("cdMatricula").Value) & Trim(snpSelecao("sqContrato").Value)
                LocQtdeRegCEF = 0
                LocRegCEF = "1"
                LocRegCEF = LocRegCEF & "0D"
                LocRegCEF = LocRegCEF & Trim(Strings.Left(locChaveClassificacao, 20)) & Space(20 - Len6(Trim(Strings.Left(locChaveClassificacao, 20))))
                LocRegCEF = LocRegCEF & Format6(snpSelecao("NrAgenciaContaCorrente").Value, "0000", 0, 0)
                LocRegCEF = LocRegCEF & Mid(locDgAgenciaCEF & Space(1), 1, 1)
                LocRegCEF = LocRegCEF & Format6(LocDAViso, "000", 0, 0)
                ' The account is eight digits, followed by exactly one check character (a space
                ' when the check digit is empty).
                LocRegCEF = LocRegCEF & Mid(Format6(snpSelecao("NrContaCorrente").Value, "00000000", 0, 0), 1, 8) & Mid(snpSelecao("dgContaCorrente").Value & Space(1), 1, 1)
                ' The CPF is zero-filled to 14 digits.
                LocRegCEF = LocRegCEF & Format6(snpSelecao("nrCPF").Value, "00000000000000", 0, 0)
                LocRegCEF = LocRegCEF & Space(48)
                LocRegCEF = LocRegCEF & Space(39)
                LocVlProvCEF = LocVlProvCEF + 1
                LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                glbParametro = LocRegCEF
                Call TiraEnter()
                LocRegCEF = glbParametro
                ' Only the "1" and "22" records are passed through UCase and TiraAcentuacao.
                ' Detail lines are written as built, with just the verba descriptions uppercased.
                FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegCEF)))
                'Linha 22 - Cabeçalho de Detalhamento
                LocRegCEF = "22"
                LocRegCEF = LocRegCEF & "VERBA  RET  DESCRICAO          COMPLEMENTO             RENDIMENTOS            DESCONTOS"
                LocRegCEF = LocRegCEF & Space(52)
                LocVlProvCEF = LocVlProvCEF + 1
                LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                glbParametro = LocRegCEF
                Call TiraEnter()
                LocRegCEF = glbParametro
                FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegCEF)))
                ' Resetting the counter here means the "1" and "22" lines are not counted in this
                ' employee's "4" trailer.
                LocQtdeRegCEF = 0
                LocVlRegCEF = LocVlRegCEF + 1
                LocQtdeRegistro = LocQtdeRegistro + 1
                pnlAviso.Caption = "Aguarde Gerando Arquivo... " & snpSelecao("cdMatricula").Value & " - " & snpSelecao("nmFuncionario").Value & " (" & LocVlProvCEF & " (" & LocQtdeRegistro & " de " & snpSelecao.RecordCount & "))"
                pnlAviso.Refresh()
                ' DoEvents6 lets a cancel click be handled. If cancel was pressed, the loop ends
                ' after this employee's "1" and "22" records, and the closing "9" record is still
                ' written.
                DoEvents6()
                If glbRelatorioCancelado = True Then
                    Exit While
                Else
                    'Linha 30101 - Registro de Vencimentos e Descontos
                    LocVlProventos = 0
                    LocVlProventos2 = 0
                    LocVlVantagens = 0
                    LocVlDescontos = 0
                    LocVlDescontos2 = 0
                    LocVlLiquido = 0
                    locContador = 0
                    ' These identify the current employee. They are used for the break test and
                    ' for the extra-lines query after the details.
                    locMatricula = snpSelecao("cdMatricula").Value
                    locSqcontrato = snpSelecao("sqContrato").Value
                    ' Only the matrícula is compared, so consecutive rows with the same matrícula
                    ' but a different contract stay in the same block.
                    While locMatricula = snpSelecao("cdMatricula").Value
                        'Registro de Proventos
                        If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Then
                            LocRegCEF = "30101 "
                            LocRegCEF = LocRegCEF & Format6(snpSelecao("cdVerba").Value, "0000", 0, 0)
                            LocRegCEF = LocRegCEF & Space(5) & Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 18)) & Space(18 - Len6(Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 18))))
                            ' Numeric complements are formatted with two decimals and
                            ' right-aligned in 11 columns by the "@" mask. For example, 1234.5
                            ' becomes "1,234.50" with three leading spaces, using the locale's
                            ' separators. Non-numeric text is right-aligned unchanged.
                            If IsNumeric6(snpSelecao("vlComplemento").Value) Then
                                LocRegCEF = LocRegCEF & Format6(Format6(snpSelecao("vlComplemento").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                            Else
                                LocRegCEF = LocRegCEF & Space(Len6("@@@@@@@@@@@") - Len6(Trim(snpSelecao("vlComplemento").Value))) & Trim(snpSelecao("vlComplemento").Value)
                            End If
                            LocRegCEF = LocRegCEF & Space(13)
                            LocRegCEF = LocRegCEF & Format6(Format6(snpSelecao("vlMensal").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                            LocRegCEF = LocRegCEF & Space(62) & "+0" & Space(9)
                            LocVlProventos = LocVlProventos + snpSelecao("vlMensal").Value
                            LocVlProvCEF = LocVlProvCEF + 1
                            LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                            glbParametro = LocRegCEF
                            Call TiraEnter()
                            LocRegCEF = glbParametro
                            FilePrintLine6(locArquivoSaida, LocRegCEF)
                            LocQtdeRegCEF = LocQtdeRegCEF + 1
                        End If
                        'Registro de Descontos
                        If snpSelecao("TpCategoria").Value = "D" Then
                            LocRegCEF = "30101 "
                            LocRegCEF = LocRegCEF & Format6(snpSelecao("cdVerba").Value, "0000", 0, 0)
                            LocRegCEF = LocRegCEF & Space(5) & Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 18)) & Space(18 - Len6(Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 18))))
                            If IsNumeric6(snpSelecao("vlComplemento").Value) Then
                                LocRegCEF = LocRegCEF & Format6(Format6(snpSelecao("vlComplemento").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                            Else
                                LocRegCEF = LocRegCEF & Space(Len6("@@@@@@@@@@@") - Len6(Trim(snpSelecao("vlComplemento").Value))) & Trim(snpSelecao("vlComplemento").Value)
                            End If
                            LocRegCEF = LocRegCEF & Space(34)
                            LocRegCEF = LocRegCEF & Format6(Format6(snpSelecao("vlMensal").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                            LocRegCEF = LocRegCEF & Space(41) & "-0" & Space(9)
                            LocVlDescontos = LocVlDescontos + snpSelecao("vlMensal").Value
                            LocVlProvCEF = LocVlProvCEF + 1
                            LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                            glbParametro = LocRegCEF
                            Call TiraEnter()
                            LocRegCEF = glbParametro
                            FilePrintLine6(locArquivoSaida, LocRegCEF)
                            LocQtdeRegCEF = LocQtdeRegCEF + 1
                        End If
                        ' The recordset moves before the break test. At EOF the inner loop ends,
                        ' and the check after the trailer also ends the outer loop.
                        snpSelecao.MoveNext()
                        If snpSelecao.EOF Then
                            Exit While
                        End If
                        LocVlRegCEF = LocVlRegCEF + 1
                        pnlAviso.Caption = "Aguarde Gerando Arquivo... " & snpSelecao("cdMatricula").Value & " - " & snpSelecao("nmFuncionario").Value
                        pnlAviso.Refresh()
                        DoEvents6()
                    End While
                    ' The dash separator is 83 characters wide, matching the width of the column
                    ' area above it.
                    LocRegCEF = "30101 "
                    LocRegCEF = LocRegCEF & String6(83, "-")
                    LocRegCEF = LocRegCEF & Space(42) & "0" & Space(9)
                    LocVlProvCEF = LocVlProvCEF + 1

                    LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                    glbParametro = LocRegCEF
                    Call TiraEnter()
                    LocRegCEF = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegCEF)

                    LocQtdeRegCEF = LocQtdeRegCEF + 1

                    'Linha 30101 - TOTAIS
                    LocRegCEF = "30101 "
                    LocRegCEF = LocRegCEF & Space(27) & "TOTAL" & Space(19)
                    LocRegCEF = LocRegCEF & Format6(Format6(LocVlProventos, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                    LocRegCEF = LocRegCEF & Space(10)
                    LocRegCEF = LocRegCEF & Format6(Format6(LocVlDescontos, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                    LocRegCEF = LocRegCEF & Space(42) & "0" & Space(9)
                    LocVlProvCEF = LocVlProvCEF + 1

                    LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                    glbParametro = LocRegCEF
                    Call TiraEnter()
                    LocRegCEF = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegCEF)

                    LocQtdeRegCEF = LocQtdeRegCEF + 1

                    'Linha 30101 - LIQUIDO
                    LocRegCEF = "30101 "
                    LocRegCEF = LocRegCEF & Space(27) & "LIQUIDO =>" & Space(14)
                    LocRegCEF = LocRegCEF & Format6(Format6(LocVlProventos - LocVlDescontos, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                    LocRegCEF = LocRegCEF & Space(63) & "0" & Space(9)
                    LocVlProvCEF = LocVlProvCEF + 1

                    LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                    glbParametro = LocRegCEF
                    Call TiraEnter()
                    LocRegCEF = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegCEF)

                    LocQtdeRegCEF = LocQtdeRegCEF + 1

                    'Linha 30101 - SEPARADOR
                    LocRegCEF = "30101 "
                    LocRegCEF = LocRegCEF & String6(83, "-")
                    LocRegCEF = LocRegCEF & Space(42) & "0" & Space(9)
                    LocVlProvCEF = LocVlProvCEF + 1

                    LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                    glbParametro = LocRegCEF
                    Call TiraEnter()
                    LocRegCEF = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegCEF)

                    LocQtdeRegCEF = LocQtdeRegCEF + 1

                    'Registro de IRRF-------------------------------------------------------
                    If UBound6(locVerbasIRRF, 1) > 0 Or UBound6(locVerbasINSS, 1) > 0 Or UBound6(locVerbasFGTS, 1) > 0 Or UBound6(locVerbasSB, 1) > 0 Or UBound6(locVerbasFgtsR, 1) > 0 Or UBound6(locVerbasDepIR, 1) > 0 Or UBound6(locVerbasDepSF, 1) > 0 Then
                        ' A second query per employee fetches the configured verba codes. It
                        ' always filters on the sequence chosen in the combo, whatever the
                        ' calculation type.
                        glbSQL = "Select V.cdVerba, F.vlMensal, V.DsVerba, F.vlComplemento from Fichafinanceira F, Verba V"
                        glbSQL = glbSQL & " where F.cdMatricula =" & locMatricula
                        glbSQL = glbSQL & " and F.sqContrato =" & locSqcontrato
                        glbSQL = glbSQL & " and F.dtcompetencia = #" & Format6("01/" & mskDataCompetencia(2).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & " and F.tpCalculo = " & locTpCalculo
                        glbSQL = glbSQL & " and F.sqHabilitacao = " & Val(cboSqCalculo(2).Text)
                        glbSQL = glbSQL & " and F.cdVerba = V.cdVerba "
                        ' The IN list starts with "0," so it is never empty. For example, codes 10
                        ' and 20 give "in( 0,10,20,"; the trailing comma is removed below and ")"
                        ' is added.
                        glbSQL = glbSQL & " and F.cdVerba in( 0,"
                        If UBound6(locVerbasIRRF, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasIRRF, 1)
                                If Trim(locVerbasIRRF(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasIRRF(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasINSS, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasINSS, 1)
                                If Trim(locVerbasINSS(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasINSS(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasFGTS, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasFGTS, 1)
                                If Trim(locVerbasFGTS(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasFGTS(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasSB, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasSB, 1)
                                If Trim(locVerbasSB(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasSB(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasFgtsR, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasFgtsR, 1)
                                If Trim(locVerbasFgtsR(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasFgtsR(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasDepIR, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasDepIR, 1)
                                If Trim(locVerbasDepIR(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasDepIR(x).campo1) & ","
                                End If
                            Next
                        End If
                        If UBound6(locVerbasDepSF, 1) > 0 Then
                            For x = 0 To UBound6(locVerbasDepSF, 1)
                                If Trim(locVerbasDepSF(x).campo1) <> "" Then
                                    glbSQL = glbSQL & Val(locVerbasDepSF(x).campo1) & ","
                                End If
                            Next
                        End If
                        ' Removes the final comma left by the loops above. When every list is
                        ' empty of codes, this leaves "in( 0".
                        glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                        glbSQL = glbSQL & ")"
                        ' No recordset argument is passed, so the rows are read back through the
                        ' global glbSnapShot.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TP_RS_FORWARD, glbPlataforma) Then
                            Exit Sub
                        End If

                        While Not glbSnapShot.EOF
                            ' Only positive amounts are written, with marker "0". The complement
                            ' is formatted without the IsNumeric check used for the main detail
                            ' lines.
                            If glbSnapShot("vlMensal").Value > 0 Then
                                LocRegCEF = "30101 "
                                LocRegCEF = LocRegCEF & Format6(glbSnapShot("cdVerba").Value, "0000", 0, 0)
                                LocRegCEF = LocRegCEF & Space(5) & Trim(Strings.Left(UCase(glbSnapShot("DsVerba").Value), 18)) & Space(18 - Len6(Trim(Strings.Left(UCase(glbSnapShot("DsVerba").Value), 18))))
                                LocRegCEF = LocRegCEF & Format6(Format6(glbSnapShot("vlComplemento").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                                LocRegCEF = LocRegCEF & Space(13)
                                LocRegCEF = LocRegCEF & Format6(Format6(glbSnapShot("vlMensal").Value, "####,##0.00", 0, 0), "@@@@@@@@@@@", 0, 0)
                                LocRegCEF = LocRegCEF & Space(63) & "0" & Space(9)
                                LocVlProvCEF = LocVlProvCEF + 1
                                LocRegCEF = LocRegCEF & Format6(LocVlProvCEF, "000000000", 0, 0)
                                glbParametro = LocRegCEF
                                Call TiraEnter()
                                LocRegCEF = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegCEF)
                                LocQtdeRegCEF = LocQtdeRegCEF + 1
                            End If
                            glbSnapShot.MoveNext()
                        End While
                        glbSnapShot.Close()
                    End If
                    ' locnrLote counts employees whose block was completed with a trailer.
                    locnrLote = locnrLote + 1
                    LocVlProvCEF = LocVlProvCEF + 1
                    ' The "4" trailer holds this employee's line count in six digits, 134 spaces,
                    ' and the sequence. For example, 5 earnings + 2 deductions + 4 fixed lines + 3
                    ' extra lines give "000014".
                    LocRegCEF = "4" & Format6(LocQtdeRegCEF, "000000", 0, 0) & Space(134) & Format6(LocVlProvCEF, "000000000", 0, 0)
                    FilePrintLine6(locArquivoSaida, LocRegCEF)
                    If snpSelecao.EOF Then
                        Exit While
                    End If
                End If
            End While
            'Loan de Fechamento 95 "9"
            LocVlProvCEF = LocVlProvCEF + 1
            LocRegCEF = "9" & Format6(locnrLote, "000000", 0, 0) & Format6(LocVlProvCEF, "000000", 0, 0) & Space(128) & "999999999"
            FilePrintLine6(locArquivoSaida, LocRegCEF)

            'Finaliza a escrita do arquivo
            FileClose6(locArquivoSaida)

            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call supVisualizacaoRelatorio(True, Trim(txtNmArquivo.Text))
            End If
            ' Records the generation, with bank option and competence, in the activity log.
            Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERACCHEQBANCARIO-Opção:CEF;dtCompetencia:" & mskDataCompetencia(2).Text)
        End If
        ' The selection is closed on both the empty and the written paths, and any work table
        ' created above is then dropped.
        snpSelecao.Close()
        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The installation settings are saved only when the run was not cancelled.
        If glbRelatorioCancelado = False Then
            Call GravaInstalacaoCEF()
            Call GravaInstalacaoCreditoCEF()
        End If
        ' Hides the progress panel and cancel button. Gera is left disabled.
        pnlAviso.Visible = False
        cmdCancela.Visible = False
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        Exit Sub
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
        End Select
        Call supLimpaForm(Me)
    End Sub

End Class
