' Builds a fixed-width payroll remittance text file from the calculated financial records of one
' month and calculation type, with one block of records for each employee. The form's inputs are
' checked first. One ordered query then loads every employee's payslip lines, and a loop walks
' that recordset. It writes a header, then for each employee a data record, item and total
' records, up to six text records, a credit-date line and a trailer, and finally a closing record.
' State passes between these steps through form controls, module-level variables such as the verba
' lists, the lot number and the work-table name, and shared globals such as glbSQL, glbSnapShot
' and glbParametro. Each query string is therefore fully built in glbSQL before supCreateRecordset
' opens it.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class frmGeraContracheque
    Inherits frmBase

    ''' <summary>
    ''' Runs the whole generation in one pass: validation, query, file writing, cleanup. When each
    ''' formatted field keeps its width, every record comes out 250 characters long. For example,
    ''' the header holds 1+20+9+9+9+6+8+1+5 = 68 characters of data, then 177 blanks, then the
    ''' 5-digit sequence number. Any query that fails to open ends the method at once with Exit Sub.
    ''' </summary>
    Private Sub GeraBRADESCO()
        Dim snpMensagem As VBLibrary.DAORecordset
        ' Running sequence number written in the last five columns of every record. It restarts at
        ' 0 when a new lot header is written, so it must stay within five digits.
        Dim locRegistro As Double
        Dim locTpCategoria As String
        ' Descriptions taken from the first total-verba row of the current employee. When no such
        ' row is seen, they become the fixed texts assigned before the total records are written.
        Dim locDsVerbaProv, locDsVerbaDesc As String
        Dim locDsVerbaBase As String
        ' Holds the first day of the competence month, used only for its month in the birthday
        ' test.
        Dim locDtAdmissao As Object

        Dim locMensagemGeral, locMensagemAniversario, locMensagemCC, locDtNascimento As String

        ' Codes of the first rows with verba 1155, 1156 and 1013 for the current employee. A value
        ' of 0 means none has been seen yet, and it also decides whether plain P and D rows are
        ' added into LocVlProventos2 and LocVlDescontos2.
        Dim locVerba1 As Short
        Dim locVerba2 As Short
        Dim locVerba3 As Short

        ' Index into the two message-priority lists on the form.
        Dim locItem As Short

        ' The calculation type, a valid credit date, the company and the lot operation are
        ' required. Each failure shows a message and returns before any file is created.
        If cboTpCalculo(1).ListIndex = -1 Then
            Call supSMsgBox("Este campo tem conteúdo obrigatório!", vbExclamation)
            Exit Sub
        End If

        locData = mskDtCredito(1).FormattedText

        If IsDate6(locData) = False Then
            Call supSMsgBox("Data de crédito inválida.", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, mskDtCredito(1), 1)
            Exit Sub
        End If

        If supCampoPreenchidoTab(mskcdEmpresa, picTabs, 1) = False Then
            Exit Sub
        End If

        ' The seven verba lists only produce warnings and do not stop the run. When a list is
        ' empty, its later block is skipped because each block requires UBound6 above 0, so that
        ' base or dependents line simply never appears in the file.
        If UBound6(locVerbasSB) = 0 Then
            Call supSMsgBox("Verbas de Salário não informadas!", vbInformation)
        End If
        If UBound6(locVerbasINSS) = 0 Then
            Call supSMsgBox("Verbas de INSS não informadas!", vbInformation)
        End If
        If UBound6(locVerbasFGTS) = 0 Then
            Call supSMsgBox("Verbas de FGTS não informadas!", vbInformation)
        End If
        If UBound6(locVerbasIRRF) = 0 Then
            Call supSMsgBox("Verbas de IRRF não informadas!", vbInformation)
        End If
        If UBound6(locVerbasFgtsR) = 0 Then
            Call supSMsgBox("Verbas de FGTS recolhido não informadas!", vbInformation)
        End If
        If UBound6(locVerbasDepSF) = 0 Then
            Call supSMsgBox("Verbas de quantidade de dependentes de Salário Familia não informadas!", vbInformation)
        End If
        If UBound6(locVerbasDepIR) = 0 Then
            Call supSMsgBox("Verbas de quantidade de dependentes de IRRF não informadas!", vbInformation)
        End If

        ' The first letter of this combo is used later both in the header and in the type letter
        ' of each employee record.
        If cbocdOperacaoLote.ListIndex = -1 Then
            Call supSMsgBox("Referência a operação lote deve ser informada!", vbExclamation)
            Call supVoltaCampoComSSTab(picTabs, cbocdOperacaoLote, 1)
            Exit Sub
        End If

        ' Locks the Seleciona and Gera buttons and shows the cancel button and progress panel for
        ' the duration of the run. glbRelatorioCancelado is cleared so that the cancel check
        ' inside the loop starts from False.
        glbRelatorioCancelado = False
        sbbButtonBar.ButtonEnabled("Seleciona") = False
        sbbButtonBar.ButtonEnabled("Gera") = False
        cmdCancela.Visible = True
        cmdCancela.Enabled = True
        Call supVoltaCampo(cmdCancela)
        pnlAviso.Visible = True
        pnlAviso.Caption = "Aguarde... Selecionando Funcionários"
        pnlAviso.Refresh()
        glbRelatorioCancelado = False
        Screen6.MousePointer = vbHourglass

        ' Stores the main organogram code in the shared global before any lookup that may rely on
        ' it.
        glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

        locRegistro = 0
        Dim locpGravada As Double
        Dim locpTotal As Double
        Dim y As Short
        Dim flgProv = False
        Dim flgDesc = False
        locpGravada = 0
        locQtdeRegistro = 0
        ' "Funcionario" means the query reads the real employee table. Any other value names a
        ' temporary work table that must be deleted at the end.
        locTabelaWork = "Funcionario"

        ' A work table is needed when the selection's end month differs from the reference month,
        ' or when the cession or function options are set. Its name comes from the seconds
        ' counter, so Timer6() = 45296 gives "Work045296".
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        ' An organogram code of 0 means none was chosen, so the main organogram is used for the
        ' mask and the join.
        If dadosSelecaoFuncionario.cdOrganograma = 0 Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If

        LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
        Dim LocNivelUtilizar As Short
        ' Uses the deeper of the totalization and page-break levels. With levels 2 and 3, level 3
        ' is used.
        LocNivelUtilizar = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
        LocTamanhoMascara = 0
        ' The length of the lotação code built at that level becomes the prefix length for
        ' grouping. A 9-character code makes the query select and sort on left(cdLotacao, 9).
        ' Level 0 leaves the full code.
        If LocNivelUtilizar > 0 Then LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, LocNivelUtilizar))


        glbSQL = "SELECT DISTINCT FichaFinanceira.dtCompetencia, "

        ' Category V is reported as P, so the loop below never needs to handle V rows separately.
        ' Platform 1 uses IIF syntax. Other platforms use CASE, which also maps F to X.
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
        glbSQL = glbSQL & "Funcionario.NrBancoContaCorrente, Funcionario.NrAgenciaContaCorrente, "
        glbSQL = glbSQL & "Funcionario.NrContaCorrente, Funcionario.DgContaCorrente, "
        glbSQL = glbSQL & "Pessoa.Nmfuncionario as Nmfuncionario, Pessoa.NrCarteiraProf, Pessoa.NrSerieCarteiraProf, Pessoa.NrPis, Pessoa.NrIdentidade, "
        glbSQL = glbSQL & "Verba.DsAbreviada, Cargo.dsCargo, "
        glbSQL = glbSQL & "Pessoa.nrCpf, "
        ' Uses the same prefix expression as the ORDER BY, so the reported lotação matches the
        ' grouping level.
        If LocNivelUtilizar > 0 Then glbSQL = glbSQL & "left(Lotacao.cdLotacao, " & LocTamanhoMascara & ") as cdLotacao, " Else glbSQL = glbSQL & "Lotacao.cdLotacao, "
        glbSQL = glbSQL & " Lotacao.cdLocal, Lotacao.nmLotacao, "
        glbSQL = glbSQL & " Empresa.NrInscricao as nrInscricaoEmpresa, "
        glbSQL = glbSQL & " Filial.NrInscricao "
        ' Organogram codes above 100 read the lotação from the temporary break table instead of
        ' the employee's own local. The extra column, table and join conditions are added together
        ' in each clause.
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", cdLotacaoQuebra "
        End If

        glbSQL = glbSQL & "FROM  FichaFinanceira, Verba, Pessoa, Funcionario, Liquido, cargo, Filial, Lotacao, Empresa"
        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & ", TMPSELECAOMATRICULAQUEBRA"
        End If

        ' Joins each employee to person, net-pay, branch, company, position and lotação rows. The
        ' header later reads the company and branch registration numbers from the first result
        ' row.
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
        ' Keeps a row when its category is P, D or V, or when the employee has a net-pay row for
        ' this month and calculation with vlParcela above 0.
        glbSQL = glbSQL & " AND   ((tpCategoria in ('P', 'D', 'V')) "

        glbSQL = glbSQL & " OR ("
        glbSQL = glbSQL & " Liquido.cdmatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " AND Liquido.sqContrato = Funcionario.sqContrato "

        ' The mask text holds month/year. Prefixing "01/" gives the first day of the month, which
        ' is then rewritten as mm/dd/yyyy inside # delimiters.
        glbSQL = glbSQL & " AND  Liquido.dtCompetencia = #" & Format6(CDate6("01/" & mskDataCompetencia(1).FormattedText), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND  Liquido.tpCalculo = " & locTpCalculo
        ' For calculation types 5 to 10 the sequence number in cboSqCalculo(1) is also matched.
        ' Val() turns a blank or non-numeric text into 0.
        If locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Or locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND Liquido.sqHabilitacao = " & Val(cboSqCalculo(1).Text)
        End If
        glbSQL = glbSQL & " AND vlParcela > 0"
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " )"

        glbSQL = glbSQL & " AND   (Verba.tpCategoria = 'P' or Verba.tpCategoria = 'V' or Verba.tpCategoria = 'D' "

        ' Rows with verba 1155, 1157, 1156 or 1013 are let through whatever their category,
        ' because the loop builds the total records from them.
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1155 "
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1157"
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1156"
        glbSQL = glbSQL & " or FichaFinanceira.CdVerba = 1013"

        glbSQL = glbSQL & " )"

        glbSQL = glbSQL & " AND   (FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL = glbSQL & " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato "
        glbSQL = glbSQL & " AND   FichaFinanceira.dtCompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " AND   FichaFinanceira.tpCalculo = " & locTpCalculo
        If locTpCalculo = 5 Or locTpCalculo = 6 Or locTpCalculo = 7 Or locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " AND   FichaFinanceira.sqHabilitacao = " & Val(cboSqCalculo(1).Text)
        End If
        glbSQL = glbSQL & " AND   Verba.CdVerba = FichaFinanceira.cdVerba)"

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            ' Fills the temporary break table before the main query runs. Its rows are tied to the
            ' current user through cdUsuario and nrUsuario, so parallel sessions select only their
            ' own rows.
            Call GERATMPSELECAOMATRICULAQUEBRA(locTabelaWork, dadosSelecaoFuncionario.cdOrganograma, dadosSelecaoFuncionario, False)
            glbSQL = glbSQL & " and cdMatriculaTMP = Funcionario.cdMatricula"
            glbSQL = glbSQL & " and sqContratoTMP = Funcionario.sqContrato"
            glbSQL = glbSQL & " and cdUsuario =" & glbCdUsuario
            glbSQL = glbSQL & " and nrUsuario =" & glbNrUsuario

        End If

        ' Appends the selection criteria from dadosSelecaoFuncionario, written against the current
        ' work-table name.
        glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)

        ' The order keeps each employee's rows together. Sorting tpCategoria DESC puts P rows
        ' before D rows, and the category-change logic in the loop depends on that order to know
        ' when the proventos total is due.
        glbSQL = glbSQL & " ORDER BY "

        glbSQL = glbSQL & " Filial.nrInscricao, "

        If dadosSelecaoFuncionario.cdOrganograma > 100 Then
            glbSQL = glbSQL & " cdLotacaoQuebra, "
        Else
            If LocNivelUtilizar > 0 Then glbSQL = glbSQL & " left(Lotacao.cdLotacao, " & LocTamanhoMascara & "), "
        End If
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glbSQL = glbSQL & " Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato, "
        Else
            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, "
        End If
        glbSQL = glbSQL & " tpCategoria DESC, "
        glbSQL = glbSQL & " FichaFinanceira.cdVerba, "
        glbSQL = glbSQL & " FichaFinanceira.inRetificacao "

        If locTabelaWork <> "Funcionario" Then
            ' Rewrites the finished statement so that it reads the work table in place of the
            ' employee table.
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If

        Screen6.MousePointer = vbHourglass
        ' snpSelecao is client-side, so RecordCount is available for the progress text.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma, snpSelecao) Then
            Exit Sub
        End If
        ' An empty result ends the run with only a message. No file is opened, and the recordset
        ' and work table are still cleaned up below.
        If snpSelecao.EOF = True Then
            Call supSMsgBox("Não existem dados para geração.", vbExclamation)
            Screen6.MousePointer = vbDefault
        Else
            If glbPlataforma = 1 Then
                GoTo Sql_versao_1
            End If
Sql_versao_1:

            ' Takes a free file number and opens the output file for writing, replacing its
            ' contents.
            locArquivoSaida = FreeFile6()
            FileOpen6(locArquivoSaida, Trim(txtNmArquivo.Text), OpenMode.Output)
            pnlAviso.Visible = True
            Call supVoltaCampo(cmdCancela)

            'cabeçalho lote cliente / header do cpf
            LocRegBradesco = "0"
            LocRegBradesco = LocRegBradesco & "REMESSA HPAG EMPRESA"
            ' The header fields follow: company code as 9 digits, lot number as 9 digits, the
            ' first 8 characters of the company registration zero-filled to 9, branch registration
            ' as 6 digits, today's date as ddmmyyyy, then the operation letter. All values come
            ' from the first selected row.
            LocRegBradesco = LocRegBradesco & Format6(Val(mskcdEmpresa.Text), "000000000")
            LocRegBradesco = LocRegBradesco & Format6(Val(locnrLote), "000000000")
            LocRegBradesco = LocRegBradesco & Format6(Mid(CStr(snpSelecao("NrInscricaoEmpresa").Value), 1, 8), "000000000")
            LocRegBradesco = LocRegBradesco & Format6(snpSelecao("nrInscricao").Value, "000000")
            LocRegBradesco = LocRegBradesco & Format6(Now(), "ddmmYYYY") & UCase(Strings.Left(cbocdOperacaoLote.Text, 1)) & "00777"
            locRegistro = locRegistro + 1
            LocRegBradesco = LocRegBradesco & Space(156) & Space(9) & Space(12) & Format6(locRegistro, "00000")
            ' TiraEnter works on glbParametro, so each record is copied there and read back before
            ' it is written.
            glbParametro = LocRegBradesco
            Call TiraEnter()
            LocRegBradesco = glbParametro
            FilePrintLine6(locArquivoSaida, LocRegBradesco)
            'fim de cabçalho

            While snpSelecao.EOF = False
                ' At this point snpSelecao sits on the first row of an employee, and that row
                ' supplies the fields of the employee's data record.
                locpTotal = 0
                LocRegBradesco = "1"

                'segmento de pagamento
                If UCase(Strings.Left(cbocdOperacaoLote.Text, 1)) = "S" Or UCase(Strings.Left(cbocdOperacaoLote.Text, 1)) = "I" Then
                    'pagamento
                    LocRegBradesco = LocRegBradesco & "I"
                Else
                    'desconto
                    LocRegBradesco = LocRegBradesco & "E"
                End If
                If locTpCalculo = 9 Then
                    LocRegBradesco = LocRegBradesco & "001"
                Else
                    LocRegBradesco = LocRegBradesco & "005"
                End If
                ' Competence is written as mmyyyy and the credit date as ddmmyyyy.
                LocRegBradesco = LocRegBradesco & Format6("01/" & mskDataCompetencia(1).FormattedText, "mmyyyy")
                LocRegBradesco = LocRegBradesco & Format6(mskDtCredito(1).FormattedText, "ddmmyyyy")
                LocRegBradesco = LocRegBradesco & Format6(snpSelecao("NrBancoContaCorrente").Value, "0000") & Format6(snpSelecao("NrAgenciaContaCorrente").Value, "00000")
                ' The account number is zero-filled to 13 digits. The check digit is trimmed to
                ' two characters and right-aligned, so "7" becomes " 7".
                LocRegBradesco = LocRegBradesco & Format6(Val(snpSelecao("NrContaCorrente").Value), "0000000000000") & Space(2 - Len6(Mid(Trim(snpSelecao("dgContaCorrente").Value), 1, 2))) & Mid(Trim(snpSelecao("dgContaCorrente").Value), 1, 2)
                LocRegBradesco = LocRegBradesco & Format6(snpSelecao("nrCPF").Value, "00000000000")

                ' PIS and identity numbers are cut to 14 and 13 characters and padded on the right
                ' with blanks. A 11-character PIS receives 3 trailing spaces.
                LocRegBradesco = LocRegBradesco & Mid(snpSelecao("nrPis").Value, 1, 14) & Space(14 - Len6(Mid(snpSelecao("nrPis").Value, 1, 14)))
                LocRegBradesco = LocRegBradesco & Mid(snpSelecao("NrIdentidade").Value, 1, 13) & Space(13 - Len6(Mid(snpSelecao("NrIdentidade").Value, 1, 13)))

                LocRegBradesco = LocRegBradesco & Format6(CDbl(Val(snpSelecao("NrCarteiraProf").Value)), "000000000")
                LocRegBradesco = LocRegBradesco & Trim(Strings.Left(snpSelecao("nmFuncionario").Value, 30)) & Space(30 - Len6(Trim(Strings.Left(snpSelecao("nmFuncionario").Value, 30))))
                LocRegBradesco = LocRegBradesco & Trim(Strings.Left(snpSelecao("cdMatricula").Value, 12)) & Space(12 - Len6(Trim(Strings.Left(snpSelecao("cdMatricula").Value, 12))))

                ' The 40-character description is the function name from CargoFuncao when the
                ' employee has a function code. Otherwise it is the position name from
                ' LeituraCargo. A missing CargoFuncao row leaves the field blank.
                LocX = ""
                If Trim(CStr(snpSelecao("cdFuncaoCargo").Value)) <> "" Then
                    glbSQL = "Select * from CargoFuncao"
                    glbSQL = glbSQL & " where cdCargo =" & snpSelecao("cdCargo").Value
                    ' The function code is compared as a quoted string, with its quotes doubled by
                    ' supDuplicaAspas so that it cannot end the literal.
                    glbSQL = glbSQL & "   and cdFuncao =" & Chr(34) & supDuplicaAspas(Trim(CStr(snpSelecao("cdFuncaoCargo").Value))) & Chr(34)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        LocX = UCase(Trim(glbSnapShot("dsFuncao").Value))
                    End If
                    glbSnapShot.Close()
                Else
                    LocX = LeituraCargo(snpSelecao("cdCargo").Value)
                End If

                LocRegBradesco = LocRegBradesco & Trim(Strings.Left(LocX, 40)) & Space(40 - Len6(Trim(Strings.Left(LocX, 40))))
                LocRegBradesco = LocRegBradesco & Format6(snpSelecao("dtAdmissao").Value, "ddmmyyyy")

                locRegistro = locRegistro + 1
                ' The data fields add up to 180 characters. The 65 blanks and the 5-digit sequence
                ' bring the record to 250.
                LocRegBradesco = LocRegBradesco & Space(53) & Space(12) & Format6(locRegistro, "00000")
                glbParametro = LocRegBradesco
                Call TiraEnter()
                LocRegBradesco = glbParametro

                ' This record and the detail records are uppercased and passed through
                ' TiraAcentuacao. The total, base, message and control records are written as
                ' built.
                FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegBradesco)))
                ' Reset here so the employee trailer counts only the records written after this
                ' data record.
                locpTotal = 0
                locpGravada = locpGravada + 1
                locQtdeRegistro = locQtdeRegistro + 1
                pnlAviso.Caption = "Aguarde Gerando Arquivo... " & snpSelecao("cdMatricula").Value & " - " & snpSelecao("nmFuncionario").Value & " (" & locRegistro & " (" & locQtdeRegistro & " de " & snpSelecao.RecordCount & "))"
                pnlAviso.Refresh()
                DoEvents6()
                ' Cancel is checked once per employee, after the data record. Leaving here still
                ' writes the closing record and closes the file, but skips the final recording
                ' call.
                If glbRelatorioCancelado = True Then Exit While
                ' Every per-employee total and flag starts from zero, so values from the previous
                ' employee never reach this one.
                locVerba1 = 0
                locVerba2 = 0
                locVerba3 = 0
                locDsVerbaProv = ""
                locDsVerbaDesc = ""
                locDsVerbaBase = ""
                LocVlProventos = 0
                LocVlProventos2 = 0
                LocVlVantagens = 0
                LocVlDescontos = 0
                LocVlDescontos2 = 0
                LocVlLiquido = 0

                locContador = 0
                flgProv = False
                flgDesc = False
                ' The group key is cdMatricula alone. The contract number and the starting
                ' category come from the group's first row.
                locMatricula = CInt(snpSelecao("cdMatricula").Value)
                locSqcontrato = CShort(snpSelecao("sqContrato").Value)
                locTpCategoria = CStr(snpSelecao("TpCategoria").Value)

                ' Consumes rows until the registration changes or the recordset ends. Afterwards
                ' snpSelecao is already on the next employee's first row, which the outer loop
                ' uses without moving.
                Do While locMatricula = snpSelecao("cdMatricula").Value
                    ' Verbas 1155 and 1157 are summed into LocVlProventos. Verbas 1156 and 1013
                    ' overwrite LocVlDescontos and LocVlLiquido, so the last such row wins. Only
                    ' the first occurrence sets the code and description.
                    If snpSelecao("cdVerba").Value = 1155 Then
                        LocVlProventos += snpSelecao("vlMensal").Value
                        If locVerba1 = 0 Then
                            locVerba1 = snpSelecao("cdVerba").Value
                            locDsVerbaProv = snpSelecao("DsAbreviada").Value
                        End If

                    ElseIf snpSelecao("cdVerba").Value = 1157 Then
                        LocVlProventos += snpSelecao("vlMensal").Value

                    ElseIf snpSelecao("cdVerba").Value = 1156 Then
                        LocVlDescontos = snpSelecao("vlMensal").Value
                        If locVerba2 = 0 Then
                            locVerba2 = snpSelecao("cdVerba").Value
                            locDsVerbaDesc = snpSelecao("DsAbreviada").Value
                        End If
                    ElseIf snpSelecao("cdVerba").Value = 1013 Then
                        LocVlLiquido = snpSelecao("vlMensal").Value
                        If locVerba3 = 0 Then
                            locVerba3 = snpSelecao("cdVerba").Value
                            locDsVerbaBase = snpSelecao("DsAbreviada").Value
                        End If

                    End If

                    ' Plain P rows are summed only while no 1155 row has been seen. With P rows of
                    ' 1000 and 200 and no 1155 row, LocVlProventos2 ends at 1200.
                    If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Then
                        If locVerba1 = 0 Then
                            LocVlProventos2 += snpSelecao("vlMensal").Value
                        End If
                    End If

                    If snpSelecao("TpCategoria").Value = "D" Then

                        If locVerba2 = 0 Then
                            LocVlDescontos2 += snpSelecao("vlMensal").Value
                        End If
                    End If

                    ' A P or D row whose category differs from the stored one marks a change of
                    ' group. Because of the DESC sort, a D row arriving after P rows triggers the
                    ' proventos total before the first discount detail.
                    If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "D" Then

                        If locTpCategoria = snpSelecao("TpCategoria").Value Then
                            GoTo Entrada_1
                        End If
                        If locTpCategoria = "P" Then
                            ' When any 1155, 1157, 1156 or 1013 amount is non-zero, the total uses
                            ' LocVlProventos. Otherwise it uses the summed P rows under code 1155,
                            ' "TOTAL PROVENTOS". With 1200 summed, the amount field reads
                            ' 000000120000.
                            If LocVlProventos <> 0 Or LocVlDescontos <> 0 Or LocVlLiquido <> 0 Then

                                locTpCategoria = snpSelecao("TpCategoria").Value

                                LocRegBradesco = "2"
                                ' Layout of the total record: type 2, 4-digit code, 20-character
                                ' description, amount in cents as 12 digits, flag "2" for the
                                ' proventos total, then 207 blanks and the sequence.
                                LocRegBradesco = LocRegBradesco & Format6(locVerba1, "0000") & Trim(Strings.Left(UCase(locDsVerbaProv), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaProv), 20)))) & Format6(LocVlProventos * 100, "000000000000") & "2"
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                            Else
                                locTpCategoria = snpSelecao("TpCategoria").Value
                                If locVerba1 = 0 Then
                                    locVerba1 = 1155
                                    locDsVerbaProv = "TOTAL PROVENTOS"
                                End If

                                LocRegBradesco = "2"
                                LocRegBradesco = LocRegBradesco & Format6(locVerba1, "0000") & Trim(Strings.Left(UCase(locDsVerbaProv), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaProv), 20)))) & Format6(LocVlProventos2 * 100, "000000000000") & "2"
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                            End If
                            ' Marks that the proventos total has been written, so the block after
                            ' the loop does not write it a second time.
                            flgProv = True
                        End If
                        locTpCategoria = snpSelecao("TpCategoria").Value

                    End If
Entrada_1:
                    ' Each P, V or D row also becomes a detail record. Rows of any other category,
                    ' such as the total verbas, add only to the totals.
                    If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Or snpSelecao("TpCategoria").Value = "D" Then
                        locContador += 1
                        ' The counter covers all detail rows of the employee, not each category
                        ' separately. From the 40th row on, a warning is shown and the row is left
                        ' out of the file while its totals still count.
                        If locContador > 39 Then
                            Call supSMsgBox("Quantidade de Verbas por categoria passou do limite determinado. Programa não será cancelado dará continuidade, as demais verbas serão rejeitadas, verifique a Ficha Financeira da matricula  = " & locMatricula & ".", vbInformation)
                            GoTo Proximo
                        End If

                        LocRegBradesco = "2"
                        ' Amounts are written in cents: vlMensal 1234.56 becomes 123456, formatted
                        ' as 000000123456.
                        LocRegBradesco = LocRegBradesco & Format6(snpSelecao("cdVerba").Value, "0000") & Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(snpSelecao("DsAbreviada").Value), 20)))) & Format6(snpSelecao("vlMensal").Value * 100, "000000000000")
                        ' Detail flag "1" marks a provento and "3" marks a discount.
                        If snpSelecao("TpCategoria").Value = "P" Or snpSelecao("TpCategoria").Value = "V" Then
                            LocRegBradesco = LocRegBradesco & "1"
                        Else
                            LocRegBradesco = LocRegBradesco & "3"
                        End If
                        locRegistro = locRegistro + 1
                        LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                        glbParametro = LocRegBradesco
                        Call TiraEnter()
                        LocRegBradesco = glbParametro
                        FilePrintLine6(locArquivoSaida, TiraAcentuacao(UCase(LocRegBradesco)))
                        locpTotal = locpTotal + 1

                    End If
Proximo:
                    ' Birth date is read before moving on, so after the loop it holds the value
                    ' from the employee's last row.
                    locDtNascimento = snpSelecao("DtNascimento").Value
                    snpSelecao.MoveNext()
                    ' At the end of the recordset the inner loop stops. The outer loop then writes
                    ' this employee's remaining records and leaves after the trailer.
                    If snpSelecao.EOF Then
                        Exit Do
                    End If
                    locpGravada += 1
                    pnlAviso.Caption = "Aguarde Gerando Arquivo... " & snpSelecao("cdMatricula").Value & " - " & snpSelecao("nmFuncionario").Value

                    pnlAviso.Refresh()
                    DoEvents6()
                Loop

                ' With no category change to P, the proventos total is written here from
                ' LocVlProventos. That value is 0 when the employee has no 1155 or 1157 row.
                If flgProv = False Then
                    If locVerba1 = 0 Then
                        locVerba1 = 1155
                        locDsVerbaProv = "TOTAL PROVENTOS"
                    End If

                    LocRegBradesco = "2"
                    LocRegBradesco = LocRegBradesco & Format6(locVerba1, "0000") & Trim(Strings.Left(UCase(locDsVerbaProv), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaProv), 20)))) & Format6(LocVlProventos * 100, "000000000000") & "2"
                    locRegistro = locRegistro + 1
                    LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                    glbParametro = LocRegBradesco
                    Call TiraEnter()
                    LocRegBradesco = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                    locpTotal = locpTotal + 1
                End If

                ' The stored category ends as "D" when discounts closed the employee's rows. The
                ' discount total then follows the same choice as proventos, between the 1156 value
                ' and summed D rows, with flag "4".
                If locTpCategoria = "D" Then
                    If LocVlProventos <> 0 Or LocVlDescontos <> 0 Or LocVlLiquido <> 0 Then

                        LocRegBradesco = "2"
                        LocRegBradesco = LocRegBradesco & Format6(locVerba2, "0000") & Trim(Strings.Left(UCase(locDsVerbaDesc), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaDesc), 20)))) & Format6(LocVlDescontos * 100, "000000000000") & "4"
                        locRegistro = locRegistro + 1
                        LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                        glbParametro = LocRegBradesco
                        Call TiraEnter()
                        LocRegBradesco = glbParametro
                        FilePrintLine6(locArquivoSaida, LocRegBradesco)
                        locpTotal = locpTotal + 1
                    Else
                        If locVerba2 = 0 Then
                            locVerba2 = 1156
                            locDsVerbaDesc = "TOTAL DESCONTOS"
                        End If

                        LocRegBradesco = "2"
                        LocRegBradesco = LocRegBradesco & Format6(locVerba2, "0000") & Trim(Strings.Left(UCase(locDsVerbaDesc), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaDesc), 20)))) & Format6(LocVlDescontos2 * 100, "000000000000") & "4"
                        locRegistro = locRegistro + 1
                        LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                        glbParametro = LocRegBradesco
                        Call TiraEnter()
                        LocRegBradesco = glbParametro
                        FilePrintLine6(locArquivoSaida, LocRegBradesco)
                        locpTotal = locpTotal + 1
                    End If
                    flgDesc = True

                End If
                ' With no closing D group, the discount total still comes out from LocVlDescontos,
                ' so every employee gets exactly one discount total record.
                If flgDesc = False Then
                    If locVerba2 = 0 Then
                        locVerba2 = 1156
                        locDsVerbaDesc = "TOTAL DESCONTOS"
                    End If

                    LocRegBradesco = "2"
                    LocRegBradesco = LocRegBradesco & Format6(locVerba2, "0000") & Trim(Strings.Left(UCase(locDsVerbaDesc), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaDesc), 20)))) & Format6(LocVlDescontos * 100, "000000000000") & "4"
                    locRegistro = locRegistro + 1
                    LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                    glbParametro = LocRegBradesco
                    Call TiraEnter()
                    LocRegBradesco = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                    locpTotal = locpTotal + 1
                End If

                ' The net total always closes the item records. It takes the last 1013 value, or 0
                ' under code 1013 when no such row existed.
                If locVerba3 = 0 Then
                    locVerba3 = 1013
                    locDsVerbaBase = "TOTAL LIQUIDO"
                End If

                LocRegBradesco = "2"
                LocRegBradesco = LocRegBradesco & Format6(locVerba3, "0000") & Trim(Strings.Left(UCase(locDsVerbaBase), 20)) & Space(20 - Len6(Trim(Strings.Left(UCase(locDsVerbaBase), 20)))) & Format6(LocVlLiquido * 100, "000000000000")
                ' Flag "6" marks a negative net amount and "5" one of zero or more.
                If LocVlLiquido < 0 Then
                    LocRegBradesco = LocRegBradesco & "6"
                Else
                    LocRegBradesco = LocRegBradesco & "5"
                End If
                locRegistro = locRegistro + 1
                LocRegBradesco = LocRegBradesco & Space(198) & Space(9) & Format6(locRegistro, "00000")
                glbParametro = LocRegBradesco
                Call TiraEnter()
                LocRegBradesco = glbParametro
                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                locpTotal = locpTotal + 1

                ' locTotal counts the type-3 text records of this employee. Every block below
                ' checks it against 6, so the first six lines in block order win.
                Dim locTotal, locQtLinhas As Double
                locTotal = 0
                'IRRF
                If UBound6(locVerbasIRRF) > 0 Then

                    ' Sums this employee's vlMensal over the configured IRRF verbas for the same
                    ' competence, calculation type and sequence. The same pattern then runs for
                    ' INSS, FGTS, base salary and collected FGTS.
                    glbSQL = "Select Sum(VlMensal) As TOTAL from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    ' The list starts with 0 and every configured code adds a trailing comma,
                    ' which is cut off afterwards. Codes 10 and 20 give "in( 0,10,20)". A list
                    ' with only blank codes still gives a valid "in( 0)".
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasIRRF)
                        If Trim(locVerbasIRRF(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasIRRF(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        ' Only a positive sum produces a line. The amount is formatted with two
                        ' decimals in the machine's number format and right-aligned in 11
                        ' characters by the @ placeholders, so 1234.5 becomes "   1,234.50" where
                        ' a comma is the separator.
                        If glbSnapShot("Total").Value > 0 Then
                            If locTotal < 6 Then
                                glbItemSelect = "BASE DE CALCULO IRRF       R$" & Format6(Format6(glbSnapShot("Total").Value, "####,##0.00"), "@@@@@@@@@@@")
                                ' A text record is type 3, 235 characters of text padded with
                                ' blanks, 9 blanks and the sequence, which makes 250.
                                LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                                locTotal += 1
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                'INSS
                If UBound6(locVerbasINSS) > 0 Then
                    ' INSS comes second, so it is written even when the IRRF line was, as long as
                    ' fewer than six text records exist.
                    glbSQL = "Select Sum(VlMensal) As TOTAL from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasINSS)
                        If Trim(locVerbasINSS(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasINSS(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("Total").Value > 0 Then
                            If locTotal < 6 Then
                                glbItemSelect = "BASE DE CALCULO INSS       R$" & Format6(Format6(glbSnapShot("Total").Value, "####,##0.00"), "@@@@@@@@@@@")
                                LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                                locTotal += 1
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                'FGTS
                If UBound6(locVerbasFGTS) > 0 Then
                    glbSQL = "Select Sum(VlMensal) As TOTAL from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasFGTS)
                        If Trim(locVerbasFGTS(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasFGTS(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("Total").Value > 0 Then
                            If locTotal < 6 Then
                                glbItemSelect = "BASE DE CALCULO FGTS       R$" & Format6(Format6(glbSnapShot("Total").Value, "####,##0.00"), "@@@@@@@@@@@")
                                LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                                locTotal += 1
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                'Salário Base
                If UBound6(locVerbasSB) > 0 Then
                    ' Base salary is fourth in the order, so with all bases present it still fits
                    ' under the limit of six, together with the dependents line.
                    glbSQL = "Select Sum(VlMensal) As TOTAL from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasSB)
                        If Trim(locVerbasSB(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasSB(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("Total").Value > 0 Then
                            If locTotal < 6 Then
                                glbItemSelect = "SALÁRIO BASE               R$" & Format6(Format6(glbSnapShot("Total").Value, "####,##0.00"), "@@@@@@@@@@@")
                                LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                                locTotal += 1
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                'fgtsr
                If UBound6(locVerbasFgtsR) > 0 Then
                    ' Collected FGTS is the fifth base line. If all five bases are written, only
                    ' one text slot is left, taken by the dependents line when present.
                    glbSQL = "Select Sum(VlMensal) As TOTAL from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasFgtsR)
                        If Trim(locVerbasFgtsR(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasFgtsR(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If glbSnapShot("Total").Value > 0 Then
                            If locTotal < 6 Then
                                glbItemSelect = "VALOR RECOLHIDO FGTS       R$" & Format6(Format6(glbSnapShot("Total").Value, "####,##0.00"), "@@@@@@@@@@@")
                                LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                                locRegistro = locRegistro + 1
                                LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                                glbParametro = LocRegBradesco
                                Call TiraEnter()
                                LocRegBradesco = glbParametro
                                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                locpTotal = locpTotal + 1
                                locTotal += 1
                            End If
                        End If
                    End If
                    glbSnapShot.Close()
                End If

                Dim qtdeIR As Short = 0
                'DEP IR
                If UBound6(locVerbasDepIR) > 0 Then
                    ' Reads the dependents count stored in vlComplemento for the configured
                    ' verbas. Only the first distinct value returned is used, converted to Short.
                    glbSQL = "Select distinct vlcomplemento from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    ' Rows with an empty complement are excluded, so a returned row normally
                    ' carries a count.
                    glbSQL = glbSQL & " AND   vlcomplemento <> ''"
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasDepIR)
                        If Trim(locVerbasDepIR(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasDepIR(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If Trim(CStr(glbSnapShot("vlComplemento").Value)) <> "" Then
                            qtdeIR = glbSnapShot("vlComplemento").Value
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                Dim qtdeSF As Short = 0
                If UBound6(locVerbasDepSF) > 0 Then
                    glbSQL = "Select distinct vlcomplemento from fichafinanceira"
                    glbSQL = glbSQL & " where cdMatricula =" & locMatricula
                    glbSQL = glbSQL & " and sqContrato =" & locSqcontrato
                    glbSQL = glbSQL & " and dtcompetencia = #" & Format6("01/" & mskDataCompetencia(1).FormattedText, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " AND   tpCalculo = " & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao = " & Val(cboSqCalculo(1).Text)
                    glbSQL = glbSQL & " AND   vlcomplemento <> ''"
                    glbSQL = glbSQL & " AND   cdVerba in( 0,"
                    For x = 0 To UBound6(locVerbasDepSF)
                        If Trim(locVerbasDepSF(x).campo1) <> "" Then
                            glbSQL = glbSQL & Val(locVerbasDepSF(x).campo1) & ","
                        End If
                    Next
                    glbSQL = Mid(glbSQL, 1, Len6(glbSQL) - 1)
                    glbSQL = glbSQL & ")"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then
                        Exit Sub
                    End If
                    If glbSnapShot.EOF = False Then
                        If Trim(CStr(glbSnapShot("vlComplemento").Value)) <> "" Then
                            qtdeSF = glbSnapShot("vlComplemento").Value
                        End If
                    End If
                    glbSnapShot.Close()
                End If
                ' Both counts share one line, for example "DEPENDENTES IR= 02  SALARIO FAMILIA =
                ' 01". It is written when either count is above 0.
                If qtdeIR > 0 Or qtdeSF > 0 Then
                    If locTotal < 6 Then
                        glbItemSelect = "DEPENDENTES IR= " & Format6(qtdeIR, "00") & "  SALARIO FAMILIA = " & Format6(qtdeSF, "00")
                        LocRegBradesco = "3" & Trim(Strings.Left(UCase(glbItemSelect), 235)) & Space(235 - Len6(Trim(Strings.Left(UCase(glbItemSelect), 235))))
                        locRegistro = locRegistro + 1
                        LocRegBradesco = LocRegBradesco & Space(9) & Format6(locRegistro, "00000")
                        glbParametro = LocRegBradesco
                        Call TiraEnter()
                        LocRegBradesco = glbParametro
                        FilePrintLine6(locArquivoSaida, LocRegBradesco)
                        locpTotal = locpTotal + 1
                        locTotal += 1
                    End If
                End If

                'MENSAGENS
                locMensagemGeral = " "
                locMensagemAniversario = " "
                locMensagemCC = " "

                ' With no general, birthday or web message code and an empty priority list, all
                ' message work is skipped and only the credit-date line follows.
                If Val(mskcdMensagemGeral.Text) = 0 And Val(mskcdMensagemAniversario.Text) = 0 And locMensagemCCWeb = 0 Then
                    If lstPrioridade(1).ListCount = 0 Then GoTo swGangorra
                End If

                ' Builds the first day of the competence month. Only its month is compared with
                ' the birth month.
                locDtAdmissao = Format6("01/" & mskDataCompetencia(1).FormattedText, "dd/mm/yyyy")

                If Month(locDtNascimento) = Month(locDtAdmissao) Then
                    If Val(mskcdMensagemAniversario.Text) <> 0 Then
                        glbSQL = "Select * from Texto where cdTexto = " & Val(mskcdMensagemAniversario.Text)
                        ' Birthday text is read from glbDatabase, while general and employee texts
                        ' come from glbDataBaseEmpresa. A missing text leaves a single blank,
                        ' which the writers below treat as empty.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Client_Side, glbPlataforma, snpMensagem) Then
                            Exit Sub
                        End If
                        If snpMensagem.EOF = False Then
                            locMensagemAniversario = snpMensagem("dsTexto").Value
                        Else
                            locMensagemAniversario = " "
                        End If
                        snpMensagem.Close()
                    End If
                End If

                If Val(mskcdMensagemGeral.Text) <> 0 Then
                    glbSQL = "Select * from Texto where cdTexto = " & Val(mskcdMensagemGeral.Text)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma, snpMensagem) Then
                        Exit Sub
                    End If
                    If snpMensagem.EOF = False Then
                        locMensagemGeral = snpMensagem("dsTexto").Value
                    Else
                        locMensagemGeral = " "
                    End If
                    snpMensagem.Close()
                End If


                ' A non-zero web option reads the employee's logon for this company. When one
                ' exists, it is combined with the value from RetornaSenhaContraChequeWeb into
                ' LocMensagemSenhaContraCheque.
                If locMensagemCCWeb <> 0 Then
                    glbSQL = "Select dsLogonIntranet from SenhaContraCheque "
                    glbSQL = glbSQL & " Where CdMatricula = " & locMatricula & " And sqContrato = " & locSqcontrato
                    glbSQL = glbSQL & " And cdEmpresa = " & glbCdEmpresa
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Client_Side, glbPlataforma, snpWork) Then
                        Exit Sub
                    End If
                    If snpWork.EOF = False Then
                        locdsLogon = snpWork("dsLogonIntranet").Value
                    Else
                        locdsLogon = ""
                    End If
                    snpWork.Close()

                    If locdsLogon <> "" Then
                        LocMensagemSenhaContraCheque = "Logon: " & locdsLogon & " Senha: " & RetornaSenhaContraChequeWeb(locMatricula, locSqcontrato)
                    End If
                End If

                ' Only the first FuncionarioMensagem row of the employee is examined.
                glbSQL = "Select * from FuncionarioMensagem where cdMatricula = " & locMatricula & " and sqContrato =" & locSqcontrato
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma, snpMensagem) Then
                    Exit Sub
                End If

                If snpMensagem.EOF = False Then
                    ' Both dates are compared as yyyy/mm strings, which sort in time order. A
                    ' message that expired before the competence month is skipped.
                    If Format6(snpMensagem("dtValidade").Value, "yyyy/mm") < Format6("01/" & mskDataCompetencia(1).FormattedText, "yyyy/mm") Then
                        GoTo swControle
                    End If
                    ' Calculation type 0 applies to every calculation. Otherwise the message must
                    ' match locTpCalculo. A positive cdTexto takes its text from the Texto table;
                    ' otherwise dsMensagem is used directly.
                    If snpMensagem("cdTipoCalculo").Value = 0 Then
                        'ok é a mais prioritária
                        If snpMensagem("cdTexto").Value > 0 Then
                            glbSQL = "Select * from Texto where cdTexto = " & snpMensagem("cdTexto").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then Exit Sub
                            snpMensagem.Close()
                            ' The lookup result replaces snpMensagem through a clone, so the
                            ' shared glbSnapShot can be closed while the text is still read.
                            snpMensagem = glbSnapShot.Clone
                            glbSnapShot.Close()

                            If snpMensagem.EOF = False Then
                                locMensagemCC = snpMensagem("dsTexto").Value
                            End If
                        Else
                            locMensagemCC = snpMensagem("dsMensagem").Value
                        End If
                    ElseIf snpMensagem("cdTipoCalculo").Value = locTpCalculo Then
                        'ok é a mais prioritária
                        If snpMensagem("cdTexto").Value > 0 Then
                            glbSQL = "Select * from Texto where cdTexto = " & snpMensagem("cdTexto").Value
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Client_Side, glbPlataforma) Then Exit Sub
                            snpMensagem.Close()
                            snpMensagem = glbSnapShot.Clone
                            glbSnapShot.Close()

                            If snpMensagem.EOF = False Then
                                locMensagemCC = snpMensagem("dsTexto").Value
                            End If
                        Else
                            locMensagemCC = snpMensagem("dsMensagem").Value
                        End If
                    Else
                        'verificar no controle
                        'pode ser que não seja a mais prioritária abaixo
                        locMensagemCC = " "
                    End If
                Else
                    locMensagemCC = " "
                End If
swControle:
                ' Closes whichever recordset snpMensagem holds at this point, either the
                ' employee's row or the cloned text lookup.
                snpMensagem.Close()

                'limit prioridades Cnab será sempre 6
                'Aniversário
                'Geral MEX
                'Esp. MEX
                'SF
                'IR
                For locItem = 0 To lstPrioridade(1).ListCount
                    ' Message types are written in the order of the priority list. Each text is
                    ' cut into 40-character pieces, so a 95-character message yields pieces
                    ' starting at 1, 41 and 81, and each piece takes one of the six text slots.
                    If lstPrioridade(1).List(locItem) = "Geral" And Trim(locMensagemGeral) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemGeral)) Step 40
                                If locTotal < 6 Then
                                    ' Layout of a message record: type 3, 40 characters of text,
                                    ' 195 blanks, 9 blanks and the sequence, which again makes
                                    ' 250.
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemGeral, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemGeral, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    ElseIf lstPrioridade(1).List(locItem) = "Específica" And Trim(locMensagemCC) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemCC)) Step 40
                                If locTotal < 6 Then
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemCC, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemCC, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    ElseIf lstPrioridade(1).List(locItem) = "Aniversário" And Trim(locMensagemAniversario) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemAniversario)) Step 40
                                If locTotal < 6 Then
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemAniversario, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemAniversario, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    End If

                Next

                'Menssagem Personalizada
                For locItem = 0 To lstMensagem(1).ListCount
                    ' The custom-message list works the same way and continues from the same
                    ' locTotal, so it only fills slots left by the priority list.
                    If lstMensagem(1).List(locItem) = "Geral" And Trim(locMensagemGeral) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemGeral)) Step 40
                                If locTotal < 6 Then
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemGeral, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemGeral, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    ElseIf lstMensagem(1).List(locItem) = "Específica" And Trim(locMensagemCC) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemCC)) Step 40
                                If locTotal < 6 Then
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemCC, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemCC, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    ElseIf lstMensagem(1).List(locItem) = "Aniversário" And Trim(locMensagemAniversario) <> "" Then
                        If locTotal < 6 Then
                            For y = 1 To Len6(Trim(locMensagemAniversario)) Step 40
                                If locTotal < 6 Then
                                    LocRegBradesco = "3" & Trim(Strings.Left(Mid(locMensagemAniversario, y, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(locMensagemAniversario, y, 40), 40))))
                                    locRegistro = locRegistro + 1
                                    LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                                    glbParametro = LocRegBradesco
                                    Call TiraEnter()
                                    LocRegBradesco = glbParametro
                                    FilePrintLine6(locArquivoSaida, LocRegBradesco)
                                    locpTotal = locpTotal + 1
                                    locTotal += 1
                                End If
                            Next
                        End If
                    End If
                Next

swGangorra:
                ' The credit-date line is always written, even when messages were skipped. It does
                ' not count toward the limit of six and is written without TiraEnter.
                glbSQL = "DATA  DE   CREDITO  EM  CONTA " & Format6(mskDtCredito(1).FormattedText, "dd/mm/yyyy")
                LocRegBradesco = "3" & Trim(Strings.Left(Mid(glbSQL, 1, 40), 40)) & Space(40 - Len6(Trim(Strings.Left(Mid(glbSQL, 1, 40), 40))))
                locRegistro = locRegistro + 1
                LocRegBradesco = LocRegBradesco & Space(195) & Space(9) & Format6(locRegistro, "00000")
                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                locpTotal = locpTotal + 1
                'fim mensagens

                locRegistro = locRegistro + 1
                'Rodapé do layout / Trailer
                LocRegBradesco = "5" & Format6(locpTotal, "00000") & Space(230) & Space(9) & Format6(locRegistro, "00000")
                ' The employee trailer carries locpTotal, the number of item, total and text
                ' records written after the data record, as 5 digits, followed by 239 blanks and
                ' the sequence.
                FilePrintLine6(locArquivoSaida, LocRegBradesco)
                'Fim rodapé

                If snpSelecao.EOF Then
                    ' After the last employee, the lot check is skipped and only the closing
                    ' record remains to be written.
                    Exit While
                End If

                ' Starts a new lot when fewer than 90 sequence numbers remain. At locRegistro
                ' 99910 the test gives 100000, above 99999, so the next employee never overflows
                ' the 5-digit field.
                locQtLinhas = locRegistro + 90
                If locQtLinhas > 99999 Then
                    locRegistro = locRegistro + 1
                    ' The lot's closing record repeats its own sequence number, which is also the
                    ' number of records in the lot.
                    LocRegBradesco = "9" & Format6(locRegistro, "00000") & Space(230) & Space(9) & Format6(locRegistro, "00000")
                    FilePrintLine6(locArquivoSaida, LocRegBradesco)

                    ' The next lot header gets a higher lot number and sequence 1. Its
                    ' registration fields come from the row where the next employee starts.
                    locnrLote = locnrLote + 1
                    locRegistro = 0

                    LocRegBradesco = "0"
                    LocRegBradesco = LocRegBradesco & "REMESSA HPAG EMPRESA"
                    LocRegBradesco = LocRegBradesco & Format6(Val(mskcdEmpresa.Text), "000000000")
                    LocRegBradesco = LocRegBradesco & Format6(Val(locnrLote), "000000000")
                    LocRegBradesco = LocRegBradesco & Format6(Mid(CStr(snpSelecao("NrInscricaoEmpresa").Value), 1, 8), "000000000")
                    LocRegBradesco = LocRegBradesco & Format6(snpSelecao("nrInscricao").Value, "000000")
                    LocRegBradesco = LocRegBradesco & Format6(Now(), "ddmmYYYY") & UCase(Strings.Left(cbocdOperacaoLote.Text, 1)) & "00777"
                    locRegistro = locRegistro + 1
                    LocRegBradesco = LocRegBradesco & Space(156) & Space(9) & Space(12) & Format6(locRegistro, "00000")
                    glbParametro = LocRegBradesco
                    Call TiraEnter()
                    LocRegBradesco = glbParametro
                    FilePrintLine6(locArquivoSaida, LocRegBradesco)


                End If
            End While

            locRegistro = locRegistro + 1
            ' The final closing record ends the last lot, including after a cancel.
            LocRegBradesco = "9" & Format6(locRegistro, "00000") & Space(230) & Space(9) & Format6(locRegistro, "00000")
            FilePrintLine6(locArquivoSaida, LocRegBradesco)

            ' The file is closed before it can be viewed. The log entry records the competence
            ' month of the run.
            FileClose6(locArquivoSaida)
            If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then
                Screen6.MousePointer = vbDefault
                Call supVisualizacaoRelatorio(True, Trim(txtNmArquivo.Text))
            End If
            Call supLogAtualizacao(sbbButtonBar.Menu, "INC GERACCHEQBANCARIO-Opção:BRADESCO;dtCompetencia:" & mskDataCompetencia(1).Text)
        End If
        ' The main recordset is closed and any temporary work table is dropped on both the empty
        ' and the generated path.
        snpSelecao.Close()

        If locTabelaWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

        Screen6.MousePointer = vbDefault
        ' The final recording call runs only when the run was not cancelled.
        If glbRelatorioCancelado = False Then
            Call GravaInstalacaoBradesco()
        End If
        pnlAviso.Visible = False
        cmdCancela.Visible = False
        ' Only Seleciona is re-enabled here, so Gera stays disabled until another part of the form
        ' enables it.
        sbbButtonBar.ButtonEnabled("Seleciona") = True

        Exit Sub
        Screen6.MousePointer = vbDefault
        Select Case supVerificaErro(Err())
            Case 1
                Resume
            Case 2
                Resume Next
            Case Else
                Exit Sub
        End Select

        Call supLimpaForm(Me)

    End Sub

End Class
