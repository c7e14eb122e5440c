' Validates the credit-generation form and then writes one bank credit file in the layout chosen
' by cboInBanco.ListIndex. Selected payment rows are first copied into a temporary table named
' from the timer. They are then read back in sort order, and rows are skipped if they repeat a
' key, fail the cboEmissao paid filter or hit a blocked-credit rule. Each remaining row goes to
' the detail routine for the chosen layout, and a trailer (or, for index 3, a header) is written
' at the end. Module-level state ties the steps together: the file handle locNumeroArquivo, the
' recordset snpSelecao, the counters reset at the start and the cancel flag locCancela. The labels
' SaidaFechaTabelas, SaidaGrava and SaidaGrava1 unwind in that order, each exit releasing less
' than the one before it.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeraEspecifico
    Inherits SUControlador

    ''' <summary>
    ''' Gera runs the whole generation. The validation blocks return early and switch picTabs to the
    ''' tab holding the missing field. Work starts only after every check for the selected layout
    ''' has passed.
    ''' </summary>
    Private Sub Gera()

        ' Holds the insert-selection SQL from funMontaSQLBeneficiario or funMontaSQLCadastro, with
        ' work-table names substituted where needed, before GravaTabelaTemp executes it.
        Dim locSQL                      As String = ""
        Dim LocFormatoCadastro          As New VB6FixedString(14)
        ' Holds the key of the last written row: cdMatricula, Sqcontrato, tpPensao, cdBeneficiario
        ' and DtPagamento joined with no separator. It starts empty so the first row never counts
        ' as a repeat.
        Dim locMatricula                As String = ""

        ' Receives the larger of the totalization level and the page-break level. Any value above
        ' zero adds the lotacao prefix to the ORDER BY clause.
        Dim w_cont                      As Short

        ' Module-level counters start from zero on each run. locQtdeRegistro in particular is
        ' tested after the loop to decide whether anything was generated, so a value left over
        ' from an earlier run would give a false result.
        locQtde1 = 0
        locQtde2 = 0
        locTotalModalidade1 = 0
        locTotalModalidade2 = 0
        locTotalModalidade3 = 0
        locTotalModalidade4 = 0
        locTotalModalidade5 = 0
        locTotalModalidade6 = 0
        locTotalModalidade7 = 0
        locLinhaErro = ""
        locQtdeRegistro = 0

        ' A blank movement date sends the user back to the first tab without a message.
        If IsNull(MSKDTMovimento.Text) Then
            Call TrocaTab(picTabs, 0)
            Exit Sub
        End If

        locContainerTipoConta = Nothing

        If Not CalculoFechado("01/" & MSKDTMovimento.Text, locTpCalculo) Then
        End If

        ' List indexes 3 and 4 take their file names from txtNmArquivo_002 and txtNmArquivo_003,
        ' checked in their own blocks below, so only the other layouts require txtNmArquivo_001
        ' here.
        If cboInBanco.ListIndex <> 3 And cboInBanco.ListIndex <> 4 Then
            If IsNull(txtNmArquivo_001.Text) Then
                Call TrocaTab(picTabs, 0)
                Exit Sub
            End If
        End If

        ' Counts the calendar months from glbDtRef to LocDtMovimento. With reference month M, a
        ' movement in M+1 gives 1 and passes, while M+2 gives 2 and is rejected.
        If DateDiff6("m", CDate6(glbDtRef), CDate6(LocDtMovimento), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 1 Then
            Call supSMsgBox("Data do Movimento maior que a Data da Folha (mês seguinte).", vbOKOnly + vbCritical)
            Call TrocaTab(picTabs, 0)
            Exit Sub
        End If

        ' ListIndex -1 means no bank layout is selected. The combo is re-enabled so the user can
        ' pick one.
        If cboInBanco.ListIndex = -1 Then
            Call supSMsgBox("Informe o Banco que deseja efetuar o crédito.", vbOKOnly + vbExclamation)
            Call TrocaTab(picTabs, 0)
            cboInBanco.Enabled = True
            Call supVoltaCampo(cboInBanco)
            Exit Sub
        End If

        ' locData keeps the formatted credit date because the block for list index 4 compares its
        ' own end date against it later.
        locData = mskDtCredito.FormattedText

        If Not IsDate6(locData) Then
            Call supSMsgBox("Data de Crédito inválida.", vbOKOnly + vbCritical)
            Call TrocaTab(picTabs, 0)
            mskDtCredito.Enabled = True
            Call supVoltaCampo(mskDtCredito)
            Exit Sub
        End If

        ' Together with the next check this rejects a credit date whose month/year is before the
        ' movement month/year. An earlier year always fails; the same year fails only when the
        ' month is earlier, and any later year passes whatever the month.
        If Year(CDate(locData)) < Year(LocDtMovimento) Then
            Call supSMsgBox("Mês/Ano da Data Crédito não pode ser menor que Mês/Ano de Referência.", vbOKOnly + vbCritical)
            Call TrocaTab(picTabs, 0)
            mskDtCredito.Enabled = True
            Call supVoltaCampo(mskDtCredito)
            Exit Sub
        End If

        If Year(CDate(locData)) = Year(LocDtMovimento) And _
           Month(CDate(locData)) < Month(LocDtMovimento) Then

            Call supSMsgBox("Mês/Ano da Data Crédito não pode ser menor que Mês/Ano de Referência.", vbOKOnly + vbCritical)
            Call TrocaTab(picTabs, 0)
            mskDtCredito.Enabled = True
            Call supVoltaCampo(mskDtCredito)
            Exit Sub
        End If

        ' A blank or non-numeric bank code becomes "0", which means no bank filter; only a
        ' positive code is checked against the Banco table.
        If Val(mskcdBanco.Text) = 0 Then
            mskcdBanco.Text = "0"
        End If

        If Val(mskcdBanco.Text) > 0 Then
            glbSQL = "Select * from Banco where "
            ' Val makes the code a number before it is concatenated, so the SQL receives digits
            ' rather than the raw mask text.
            glbSQL = glbSQL & " nrBanco = " & Val(mskcdBanco.Text)

            If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF Then
                Call supSMsgBox("Código do Banco Inexistente.", vbOKOnly + vbCritical)
                snpWork.Close()
                Call TrocaTab(picTabs, 0)
                mskcdBanco.Enabled = True
                Call supVoltaCampo(mskcdBanco)
                Exit Sub
            End If

            snpWork.Close()

        End If

        ' Same normalisation for the agency. The lookup pairs the agency with the bank code, so an
        ' agency typed with bank 0 is searched under nrBanco = 0.
        If Val(mskcdAgencia.Text) = 0 Then
            mskcdAgencia.Text = "0"
        End If
        If Val(mskcdAgencia.Text) > 0 Then

            glbSQL = "Select * from Agencia"
            glbSQL = glbSQL & " where nrBanco = " & Val(mskcdBanco.Text)
            glbSQL = glbSQL & " and nrAgencia = " & Val(mskcdAgencia.Text)

            If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF Then
                Call supSMsgBox("Código da Agência Inexistente.", vbOKOnly + vbCritical)
                snpWork.Close()
                Call TrocaTab(picTabs, 0)
                mskcdAgencia.Enabled = True
                Call supVoltaCampo(mskcdAgencia)
                Exit Sub
            End If

            snpWork.Close()

        End If

        ' Confirms that Liquido has at least one payment date for the competence, which is the
        ' first day of the movement month written as mm/dd/yyyy between # delimiters. Calculation
        ' types 8, 9 and 10 also filter on the sequence chosen in cboSqCalculo.
        glbSQL = "Select DISTINCT dtPagamento from Liquido "
        glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo

        If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
            glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
        End If

        glbSQL = glbSQL & " order by dtPagamento"

        If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpWork) Then
        End If


        ' When no payment date exists the method stops silently and focuses the payment-date field
        ' on the first tab.
        If snpWork.EOF Then

            snpWork.Close()

            Call TrocaTab(picTabs, 0)
            Call supVoltaCampo(mskDataPagamentoDe)

            Exit Sub

        End If

        snpWork.Close()

        ' When the blocked-credit frame is active and not ignored, cboEmissaoBloq must have a
        ' selection, because the row loop filters blocked credits by its index 0 or 1.
        If fraCreditoBloqueado.Enabled = True And chkIgnoraBloqueado.Value = 0 Then
            If cboEmissaoBloq.ListIndex = -1 Then
                Call supSMsgBox("Informe a seleção do Crédito bloqueado.", vbOKOnly + vbExclamation)
                Call TrocaTab(picTabs, 0)
                Call supVoltaCampo(cboEmissaoBloq)
                Exit Sub
            End If
        End If

        ' Layout index 0 needs its tab-1 fields. The value range must be given at both ends or
        ' neither. When both are given they are compared as numbers after
        ' supConverteNumeroFormatoAmericano and Val, and a start above the end is refused.
        If cboInBanco.ListIndex = 0 Then

            Call TrocaTab(picTabs, 1)

            If IsNull(txtNrRemessa.Text) Then
                Exit Sub
            End If

            If IsNull(txtNrAgenciadebito.Text) Then
                Exit Sub
            End If

            If IsNull(txtNrContaDebito.Text) Then
                Exit Sub
            End If

            If IsNull(cboTpBeneficiario.Text) Then
                Exit Sub
            End If

            If txtVlFaixaDe.Text <> "" Then
                If txtVlFaixaAte.Text = "" Then
                    Call supSMsgBox("Informe Valor final.", vbOKOnly + vbCritical)
                    Call TrocaTab(picTabs, 1)
                    txtVlFaixaAte.Enabled = True
                    Call supVoltaCampo(txtVlFaixaAte)
                    Exit Sub
                End If
            End If

            If txtVlFaixaAte.Text <> "" Then
                If txtVlFaixaDe.Text = "" Then
                    Call supSMsgBox("Informe o Valor início.", vbOKOnly + vbCritical)
                    Call TrocaTab(picTabs, 1)
                    txtVlFaixaDe.Enabled = True
                    Call supVoltaCampo(txtVlFaixaDe)
                    Exit Sub
                End If
            End If

            If txtVlFaixaDe.Text <> "" And txtVlFaixaAte.Text <> "" Then
                If Val(supConverteNumeroFormatoAmericano(CStr(txtVlFaixaDe.Text))) > Val(supConverteNumeroFormatoAmericano(CStr(txtVlFaixaAte.Text))) Then
                    Call supSMsgBox("Valor inícial maior que o final.", vbOKOnly + vbCritical)
                    Call TrocaTab(picTabs, 1)
                    txtVlFaixaAte.Enabled = True
                    Call supVoltaCampo(txtVlFaixaAte)
                    Exit Sub
                End If
            End If


        End If

        ' Layout index 1 first requires its remessa, contract, agency, favoured type, operation,
        ' RE and OB fields. Then every optional numeric field left blank is filled with "0", so
        ' these fields hold a digit string when the detail routine reads them.
        If cboInBanco.ListIndex = 1 Then

            If IsNull(txtNrRemessaOBN.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(txtNrContratoOBN.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(txtNrAgenciaOBN.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(cboTpFavorecido.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(cbocdOperacao.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(txtNrREOBN.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(txtNrOBOBN.Text) Then
                Call TrocaTab(picTabs, 2)
                Exit Sub
            End If

            If IsNull(txtNrContratoOBN.Text) Then
                txtNrContratoOBN.Text = "0"
            End If

            If IsNull(txtNrContaOBN.Text) Then
                txtNrContaOBN.Text = "0"
            End If

            If IsNull(txtNrAgenciaOBN.Text) Then
                txtNrAgenciaOBN.Text = "0"
            End If

            If IsNull(txtNrAgenciaDebitoOBN.Text) Then
                txtNrAgenciaDebitoOBN.Text = "0"
            End If

            If IsNull(txtNrREOBN.Text) Then
                txtNrREOBN.Text = "0"
            End If

            If IsNull(txtNrRemessaOBN.Text) Then
                txtNrRemessaOBN.Text = "0"
            End If

            If txtNrContratoOBN.Text = "" Then
                txtNrContratoOBN.Text = "0"
            End If

            If txtNrContaOBN.Text = "" Then
                txtNrContaOBN.Text = "0"
            End If

            If txtNrAgenciaOBN.Text = "" Then
                txtNrAgenciaOBN.Text = "0"
            End If

            If txtNrAgenciaDebitoOBN.Text = "" Then
                txtNrAgenciaDebitoOBN.Text = "0"
            End If

            If txtNrREOBN.Text = "" Then
                txtNrREOBN.Text = "0"
            End If

            If txtNrRemessaOBN.Text = "" Then
                txtNrRemessaOBN.Text = "0"
            End If

            ' locQtRegistro restarts at zero for this layout and for index 7.
            locQtRegistro = 0

        End If

        ' Layout index 2 needs the agreement number. When optSIACC is chosen,
        ' existeAgenciaBancoFilial must also report that the branch has account data, otherwise
        ' generation is refused.
        If cboInBanco.ListIndex = 2 Then

            If IsNull(txtnrConvenio.Text) Then
                Call TrocaTab(picTabs, 3)
                Exit Sub
            End If

            If optSIACC.Value = True Then
                If existeAgenciaBancoFilial = False Then
                    Call supSMsgBox("Dados da conta corrente não informados na Filial.", vbOKOnly + vbCritical)
                    Call TrocaTab(picTabs, 3)
                    Exit Sub

                End If
            End If

            If IsNull(txtnrConvenio.Text) Then
                txtnrConvenio.Text = "0"
            End If

            If txtnrConvenio.Text = "" Then
                txtnrConvenio.Text = "0"
            End If

        End If

        ' Layout index 3 clears locArrayDetalheSICREDI and redimensions it to a single slot with
        ' upper bound 0. The header step after the loop runs only when UBound6 is above 0, so it
        ' fires only if the array has grown during the run.
        If cboInBanco.ListIndex = 3 Then 'SICREDI

            If IsNull(txtcdLancamento.Text) Then
                Call TrocaTab(picTabs, 4)
                Exit Sub
            End If

            If IsNull(txtdsDocto.Text) Then
                Call TrocaTab(picTabs, 4)
                Exit Sub
            End If

            If IsNull(txtNmArquivo_002.Text) Then
                Call TrocaTab(picTabs, 4)
                Exit Sub
            End If

            If IsNull(txtcdLancamento.Text) Then
                txtcdLancamento.Text = "0"
            End If

            If txtcdLancamento.Text = "" Then
                txtcdLancamento.Text = "0"
            End If

            If IsNull(txtdsDocto.Text) Then
                txtdsDocto.Text = ""
            End If

            Call Erase6(locArrayDetalheSICREDI, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)

            ReDim locArrayDetalheSICREDI(0)

        End If

        ' Layout index 4 needs its agreement number and file name, and a valid end-of-credit date.
        ' Only the years are compared: an end date in the same year as the credit date passes even
        ' when its month is earlier.
        If cboInBanco.ListIndex = 4 Then '(Bandepe)

            If IsNull(mskNrConvenioBandepe.Text) Then
                Call TrocaTab(picTabs, 5)
                Exit Sub
            End If

            If IsNull(txtNmArquivo_003.Text) Then
                Call TrocaTab(picTabs, 5)
                Exit Sub
            End If

            If IsNull(mskNrConvenioBandepe.Text) Then
                mskNrConvenioBandepe.Text = "0"
            End If

            If mskNrConvenioBandepe.Text = "" Then
                mskNrConvenioBandepe.Text = "0"
            End If

            locData1 = mskDtFimCredito.FormattedText

            If Not IsDate6(locData1) Then
                Call supSMsgBox("Data Fim de Crédito do BANDEPE inválida.", vbOKOnly + vbCritical)
                Call TrocaTab(picTabs, 5)
                Call supVoltaCampo(mskDtFimCredito)
                Exit Sub
            End If

            If Year(CDate(locData1)) < Year(CDate(locData)) Then
                Call supSMsgBox("Mês/Ano da Data Fim de Crédito do BANDEPE não pode ser menor que Mês/Ano Data de Credito.", vbOKOnly + vbCritical)
                Call TrocaTab(picTabs, 5)
                Call supVoltaCampo(mskDtFimCredito)
                Exit Sub
            End If

        End If

        ' Layout index 7 requires six fields. Blanks are then defaulted: the remessa and OB
        ' numbers become "1", the others "0".
        If cboInBanco.ListIndex = 7 Then 'BANESTESOBM

            If IsNull(txtNumRemessaOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If

            If IsNull(txtNumConvenioOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If

            If IsNull(txtCodPrefSistOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If

            If IsNull(txtNumAgOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If

            If IsNull(txtNumContaOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If


            If IsNull(txtNumOBM.Text) Then
                Call TrocaTab(picTabs, 7)
                Exit Sub
            End If

            If txtNumRemessaOBM.Text = "" Then
                txtNumRemessaOBM.Text = "1"
            End If

            If txtNumConvenioOBM.Text = "" Then
                txtNumConvenioOBM.Text = "0"
            End If

            If txtCodPrefSistOBM.Text = "" Then
                txtCodPrefSistOBM.Text = "0"
            End If

            If txtNumAgOBM.Text = "" Then
                txtNumAgOBM.Text = "0"
            End If

            If txtNumContaOBM.Text = "" Then
                txtNumContaOBM.Text = "0"
            End If

            If txtNumOBM.Text = "" Then
                txtNumOBM.Text = "1"
            End If

            locQtRegistro = 0

        End If

        ' Layout index 5 works in one of two modes. In the single-company mode MSKCNPJBanestes
        ' must be non-blank, pass supValidaCGC and be nonzero. In per-branch mode the branch's
        ' inscription, account and company code are read for the current entry of
        ' glfListaFiliaisBanestes.
        If cboInBanco.ListIndex = 5 Then 'BANESTES

            If chkEmitirPorFilial.Value = 0 Then

                If Trim(MSKCNPJBanestes.Text) = "" Then
                    Call supSMsgBox("Número CNPJ não está correto.", vbOKOnly + vbExclamation)
                    Call supVoltaCampo(MSKCNPJBanestes)
                    Exit Sub
                End If

                If Not supValidaCGC(MSKCNPJBanestes) Or Val(MSKCNPJBanestes.Text) = 0 Then
                    Call supSMsgBox("Número CNPJ não está correto.", vbOKOnly + vbExclamation)
                    Call TrocaTab(picTabs, 6)
                    Call supVoltaCampo(MSKCNPJBanestes)
                    Exit Sub
                End If

            End If

            If chkEmitirPorFilial.Value = 1 Then

                glbSQL = " Select Filial.NrInscricao as NrIncricaoFilial, Filial.NrContaCorrente as ContaCorrBanestes, ES.CD_EMPRESA_BANESTES as cdEmpresaBanestes from Filial "
                glbSQL = glbSQL & " inner join es_filial es on es.cd_filial = filial.cdfilial "
                glbSQL = glbSQL & " Where filial.cdfilial = " & glfListaFiliaisBanestes.Fields("cdfilial").AsInteger

                If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpFilialBanestes) Then
                    Exit Sub
                End If

                If snpFilialBanestes.EOF Then
                    Call supSMsgBox("Falta Cadastrar dados na Filial.", vbOKOnly + vbExclamation)
                    Call TrocaTab(picTabs, 0)
                    GoTo SaidaGrava
                End If

            End If

            Dim cnpjBanestes As String = ""
            Dim nomeArquivoBanestes As String = ""

            ' The file name comes from digits 10 to 14 of the number zero-padded to 14 digits. For
            ' example, 12345678000195 yields "00195", which formats to "000195" and gives a name
            ' ending in "_000195.TXT". Per-branch mode formats the branch inscription the same
            ' way.
            If chkEmitirPorFilial.Value = 0 Then
                cnpjBanestes = Format6(Val(MSKCNPJBanestes.Text), "00000000000000", 0, 0)
                nomeArquivoBanestes = "BANESTES_" & Format6(Mid(cnpjBanestes, 10, 14), "000000", 0, 0) & ".TXT"
            Else
                nomeArquivoBanestes = "BANESTES_" & Format6(snpFilialBanestes("NrIncricaoFilial").Value, "000000", 0, 0) & ".TXT"
            End If

            ' locIndexnmArquivo picks which of the three file-name boxes receives the name. The
            ' same index chooses the name when the file is opened and when it is previewed.
            If locIndexnmArquivo = 1 Then
                txtNmArquivo_001.Text = nomeArquivoBanestes
            ElseIf locIndexnmArquivo = 2 Then
                txtNmArquivo_002.Text = nomeArquivoBanestes
            ElseIf locIndexnmArquivo = 3 Then
                txtNmArquivo_003.Text = nomeArquivoBanestes
            End If

        End If

        ' The cancel flag is cleared before the long-running part, so only requests made from here
        ' on are honoured.
        locCancela = mpInativo

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'pegando informações para o cabeçalho do Arquivo
        glbSQL = "Select nmEmpresa, naEmpresa, TpInscricao, nrInscricao, cdFilial"
        glbSQL = glbSQL & " from Empresa"

        If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpEmpresa) Then
            Exit Sub
        End If

        ' Without an Empresa row no file is written; control falls through to SaidaGrava.
        If snpEmpresa.EOF Then
            Call supSMsgBox("Falta Cadastrar dados na Empresa.", vbOKOnly + vbExclamation)
            Call TrocaTab(picTabs, 0)
        Else

            'inicia arquivo

            Err.Number = 0       ' Ignora qualquer erro que aconteça encerrando o arquivo (caso esteja aberto)
            On Error Resume Next   ' Para capturar erro de arquivo não aberto
            ' Closes any handle still open from an earlier run, with errors suppressed because the
            ' handle may not be open. FreeFile6 then supplies a fresh number.
            FileClose6(locNumeroArquivo)   ' FECHA O ARQUIVO
            On Error GoTo 0    ' Desativar rotina de erro
            locNumeroArquivo = FreeFile6(0) 'Encontra um arquivo disponível

            Dim nomeArquivo As String = ""

            If locIndexnmArquivo = 1 Then
                nomeArquivo = txtNmArquivo_001.Text
            ElseIf locIndexnmArquivo = 2 Then
                nomeArquivo = txtNmArquivo_002.Text
            ElseIf locIndexnmArquivo = 3 Then
                nomeArquivo = txtNmArquivo_003.Text
            End If

            ' Output mode creates the file or truncates an existing one. A nonzero Err.Number
            ' afterwards reports the failure and returns focus to the file-name box chosen by
            ' locIndexnmArquivo.
            FileOpen6(locNumeroArquivo, Trim(nomeArquivo), OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            If Err.Number <> 0 Then
                Call supSMsgBox("Erro na Criação do Arquivo " & Trim(nomeArquivo), vbOKOnly + vbCritical)

                If locIndexnmArquivo = 1 Then
                    Call supVoltaCampo(txtNmArquivo_001)
                ElseIf locIndexnmArquivo = 2 Then
                    Call supVoltaCampo(txtNmArquivo_002)
                ElseIf locIndexnmArquivo = 3 Then
                    Call supVoltaCampo(txtNmArquivo_003)
                End If

                FileClose6(locNumeroArquivo)
                Exit Sub
            End If

            ' Shows the progress panel and cancel button and locks the toolbar and tabs.
            ' SaidaGrava1 reverses all of this on every exit that passes through it.
            pnlProcesso.Visible = True
            pnlProgresso.Visible = True
            cmdCancela.Visible = True

            sbbButtonBar.Enabled = False
            picTabs.Enabled = False

            'seleciona funcionários

            locAviso = "Aguarde Selecionando Funcionários..."
            pnlProcesso.Caption = locAviso
            pnlProcesso.Refresh()
            pnlProgresso.FloodPercent = 0

            ' Beneficiary handling is switched on whenever dsLiquido contains the character "1"
            ' anywhere.
            glbTrataBeneficiario = mpInativo

            If dadosSelecaoFuncionario.dsLiquido = "1" Or InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                glbTrataBeneficiario = mpAtivo
            End If

            locTabelaWork = "Funcionario"

            ' A separate work table is used when the selection month differs from the reference
            ' month or when the cedência or função filter is set. Its name is "Work" plus the
            ' timer rounded to six digits, so a timer of 45296.7 gives "Work045297". Otherwise the
            ' Funcionario table is read directly.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) _
            Or dadosSelecaoFuncionario.inCedencia _
            Or dadosSelecaoFuncionario.inFuncao Then

                locTabelaWork = "Work" & Format6(Timer6(), "000000", 0, 0)

                Call subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, mpInativo, mpInativo, mpInativo)

            End If

            ' A cancel requested while the work table was being built is confirmed here; Yes skips
            ' to SaidaGrava.
            If locCancela = mpAtivo Then
                If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                    GoTo SaidaGrava
                End If
                locCancela = mpInativo
            End If


            LocNaoTransitaResciFolha = mpInativo

            glbSQL = "Select * from InstalacaoRescisao "
            If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then Exit Sub

            If glbSnapShot.EOF Then
                Exit Sub
            End If

            ' Keeps inNaoTransitaRescFolha from the first InstalacaoRescisao row for use during
            ' the run.
            LocNaoTransitaResciFolha = glbSnapShot("inNaoTransitaRescFolha").Value
            glbSnapShot.Close()

            'tabela temporaria

            LocTabelaLiquidoTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)

            ' CriaTabelaTemp must run before any GravaTabelaTemp call fills the table.
            ' DestroiTabelaTemp drops it at SaidaFechaTabelas.
            Call CriaTabelaTemp()

            If dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina Then
                w_cont = dadosSelecaoFuncionario.nrNivelTotalizacao
            Else
                w_cont = dadosSelecaoFuncionario.nrNivelSaltoPagina
            End If


            ' A dsLiquido of exactly "1" loads only beneficiary rows. Otherwise registration rows
            ' are loaded, followed by beneficiary rows when "1" appears elsewhere in the value.
            ' Both queries insert into the same temporary table, and a cancel after either one
            ' jumps to SaidaGrava1.
            If dadosSelecaoFuncionario.dsLiquido = "1" Then
                locSQL = funMontaSQLBeneficiario()
                If locTabelaWork <> "Funcionario" Then
                    'troca nome tabela funcionario work pela utilizada
                    locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
                    locSQL = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locSQL)
                End If
                Call GravaTabelaTemp(locSQL)
                If locCancela = mpAtivo Then
                    GoTo SaidaGrava1
                End If
            Else
                locSQL = funMontaSQLCadastro()
                If locTabelaWork <> "Funcionario" Then
                    'troca nome tabela funcionario work pela utilizada
                    locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
                End If
                Call GravaTabelaTemp(locSQL)
                If locCancela = mpAtivo Then
                    GoTo SaidaGrava1
                End If
                If InStr(dadosSelecaoFuncionario.dsLiquido, "1") > 0 Then
                    locSQL = funMontaSQLBeneficiario()
                    If locTabelaWork <> "Funcionario" Then
                        'troca nome tabela funcionario work pela utilizada
                        locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, locSQL)
                        locSQL = subTabWorkBeneficiarioSubstituicao(glbTabelaWorkBeneficiario, locSQL)
                    End If
                    Call GravaTabelaTemp(locSQL)
                    If locCancela = mpAtivo Then
                        GoTo SaidaGrava1
                    End If
                End If
            End If

            ' Sort order: an optional lotacao prefix of LocTamanhoMascara characters, then bank
            ' and agency, then the name when inOrdemClass is "A", then the row key. inLiquido DESC
            ' places the higher inLiquido first among rows that share a key, and that first row is
            ' the one the repeat check keeps.
            glbSQL = "Select * from " & LocTabelaLiquidoTemp

            glbSQL = glbSQL & " ORDER BY "

            If w_cont > 0 Then
                glbSQL = glbSQL & "substring(cdLotacao,1, " & LocTamanhoMascara & "), "
            End If

            glbSQL = glbSQL & " nrBancoContaCorrente, nrAgenciaContaCorrente, "

            If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then

                glbSQL = glbSQL & " nmFuncionario, " & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC"

            Else
                glbSQL = glbSQL & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC "
            End If

            If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDatabaseWork, glbDataBaseWorkODBC, rdOpenForwardOnly, glbPlataforma, snpSelecao) Then
                Exit Sub
            End If

            ' With no rows in multi-branch mode, the branch code is appended to
            ' glfFilialNaoProcessada as four digits plus a carriage return instead of showing a
            ' message. Either way the tables are released through SaidaFechaTabelas.
            If snpSelecao.EOF Then

                If cboInBanco.ListIndex = 5 And chkEmitirPorFilial.Value = 1 And glfListaFiliaisBanestes.Count > 1 Then
                    glfFilialNaoProcessada = glfFilialNaoProcessada & "Código Filial: " & Format6(glfListaFiliaisBanestes.Fields("cdfilial").AsInteger, "0000", 0, 0) & Chr(13)
                Else
                    Call supSMsgBox("Não existem dados para processamento.", vbOKOnly + vbExclamation)
                    picTabs.Enabled = True
                    Call TrocaTab(picTabs, 0)
                End If

                GoTo SaidaFechaTabelas

            Else

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                LocCdContador = 0

                locAviso = "Aguarde Gravando Arquivo!"
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()

                locMatricula = ""
            End If

            Do While Not snpSelecao.EOF

                ' DoEvents6 lets other form events run during the loop, which is when locCancela
                ' can change before the checks below.
                DoEvents6()

' Skip paths jump back here after they have already advanced the cursor, so they bypass the
' MoveNext at the bottom of the loop.
leimovimentoproximodoarquivo:

                If snpSelecao.EOF Then
                    Exit Do
                End If

                If locCancela = mpAtivo Then
                    If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        GoTo SaidaGrava1
                    End If
                    locCancela = mpInativo
                End If

                If locCancela = mpAtivo Then
                    If supFMsgBox("M0001 - Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then
                        GoTo SaidaFechaTabelas
                    End If
                    locCancela = mpInativo
                End If

                ' Only adjacent rows are compared, so a key is written once only if all rows
                ' sharing it sit next to each other in the sort. Repeats advance and restart
                ' without writing.
                If locMatricula = snpSelecao("cdMatricula").Value & _
                                  snpSelecao("Sqcontrato").Value & _
                                  snpSelecao("tpPensao").Value & _
                                  snpSelecao("cdBeneficiario").Value & _
                                  snpSelecao("DtPagamento").Value Then

                    snpSelecao.MoveNext()

                    If snpSelecao.EOF Then
                        Exit Do
                    End If

                    GoTo leimovimentoproximodoarquivo

                Else

                    locMatricula = snpSelecao("cdMatricula").Value & _
                                   snpSelecao("Sqcontrato").Value & _
                                   snpSelecao("tpPensao").Value & _
                                   snpSelecao("cdBeneficiario").Value & _
                                   snpSelecao("DtPagamento").Value

                End If

                ' cboEmissao index 0 writes only rows whose inPago is not "N", index 1 only rows
                ' with "N", and any other index writes all rows.
                Select Case cboEmissao.ListIndex
                    Case 0
                        If snpSelecao("inPago").Value = "N" Then
                            snpSelecao.MoveNext()

                            If snpSelecao.EOF Then
                                Exit Do
                            End If

                            GoTo leimovimentoproximodoarquivo

                        End If

                    Case 1
                        If snpSelecao("inPago").Value <> "N" Then
                            snpSelecao.MoveNext()

                            If snpSelecao.EOF Then
                                Exit Do
                            End If

                            GoTo leimovimentoproximodoarquivo

                        End If

                End Select

                'Verifica bloqueio de liberação
                If fraCreditoBloqueado.Enabled = True And chkIgnoraBloqueado.Value = 0 Then

                    ' Reads the active, not-cancelled block history for this contract in the
                    ' movement competence. The row is rejected if any block has no valid end date,
                    ' or ends on or after the credit date (ending on the credit day rejects,
                    ' ending the day before passes). It is also rejected if cboEmissaoBloq is 0
                    ' and nothing was sent, or 1 and something was sent.
                    locRejeita = mpInativo

                    glbSQL = "SELECT distinct dtFimBloqueio, dtEnvio from HistoricoCreditoBloqueado"
                    glbSQL = glbSQL & " Where DtCompetencia  = #" & Format6(LocDtMovimento, "mm/dd/yyyy", 0, 0) & "#"

                    ' Pesquisar somente créditos ativos
                    glbSQL = glbSQL & "   and inCancelado = 0"

                    glbSQL = glbSQL & "   and cdMatricula = " & snpSelecao("cdMatricula").Value
                    glbSQL = glbSQL & "   and sqContrato = " & snpSelecao("Sqcontrato").Value

                    If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma, snpbloqueado) Then
                    End If

                    Do While Not snpbloqueado.EOF

                        If Not IsDate6(snpbloqueado!dtFimBloqueio.Value) Then

                            locRejeita = mpAtivo
                            snpSelecao.MoveNext()
                            Exit Do

                        Else

                            If IsDate6(mskDtCredito.Text) Then
                                ' Se tiver bloqueado mas a data de desbloqueio for maior que a data de crédito
                                ' Rejeita o funcionário
                                If CDate6(snpbloqueado!dtFimBloqueio.Value) >= CDate6(mskDtCredito.FormattedText) Then
                                    locRejeita = mpAtivo
                                    snpSelecao.MoveNext()
                                    Exit Do
                                End If
                            End If

                        End If

                        Select Case cboEmissaoBloq.ListIndex
                            Case Is = 0
                                If Not IsDate6(snpbloqueado!dtEnvio.Value) Then
                                    locRejeita = mpAtivo
                                    snpSelecao.MoveNext()
                                    Exit Do
                                End If

                            Case Is = 1
                                If IsDate6(snpbloqueado!dtEnvio.Value) Then
                                    locRejeita = mpAtivo
                                    snpSelecao.MoveNext()
                                    Exit Do
                                End If

                        End Select

                        snpbloqueado.MoveNext()

                    Loop

                    snpbloqueado.Close()

                    ' A rejected row has already been advanced inside the inner loop, so control
                    ' returns to the label rather than reaching the MoveNext below.
                    If locRejeita = mpAtivo Then
                        GoTo leimovimentoproximodoarquivo
                    End If

                End If

                ' Dispatches to the detail routine for the selected layout. Each of the eight list
                ' indexes 0 to 7 has its own call, although 5 and 6 appear in swapped order.
                If cboInBanco.ListIndex = 0 Then
                    Call GeraDetalheBanestado()
                ElseIf cboInBanco.ListIndex = 1 Then
                    Call GeraDetalheOBN600()
                ElseIf cboInBanco.ListIndex = 2 Then
                    Call GeraDetalheCEF()
                ElseIf cboInBanco.ListIndex = 3 Then
                    Call GeraDetalheSICREDI()
                ElseIf cboInBanco.ListIndex = 4 Then
                    Call GeraDetalheBANDEPE()
                ElseIf cboInBanco.ListIndex = 6 Then
                    Call GeraDetalheBANCOOB()
                ElseIf cboInBanco.ListIndex = 5 Then
                    Call GeraDetalheBanestes()
                ElseIf cboInBanco.ListIndex = 7 Then
                    Call GeraDetalheBanestesOBM()
                End If

                ' The optional updates run per written row, using that row's payment date, before
                ' the cursor moves on.
                If chkAtualiza.Value = 1 Then
                    Call AtualizaParcela(snpSelecao("DtPagamento").Value)
                End If

                If chkAtualizaBloq.Value = 1 Then
                    Call AtualizaParcelaBloqueado()
                End If

                snpSelecao.MoveNext()

                LocCdContador = LocCdContador + 1
                pnlProcesso.Caption = locAviso
                pnlProcesso.Refresh()

                ' Progress is rows done times 100 over RecordCount. For example, 25 of 200 gives
                ' 12.5, which CShort rounds to 12.
                glbItemSelect = (LocCdContador * 100) / snpSelecao.RecordCount

                pnlProgresso.FloodPercent = CShort(glbItemSelect)

            Loop

            'gera trailer (ultimo registro do arquivo)

            If LOF6(locNumeroArquivo) > 0 Then    'Verifica se existe detalhe para gravar o registro trailer

                ' A trailer is written only when the file already has bytes, so an empty run
                ' leaves an empty file. Layout index 3 has no trailer here; its header is produced
                ' after this block.
                If cboInBanco.ListIndex = 0 Then
                    Call GeraTraillerBanestado()
                ElseIf cboInBanco.ListIndex = 1 Then
                    Call GeraTraillerOBN600()
                ElseIf cboInBanco.ListIndex = 2 Then
                    Call GeraTraillerCEF()
                ElseIf cboInBanco.ListIndex = 4 Then
                    Call GeraTraillerBANDEPE()
                ElseIf cboInBanco.ListIndex = 5 Then
                    Call GeraTraillerBanestes()
                ElseIf cboInBanco.ListIndex = 6 Then
                    Call GeraTraillerBancoob()
                ElseIf cboInBanco.ListIndex = 7 Then
                    Call GeraTraillerBanestesOBM()
                End If

            End If

            ' The header for layout index 3 is written after all detail rows are collected, and
            ' only when the array grew past its initial single slot.
            If cboInBanco.ListIndex = 3 Then 'SICREDI
                If UBound6(locArrayDetalheSICREDI, 1) > 0 Then
                    Call GeraHeaderSICREDI()
                End If
            End If

            ' The file is closed before logging and preview so the viewer sees the complete
            ' content.
            FileClose6(locNumeroArquivo)

            'grava log

            Call supLogAtualizacao(sbbButtonBar.Menu, "INC CREDITO(CNAB)" & _
                                              "-dtMovimento:" & MSKDTMovimento.Text & _
                                              ";Banco:" & cboInBanco.Text & _
                                              ";tpCalculo:" & cboTpCalculo.Text & _
                                              ";cdBanco:" & mskcdBanco.Text & _
                                              ";cdAgencia:" & mskcdAgencia.Text)


            ' A positive locQtdeRegistro means details were generated. GravaInstalacaoCredito
            ' records this credit run, and layout index 2 then lists the rows whose account data
            ' is incomplete.
            If locQtdeRegistro > 0 Then

                Call GravaInstalacaoCredito()

                If cboInBanco.ListIndex = 2 Then
                    pnlProgresso.FloodPercent = 100
                    snpSelecao.Close()

                    ' Reopens the temporary table for rows with no agency, no account type or an
                    ' empty account, in the same name or key order as before.
                    glbSQL = "Select * from " & LocTabelaLiquidoTemp

                    glbSQL = glbSQL & " WHERE nrAgenciaContaCorrente = 0 or cdTipoContaCorrente = 0 or NrContaCorrente = '' "

                    glbSQL = glbSQL & " Order by "

                    If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then

                        glbSQL = glbSQL & " nmFuncionario, " & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC"

                    Else
                        glbSQL = glbSQL & " cdMatricula, sqContrato, tpPensao, cdBeneficiario, inLiquido DESC "
                    End If

                    If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDatabaseWork, glbDataBaseWorkODBC, rdOpenForwardOnly, glbPlataforma, snpSelecao) Then
                        Exit Sub
                    End If


                    If Not snpSelecao.EOF Then
                        If supFMsgBox("Existem funcionários que não foram gerados devido a conta, tipo e agencia estarem sem informação. Deseja Visualizar o Arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then


                            ' Report 179 receives its title fields in "<@...@>" pairs: company
                            ' name, an empty field, the reference month as mm/yyyy and a blank.
                            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@>" & "<@" & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" & "<@ @>", Nothing) = False Then Exit Sub


                            Call supImprimeLinha("Funcionários com Dados Bancários incompletos:", "")
                            Call supImprimeLinha(locLinhaErro, "")

                            ' linha Cabeçalho

                            Call supImprimeLinha("Matrícula          Nome", "")
                            Call supImprimeLinha(locLinhaErro, "")

                            snpSelecao.MoveFirst()

                            Do While Not snpSelecao.EOF

                                If snpSelecao("nrAgenciaContaCorrente").Value = 0 _
                                    Or snpSelecao("cdTipoContaCorrente").Value = 0 _
                                    Or Val(snpSelecao("NrContaCorrente").Value) = 0 Then

                                    ' Prints matricula as six digits, a hyphen, the contract as
                                    ' two digits, ten spaces, then the name; matricula 123 with
                                    ' contract 1 prints "000123-01".
                                    Call supImprimeLinha(Format6(snpSelecao("cdMatricula").Value, "000000", 0, 0) & "-" & Format6(snpSelecao("Sqcontrato").Value, "00", 0, 0) & Space(10) & snpSelecao("nmFuncionario").Value, "")
                                    Call supImprimeLinha(locLinhaErro, "")

                                End If

                                snpSelecao.MoveNext()
                            Loop

                        End If

                        Call supFinalizaRelatorio(Nothing)

                    End If

                End If

                ' In multi-branch mode the branch is added to glfFilialProcessada with no prompt.
                ' Otherwise the user may preview the file chosen by locIndexnmArquivo.
                If cboInBanco.ListIndex = 5 And chkEmitirPorFilial.Value = 1 And glfListaFiliaisBanestes.Count > 1 Then
                    glfFilialProcessada = glfFilialProcessada & "Código Filial: " & Format6(glfListaFiliaisBanestes.Fields("cdfilial").AsInteger, "0000", 0, 0) & Chr(13)
                Else
                    If supFMsgBox("Processo concluído. Deseja visualizar o arquivo?", vbYesNo + vbQuestion, 0) = vbYes Then

                        If locIndexnmArquivo = 1 Then
                            glbNomeArquivoDisco = txtNmArquivo_001.Text
                        ElseIf locIndexnmArquivo = 2 Then
                            glbNomeArquivoDisco = txtNmArquivo_002.Text
                        ElseIf locIndexnmArquivo = 3 Then
                            glbNomeArquivoDisco = txtNmArquivo_003.Text
                        End If

                        Call supVisualizacaoRelatorio(True, glbNomeArquivoDisco)

                    End If

                    Call supFinalizaRelatorio(Nothing)
                End If

            Else
                Call supSMsgBox("Não há dados para processamento.", vbOKOnly + vbExclamation)
            End If

' SaidaFechaTabelas closes the selection and drops the work tables only when they are not the base
' Funcionario or Beneficiario tables, then drops the temporary table.
SaidaFechaTabelas:

            snpSelecao.Close()


            If locTabelaWork <> "Funcionario" Then
                Call subTabWorkFuncionarioDelecao(locTabelaWork)
            End If
            If glbTabelaWorkBeneficiario <> "Beneficiario" Then
                Call subTabWorkFuncionarioDelecao(glbTabelaWorkBeneficiario)
            End If

            Call DestroiTabelaTemp()

        End If

' SaidaGrava closes the company recordset. Paths that jump straight to SaidaGrava1 skip that
' close.
SaidaGrava:

        snpEmpresa.Close()

SaidaGrava1:

        ' Restores the panels, toolbar, tabs and mouse pointer that were changed before generation
        ' started.
        pnlProcesso.Visible = False
        pnlProgresso.Visible = False
        cmdCancela.Visible = False
        sbbButtonBar.Enabled = True
        picTabs.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Recomputes the blocked-credit controls: the frame is enabled only when
        ' HistoricocreditoBloqueado has any row, and the dependent controls copy its state.
        fraCreditoBloqueado.Enabled = False
        chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
        lblSelecao.Enabled = fraCreditoBloqueado.Enabled
        chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled

        glbSQL = "SELECT top 1 cdmatricula FROM HistoricocreditoBloqueado "

        If Not supCreateRecordset(glbSQL, dbOpenForwardOnly, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, rdOpenForwardOnly, glbPlataforma) Then Exit Sub

        If Not glbSnapShot.EOF Then
            fraCreditoBloqueado.Enabled = True
            chkIgnoraBloqueado.Enabled = fraCreditoBloqueado.Enabled
            lblSelecao.Enabled = fraCreditoBloqueado.Enabled
            chkAtualizaBloq.Enabled = fraCreditoBloqueado.Enabled
        End If

        glbSnapShot.Close()

        ' Closes the file again with errors ignored, since most paths reaching this point already
        ' closed it.
        On Error Resume Next   ' Para capturar erro de arquivo não aberto
        FileClose6(locNumeroArquivo)   ' FECHA O ARQUIVO

        Exit Sub

TrataErro:

        ' supVerificaErro decides the outcome: result 1 retries the failing statement, vbCancel
        ' clears the form and restores the pointer, and any other result leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case vbCancel
            Case Else
                Exit Sub
        End Select

        Call supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
