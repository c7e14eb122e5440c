' Builds a fixed-width bank file of pay slips for the Santander Banespa option on tab 3 of the
' contracheque form, from the payroll ledger (FichaFinanceira) of one competence month and
' calculation type. GeraSB checks the tab's fields, may build a temporary employee work table,
' composes one SELECT, and then walks the ordered rows once. The file holds a "0" header, then per
' employee contract one "1" record, one "2" record per detail verba and one "3" totals record, and
' ends with a "9" trailer. The batch counter in InstalacaoBanco and the work table are read,
' updated or removed along the way.
Option Explicit On

Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' Sets up and writes the whole file in one pass; it uses the form's shared fields
    ''' (locTpCalculo, snpSelecao, LocRegSB, locArquivoSaida and the Loc totals), so the calculation
    ''' type must already be set in locTpCalculo before it runs.
    ''' </summary>
    Private Sub GeraSB()

        ' Reused for two lookups: first the InstalacaoBanco counter, then the Empresa row, which
        ' stays open and is read again for the "9" trailer.
        Dim LocTabWork As DAORecordset
        Dim locCdConvenio As String, locCdAgencia As String
        Dim LocCdBanco As String, LocCdConta As String

        ' Each check below stops at the first failure and returns focus to the offending control
        ' on tab 3, before any UI state changes or files are opened.
        locData = mskDtCredito(3).FormattedText
        If Not IsDate6(locData) Then
            Call supSMsgBox("Data de crédito inválida.", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, mskDtCredito(3), 3)
            Exit Sub
        End If

        If cboTpCalculo(3).ListIndex = -1 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, cboTpCalculo(3), 3)
            Exit Sub
        End If

        If cboSqCalculo(3).ListIndex = -1 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, cboSqCalculo(3), 3)
            Exit Sub
        End If

        ' Bank, agency, account and agreement code are all required because every record type
        ' except "2" and "3" embeds them.
        If Not supCampoPreenchidoTab(txtCodBanco, picTabs, 3) Then
            Call supVoltaCampoComSSTab(picTabs, txtCodBanco, 3)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(TxtAgencia, picTabs, 3) Then
            Call supVoltaCampoComSSTab(picTabs, TxtAgencia, 3)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(txtConta, picTabs, 3) Then
            Call supVoltaCampoComSSTab(picTabs, txtConta, 3)
            Exit Sub
        End If
        If Not supCampoPreenchidoTab(TxtCodConvenio, picTabs, 3) Then
            Call supVoltaCampoComSSTab(picTabs, TxtCodConvenio, 3)
            Exit Sub
        End If

        ' Captured once so the header, detail and trailer records use the same values even if the
        ' fields change during DoEvents.
        locCdConvenio = TxtCodConvenio.Text
        LocCdConta = txtConta.Text
        LocCdBanco = txtCodBanco.Text
        LocCdAgencia = TxtAgencia.Text

        ' Cleared before work starts; the cancel button sets it, and it later decides whether the
        ' InstalacaoSB counters are written at the end.
        glbRelatorioCancelado = False

        ' The select and generate buttons stay disabled while the file is built and are re-enabled
        ' only on the normal exit path at the end.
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

        'criação da tabela work para os mesmos selecionado do funcionário
        locQtdeRegistro = 0
        ' By default the query reads the real Funcionario table; it is swapped for a work table
        ' only when the selection needs one.
        locTabelaWork = "Funcionario"

        ' A work table is needed when the selection's end date falls in a month/year other than
        ' glbDtRef, or when assignment or function filters are on.
        If CShort(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or
           dadosSelecaoFuncionario.inCedencia Or
           dadosSelecaoFuncionario.inFuncao Then

            ' The name is "Work" plus the seconds-since-midnight timer as six digits, e.g. Timer
            ' 45296.7 gives something like "Work045297".
            locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)
            dadosSelecaoFuncionario.inDesconsideraHistoricoBancario = True

            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)

        End If

        ' An organogram code of 0 means none was chosen, so the principal one is used for the
        ' lotação join and mask.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

        Dim locNivelTotalizacao As Short
        ' Takes the deeper of the totalization and page-break levels, e.g. levels 2 and 3 give 3.
        locNivelTotalizacao = IIf(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0
        ' With a level above 0, LocTamanhoMascara is the length of the lotação code at that level,
        ' and the SELECT and ORDER BY cut cdLotacao to that many leading characters.
        If locNivelTotalizacao > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelTotalizacao))
        End If

        glbSQL = "SELECT DISTINCT FichaFinanceira.dtCompetencia, "

        ' Categories V and P are both reported as E, so every credit line later maps to the same
        ' "C" flag.
        glbSQL = glbSQL &
            " CASE when tpCategoria in ('V') then 'E' " &
            "      when tpCategoria in ('P') then 'E' " &
            "      else tpCategoria " & "      end " &
            " as tpCategoria, "


        glbSQL = glbSQL &
            "FichaFinanceira.tpCalculo, " &
            "FichaFinanceira.sqHabilitacao, " &
            "FichaFinanceira.cdVerba, " &
            "Verba.sqCategoria, " &
            "FichaFinanceira.inRetificacao, " &
            "FichaFinanceira.dtPagamento, FichaFinanceira.vlMensal, " &
            "FichaFinanceira.qtMensal, FichaFinanceira.vlBaseCalculo, " &
            "FichaFinanceira.vlComplemento, " &
            "Funcionario.cdMatricula, Funcionario.sqContrato, " &
            "Funcionario.cdCargo, Funcionario.CdFuncaoCargo, DtAdmissao, DtNascimento, " &
            "Funcionario.cdEstruturaSalarial, Funcionario.cdGrupoFaixaSalarial, Funcionario.nrSequenciaFaixa, " &
            "Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente, Funcionario.dgContaCorrente, " &
            "Funcionario.NrContaCorrente, Funcionario.DgContaCorrente, " &
            "Pessoa.Nmfuncionario as Nmfuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.NrPis, Pessoa.NrIdentidade, " &
            "Verba.DsAbreviada, Cargo.dsCargo, " &
            "Pessoa.nrCpf, "

        If locNivelTotalizacao > 0 Then
            glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao, "
        Else
            glbSQL = glbSQL & "Lotacao.cdLotacao, "
        End If
        glbSQL = glbSQL & " Lotacao.cdLocal, Lotacao.nmLotacao, "

        glbSQL = glbSQL &
            " Empresa.NrInscricao as nrInscricaoEmpresa, " &
            " Filial.NrInscricao "

        ' Organograms above 100 group by cdLotacaoQuebra from TMPSELECAOMATRICULAQUEBRA, which
        ' GERATMPSELECAOMATRICULAQUEBRA fills for this user further down; other organograms join
        ' by the employee's cdLocal.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & "FROM  FichaFinanceira, Verba, Pessoa, Funcionario, Liquido, cargo, Filial, Lotacao, Empresa"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
        End If

        glbSQL = glbSQL &
            " WHERE Pessoa.CdPessoa = Funcionario.CdPessoa " &
            " AND (Liquido.cdMatricula = Funcionario.CdMatricula" &
            " AND  Liquido.sqContrato = Funcionario.SqContrato)" &
            " AND  Filial.CdFilial = Funcionario.CdFilial "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " AND Lotacao.cdLotacao = cdLotacaoQuebra"
        Else
            glbSQL = glbSQL & " AND Funcionario.CdLocal = Lotacao.cdLocal"
        End If

        ' The Liquido subcondition ties the employee to a Liquido row of the chosen competence and
        ' calculation type, built from the month/year mask with day 01, e.g. "03/2024" gives
        ' #03/01/2024#.
        glbSQL = glbSQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma &
                " AND   Cargo.cdCargo = Funcionario.cdCargo" &
                " AND   ((tpCategoria in ('P', 'D', 'V')) " &
                " OR (" &
                  " Liquido.cdmatricula = Funcionario.cdMatricula " &
                  " AND Liquido.sqContrato = Funcionario.sqContrato " &
                  " AND  Liquido.dtCompetencia = #" & Format6(CDate6("01/" & mskDataCompetencia(3).FormattedText), "mm/dd/yyyy", 0, 0) & "#" &
                  " AND  Liquido.tpCalculo = " & locTpCalculo
        ' Calculation types 8, 9 and 10 also filter by the sequence chosen in cboSqCalculo; other
        ' types accept any non-zero sqHabilitacao.
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL &
                    " AND Liquido.sqHabilitacao = " & Val(cboSqCalculo(3).Text)
        End If

        ' Besides P, V and D verbas, the five fixed verba codes are selected; the loop reads them
        ' later as totals and hours from F rows.
        glbSQL = glbSQL & " AND Liquido.sqHabilitacao <> 0 " &
                  " )" &
                 " )" &
                 " AND   (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D' " &
                        " or FichaFinanceira.CdVerba = 1155 " &
                        " or FichaFinanceira.CdVerba = 1157" &
                        " or FichaFinanceira.CdVerba = 1156" &
                        " or FichaFinanceira.CdVerba = 1013" &
                        " or FichaFinanceira.CdVerba = 2200" &
                          " )" &
                " AND   (FichaFinanceira.cdMatricula = Funcionario.cdMatricula " &
                " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato " &
                " AND   FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskDataCompetencia(3).FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' The ledger rows use the same competence, calculation type and sequence rules as the
        ' Liquido condition above.
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = " & locTpCalculo
        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo(3).Text)
        End If


        glbSQL = glbSQL & " AND FichaFinanceira.sqHabilitacao <> 0 "

        glbSQL = glbSQL &
                 " AND   Verba.CdVerba = FichaFinanceira.cdVerba)"

        'Acerto para gerar contracheque por cdLotacaoQuebra'
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Fills the break table before the query runs, and limits its rows to this user's
            ' cdUsuario and nrUsuario.
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            glbSQL = glbSQL &
                   " and cdMatriculaTMP = Funcionario.cdMatricula" &
                   " and sqContratoTMP = Funcionario.sqContrato" &
                   " and cdUsuario =" & glbCdUsuario &
                   " and nrUsuario =" & glbNrUsuario
        End If

        ' Appends the remaining filters from the employee selection, which refer to locTabelaWork.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' The order groups rows by branch, break or lotação prefix, then employee and contract;
        ' the inner loop relies on one employee's rows being contiguous.
        glbSQL = glbSQL & " ORDER BY "

        glbSQL = glbSQL & " Filial.nrInscricao, "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " cdLotacaoQuebra, "
        ElseIf locNivelTotalizacao > 0 Then
            glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato, "
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, "
        End If

        ' Within one employee, rows are ordered by category descending, then verba and
        ' retification flag, which fixes the order of the "2" records and their sequence numbers.
        glbSQL = glbSQL & " tpCategoria DESC, "
        glbSQL = glbSQL & " FichaFinanceira.cdVerba, "
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao "

        ' When a work table is used, its name is put into the finished SQL in place of the
        ' Funcionario table.
        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Everything inside this block runs only if the query opens; on failure it falls through
        ' to closing snpSelecao and deleting the work table.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma, snpSelecao) Then

            On Error GoTo TrataErro

            ' With no rows, it warns and returns before the output file is created.
            If snpSelecao.EOF Then
                Call supSMsgBox("Não existem dados para geração.", vbExclamation)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            'VERIFICA PROXIMO ARQUIVO
            locArquivoSaida = FreeFile6(0)
            ' Output mode creates or truncates the file named in txtNmArquivo.
            FileOpen6(locArquivoSaida, Trim(txtNmArquivo.Text), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            pnlAviso.Visible = True
            Call supVoltaCampo(cmdCancela)

            'CABECALHO
            LocRegSB = "0E"
            ' Header record: type "0E", bank and agency zero-filled to 4, agreement code to 12,
            ' then "T".
            LocRegSB = LocRegSB & Format6(Mid(LocCdBanco, 1, 4), "0000", 0, 0)         'Código banco
            LocRegSB = LocRegSB & Format6(Mid(LocCdAgencia, 1, 4), "0000", 0, 0)       'Agência
            LocRegSB = LocRegSB & Format6(Mid(locCdConvenio, 1, 12), "000000000000", 0, 0)    'Conta
            LocRegSB = LocRegSB & "T"                                           'Tipo de Conta


            ' Reads the last batch number for bank 33, type 10 to number this file.
            glbSQL = "SELECT cdOperacaoLote FROM InstalacaoBanco " &
             "WHERE cdBanco = 33 and cdTipo = 10"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma, LocTabWork) Then

                ' With no counter row, GravaInstalacaoSB is called and the file gets operation and
                ' sequence 000001.
                If LocTabWork.EOF Then
                    Call GravaInstalacaoSB()
                    LocRegSB = LocRegSB & Format6(1, "000000", 0, 0)     'nr da operação
                    LocRegSB = LocRegSB & Format6(1, "000000", 0, 0)     'nr sequencial do arquivo
                Else
                    ' A null counter counts as 1, so the file gets 000002.
                    Dim LocDtRef As Short
                    LocDtRef = 1
                    If Not IsNull(LocTabWork("cdOperacaoLote").Value) Then
                        LocDtRef = LocTabWork("cdOperacaoLote").Value
                    End If
                    ' The same next value fills both fields, e.g. a stored 41 writes "000042"
                    ' twice and updates the table to 42.
                    LocRegSB = LocRegSB & Format6(Val(LocDtRef) + 1, "000000", 0, 0)     'nr da operação
                    LocRegSB = LocRegSB & Format6(Val(LocDtRef) + 1, "000000", 0, 0)     'nr sequencial do arquivo

                    LocDtRef = LocDtRef + 1
                    glbSQL = "UPDATE InstalacaoBanco" & " SET cdOperacaoLote = " & LocDtRef &
                     " WHERE cdBanco = 33 and cdTipo = 10"

                    ' If the update fails, the routine returns with the file still open and the UI
                    ' still in busy state.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpAdd, glbPlataforma) Then
                        On Error GoTo TrataErro
                        Exit Sub
                    End If
                End If

            Else
                On Error GoTo TrataErro
                Exit Sub
            End If


            'USA OS DADOS DA EMPRESA PARA COMPLEMENTO DO NOME DA EMPRESA
            glbSQL = "SELECT nmEmpresa, nrInscricao FROM Empresa"

            ' Reads the company name and registration number; the first Empresa row is used for
            ' both the header and the trailer.
            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpTable, glbPlataforma, LocTabWork) Then
                On Error GoTo TrataErro
            Else
                On Error GoTo TrataErro
                Exit Sub
            End If

            ' Name is trimmed, padded with spaces and cut to exactly 47 characters; registration
            ' number is zero-filled to 14 digits.
            LocRegSB = LocRegSB & Mid(Trim(LocTabWork("nmEmpresa").Value) & Space(47), 1, 47) 'Empresa'
            LocRegSB = LocRegSB & Format6(LocTabWork("nrInscricao").Value, "00000000000000", 0, 0)   'Inscricao'
            ' A zero is put in front of the formatted competence when the raw mask text is shorter
            ' than six characters, before it is written as YYYYMM.
            LocRegSB = LocRegSB & Format6(IIf(Len6(mskDataCompetencia(3).Text) < 6, "0" & mskDataCompetencia(3).FormattedText, mskDataCompetencia(3).FormattedText), "YYYYMM", 0, 0) 'competencia
            LocRegSB = LocRegSB & Format6(mskDtCredito(3).Text, "YYYYMMDD", 0, 0)   'Data credito
            LocRegSB = LocRegSB & Format6(Now, "YYYYMMDD", 0, 0)   'dt geracao
            LocRegSB = LocRegSB & Format6(Now, "YYYYMMDD", 0, 0)   'dt gravacao
            LocRegSB = LocRegSB & Format6(Now, "HHNNSS", 0, 0)     'hr geracao
            LocRegSB = LocRegSB & Format6(Mid(LocCdBanco, 1, 4), "0000", 0, 0)       'Código banco
            LocRegSB = LocRegSB & Format6(Mid(LocCdAgencia, 1, 4), "0000", 0, 0)     'Agência
            LocRegSB = LocRegSB & Format6(Mid(LocCdConta, 1, 12), "000000000000", 0, 0)               'Conta

            ' Calculation type letter: 1, 2, 9 and 11 give E, 3 gives G, 5 gives A, 6 and 7 give
            ' B, 8 gives J, 10 gives I; any other type adds no letter, which shortens the header
            ' by one character.
            If locTpCalculo = 1 Then
                LocRegSB = LocRegSB & "E"
            End If
            If locTpCalculo = 2 Then
                LocRegSB = LocRegSB & "E"
            End If

            If locTpCalculo = 3 Then
                LocRegSB = LocRegSB & "G"
            End If

            If locTpCalculo = 5 Then
                LocRegSB = LocRegSB & "A"
            End If
            If locTpCalculo = 6 Then
                LocRegSB = LocRegSB & "B"
            End If

            If locTpCalculo = 7 Then
                LocRegSB = LocRegSB & "B"
            End If

            If locTpCalculo = 8 Then
                LocRegSB = LocRegSB & "J"
            End If

            If locTpCalculo = 9 Then
                LocRegSB = LocRegSB & "E"
            End If

            If locTpCalculo = 10 Then
                LocRegSB = LocRegSB & "I"
            End If

            If locTpCalculo = 11 Then
                LocRegSB = LocRegSB & "E"
            End If

            ' Pads the header with spaces after the type letter.
            LocRegSB = LocRegSB & Space(247)

            ' Every record is upper-cased and passed through TiraAcentuacao before being written.
            FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegSB)))


            ' File-wide sums in currency units and the count of records written after the header,
            ' used only in the "9" trailer.
            Dim locVlTotalDebito As Double = 0
            Dim locVlTotalCredito As Double = 0
            Dim locQtdeRegistros As Integer = 0


            ' Each pass of this loop handles one employee contract; the cursor is at its first row
            ' on entry.
            Do While Not snpSelecao.EOF

                ' Employee record "1": the company's bank, agency and agreement code, then the
                ' employee's key, CPF, name and own bank account.
                LocRegSB = "1"
                LocRegSB = LocRegSB & Format6(Mid(LocCdBanco, 1, 4), "0000", 0, 0)         'Código banco
                LocRegSB = LocRegSB & Format6(Mid(LocCdAgencia, 1, 4), "0000", 0, 0)       'Agência
                LocRegSB = LocRegSB & Format6(Mid(locCdConvenio, 1, 12), "000000000000", 0, 0)                                'Convenio
                LocRegSB = LocRegSB & Format6(snpSelecao("cdMatricula").Value, "000000000000000000", 0, 0)  'Matricula'
                LocRegSB = LocRegSB & Format6(snpSelecao("sqContrato").Value, "00", 0, 0)                   'Contrato
                LocRegSB = LocRegSB & Format6(snpSelecao("nrCPF").Value, "00000000000", 0, 0)
                ' Names are padded to exactly 47 characters; longer names are cut.
                LocRegSB = LocRegSB & Mid(Trim(snpSelecao("nmFuncionario").Value) & Space(47), 1, 47)  'Nome Funcionario
                LocRegSB = LocRegSB & Format6(snpSelecao("NrBancoContaCorrente").Value, "0000", 0, 0)         'Código banco
                LocRegSB = LocRegSB & Format6(snpSelecao("NrAgenciaContaCorrente").Value, "0000", 0, 0)   'Código agencia
                ' Account number is zero-filled to 11 digits followed by a single check digit.
                LocRegSB = LocRegSB _
                        & Format6(snpSelecao("NrContaCorrente").Value, "00000000000", 0, 0) _
                        & Format6(snpSelecao("dgContaCorrente").Value, "0", 0, 0)

                ' Three fixed 35-character labels for the debit, credit and net lines.
                LocRegSB = LocRegSB & "HISTORICO DE DEBITOS               "     'Historico debito
                LocRegSB = LocRegSB & "HISTORICO DE CREDITOS              "     'Historico credito
                LocRegSB = LocRegSB & "LIQUIDO A RECEBER                  "     'Historico liquido a receber
                'Brancos

                LocRegSB = LocRegSB & " "
                LocRegSB = LocRegSB & Space(15)
                LocRegSB = LocRegSB & "000000000000"
                'registro #010
                LocRegSB = LocRegSB & Mid(snpSelecao("dsCargo").Value & Space(15), 1, 15)     'Cargo'
                LocRegSB = LocRegSB & "N"
                'Brancos
                LocRegSB = LocRegSB & Space(132)

                FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegSB)))


                ' The "1" record counts toward the trailer's record total.
                locQtdeRegistros = locQtdeRegistros + 1
                'Ok gera o arquivo, conta e soma debita e credito para o header
                LocProventos = 0
                LocVantagens = 0
                LocDescontos = 0
                LocLiquido = 0

                locHoras = 0

                ' Detail sequence restarts at 1 for each employee; the matricula and contract read
                ' here mark where this employee's rows end.
                Dim contSeq As Short = 1
                Dim locCdMatricula As Integer = snpSelecao("cdMatricula").Value
                Dim locSqContrato As Short = snpSelecao("sqContrato").Value

                ' Consumes all rows of the current employee contract, stopping at EOF or the first
                ' row of a different matricula or contract.
                Do While Not snpSelecao.EOF

                    'Se for estrangeiro só tem proventos credito do Liquido
                    If snpSelecao("TpCategoria").Value = "F" Then
                        ' F rows write no record; each of the fixed verba codes stores its
                        ' vlMensal (or QtMensal for 2200) in one total, and a repeated code
                        ' overwrites the earlier value.
                        If snpSelecao("cdVerba").Value = 1155 Then
                            LocProventos = snpSelecao("vlMensal").Value
                        End If

                        If snpSelecao("cdVerba").Value = 1157 Then
                            LocVantagens = snpSelecao("vlMensal").Value
                        End If

                        If snpSelecao("cdVerba").Value = 1156 Then
                            LocDescontos = snpSelecao("vlMensal").Value
                        End If

                        If snpSelecao("cdVerba").Value = 1013 Then
                            LocLiquido = snpSelecao("vlMensal").Value
                        End If

                        If snpSelecao("cdVerba").Value = 2200 Then
                            locHoras = snpSelecao("QtMensal").Value
                        End If

                        ' Jumps past record output straight to the cursor step, so F rows do not
                        ' advance contSeq or the record count.
                        GoTo Proximo
                    End If
                    'Brasileiro, Informa
                    'registro #020
                    LocRegSB = "2"
                    ' Detail record "2": matricula 18 digits, contract 2, three-digit sequence,
                    ' verba 7 digits, description cut to 23.
                    LocRegSB = LocRegSB & Format6(snpSelecao("cdMatricula").Value, "000000000000000000", 0, 0)     'Matricula'
                    LocRegSB = LocRegSB & Format6(snpSelecao("sqContrato").Value, "00", 0, 0)                      'Contrato
                    ' The three-digit field wraps past 999 lines because Format only pads; longer
                    ' values widen the record.
                    LocRegSB = LocRegSB & Format6(contSeq, "000", 0, 0)                                            'sequencial
                    LocRegSB = LocRegSB & Format6(snpSelecao("cdVerba").Value, "0000000", 0, 0)                    'Codigo verba
                    LocRegSB = LocRegSB & Mid(snpSelecao("DsAbreviada").Value & Space(23), 1, 23)           'Historico
                    LocRegSB = LocRegSB & Space(3)                                                          'Brancos
                    ' Amounts are written in cents, e.g. 1234.56 becomes 123456 and is written as
                    ' "000123456".
                    LocRegSB = LocRegSB & Format6(snpSelecao("vlMensal").Value * 100, "000000000", 0, 0)           'Valor
                    LocRegSB = LocRegSB & Mid(snpSelecao("DsAbreviada").Value & Space(80), 1, 80)           'Mensagem Complemento
                    ' Category E (which includes P and V) is written as C; any other category is
                    ' written as its first letter, so D stays D.
                    LocRegSB = LocRegSB & Mid(IIf(snpSelecao("TpCategoria").Value = "E", "C", snpSelecao("TpCategoria").Value), 1, 1)    'Débito(D)/Crédito(C)
                    'registro #030
                    LocRegSB = LocRegSB & "HORAS    "
                    ' Writes whatever hours an F row with verba 2200 set for this employee so far,
                    ' else 0.
                    LocRegSB = LocRegSB & Format6(locHoras, "00000", 0, 0)
                    LocRegSB = LocRegSB & " "
                    LocRegSB = LocRegSB & "00010101"
                    LocRegSB = LocRegSB & "00010101"
                    'Brancos
                    LocRegSB = LocRegSB & Space(222)
                    ' Incremented only after a "2" record is built, so contSeq - 1 equals the
                    ' number of detail records for this employee.
                    contSeq = contSeq + 1

                    FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegSB)))
                    locQtdeRegistros = locQtdeRegistros + 1
' Shared step for F rows and detail rows.
Proximo:
                    ' At EOF the inner loop ends without stepping back; the outer loop then sees
                    ' EOF and stops.
                    snpSelecao.MoveNext()
                    If snpSelecao.EOF Then
                        Exit Do
                    End If

                    ' On a different employee it steps back one row so that the outer loop's
                    ' MoveNext lands on that employee's first row.
                    If locCdMatricula <> snpSelecao("cdMatricula").Value Or locSqContrato <> snpSelecao("sqContrato").Value Then
                        snpSelecao.MovePrevious()
                        Exit Do
                    End If

                Loop
                'Imprime o total do sequencial
                'registro #040
                LocRegSB = "3"
                ' Totals record "3": debits are the 1156 value, credits the sum of 1155 and 1157,
                ' and net the 1013 value, each in cents and 15 digits.
                LocRegSB = LocRegSB & Format6(locCdMatricula, "000000000000000000", 0, 0)                     'Matricula'
                LocRegSB = LocRegSB & Format6(locSqContrato, "00", 0, 0)                                       'Contrato
                LocRegSB = LocRegSB & Format6(LocDescontos * 100, "000000000000000", 0, 0)         'Debito
                LocRegSB = LocRegSB & Format6((LocVantagens + LocProventos) * 100, "000000000000000", 0, 0)         'Credito
                LocRegSB = LocRegSB & Format6(LocLiquido * 100, "000000000000000", 0, 0)         'Liquido
                ' The count of "2" records written for this employee, zero-filled to 10 digits.
                LocRegSB = LocRegSB & Format6(contSeq - 1, "0000000000", 0, 0)                                 'sequencial
                LocRegSB = LocRegSB & Mid(txtMensagemL1.Text & Space(47), 1, 47)                        'Mensagem1
                LocRegSB = LocRegSB & Mid(txtMensagemL2.Text & Space(47), 1, 47)                        'Mensagem2
                ' Two message lines from the form, each padded or cut to 47 characters, then space
                ' filler.
                LocRegSB = LocRegSB & Space(230)

                FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegSB)))
                locQtdeRegistros = locQtdeRegistros + 1

                ' File totals take only the F-row values, not the detail amounts, e.g. 1156 = 300
                ' and 1155 + 1157 = 2000 add 300 and 2000.
                locVlTotalDebito = locVlTotalDebito + LocDescontos
                locVlTotalCredito = locVlTotalCredito + LocVantagens + LocProventos

                'Próximo funcionário
                If Not snpSelecao.EOF Then

                    'Proximo
                    snpSelecao.MoveNext()
                    ' After MoveNext the cursor is on the next employee, whose matricula and name
                    ' are shown while DoEvents lets the cancel button respond.
                    pnlAviso.Caption = "Aguarde Gerando Arquivo... " & snpSelecao("cdMatricula").Value & " - " & snpSelecao("nmFuncionario").Value
                    pnlAviso.Refresh()
                    DoEvents6()

                Else
                    Exit Do
                End If

            Loop

            'Registro final
            LocRegSB = "9"
            ' Trailer "9": bank, agency, agreement code and the company registration number still
            ' held in LocTabWork from the Empresa query.
            LocRegSB = LocRegSB & Format6(Mid(LocCdBanco, 1, 4), "0000", 0, 0)         'Código banco
            LocRegSB = LocRegSB & Format6(Mid(LocCdAgencia, 1, 4), "0000", 0, 0)       'Agência
            LocRegSB = LocRegSB & Format6(Mid(locCdConvenio, 1, 12), "000000000000", 0, 0)                                'Convenio
            LocRegSB = LocRegSB & Format6(LocTabWork("nrInscricao").Value, "00000000000000", 0, 0)   'Inscrição
            ' Net is credits minus debits, e.g. 2000 and 300 give 1700.00, written as
            ' "000000000170000".
            LocRegSB = LocRegSB & Format6(locVlTotalDebito * 100, "000000000000000", 0, 0)    'Valor Total Debitos
            LocRegSB = LocRegSB & Format6(locVlTotalCredito * 100, "000000000000000", 0, 0)    'Valor Total Creditos
            LocRegSB = LocRegSB & Format6((locVlTotalCredito - locVlTotalDebito) * 100, "000000000000000", 0, 0)    'Valor Total Liquido
            ' The count covers the "1", "2" and "3" records but not the header or this trailer.
            LocRegSB = LocRegSB & Format6(locQtdeRegistros, "0000000000", 0, 0)    'quantidade Total de Registros
            LocRegSB = LocRegSB & Space(310)

            FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegSB)))

            ' The file is closed before the viewer may open it.
            FileClose6(locArquivoSaida)

            ' Only a Yes answer restores the normal cursor and opens the file.
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, vbApplicationModal) = vbYes Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Call supVisualizacaoRelatorio(True, Trim(txtNmArquivo.Text))
            End If

            ' Logs the generation with the competence text from tab 1's field, not tab 3's.
            Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERACCHEQBANCARIO-Opção:Santander Banespa;dtCompetencia:" & mskDataCompetencia(1).Text)

        End If
        ' Runs after the query block, so the recordset is closed whether or not the file was
        ' written.
        snpSelecao.Close()

        'DELECAO DA TABELA WORK
        If locTabelaWork <> "Funcionario" Then
            ' A work table is dropped only when one was created above.
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Unless generation was cancelled, GravaInstalacaoSB and GravaInstalacaoCreditoSB are
        ' called; GravaInstalacaoSB also runs earlier when no counter row exists.
        If Not glbRelatorioCancelado Then
            Call GravaInstalacaoSB()
            Call GravaInstalacaoCreditoSB()
        End If

        ' Restores the idle UI; only reached on the normal path or after a handled error falls
        ' through.
        pnlAviso.Visible = False
        cmdCancela.Visible = False
        sbbButtonBar.ButtonEnabled("Seleciona") = True
        sbbButtonBar.ButtonEnabled("Gera") = True

        Exit Sub

' Handles errors raised after the main query opens.
TrataErro:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the outcome: retry, clear the form, or return at once.
        Select Case supVerificaErro(Err)

            Case ENUM_ERRO.ENUM_ERRO_RESUME
                ' Retries the statement that failed.
                Resume

            ' Falls through to clear the form and end.
            Case ENUM_ERRO.ENUM_ERRO_NORMAL

            Case Else
                Exit Sub

        End Select

        ' Clears the form's controls after a handled error; the buttons and wait panel are not
        ' restored on this path.
        Call supLimpaForm(Me)


    End Sub

End Class
