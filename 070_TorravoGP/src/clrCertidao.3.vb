Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.ATRIBUTOS
Imports SULibrary.ReflectionDAODataControl
Imports SUControls.utils
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods


Partial Public Class clrCertidao
    Inherits SUControlador

    ''' <summary>
    ''' Entry point of the print button. It returns at once when mskCdTexto is empty, and returns
    ''' immediately from any step where supCreateRecordset reports failure. cboEmiteGrade sets the
    ''' layout for every contract: entry 1 prints only the grade header and the grid, entry 0 prints
    ''' the certificate and the act list without the grid, and any other entry prints the
    ''' certificate, the act list and the grid. The period comes from mskDtDe and mskdtAte, which
    ''' the first block may overwrite before any query uses them.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        ' inTempoServico of the grid group being accumulated. Groups of type 0 or 3 show a
        ' positive year total and groups of type 4 or 7 show it negated. Type 3 also adds the year
        ' into the running lfI2 (or lfI3 for INSS groups).
        Dim lfTipoTempo As Short = 0
        ' inApuracaoINSS of the current grid group. Above zero, the grid prints the lfArrayMESES2
        ' cells and an INSS year total recomputed from the Work table, instead of lfArrayMESES and
        ' lfI.
        Dim lfIndInssPrimeiraParte As Short = 0
        Dim snpTemporaria8 As DAORecordset = Nothing
        Dim snpTemporaria3 As DAORecordset = Nothing
        Dim lfSQL As String = Nothing
        Dim snpFuncConfirmar As DAORecordset = Nothing
        Dim snpTemporaria1 As DAORecordset = Nothing
        Dim snpMovimentoAto2 As DAORecordset = Nothing
        ' Day cap for a February cell, taken from RetornaDiasFevereiro for the row's year.
        Dim lfUltimoDiaMesAnt As Short
        ' Value of Empresa.cdEventoInstrucao for glbCdEmpresa. The employee query requires both
        ' EventoFuncional.cdEvento and EventoOcorrencia.cdEvento to equal it, which is how
        ' dsOcorrencia reaches the "Grau de Instrução" line.
        Dim lfcdEmpresaWork As Short
        Dim lfCidade As String = ""
        Dim lfPB As String = ""
        Dim lfEstado As String = ""
        Dim lfEndereco As String = ""
        Dim lfBairro As String = ""
        Dim lfCEP As String = ""
        Dim lfNaturalidade As String = ""
        Dim lfNmEstado As String = ""
        Dim lfCdTipoTexto As String = ""
        Dim lfNmEstadoEmpresa As String = ""
        Dim lfNmCidadeEmpresa As String = ""
        Dim lfAnoBase As String = ""
        ' Twelve month cells of day counts for the current non-INSS grid group, stored as
        ' two-digit text. The loops read indices 1 to 12 only, and an empty cell prints as two
        ' spaces.
        Dim lfArrayMESES() As String
        ' The same twelve cells for INSS groups. Each holds the running glfTotalDiasMesINSS of its
        ' month.
        Dim lfArrayMESES2() As String
        Dim lfLuper2 As Short
        Dim lfAno As String = ""
        Dim lfSG As String = ""
        ' End marker for the grid loop. It is 0 while rows remain and is set to -1 once the last
        ' row has been read, so the flush at next4 prints the final group and then leaves the
        ' loop.
        Dim lfNrPeriodos As Short
        Dim ltfdsFuncaoCargo As String = ""
        Dim lfI As Integer
        Dim lfI2 As Integer
        Dim lfCOMPI As Integer
        Dim lfCompFerias As Integer
        Dim lfCompLicPremio As Integer
        ' Reset to 0 before each act row and passed to GeraTabelaQuadroEfetividade. The act line
        ' is printed only when it is still 0 after that call.
        Dim lfContinuaGerandoGrade As Short
        Dim lfSQLMovimentacao As String = ""
        Dim lfSQLAto As String = ""
        Dim lfSQLEfetividade As String = ""
        Dim lfSQLDoc As String = ""
        ' Month of the previous Work row, or 0 before the first row. A change of month clears the
        ' per-month accumulators.
        Dim lfPreMovimento As Short
        ' Running day count for the current month of a non-INSS group. It is capped at the month's
        ' length unless the row's DsTempoServico is "NÃO CONSIDERA", in which case the day marks
        ' rebuild it.
        Dim lfDiasMesAnterior As Short
        Dim lfI3 As Integer
        Dim lfCOMPIINSS As Integer
        Dim lfCompFeriasINSS As Integer
        Dim lfCompLicPremioINSS As Integer
        ' Sum of the non-INSS Total and the gross INSS day count added in the "Tempo da
        ' Efetividade" block. It is printed as "Total Dias" only when both kinds of days exist.
        Dim lfTotalGeralQuadro As Double
        ' lfTotal7 sums the capped non-INSS month counts and lfTotal9 sums the INSS daily values
        ' of a contract. Whether each is above zero decides if its column gets a dash separator
        ' and a value under the grid, and whether "Total Dias" is printed.
        Dim lfTotal7 As Double
        Dim lfTotal9 As Double
        Dim lfDiasDireitoAno As Short
        Dim lfDias29 As Short
        Dim lfLinhaPrint As String = ""
        Dim lfAnoForaMes As String = ""
        ' Day-occupancy grid indexed by month, day and the calendar year itself, so years up to
        ' 2999 fit. Only rows marked "NÃO CONSIDERA" use it, so that each day of a month counts
        ' once even when several of their periods overlap it.
        Dim lfArrayDias(12, 31, 2999) As String

        '265 Cerificado
        If Not supCampoPreenchido(mskCdTexto) Then Exit Sub

        ' Flag shared with the act queries and the Work table calls. When True the act list starts
        ' at mskDtDe, otherwise at the contract's admission date.
        glfSelecionaDataInicioAtos = False
        ' With exactly one contract selected, the user may start the period at that contract's
        ' first act instead of using the selection dates.
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) = 1 Then
            If supFMsgBox("Seleciona pela data de início do movimento de atos?", MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                ' Acts of the single selected contract, earliest start first, so the first row
                ' holds the earliest DtInicioValidade.
                lfSQL = "SELECT * " & vbNewLine &
                        "                             FROM MovimentoAtoLegal" & vbNewLine &
                        "                            WHERE MovimentoAtoLegal.cdMatricula = " & dadosSelecaoFuncionario.SelecaoMatricula(1).cdMatricula & vbNewLine &
                        "                              AND MovimentoAtoLegal.sqContrato  = " & dadosSelecaoFuncionario.SelecaoMatricula(1).sqContrato & vbNewLine &
                        "                         ORDER BY DtInicioValidade"

                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpMovimentoAto2) Then Exit Sub

                ' With no acts the date fields keep their current values, but the flag is still
                ' set below.
                If Not snpMovimentoAto2.EOF Then
                    mskDtDe.Text = snpMovimentoAto2("dtInicioValidade").Value
                    mskdtAte.Text = Today
                End If
                snpMovimentoAto2.Close()

                glfSelecionaDataInicioAtos = True
            Else
                ' Answering no keeps the selection's own period and leaves the flag False.
                mskDtDe.Text = dadosSelecaoFuncionario.dtDe
                mskdtAte.Text = dadosSelecaoFuncionario.dtAte
            End If
        Else
            ' With several contracts selected, or none, a start month before the reference month
            ' glbDtRef also switches to the act-based start. Fixed-width YYYYMM text compares in
            ' date order, e.g. "202303" < "202306".
            If Format6(mskDtDe.FormattedText, "YYYYMM", 0, 0) < Format6(glbDtRef, "YYYYMM", 0, 0) Then
                glfSelecionaDataInicioAtos = True
            End If
        End If

        ' The hourglass stays until the normal end or the continuaSelect exit restores the default
        ' pointer.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Filter fragments and counters start empty or zero before the filter loops and the
        ' contract loop reuse them.
        lfSQLAto = ""
        lfLuper2 = 0
        lfPreMovimento = 0
        lfDiasMesAnterior = 0
        lfTotal7 = 0
        lfTotal9 = 0

        Dim lfLuper As Short
        Dim lfLuper3 As Short
        Dim lfLuper4 As Short
        Dim lfCdtipoEfetividadeAnterior As Short
        ' Name of the employee table the main query reads: either "Funcionario" itself or a Work
        ' copy built for the selection.
        Dim lfTempDBF As Object
        Dim lfWork As String
        Dim lfDataMRI As String
        Dim lfdataMRF As String
        Dim lfLinha As String
        Dim lfLoop As Short
        Dim lfTxFuncao As String
        Dim lfSQLTemporaria As String
        Dim lfSQLMovimento4 As String

        ' Builds the act filter from glfAto. The first slot writes " AND (", an optional NOT and
        ' the IN list opener, and each later non-blank slot adds ", code". With codes 5 and 8 and
        ' chkExceto checked, the text becomes " AND ( NOT  MovimentoAtoLegal.cdAtoPessoal IN(5,
        ' 8". The ")" added below ends the IN list, while the "(" after AND stays open for the
        ' date conditions.
        For lfLuper2 = 1 To VB6ArrayMethods.UBound6(glfAto, 1)
            If Trim(glfAto(lfLuper2).campo1) <> "" Then
                If lfLuper2 = 1 Then
                    lfSQLAto = lfSQLAto & " AND ("
                    If chkExceto.Value = 1 Then
                        lfSQLAto = lfSQLAto & " NOT "
                    End If
                    lfSQLAto = lfSQLAto & " MovimentoAtoLegal.cdAtoPessoal IN("
                ElseIf lfLuper2 > 1 Then
                    lfSQLAto = lfSQLAto & ", "
                End If
                lfSQLAto = lfSQLAto & glfAto(lfLuper2).campo1
            End If
        Next
        ' Closes the IN list only when some code was written.
        If VB6ArrayMethods.UBound6(glfAto, 1) > 0 And lfLuper2 > 0 And lfSQLAto <> "" Then
            lfSQLAto = lfSQLAto & ")"
        End If

        lfLuper2 = 0
        lfSQLEfetividade = ""
        ' Efetividade filter. It opens its own " AND (" only when the act filter is empty;
        ' otherwise it joins with a plain AND inside the group already open. The three filters
        ' therefore never open more than one outer "(".
        For lfLuper2 = 1 To VB6ArrayMethods.UBound6(glfEfet, 1)
            If Trim(glfEfet(lfLuper2).campo1) <> "" Then
                If lfLuper2 = 1 Then
                    If lfSQLAto = "" Then
                        lfSQLEfetividade = lfSQLEfetividade & " AND ("
                    Else
                        lfSQLEfetividade = lfSQLEfetividade & " AND "
                    End If
                    If chkExceto.Value = 1 Then
                        lfSQLEfetividade = lfSQLEfetividade & " NOT "
                    End If
                    lfSQLEfetividade = lfSQLEfetividade & " MovimentoAtoLegal.CdTipoEfetividade  IN("
                ElseIf lfLuper2 > 1 Then
                    lfSQLEfetividade = lfSQLEfetividade & ", "
                End If
                lfSQLEfetividade = lfSQLEfetividade & glfEfet(lfLuper2).campo1
            End If
        Next
        If VB6ArrayMethods.UBound6(glfEfet, 1) > 0 And lfLuper2 > 0 And lfSQLEfetividade <> "" Then
            lfSQLEfetividade = lfSQLEfetividade & ")"
        End If

        lfLuper2 = 0
        lfSQLDoc = ""
        ' Document-type filter. It follows the same rule and opens the "(" only when both earlier
        ' filters are empty.
        For lfLuper2 = 1 To VB6ArrayMethods.UBound6(glfDoc, 1)
            If Trim(glfDoc(lfLuper2).campo1) <> "" Then
                If lfLuper2 = 1 Then
                    If lfSQLAto = "" And lfSQLEfetividade = "" Then
                        lfSQLDoc = lfSQLDoc & " AND ("
                    Else
                        lfSQLDoc = lfSQLDoc & " AND "
                    End If

                    If chkExceto.Value = 1 Then
                        lfSQLDoc = lfSQLDoc & " NOT "
                    End If
                    lfSQLDoc = lfSQLDoc & " MovimentoAtoLegal.CdTipoDocumentoLegal   IN("
                ElseIf lfLuper2 > 1 Then
                    lfSQLDoc = lfSQLDoc & ", "
                End If
                lfSQLDoc = lfSQLDoc & glfDoc(lfLuper2).campo1
            End If
        Next
        If VB6ArrayMethods.UBound6(glfDoc, 1) > 0 And lfLuper2 > 0 And lfSQLDoc <> "" Then
            lfSQLDoc = lfSQLDoc & ")"
        End If
        ' Combined filter text. Whenever it is non-empty, each query that appends it also appends
        ' one extra ")" after its date conditions to close the outer "(" of the filters.
        lfSQLMovimentacao = lfSQLAto & lfSQLEfetividade & lfSQLDoc

        ' A zero cdOrganograma (Nothing compared with a numeric field) is replaced by the main
        ' organogram, so the Lotacao join always has a value.
        If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
            dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
        End If
        ' Uses Funcionario directly unless the period does not end in the reference month, or the
        ' selection asks for inCedencia or inFuncao. In those cases a Work table named "Work" plus
        ' Timer6() formatted to six digits is built. It is later substituted into the query text
        ' and deleted after the contract loop.
        lfTempDBF = "Funcionario"
        If ((Format6(mskdtAte.Text, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
            lfTempDBF = "Work" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(lfTempDBF, dadosSelecaoFuncionario, False, False, False)
        End If
        ' Val turns a missing or non-numeric description into 0 before the Short conversion.
        lfcdEmpresaWork = CShort(Val(BuscaDescricao("Empresa", CStr(glbCdEmpresa), "cdEmpresa", "cdEventoInstrucao", "")))

        ' Employee query, one row per contract, with personal, document, cargo, local, escala and
        ' vínculo columns. It joins through the lotação of the chosen organogram and the
        ' EventoFuncional/EventoOcorrencia rows for lfcdEmpresaWork, so a contract that lacks any
        ' joined row is left out.
        glfSQL = "SELECT Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmPai,Pessoa.nmMae, " & vbNewLine &
                 "                          Pessoa.tpSexo , Pessoa.nmPessoa, Lotacao.cdLotacao, dsNacionalidade, " & vbNewLine &
                 "                          dsOcorrencia, dtNascimento, EstadoCivil.DsEstadoCivil, Pessoa.nrEndereco, " & vbNewLine &
                 "                          Pessoa.NrIdentidade, Pessoa.NrCarteiraProf, Pessoa.NmOrgaoIdentidade, " & vbNewLine &
                 "                          Pessoa.DtExpedicaoIdentidade , Pessoa.NrSerieCarteiraProf, Pessoa.nrPis, " & vbNewLine &
                 "                          Pessoa.NrTituloEleitoral , Pessoa.NrZonaEleitoral, Pessoa.NrSecaoEleitoral, " & vbNewLine &
                 "                          Funcionario.cdCargo, Funcionario.cdLocal, Lotacao.cdLotacao, Pessoa.nrCpf, " & vbNewLine &
                 "                          Funcionario.cdPessoa, Lotacao.nmLotacao, Cargo.dsCargo, Funcionario.cdLocal, " & vbNewLine &
                 "                          Local.dsLocal, Funcionario.cdEscalaTrabalho, Escala.dsEscala, Escala.nrHorasDia, " & vbNewLine &
                 "                          Funcionario.cdVinculoEmpregaticio, dsVinculoEmpregaticio, Funcionario.dtAdmissao," & vbNewLine &
                 "                          Funcionario.dtRescisao, Funcionario.cdFuncaoCargo" & vbNewLine &
                 "                     FROM Funcionario, Pessoa, Lotacao, EventoOcorrencia, Cargo, EventoFuncional, " & vbNewLine &
                 "                          Nacionalidade, EstadoCivil, Escala, VinculoEmpregaticio, Local" & vbNewLine &
                 "                    WHERE Pessoa.cdPessoa                           = Funcionario.cdPessoa" & vbNewLine &
                 "                      AND Lotacao.cdOrganograma                     = " & dadosSelecaoFuncionario.cdOrganograma & vbNewLine &
                 "                      AND Lotacao.CdLocal                           = Funcionario.cdLocal" & vbNewLine &
                 "                      AND EventoFuncional.cdPessoa                  = Funcionario.cdPessoa" & vbNewLine &
                 "                      AND EventoFuncional.cdEvento                  = " & lfcdEmpresaWork & vbNewLine &
                 "                      AND EventoOcorrencia.cdEvento                 = " & lfcdEmpresaWork & vbNewLine &
                 "                      AND EventoOcorrencia.cdOcorrencia             = EventoFuncional.cdOcorrencia" & vbNewLine &
                 "                      AND Cargo.cdCargo                             = Funcionario.cdCargo" & vbNewLine &
                 "                      AND Nacionalidade.cdNacionalidade             = Pessoa.cdNacionalidade" & vbNewLine &
                 "                      AND EstadoCivil.CdEstadoCivil                 = Pessoa.CdEstadoCivil" & vbNewLine &
                 "                      AND Local.cdLocal                             = Funcionario.cdLocal" & vbNewLine &
                 "                      AND Escala.cdEscala                           = Funcionario.cdEscalaTrabalho" & vbNewLine &
                 "                      AND VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"

        ' Unless dismissals of the month are included, keeps contracts with no rescission or with
        ' one after dtAte plus one month minus one day. For example, dtAte 01/03/2024 gives
        ' 31/03/2024. Dates enter the SQL as #mm/dd/yyyy# literals.
        If Not dadosSelecaoFuncionario.inDemitidosMes Then
            glfSQL = glfSQL & " AND (Funcionario.dtRescisao IS NULL OR Funcionario.dtRescisao > #" & Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "
        End If

        ' Keeps only contracts with at least one act that passes the filters and overlaps the
        ' period. An act overlaps when it starts or ends inside the period, is open-ended and
        ' starts by dtAte, or ends after dtAte and starts by dtAte.
        glfSQL = glfSQL & " AND EXISTS (" &
                          vbNewLine &
                          "                                  SELECT * " & vbNewLine &
                          "                                    FROM MovimentoAtoLegal" & vbNewLine &
                          "                                   WHERE MovimentoAtoLegal.cdMatricula = Funcionario.cdMatricula" &
                          vbNewLine &
                          "                                     AND MovimentoAtoLegal.sqContrato  = Funcionario.sqContrato"

        If lfSQLMovimentacao <> "" Then
            glfSQL = glfSQL & lfSQLMovimentacao
        End If

        glfSQL = glfSQL & "       AND (" & vbNewLine &
                 "                                 (MovimentoAtoLegal.DtInicioValidade   BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                 "                                 OR (MovimentoAtoLegal.DtFinalValidade BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                 "                                 OR (" & vbNewLine &
                 "                                       MovimentoAtoLegal.DtFinalValidade      IS NULL" & vbNewLine &
                 "                                       AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                 "                                    )" & vbNewLine &
                 "                                 OR (" & vbNewLine &
                 "                                       MovimentoAtoLegal.DtFinalValidade      >  #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                 "                                       AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                 "                                    )" & vbNewLine &
                 "                              )" & vbNewLine &
                 "                   )"

        ' Closes the "(" left open by the filter text. Without a filter the date block already
        ' balances on its own.
        If lfSQLMovimentacao <> "" Then
            glfSQL = glfSQL & ")"
        End If

        ' funSQLSelecao adds the remaining selection criteria for the table named in lfTempDBF.
        glfSQL = glfSQL & funSQLSelecao(lfTempDBF, dadosSelecaoFuncionario)

        If dadosSelecaoFuncionario.inOpcaoQuebraCargo And dadosSelecaoFuncionario.inSeqCargoLotacao Then
            glfSQL = glfSQL & "Funcionario.CdCargo,"
        End If

        glfSQL = glfSQL & " ORDER BY "
        ' "A" orders by name, otherwise by matricula. Matricula and contract follow in both cases,
        ' so each contract comes out once in a stable order.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            glfSQL = glfSQL & "Pessoa.nmFuncionario, Funcionario.cdMatricula, Funcionario.sqContrato "
        Else
            glfSQL = glfSQL & "Funcionario.cdMatricula, Funcionario.sqContrato "
        End If
        ' Rewrites the finished query so it reads the Work copy instead of Funcionario.
        If lfTempDBF <> "Funcionario" Then
            glfSQL = subTabWorkFuncionarioSubstituicao(lfTempDBF, glfSQL)
        End If

        If Not supCreateRecordset(glfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncionario) Then Exit Sub
        ' When no contract matches, only the message is shown and control goes straight to closing
        ' the recordset.
        If snpFuncionario.EOF Then
            supSMsgBox("Não existem dados para impressão.", MsgBoxStyle.Exclamation)
        Else

            ' State and municipality of the company's branch, used in the report header and the
            ' closing line. The query has no company condition, and only its first row is read.
            lfSQLTemporaria = "SELECT nmUf, nmMunicipio " & vbNewLine &
                              "                    FROM Empresa,Filial,UnidadeFederacao,Municipio" & vbNewLine &
                              "                   WHERE Filial.cdFilial         = Empresa.cdFilial" & vbNewLine &
                              "                     AND UnidadeFederacao.cdPais = Filial.cdPais" & vbNewLine &
                              "                     AND UnidadeFederacao.cdUF   = Filial.cdUF" & vbNewLine &
                              "                     AND Municipio.cdPais        = UnidadeFederacao.cdPais" & vbNewLine &
                              "                     AND Municipio.cdUF          = UnidadeFederacao.cdUF" & vbNewLine &
                              "                     AND Municipio.cdMunicipio   = Filial.cdMunicipio"

            If Not supCreateRecordset(lfSQLTemporaria, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria1) Then Exit Sub
            ' With no row the city is cleared and the state keeps its empty initial value.
            If Not snpTemporaria1.EOF Then
                lfNmEstadoEmpresa = snpTemporaria1("nmUF").Value
                lfNmCidadeEmpresa = snpTemporaria1("nmMunicipio").Value
            Else
                lfNmCidadeEmpresa = ""
            End If
            snpTemporaria1.Close()

            'Ok284.Inicio.
            If cboEmiteGrade.ListIndex = 1 Then
                lfCdTipoTexto = BuscaDescricao("Texto", mskcdTextoGrade.Text, "cdTexto", "DsTexto", "")
            Else
                lfCdTipoTexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdTexto", "DsTexto", "")
                ' The Mid statement overwrites 40 characters from the first run of ten X with the
                ' company name, cut or space-padded to 40, so the text must leave room for that
                ' many. If a second run of X remains, its first 38 characters receive
                ' glfNmResponsalvel, cut or padded to 38.
                If InStr(lfCdTipoTexto, "XXXXXXXXXX") > 0 Then
                    Mid(lfCdTipoTexto, InStr(lfCdTipoTexto, "XXXXXXXXXX"), 40) = Mid(glbNomeEmpresa, 1, 40) & Space(40 - Len6(Mid(glbNomeEmpresa, 1, 40)))
                    If InStr(lfCdTipoTexto, "XXXXXXXXXX") > 0 Then
                        Mid(lfCdTipoTexto, InStr(lfCdTipoTexto, "XXXXXXXXXX"), 40) = Mid(glfNmResponsalvel, 1, 38) & Space(38 - Len6(Mid(glfNmResponsalvel, 1, 38)))
                    End If
                End If
            End If
            'Ok284.Fim.

            If Not supInicializaRelatorio(200,
                                          "<@Estado " & lfNmEstadoEmpresa & "@><@" & glbNomeEmpresa & "@><@" &
                                          Format6(Today, "mm/yyyy", 0, 0) & "@><@ @>", Nothing) Then
                ' If the report cannot be started nothing is printed. continuaSelect then closes
                ' the employee recordset and restores the pointer and focus.
                GoTo continuaSelect
            End If

            ' glfLinha is the shared line buffer. Resetting it to spaces gives supMontaLinha a
            ' blank line to place fields on.
            glfLinha = Space(80)

            ' Order of the act list: entry 0 sorts by start date, entry 1 by movement type and any
            ' other entry by publication date. The clause is appended to the act query of every
            ' contract.
            If cboClassificacao.ListIndex = 0 Then
                ltfdsFuncaoCargo = " ORDER BY DtInicioValidade"
            ElseIf cboClassificacao.ListIndex = 1 Then
                ltfdsFuncaoCargo = " ORDER BY MovimentoAtoLegal.cdTipoMovimentoAto"
            Else
                ltfdsFuncaoCargo = " ORDER BY DtPublicacao"
            End If

            lfWork = ""
            lfDataMRI = ""
            lfdataMRF = ""

            ' One pass per contract. Each pass creates its own Work table and drops it before
            ' moving to the next contract.
            While Not snpFuncionario.EOF    ' Começo do funcionario

                ' Clears the day grid for every year, which is 12 × 31 × 2999 = 1,115,628
                ' assignments per contract, so day marks from the previous contract cannot carry
                ' into this one.
                For lfLuper4 = 1 To 2999
                    For lfLuper = 1 To 12
                        For lfLuper3 = 1 To 31
                            lfArrayDias(lfLuper, lfLuper3, lfLuper4) = "0"
                        Next
                    Next
                Next

                ' Cancellation is checked before anything of this contract is printed.
                If glbRelatorioCancelado Then Exit While

                ' Four blank lines open each contract's output.
                glfLinha = Space(80)
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                ' Entry 1 prints the grade header: number, name, contract, cargo/função, the
                ' lotação levels and the admission date. Every other entry prints the certificate
                ' header in the Else branch.
                If cboEmiteGrade.ListIndex = 1 Then

                    ' Val drops any non-numeric tail of the certificate number field, and a blank
                    ' field prints as 0.
                    lfLinha = Space(4) & "GRADE DE TEMPO DE SERVIÇO  Nº " & Val(mskNrCertidao.Text)
                    Call supImprimeLinha(lfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Nome............: " & snpFuncionario("nmPessoa").Value, 56, "E", 4)
                    ' "@@@@@@-@" fills from the right, so matricula 1234567 prints as "123456-7"
                    ' and 12345 as "  1234-5".
                    Call supMontaLinha(glfLinha,
                                       Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("sqContrato").Value &
                                       " " & "Seq.: 01",
                                       19, "E", 57)
                    Call supImprimeLinha(glfLinha, "")

                    'Ok239.Inicio.
                    lfTxFuncao = BuscaFuncaoCargo(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                    If Trim(lfTxFuncao) <> "" Then
                        lfTxFuncao = " / " & Trim(lfTxFuncao)
                    End If
                    'Ok239.Fim.

                    Call supMontaLinha(glfLinha, "Cargo/Função....: " & Trim(snpFuncionario("dsCargo").Value) & lfTxFuncao, 81, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    'Ok303.Inicio.
                    Call ProcuraOrgaoPai(snpFuncionario("cdlocal").Value, CStr(glbcdOrganogramaPrincipal))
                    'Ok303.Fim.

                    'Ok261 - 15/10/2010
                    Call supMontaLinha(glfLinha,
                                       "Lotação.........: ", 18, "E",
                                       4)
                    ' glbParametro is cleared here and reused later for the transfer date and for
                    ' the words of the day totals.
                    glbParametro = ""
                    ' glbNiveis is printed from its upper bound down to 1, one level per line.
                    ' Index 0 is never printed, and an upper bound of 0 prints nothing.
                    lfLoop = VB6ArrayMethods.UBound6(glbNiveis, 1)
                    While lfLoop <> 0
                        Call supMontaLinha(glfLinha, glbNiveis(lfLoop).dsNivel, 50, "E",
                                           22)
                        Call supImprimeLinha(glfLinha, "")
                        lfLoop = lfLoop - 1
                    End While
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha,
                                       "Data de Ingresso: " & snpFuncionario("dtAdmissao").Value, 40, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")

                Else 'Inicio 506

                    ' Certificate layout: personal data, documents and functional data, then a
                    ' page break and the act list header.
                    lfLinha = Space(4) & "C E R T I D Ã O  Nº " & Val(mskNrCertidao.Text)
                    Call supImprimeLinha(lfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    ' Address, birthplace and state come from Le_e_Move_Dados_Pessoa through the
                    ' locals passed to it, not from the employee query.
                    Call Le_e_Move_Dados_Pessoa(CInt(snpFuncionario("cdPessoa").Value), lfCidade, lfPB, lfEstado, lfEndereco, lfBairro, lfCEP, lfNaturalidade, lfNmEstado)


                    lfLinha = "DADOS  PESSOAIS"
                    Call supImprimeLinha(lfLinha, "")
                    lfLinha = String6(15, "-")
                    Call supImprimeLinha(lfLinha, "")
                    lfLinha = ""
                    Call supImprimeLinha(lfLinha, "")

                    Call supMontaLinha(glfLinha, "Nome: " & snpFuncionario("nmPessoa").Value, 66, "E", 4)
                    Call supMontaLinha(glfLinha,
                                       "Contrato:" & Format6(snpFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpFuncionario("sqContrato").Value,
                                       34, "E", 71)
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Data de Nascimento: " & snpFuncionario("DtNascimento").Value, 30, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Nome Pai          : " & snpFuncionario("nmPai").Value, 70, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Nome Mãe          : " & snpFuncionario("nmMae").Value, 70, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Nacionalidade     : " & snpFuncionario("dsNacionalidade").Value, 60, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Naturalidade      : " & lfNaturalidade, 70, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Estado            : " & lfNmEstado, 80, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    ' Sex is written only for "F" or "M". Any other value leaves the field blank,
                    ' but the line is still printed.
                    If snpFuncionario("tpSexo").Value = "F" Or snpFuncionario("tpSexo").Value = "M" Then
                        Call supMontaLinha(glfLinha, "Sexo              : " & If(snpFuncionario("tpSexo").Value = "M", "Masculino", "Feminino"), 60, "E", 4)
                    End If
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Grau de Instrução : " & snpFuncionario("dsOcorrencia").Value, 60, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Estado Civil      : " & snpFuncionario("DSEstadoCivil").Value, 60, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Endereco          : " & lfEndereco, 70, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Número            : " & snpFuncionario("NrEndereco").Value, 80, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Bairro            : " & lfBairro, 60, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Cidade            : " & Mid(lfCidade, 1, 47), 67, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Estado            : " & lfEstado, 80, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "CEP               : " & lfCEP, 80, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    lfLinha = "DOCUMENTOS"
                    Call supImprimeLinha(lfLinha, "")
                    lfLinha = String6(10, "-")
                    Call supImprimeLinha(lfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    ' CPF is zero-padded to eleven digits, e.g. 123 prints as "00000000123".
                    Call supMontaLinha(glfLinha, "CIC/CPF           : " & Format6(snpFuncionario("nrCPF").Value, "00000000000", 0, 0), 70, "E",
                                       4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha,
                                       "Cart. Identidade  : " & Trim(snpFuncionario("NrIdentidade").Value),
                                       31, "E", 4)
                    Call supMontaLinha(glfLinha, "Orgão Emissor: " & Trim(snpFuncionario("NmOrgaoIdentidade").Value),
                                       19, "E", 38)
                    Call supMontaLinha(glfLinha, "Data: " & snpFuncionario("DtExpedicaoIdentidade").Value, 16, "E", 60)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Cart. Profissional: " & snpFuncionario("NrCarteiraProf").Value, 30, "E",
                                       4)
                    Call supMontaLinha(glfLinha, "Série : " & snpFuncionario("nrseriecarteiraprof").Value, 18, "E", 34)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Pis/Pasep         : " & snpFuncionario("NrPis").Value, 32, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Título de Eleitor : " & snpFuncionario("NrTituloEleitoral").Value, 33,
                                       "E", 4)
                    Call supMontaLinha(glfLinha, "Zona: " & snpFuncionario("NrZonaEleitoral").Value, 10, "E", 38)
                    Call supMontaLinha(glfLinha, "Secão: " & snpFuncionario("NrSecaoEleitoral").Value, 12, "E", 48)
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    lfLinha = "DADOS FUNCIONAIS"
                    Call supImprimeLinha(lfLinha, "")
                    lfLinha = String6(16, "-")
                    Call supImprimeLinha(lfLinha, "")
                    Call supImprimeLinha(glfLinha, "")
                    ' The vínculo code is followed by at most 24 characters of its description.
                    Call supMontaLinha(glfLinha, "Regime Jurídico   : " & snpFuncionario("cdVinculoEmpregaticio").Value & "-" &
                                       Mid(Trim(snpFuncionario("DsVinculoEmpregaticio").Value), 1, 24), 48, "E", 4)
                    Call supMontaLinha(glfLinha, "Admissão: " & snpFuncionario("dtAdmissao").Value, 20, "E", 52)
                    Call supMontaLinha(glfLinha, "Demissão: " & snpFuncionario("dtRescisao").Value, 20, "E", 73)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Cargo             : " & snpFuncionario("dsCargo").Value, 50, "E", 4)
                    Call supImprimeLinha(glfLinha, "")

                    'Ok239.Inicio.
                    lfTxFuncao = BuscaFuncaoCargo(snpFuncionario("cdCargo").Value, snpFuncionario("cdFuncaoCargo").Value)
                    ' Unlike the grade header, the certificate prints the função line even when
                    ' BuscaFuncaoCargo returns blank.
                    Call supMontaLinha(glfLinha, "Funcao            : " & lfTxFuncao, 50, "E", 4)
                    'Ok239.Fim.

                    Call supImprimeLinha(glfLinha, "")
                    ' Date for "Termo de Posse", taken from the first row of movement type 1 of
                    ' the contract. The query has no ORDER BY, so with several such rows the one
                    ' read first is shown.
                    lfSQL = "SELECT * " & vbNewLine &
                            "                         FROM MovimentoAtoLegal" & vbNewLine &
                            "                        WHERE cdMatricula        = " & snpFuncionario("cdMatricula").Value & vbNewLine &
                            "                          AND sqContrato         = " & snpFuncionario("sqContrato").Value & vbNewLine &
                            "                          AND cdTipoMovimentoAto = 1"

                    If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                    Call supMontaLinha(glfLinha, "Termo de Posse    : ", 20, "E", 4)
                    If Not snpFuncConfirmar.EOF Then
                        Call supMontaLinha(glfLinha, snpFuncConfirmar("dtInicioValidade").Value, 10, "E", 24)
                    End If
                    snpFuncConfirmar.Close()
                    Call supImprimeLinha(glfLinha, "")
                    Call supImprimeLinha(glfLinha, "")

                    ' glfcdTipoEfetividade and glfDataHistorico narrow the nomination-act query
                    ' below. The history date starts as the admission date.
                    glfcdTipoEfetividade = BuscaEfetividade(30, 0)
                    glfDataHistorico = snpFuncionario("dtAdmissao").Value

                    lfSQL = "SELECT * " & vbNewLine &
                            "                         FROM HistoricoCargo" & vbNewLine &
                            "                        WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value & vbNewLine &
                            "                          AND sqContrato  = " & snpFuncionario("sqContrato").Value & vbNewLine &
                            "                     ORDER BY cdMatricula, sqContrato, dtHistorico"

                    If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpHCargo) Then Exit Sub
                    ' When cargo history exists, its last row (the latest dtHistorico) is compared
                    ' with the latest non-simulated salary history row.
                    If Not snpHCargo.EOF Then
                        snpHCargo.MoveLast(0)

                        lfSQL = "SELECT * " & vbNewLine &
                                "                             FROM HistoricoSalarial" & vbNewLine &
                                "                            WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value & vbNewLine &
                                "                              AND sqContrato  = " & snpFuncionario("sqContrato").Value & vbNewLine &
                                "                              AND inSimulado  = 0" & vbNewLine & "                         ORDER BY cdMatricula, sqContrato, dtHistorico"

                        If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot,
                                                  glbPlataforma, snpHSalarial) Then Exit Sub

                        If Not snpHSalarial.EOF Then
                            snpHSalarial.MoveLast(0)
                            ' Both outcomes of the date comparison set the same value.
                            ' glfDataHistorico becomes the latest salary row's dtValidade when
                            ' that is a date, else its dtHistorico, as dd/mm/yyyy. Without salary
                            ' rows the admission date stays.
                            If CDate6(snpHSalarial("dtHistorico").Value) > CDate6(snpHCargo("dtHistorico").Value) Then
                                If IsDate6(snpHSalarial("dtValidade").Value) Then
                                    glfDataHistorico = Format6(snpHSalarial("dtValidade").Value, "dd/mm/yyyy", 0, 0)
                                Else
                                    glfDataHistorico = Format6(snpHSalarial("dtHistorico").Value, "dd/mm/yyyy", 0, 0)
                                End If
                            Else
                                If IsDate6(snpHSalarial("dtValidade").Value) Then
                                    glfDataHistorico = Format6(snpHSalarial("dtValidade").Value, "dd/mm/yyyy", 0, 0)
                                Else
                                    glfDataHistorico = Format6(snpHSalarial("dtHistorico").Value, "dd/mm/yyyy", 0, 0)
                                End If
                            End If
                        End If
                        snpHSalarial.Close()
                    End If
                    snpHCargo.Close()

                    ' Nomination act: movement type 3 rows of the contract with their document. A
                    ' row is kept when the document has a publication date or the fundamentação
                    ' has a positive year.
                    lfSQL = "SELECT TipoDocumentoLegal.DsTipoDocumentoLegal, DocumentoLegal.dtPublicacao," & vbNewLine &
                            "                              FundamentacaoLegal.dtAnoFundamentacaoLegal, " & vbNewLine &
                            "                              FundamentacaoLegal.NrFundamentacaoLegal " & vbNewLine &
                            "                         FROM MovimentoAtoLegal, TipoDocumentoLegal, FundamentacaoLegal, DocumentoLegal " &
                            vbNewLine &
                            "                        WHERE cdMatricula                             = " &
                            snpFuncionario("cdMatricula").Value & vbNewLine &
                            "                          AND sqContrato                              = " &
                            snpFuncionario("sqContrato").Value & vbNewLine &
                            "                          AND MovimentoAtoLegal.cdTipoMovimentoAto    = 3 " & vbNewLine &
                            "                          AND TipoDocumentoLegal.cdTipoDocumentoLegal = " &
                            "MovimentoAtoLegal.cdTipoDocumentoLegal" & vbNewLine &
                            "                          AND DocumentoLegal.CdTipoDocumentoLegal     = " &
                            "MovimentoAtoLegal.CdTipoDocumentoLegal   " & vbNewLine &
                            "                          AND DocumentoLegal.DtAnoDocumentoLegal      = " &
                            "MovimentoAtoLegal.DtAnoDocumentoLegal" & vbNewLine &
                            "                          AND DocumentoLegal.NrDocumentoLegal         = " &
                            "MovimentoAtoLegal.NrDocumentoLegal   " & vbNewLine &
                            "                          AND (" & vbNewLine &
                            "                                 DocumentoLegal.dtPublicacao IS NOT NULL   " & vbNewLine &
                            "                                 OR FundamentacaoLegal.dtAnoFundamentacaoLegal > 0" & vbNewLine &
                            "                              )   "

                    ' When set, these limit the rows to the efetividade returned by
                    ' BuscaEfetividade and to acts starting on or after the history date.
                    If glfcdTipoEfetividade > 0 Then
                        lfSQL = lfSQL & "   AND MovimentoAtoLegal.cdTipoEfetividade = " & glfcdTipoEfetividade
                    End If

                    If IsDate6(glfDataHistorico) Then
                        lfSQL = lfSQL & " AND dtInicioValidade >=#" & Format6(glfDataHistorico, "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    ' Earliest start first and, for the same start, the latest fundamentação year
                    ' first. Only the first row is printed.
                    lfSQL = lfSQL & " ORDER BY dtInicioValidade ASC, FundamentacaoLegal.dtAnoFundamentacaoLegal DESC "

                    If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub

                    Call supMontaLinha(glfLinha, "Ato de Nomeação   : ", 20, "E", 4)
                    Call supMontaLinha(glfLinha, "Número: ", 8, "E", 65)

                    ' The number is shown as given when it already contains "/year" or "/yy" of
                    ' its fundamentação year; otherwise "/year" is appended. For example, number
                    ' "12" with year 2019 prints "12/2019", while "12/19" stays unchanged.
                    If Not snpFuncConfirmar.EOF Then
                        Call supMontaLinha(glfLinha, Mid(snpFuncConfirmar("DsTipoDocumentoLegal").Value, 1, 40), 40, "E", 24)
                        If InStr(snpFuncConfirmar("NrFundamentacaoLegal").Value, "/" & snpFuncConfirmar("dtAnoFundamentacaoLegal").Value) > 0 Then
                            Call supMontaLinha(glfLinha, Mid(snpFuncConfirmar("NrFundamentacaoLegal").Value, 1, 10), 31, "E", 74)
                        ElseIf InStr(snpFuncConfirmar("NrFundamentacaoLegal").Value, "/" & Right(snpFuncConfirmar("dtAnoFundamentacaoLegal").Value, 2)) > 0 Then
                            Call supMontaLinha(glfLinha, Mid(snpFuncConfirmar("NrFundamentacaoLegal").Value, 1, 10), 31, "E", 74)
                        Else
                            Call supMontaLinha(glfLinha, Mid(snpFuncConfirmar("NrFundamentacaoLegal").Value, 1, 10) & "/" & snpFuncConfirmar("dtAnoFundamentacaoLegal").Value, 31, "E", 74)
                        End If

                    End If
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Publicação        : ", 20, "E", 4)
                    ' The publication date comes from the same first row, read before the
                    ' recordset is closed.
                    If Not snpFuncConfirmar.EOF Then
                        Call supMontaLinha(glfLinha, snpFuncConfirmar("dtPublicacao").Value, 10, "E", 24)
                    End If
                    snpFuncConfirmar.Close()
                    Call supImprimeLinha(glfLinha, "")

                    ' Label printed with no value after it.
                    Call supMontaLinha(glfLinha, "Estágio Probatório:                        ", 43, "E", 4)
                    Call supImprimeLinha(glfLinha, "")

                    Call supImprimeLinha(glfLinha, "")
                    ' Latest lotação transfer of any type other than "E". Without one, the
                    ' admission date is shown after "Em:".
                    lfSQL = "SELECT * " & vbNewLine &
                            "                         FROM HistoricoLotacao" & vbNewLine &
                            "                        WHERE cdMatricula     = " & snpFuncionario("cdMatricula").Value & vbNewLine &
                            "                          AND sqContrato      = " & snpFuncionario("sqContrato").Value & vbNewLine &
                            "                          AND TpTransferencia <> 'E'" & vbNewLine &
                            "                     ORDER BY DtTransferencia DESC"

                    If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                    If Not snpFuncConfirmar.EOF Then
                        glbParametro = snpFuncConfirmar("DtTransferencia").Value
                    Else
                        glbParametro = snpFuncionario("dtAdmissao").Value
                    End If
                    snpFuncConfirmar.Close()

                    Call supMontaLinha(glfLinha, "Local de Trabalho : " & Format6(snpFuncionario("cdlocal").Value, "0000", 0, 0) & " " & snpFuncionario("dsLocal").Value, 55, "E", 4)
                    Call supMontaLinha(glfLinha, "Em: " & glbParametro, 14, "E", 60)
                    Call supImprimeLinha(glfLinha, "")
                    Call supMontaLinha(glfLinha, "Lotação           : " & snpFuncionario("cdLotacao").Value & " " & Mid(snpFuncionario("nmLotacao").Value, 1, 30), 100, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    ' Weekly and monthly hours derive from nrHorasDia. At 8 hours a day, the week
                    ' gives 8 × 30 / 4 = 60.00 and the month gives 8 × 30 = 240.00.
                    Call supMontaLinha(glfLinha, "Escala de Trabalho: " & Format6(snpFuncionario("cdEscalaTrabalho").Value, "000", 0, 0) & " " & snpFuncionario("DsEscala").Value, 54, "E", 4)
                    'Ok234.Inicio.
                    Call supMontaLinha(glfLinha, "Jornada Semanal   : " & Format6(snpFuncionario("nrHorasDia").Value * 30 / 4, "00.00", 0, 0), 80, "E", 4)
                    'Ok234.Fim.
                    Call supMontaLinha(glfLinha, "Jornada Mensal    : " & Format6(snpFuncionario("nrHorasDia").Value * 30, "00.00", 0, 0), 80, "E", 4)
                    Call supImprimeLinha(glfLinha, "")
                    ' Chr(12) is a form feed, so the act list starts on a new page under
                    ' CabecalhoAtosLegais.
                    lfLinha = VB6VariantMethods.Chr6(12)
                    Call supImprimeLinha(lfLinha, "")

                    Call CabecalhoAtosLegais()
                End If

                'Ok285.Inicio.
                lfWork = "Work" & Format6(Timer6(), "000000", 0, 0)
                If Not TabelaTemCria(lfWork) Then Exit Sub
                'Ok285.Fim.

                lfSQL = "SELECT DISTINCT MovimentoAtoLegal.inApuracaoINSS " & vbNewLine &
                        "                         FROM MovimentoAtoLegal, TipoDocumentoLegal, DocumentoLegal, AtoPessoal, AtoTipoMovimento, TipoEfetividade, TipoPublicacao" &
                        vbNewLine &
                        "                        WHERE cdMatricula                             = " &
                        snpFuncionario("cdMatricula").Value & vbNewLine &
                        "                          AND sqContrato                              = " &
                        snpFuncionario("sqContrato").Value & vbNewLine &
                        "                          AND TipoDocumentoLegal.cdTipoDocumentoLegal = " &
                        "MovimentoAtoLegal.cdTipoDocumentoLegal  " & vbNewLine &
                        "                          AND DocumentoLegal.CdTipoDocumentoLegal     = " &
                        "MovimentoAtoLegal.CdTipoDocumentoLegal" & vbNewLine &
                        "                          AND DocumentoLegal.DtAnoDocumentoLegal      = " &
                        "MovimentoAtoLegal.DtAnoDocumentoLegal   " & vbNewLine &
                        "                          AND DocumentoLegal.NrDocumentoLegal         = " &
                        "MovimentoAtoLegal.NrDocumentoLegal" & vbNewLine &
                        "                          AND AtoPessoal.CdAtoPessoal                 = " &
                        "MovimentoAtoLegal.CdAtoPessoal " & vbNewLine &
                        "                          AND AtoTipoMovimento.cdTipoMovimentoAto     = " &
                        "MovimentoAtoLegal.cdTipoMovimentoAto" & vbNewLine &
                        "                          AND TipoEfetividade.CdTipoEfetividade       = " &
                        "MovimentoAtoLegal.CdTipoEfetividade " & vbNewLine &
                        "                          AND TipoPublicacao.cdTipoPublicacao         = DocumentoLegal.cdTipoPublicacao "

                ' Same filters and period as the employee query, plus inApuracaoINSS = 1. The
                ' extra ")" placed after that condition closes the filter's "(".
                If lfSQLMovimentacao <> "" Then
                    lfSQL = lfSQL & lfSQLMovimentacao
                End If

                lfSQL = lfSQL & "  AND (" & vbNewLine &
                        "                                (MovimentoAtoLegal.DtInicioValidade   BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                        "                                OR (MovimentoAtoLegal.DtFinalValidade BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                        "                                OR (" & vbNewLine &
                        "                                      MovimentoAtoLegal.DtFinalValidade      IS NULL" & vbNewLine &
                        "                                      AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                                   )" & vbNewLine &
                        "                                OR (" & vbNewLine &
                        "                                      MovimentoAtoLegal.DtFinalValidade      >  #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                                      AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                                   )" & vbNewLine &
                        "                             )" & vbNewLine &
                        "                         AND MovimentoAtoLegal.inApuracaoINSS = 1"

                If lfSQLMovimentacao <> "" Then
                    lfSQL = lfSQL & ")"
                End If

                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpMovimentoAtoLegal) Then Exit Sub

                ' A cancellation during the query leaves the contract loop before any act is
                ' printed.
                If glbRelatorioCancelado Then Exit While

                ' glfControleINSSCabec is set to 1 when any act of this contract in the period is
                ' flagged inApuracaoINSS, and to 0 otherwise.
                glfControleINSSCabec = 0
                If Not snpMovimentoAtoLegal.EOF Then
                    glfControleINSSCabec = 1
                End If
                snpMovimentoAtoLegal.Close()

                ' Act list of the contract with document, act, movement type, efetividade and
                ' publication columns, filtered like the other queries.
                lfSQL = "SELECT TipoDocumentoLegal.DsTipoDocumentoLegal, DocumentoLegal.dtPublicacao, DtInicioValidade, DtFinalValidade, " & vbNewLine &
                        "                              dsTipoMovimentoAto, dsAtoPessoal, MovimentoAtoLegal.cdFundamentacaoLegal, MovimentoAtoLegal.sqMovimento, " &
                        vbNewLine &
                        "                              MovimentoAtoLegal.sqMovimento, MovimentoAtoLegal.NrDocumentoLegal, MovimentoAtoLegal.DtAnoDocumentoLegal, " &
                        vbNewLine &
                        "                              inTempoServico, MovimentoAtoLegal.cdTipoMovimentoAto, DtEmissao, sgTipoEfetividade, dsTipoPublicacao, " &
                        vbNewLine &
                        "                              MovimentoAtoLegal.CdTipoEfetividade, dsDocumentoLegal, DsTipoEfetividade, MovimentoAtoLegal.cdTipoEfetividade," &
                        vbNewLine &
                        "                              DsTipoEfetividadE, MovimentoAtoLegal.inApuracaoINSS " & vbNewLine &
                        "                         FROM MovimentoAtoLegal, TipoDocumentoLegal, DocumentoLegal, AtoPessoal, AtoTipoMovimento, TipoEfetividade, TipoPublicacao" &
                        vbNewLine &
                        "                        WHERE cdMatricula                             = " &
                        snpFuncionario("cdMatricula").Value & vbNewLine &
                        "                          AND sqContrato                              = " &
                        snpFuncionario("sqContrato").Value & vbNewLine &
                        "                          AND TipoDocumentoLegal.cdTipoDocumentoLegal = " &
                        "MovimentoAtoLegal.cdTipoDocumentoLegal  " & vbNewLine &
                        "                          AND DocumentoLegal.CdTipoDocumentoLegal     = " &
                        "MovimentoAtoLegal.CdTipoDocumentoLegal   " & vbNewLine &
                        "                          AND DocumentoLegal.DtAnoDocumentoLegal      = " &
                        "MovimentoAtoLegal.DtAnoDocumentoLegal   " & vbNewLine &
                        "                          AND DocumentoLegal.NrDocumentoLegal         = " &
                        "MovimentoAtoLegal.NrDocumentoLegal   " & vbNewLine &
                        "                          AND AtoPessoal.CdAtoPessoal                 = " &
                        "MovimentoAtoLegal.CdAtoPessoal " & vbNewLine &
                        "                          AND AtoTipoMovimento.cdTipoMovimentoAto     = " &
                        "MovimentoAtoLegal.cdTipoMovimentoAto " & vbNewLine &
                        "                          AND TipoEfetividade.CdTipoEfetividade       = " &
                        "MovimentoAtoLegal.CdTipoEfetividade " & vbNewLine &
                        "                          AND TipoPublicacao.cdTipoPublicacao         = DocumentoLegal.cdTipoPublicacao "

                If lfSQLMovimentacao <> "" Then
                    lfSQL = lfSQL & lfSQLMovimentacao
                End If
                'Ok208
                If glfSelecionaDataInicioAtos Then
                    ' With the act-based flag set, the list starts at mskDtDe. Otherwise it starts
                    ' at the admission date, so acts before mskDtDe are included too.
                    lfSQL = lfSQL & "   AND (" & vbNewLine &
                            "                                     (MovimentoAtoLegal.DtInicioValidade   BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                            "                                     OR (MovimentoAtoLegal.DtFinalValidade BETWEEN #" & Format6(mskDtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                Else
                    lfSQL = lfSQL & "   AND (" & vbNewLine &
                            "                                     (MovimentoAtoLegal.DtInicioValidade   BETWEEN #" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)" & vbNewLine &
                            "                                     OR (MovimentoAtoLegal.DtFinalValidade BETWEEN #" & Format6(snpFuncionario("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "# AND #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#)"
                End If
                ' Open-ended acts and acts running past dtAte count when they start by dtAte. The
                ' last ")" closes the date group opened above.
                lfSQL = lfSQL & "    OR (" & vbNewLine &
                        "                                  MovimentoAtoLegal.DtFinalValidade IS NULL" & vbNewLine &
                        "                                  AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                               )" & vbNewLine &
                        "                            OR (" & vbNewLine &
                        "                                  MovimentoAtoLegal.DtFinalValidade      >  #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                                  AND MovimentoAtoLegal.DtInicioValidade <= #" & Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                        "                               )" & vbNewLine &
                        "                         )"

                If lfSQLMovimentacao <> "" Then
                    lfSQL = lfSQL & ")"
                End If
                ' The ORDER BY chosen from cboClassificacao comes last.
                lfSQL = lfSQL & ltfdsFuncaoCargo

                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpMovimentoAtoLegal) Then Exit Sub

                If glbRelatorioCancelado Then Exit While

                ' Start of the totals period, taken through supRetiraRetorno after
                ' LeituraPeriodoMovimento runs from admission to dtAte. The end of the period
                ' starts as dtAte.
                glbItemSelect = LeituraPeriodoMovimento(CInt(snpFuncionario("cdMatricula").Value), CShort(snpFuncionario("sqContrato").Value),
                                                        CStr(snpFuncionario("dtAdmissao").Value), mskdtAte.FormattedText)
                glfDataInicioPeriodo = supRetiraRetorno()
                glfDataFimPeriodo = mskdtAte.FormattedText

                ' For every act row, the Work table is refreshed first and then the act is printed
                ' unless in grade mode.
                While Not snpMovimentoAtoLegal.EOF
                    lfContinuaGerandoGrade = 0
                    ' Only acts with a positive efetividade type go to
                    ' GeraTabelaQuadroEfetividade. The end date is the rescission date for
                    ' dismissed contracts and dtAte otherwise.
                    If snpMovimentoAtoLegal("cdtipoEfetividade").Value > 0 Then
                        If IsNull(snpFuncionario("dtRescisao").Value) Then
                            If glfSelecionaDataInicioAtos Then
                                Call GeraTabelaQuadroEfetividade(CInt(snpFuncionario("cdMatricula").Value),
                                                                 CShort(snpFuncionario("sqContrato").Value), lfWork, mskDtDe.Text,
                                                                 glfDataFimPeriodo, glfMatricEspecifica,
                                                                 lfContinuaGerandoGrade)
                            Else
                                Call GeraTabelaQuadroEfetividade(CInt(snpFuncionario("cdMatricula").Value),
                                                                 CShort(snpFuncionario("sqContrato").Value), lfWork, mskDtDe.Text,
                                                                 mskdtAte.Text, glfMatricEspecifica, lfContinuaGerandoGrade)
                            End If
                        Else
                            Call GeraTabelaQuadroEfetividade(CInt(snpFuncionario("cdMatricula").Value),
                                                             CShort(snpFuncionario("sqContrato").Value), lfWork, mskDtDe.Text,
                                                             CStr(snpFuncionario("dtRescisao").Value), glfMatricEspecifica,
                                                             lfContinuaGerandoGrade)
                        End If
                    End If

                    If cboEmiteGrade.ListIndex <> 1 Then

                        ' A nonzero lfContinuaGerandoGrade after the call above suppresses this
                        ' act's print.
                        If lfContinuaGerandoGrade = 0 Then

                            If IsDate6(snpMovimentoAtoLegal("dtInicioValidade").Value) Then
                                ' The act is printed when act-based selection is on, or when its
                                ' start falls between mskDtDe and mskdtAte inclusive.
                                If glfSelecionaDataInicioAtos Or (snpMovimentoAtoLegal("dtInicioValidade").Value >= CDate6(mskDtDe.Text) And snpMovimentoAtoLegal("dtInicioValidade").Value <= CDate6(mskdtAte.Text)) Then
                                    ' With one line left, a form feed and the continuation text
                                    ' are printed first.
                                    If glbLinhasRestantes = 1 Then
                                        lfLinha = VB6VariantMethods.Chr6(12)
                                        Call supImprimeLinha(lfLinha, "")
                                        Call ImprimirTextoContinuacao()
                                    End If
                                    If IsDate6(snpMovimentoAtoLegal("dtInicioValidade").Value) Then
                                        Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("dtInicioValidade").Value, 10, "E", 1)
                                    End If
                                    Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("SgTipoEfetividade").Value, 12, "E", 12)

                                    'Ok279.Inicio.
                                    If Val(snpMovimentoAtoLegal("nrDocumentoLegal").Value) = 0 Then
                                        ' Acts without a document number show the efetividade
                                        ' description in place of the document type and act.
                                        Call supMontaLinha(glfLinha, Mid(snpMovimentoAtoLegal("DsTipoEfetividade").Value, 1, 30), 30, "E", 25)

                                    Else
                                        Call supMontaLinha(glfLinha, Mid(snpMovimentoAtoLegal("DsTipoDocumentoLegal").Value, 1, 12), 12, "E", 25)
                                        Call supMontaLinha(glfLinha, Mid(snpMovimentoAtoLegal("DsAtoPessoal").Value, 1, 50), 50, "E", 38)
                                    End If
                                    'Ok279.Fim.

                                    Call supImprimeLinha(glfLinha, "")

                                    ' When glbSaltouPagina reports a page change, the act header
                                    ' is printed again on the new page.
                                    If glbSaltouPagina Then      'Ok153 - 08022010.
                                        Call CabecalhoAtosLegais()
                                    End If

                                    ' The second line of the act starts with the movement type
                                    ' code.
                                    Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("cdTipoMovimentoAto").Value, 5, "E", 12)

                                    ' glfApuracaoINSS and glfDiasCorridosINSS are reset for each
                                    ' act, and the day count below depends on that flag.
                                    glfApuracaoINSS = CShort(snpMovimentoAtoLegal("inApuracaoINSS").Value)   'Ok225
                                    glfDiasCorridosINSS = 0

                                    'Ok222.Inicio.
                                    If IsDate6(snpMovimentoAtoLegal("DtFinalValidade").Value) Then
                                        ' Days are shown only for acts with an end date. An end
                                        ' date after today counts only up to today.
                                        Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("DtFinalValidade").Value, 10, "E", 1)

                                        'Ok225
                                        If snpMovimentoAtoLegal("inApuracaoINSS").Value > 0 Then

                                            'Ok273.Inicio.
                                            glfApuracaoINSS = CShort(snpMovimentoAtoLegal("inApuracaoINSS").Value)


                                            ' INSS acts count calendar days through
                                            ' RetornaDiasCorridosAL. Dates compare as yyyy/mm/dd
                                            ' text, which sorts in date order.
                                            If Format6(snpMovimentoAtoLegal("DtFinalValidade").Value, "yyyy/mm/dd", 0, 0) > Format6(Today, "yyyy/mm/dd", 0, 0) Then
                                                glbItemSelect = RetornaDiasCorridosAL(snpMovimentoAtoLegal("dtInicioValidade").Value,
                                                                                      CStr(Today), 1)
                                                glfDiasCorridosINSS = Val(supRetiraRetorno())
                                                Call supMontaLinha(glfLinha, glfDiasCorridosINSS, 6, "D", 18)
                                            Else
                                                glbItemSelect = RetornaDiasCorridosAL(snpMovimentoAtoLegal("dtInicioValidade").Value,
                                                                                      snpMovimentoAtoLegal("DtFinalValidade").Value, 1)
                                                glfDiasCorridosINSS = Val(supRetiraRetorno())
                                                Call supMontaLinha(glfLinha, glfDiasCorridosINSS, 6, "D", 18)
                                            End If

                                        Else         'Ok273.Fim.
                                            If Format6(snpMovimentoAtoLegal("DtFinalValidade").Value, "yyyy/mm/dd", 0, 0) > Format6(Today, "yyyy/mm/dd", 0, 0) Then
                                                ' Other acts count both ends inclusive: start
                                                ' 01/03/2024 and end 10/03/2024 give DateDiff 9 + 1
                                                ' = 10.
                                                Call supMontaLinha(glfLinha, VB6VariantMethods.DateDiff6("d", snpMovimentoAtoLegal("dtInicioValidade").Value, Today, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, 6, "D", 18)
                                            Else
                                                Call supMontaLinha(glfLinha, VB6VariantMethods.DateDiff6("d", snpMovimentoAtoLegal("dtInicioValidade").Value, snpMovimentoAtoLegal("DtFinalValidade").Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1, 6, "D", 18)
                                            End If

                                        End If


                                    End If
                                    'Ok222.Fim.
                                    Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("nrDocumentoLegal").Value & "/" & snpMovimentoAtoLegal("dtAnoDocumentoLegal").Value, 17, "D", 24)
                                    ' Document number/year, emission date, publication date and up
                                    ' to 25 characters of the publication type complete the second
                                    ' line.
                                    Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("DtEmissao").Value, 10, "E", 45)
                                    Call supMontaLinha(glfLinha, snpMovimentoAtoLegal("dtPublicacao").Value, 10, "E", 57)
                                    Call supMontaLinha(glfLinha, Mid(snpMovimentoAtoLegal("DsTipoPublicacao").Value, 1, 25), 25, "E", 69)

                                    Call supImprimeLinha(glfLinha, "")

                                    'Inicio Ver. 26A
                                    lfSQLMovimento4 = "SELECT dsMovimentoAtolegal " & vbNewLine &
                                                      "                                     FROM MovimentoAtoLegal" & vbNewLine &
                                                      "                                    WHERE cdMatricula        = " &
                                                      snpFuncionario("cdMatricula").Value & vbNewLine &
                                                      "                                      AND sqContrato         = " &
                                                      snpFuncionario("sqContrato").Value & vbNewLine &
                                                      "                                      AND dtInicioValidade   = #" &
                                                      Format6(snpMovimentoAtoLegal("dtInicioValidade").Value, "mm/dd/yyyy", 0, 0) & "#" &
                                                      vbNewLine &
                                                      "                                      AND cdTipoMovimentoAto = " &
                                                      snpMovimentoAtoLegal("cdTipoMovimentoAto").Value & vbNewLine &
                                                      "                                      AND sqMovimento        = " &
                                                      snpMovimentoAtoLegal("sqMovimento").Value

                                    ' Fetches the act's own description, keyed by contract, start
                                    ' date, movement type and sequence.
                                    If Not supCreateRecordset(lfSQLMovimento4, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                                              TipoRecordset.tpSnapshot, glbPlataforma, snpWork) Then
                                        Exit Sub
                                    End If

                                    If Not snpWork.EOF Then
                                        glfDsMovimentoAtoLegal = snpWork("dsMovimentoAtolegal").Value
                                    Else
                                        glfDsMovimentoAtoLegal = ""
                                    End If
                                    snpWork.Close()

                                    ' The fundamentação text is looked up only when the act has
                                    ' one; otherwise it stays empty.
                                    glfDsFundamentacaoLegal = ""

                                    If Not IsNull(snpMovimentoAtoLegal("CdFundamentacaoLegal").Value) Then
                                        glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", snpMovimentoAtoLegal("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                                    End If

                                    ' The text under the act is the act's own description whenever
                                    ' that is non-blank, and the document description otherwise.
                                    ' When both are present and equal, the document text is
                                    ' passed, which reads the same.
                                    If Trim(snpMovimentoAtoLegal("DsDocumentoLegal").Value) <> "" And Trim(glfDsMovimentoAtoLegal) <> "" Then
                                        If Trim(snpMovimentoAtoLegal("DsDocumentoLegal").Value) = Trim(glfDsMovimentoAtoLegal) Then
                                            Call supWordWrapString(snpMovimentoAtoLegal("DsDocumentoLegal").Value, 50, 37, True)
                                        Else
                                            Call supWordWrapString(glfDsMovimentoAtoLegal, 50, 37, True)
                                        End If

                                    ElseIf Trim(glfDsMovimentoAtoLegal) <> "" Then
                                        Call supWordWrapString(glfDsMovimentoAtoLegal, 50, 37, True)
                                    ElseIf Trim(snpMovimentoAtoLegal("DsDocumentoLegal").Value) <> "" Then
                                        Call supWordWrapString(snpMovimentoAtoLegal("DsDocumentoLegal").Value, 50, 37, True)
                                    Else
                                        ' When both are blank, the blank description is passed on.
                                        Call supWordWrapString(glfDsMovimentoAtoLegal, 50, 37, True)
                                    End If

                                    ' A blank line separates acts, and a page change at this point
                                    ' repeats the act header.
                                    lfLinha = ""
                                    Call supImprimeLinha(lfLinha, "")

                                    If glbSaltouPagina Then
                                        Call CabecalhoAtosLegais()
                                    End If
                                End If
                            End If
                        End If
                    End If

                    snpMovimentoAtoLegal.MoveNext()
                    ' DoEvents6 lets the form process input such as a cancel request, which is
                    ' checked right after.
                    DoEvents6()
                    If glbRelatorioCancelado Then Exit While
                End While
                snpMovimentoAtoLegal.Close()

                ' A cancellation after the act list skips the grid and totals of this contract.
                DoEvents6()
                If glbRelatorioCancelado Then Exit While
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                ' End of the totals period: the rescission date if there is one, otherwise dtAte
                ' limited to today. Today is also used when the value is not a date.
                If IsDate6(snpFuncionario("dtRescisao").Value) Then
                    glfDataFimPeriodo = snpFuncionario("dtRescisao").Value
                Else
                    If Format6(glfDataFimPeriodo, "yyyy/mm/dd", 0, 0) > Format6(Today, "yyyy/mm/dd", 0, 0) Then
                        glfDataFimPeriodo = Today
                    End If
                End If
                If Not IsDate6(glfDataFimPeriodo) Then
                    glfDataFimPeriodo = Today
                End If

                'Ok251.Inicio.
                If cboEmiteGrade.ListIndex <> 0 Then
                    ' The grid header is printed only in the modes that print the grid, which is
                    ' any entry except 0.
                    Call CabecalhoQuadroEfetividade(snpFuncionario("dtAdmissao").Value)
                End If
                'Ok251.Fim.

                lfSQL = "SELECT * " & vbNewLine &
                        "                         FROM " & lfWork & vbNewLine &
                        "                     ORDER BY Ano, SG, Mes "

                ' Work rows are ordered by year, then Sg, then month. A grid group is one year+Sg
                ' pair, and the first row seeds the group key, year, type and INSS flag.
                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria3) Then Exit Sub
                If Not snpTemporaria3.EOF Then
                    lfAnoBase = snpTemporaria3("Ano").Value & snpTemporaria3("Sg").Value
                    lfSG = snpTemporaria3("Sg").Value
                    lfAno = snpTemporaria3("Ano").Value
                    lfTipoTempo = CShort(snpTemporaria3("inTempoServico").Value)
                    lfIndInssPrimeiraParte = CShort(snpTemporaria3("inApuracaoINSS").Value)
                End If

                ' Month cells and the INSS year array start empty for the contract.
                ReDim lfArrayMESES(12)
                ReDim lfArrayMESES2(12)
                ReDim glfArrayDiasAnoINSS(0)

                ' All grid counters and totals start at zero for each contract.
                lfNrPeriodos = 0
                lfI = 0
                lfI2 = 0
                lfCOMPI = 0
                lfCompFerias = 0
                lfCompLicPremio = 0
                lfI3 = 0
                lfCOMPIINSS = 0
                lfCompFeriasINSS = 0
                lfCompLicPremioINSS = 0
                'Inicio Ver. 26A
                glfTotalDiasAnoINSS = 0
                glfTotalDiasMesINSS = 0
                glfDiasAnoINSS = 0
                glfUmaVez = 0
                glfTotalINSS = 0
                glfDiasCorridosINSS = 0
                lfTotal7 = 0
                lfTotal9 = 0
                lfTotal7 = 0
                lfTotal9 = 0
                lfCdtipoEfetividadeAnterior = 0
                'Fim Ver. 26A

                While Not snpTemporaria3.EOF

                    'Ok225
                    glfApuracaoINSS = CShort(snpTemporaria3("inApuracaoINSS").Value)

                    ' Rows of the current year+Sg group go straight to Fex2 to be accumulated. The
                    ' first row of a new group falls through to next4, which prints the group just
                    ' ended.
                    If lfAnoBase <> snpTemporaria3("Ano").Value & snpTemporaria3("Sg").Value Then
                    Else
                        GoTo Fex2
                    End If
' next4 prints one grid line. It joins the twelve month cells, each two characters plus three
' spaces, taken from lfArrayMESES2 for an INSS group and from lfArrayMESES otherwise.
next4:
                    glfLinha = ""
                    For lfLuper = 1 To 12

                        'Ok225
                        If lfIndInssPrimeiraParte > 0 Then
                            glfLinha = glfLinha & If(lfArrayMESES2(lfLuper) = "", "  ", lfArrayMESES2(lfLuper)) & "   "
                        Else
                            glfLinha = glfLinha & If(lfArrayMESES(lfLuper) = "", "  ", lfArrayMESES(lfLuper)) & "   "
                        End If
                    Next

                    'Ok251.Inicio.
                    If cboEmiteGrade.ListIndex <> 0 Then
                        ' A page change during the grid repeats its header.
                        If glbSaltouPagina Then
                            Call CabecalhoQuadroEfetividade(snpFuncionario("dtAdmissao").Value)
                        End If
                    End If
                    'Ok251.Fim.

                    lfAnoForaMes = Space(5)
                    If lfIndInssPrimeiraParte > 0 Then
                        ' The INSS year total is capped at 365 days.
                        If glfTotalDiasAnoINSS > 365 Then   'Ok273.Inicio.
                            glfTotalDiasAnoINSS = 365
                        End If                            'Ok273.Fim.
                    End If

                    ' Types 0 and 3 show the non-INSS year total lfI when it is positive. Type 3
                    ' also adds the year into the running lfI2, or its INSS total into lfI3.
                    If lfTipoTempo = 0 Or lfTipoTempo = 3 Then
                        If Not cboEmiteGrade.ListIndex = 0 Then
                            If lfIndInssPrimeiraParte > 0 Then
                            Else
                                If lfI > 0 Then
                                    Call supMontaLinha(lfAnoForaMes, lfI, 5, "D", 1)
                                End If
                            End If
                        End If
                        If lfTipoTempo = 3 Then
                            If lfIndInssPrimeiraParte > 0 Then
                                lfI3 = lfI3 + glfTotalDiasAnoINSS
                            Else
                                lfI2 = lfI2 + lfI
                            End If
                        End If

                    ElseIf lfTipoTempo = 4 Or lfTipoTempo = 7 Then
                        ' Types 4 and 7 show lfI negated; an INSS group only widens the column
                        ' with spaces.
                        If Not cboEmiteGrade.ListIndex = 0 Then
                            If lfIndInssPrimeiraParte > 0 Then
                                lfAnoForaMes = lfAnoForaMes & Space(5)
                            Else
                                Call supMontaLinha(lfAnoForaMes, lfI * -1, 5, "D", 1)
                            End If
                        End If
                    End If
                    If Not cboEmiteGrade.ListIndex = 0 Then
                        ' Grid line layout: the year (blank after the first group of that year),
                        ' then Sg taken from the fifth character of the group key and padded to
                        ' six, then the cells and the year-total column.
                        lfLinhaPrint = Space(6) & lfAno & Space(3) & Mid(lfAnoBase, 5, 6) &
                                     Space(6 - Len6(Mid(lfAnoBase, 5, 6))) & " " & glfLinha & " " & lfAnoForaMes & "  "

                        If glfUmaVez = 0 Then
                            glfUmaVez = 1
                        End If

                        ' An INSS group's year total is recomputed from the Work table. Months
                        ' with exactly 30 INSS days count 30 each, and every other month adds its
                        ' own days.
                        If lfIndInssPrimeiraParte > 0 Then

                            ' Counts INSS rows with diasmesINSS equal to 30 for the group's year
                            ' and Sg. A blank year is sent as 0, and Sg is quoted with its quotes
                            ' doubled.
                            lfSQL = "SELECT COUNT(ano) AS tot " &
                                    vbNewLine & "                                         FROM " & lfWork & " " &
                                    vbNewLine & "                                        WHERE inapuracaoINSS = 1 " &
                                    vbNewLine & "                                          AND diasmesINSS    = 30" &
                                    vbNewLine & "                                          AND ano            = " &
                                    If(Trim(lfAno) = "", 0, lfAno) & " " & vbNewLine &
                                    "                                          AND Sg             = " & Chr(34) &
                                    supDuplicaAspas(lfSG) & Chr(34)

                            If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub

                            lfDiasDireitoAno = 0
                            If Not snpFuncConfirmar.EOF Then
                                If Not IsNull(snpFuncConfirmar("tot").Value) Then
                                    lfDiasDireitoAno = snpFuncConfirmar("tot").Value
                                End If
                            End If
                            snpFuncConfirmar.Close()

                            ' Sums diasmesINSS over the group's other INSS rows. The SUM is null
                            ' when there are none, and that case is kept as 0.
                            lfSQL = "SELECT SUM(diasmesINSS) AS tot " &
                                    vbNewLine & "                                         FROM " & lfWork & " " &
                                    vbNewLine & "                                        WHERE inapuracaoINSS = 1 " &
                                    vbNewLine & "                                          AND diasmesINSS    <> 30 " &
                                    vbNewLine & "                                          AND ano            = " &
                                    If(Trim(lfAno) = "", 0, lfAno) & " " & vbNewLine &
                                    "                                          AND Sg             = " & Chr(34) &
                                    supDuplicaAspas(lfSG) & Chr(34)

                            If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub

                            lfDias29 = 0
                            If Not snpFuncConfirmar.EOF Then
                                If Not IsNull(snpFuncConfirmar("tot").Value) Then
                                    lfDias29 = snpFuncConfirmar("tot").Value
                                End If
                            End If
                            snpFuncConfirmar.Close()

                            ' Twelve full months give 365 instead of 360. Otherwise the result is
                            ' full months × 30 plus the remaining days, e.g. 5 full months and one
                            ' month of 14 days give 164.
                            If lfDiasDireitoAno = 12 Then
                                glfTotalDiasAnoINSS = 365 - ((12 - lfDiasDireitoAno) * 30) + lfDias29
                            Else
                                glfTotalDiasAnoINSS = (lfDiasDireitoAno * 30) + lfDias29
                            End If

                            Call supMontaLinha(lfAnoForaMes, glfTotalDiasAnoINSS, 5, "D", 1)

                            lfLinhaPrint = lfLinhaPrint & lfAnoForaMes
                        End If

                        ' Only the grid modes print the line; entry 0 still runs the accumulation.
                        Call supImprimeLinha(lfLinhaPrint, "")

                    End If
                    ' Year totals restart for the next group.
                    lfI = 0
                    glfTotalDiasAnoINSS = 0

                    ' After the final group has been printed (lfNrPeriodos = -1), the loop ends
                    ' here.
                    If lfNrPeriodos <> 0 Then
                        Exit While
                    End If

                    ' Cells are cleared for the new group.
                    ReDim lfArrayMESES(12)
                    ReDim lfArrayMESES2(12)

                    ' The year column is blanked when the new group has the same year as the group
                    ' just printed, so each year appears once.
                    If CStr(snpTemporaria3("Ano").Value) = Mid(lfAnoBase, 1, 4) Then
                        lfAno = "    "
                    Else
                        lfAno = snpTemporaria3("Ano").Value
                    End If
                    ' The new group's key, type and INSS flag.
                    lfAnoBase = snpTemporaria3("Ano").Value & snpTemporaria3("Sg").Value
                    lfTipoTempo = CShort(snpTemporaria3("inTempoServico").Value)
                    'Ok225
                    lfIndInssPrimeiraParte = CShort(snpTemporaria3("inApuracaoINSS").Value)
                    lfI = 0

                    glfTotalDiasAnoINSS = 0

                    'Ok273.Inicio.
                    For lfLuper = 1 To 12
                        ' Clears this year's day grid, so day marks are counted separately for
                        ' each year+Sg group.
                        For lfLuper3 = 1 To 31
                            lfArrayDias(lfLuper, lfLuper3, CInt(Val(snpTemporaria3("Ano").Value))) = "0"
                        Next lfLuper3
                    Next lfLuper
                    'Ok273.Fim.

Fex2:
                    ' On a change of efetividade type, the period is looked up in the Work table
                    ' by CdTipoEfetividade, with dtFim left empty when funVerificaDataNula reports
                    ' a null end. Otherwise it comes from the current row.
                    If lfCdtipoEfetividadeAnterior <> snpTemporaria3("cdtipoEfetividade").Value Then
                        glfdtIni = BuscaDescricao(lfWork, snpTemporaria3("cdtipoEfetividade").Value, "CdTipoEfetividade", "dtinicio", "")

                        If Not funVerificaDataNula(lfWork, CShort(snpTemporaria3("cdtipoEfetividade").Value)) Then
                            glfDtFim = BuscaDescricao(lfWork, snpTemporaria3("cdtipoEfetividade").Value, "CdTipoEfetividade",
                                                      "dtFim", "")
                        Else
                            glfDtFim = ""
                        End If

                    Else
                        glfdtIni = snpTemporaria3("dtInicio").Value
                        If IsDate6(snpTemporaria3("dtFim").Value) Then
                            glfDtFim = snpTemporaria3("dtFim").Value
                        Else
                            glfDtFim = ""
                        End If
                    End If

                    'Ok225 e 267
                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        ' Every INSS row adds the calendar days of its period to
                        ' glfDiasCorridosINSS.
                        glbItemSelect = RetornaDiasCorridosAL(glfdtIni, glfDtFim, 1)
                        glfDiasCorridosINSS = glfDiasCorridosINSS + Val(supRetiraRetorno())
                    End If
                    'Ok267
                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        ' INSS days of the month come from DiasMesINSS, capped at 30 except in
                        ' February.
                        glfDiasINSS = CDbl(snpTemporaria3("DiasMesINSS").Value)
                    Else
                        glfDiasINSS = 0
                    End If
                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        If snpTemporaria3("mes").Value <> 2 Then
                            If glfDiasINSS > 30 Then
                                glfDiasINSS = 30
                            End If
                        End If
                    End If

                    ' And binds tighter than Or, so the month counters reset when the month
                    ' changes from a previous one, or on any "TEF" row.
                    If snpTemporaria3("mes").Value <> lfPreMovimento And lfPreMovimento > 0 Or snpTemporaria3("Sg").Value = "TEF" Then
                        lfDiasMesAnterior = 0
                        glfTotalDiasMesINSS = 0
                    End If

                    ' A "TSA" row in the same month also resets them.
                    If (snpTemporaria3("mes").Value = lfPreMovimento) And (lfPreMovimento > 0) And (snpTemporaria3("Sg").Value = "TSA") Then
                        lfDiasMesAnterior = 0
                        glfTotalDiasMesINSS = 0
                    End If

                    ' INSS rows add to the month's INSS total. Other rows add DiasMes to the month
                    ' count while the efetividade type is unchanged, and restart from it when the
                    ' type changes.
                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        glfTotalDiasMesINSS = glfTotalDiasMesINSS + glfDiasINSS
                    Else
                        If lfCdtipoEfetividadeAnterior = snpTemporaria3("cdtipoEfetividade").Value Or lfCdtipoEfetividadeAnterior = 0 Then
                            lfDiasMesAnterior = lfDiasMesAnterior + snpTemporaria3("DiasMes").Value
                        Else
                            lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                        End If
                    End If

                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        lfArrayMESES2(snpTemporaria3("mes").Value) = Format6(glfTotalDiasMesINSS, "00", 0, 0)
                    Else
                        ' Caps the month count at the month's length: February uses
                        ' RetornaDiasFevereiro, 31-day months use 31 and the others 30. Rows with
                        ' DsTempoServico "NÃO CONSIDERA" take their own DiasMes instead. For
                        ' example, two April rows of 20 and 15 days of one type give 35, which is
                        ' cut to 30.
                        Select Case snpTemporaria3("mes").Value
                            Case 2
                                lfUltimoDiaMesAnt = RetornaDiasFevereiro(CShort(snpTemporaria3("Ano").Value))
                                If lfDiasMesAnterior > lfUltimoDiaMesAnt Then
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = lfUltimoDiaMesAnt
                                    End If
                                Else
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = lfDiasMesAnterior
                                    End If
                                End If
                            Case 1, 3, 5, 7, 8, 10, 12
                                If lfDiasMesAnterior > 31 Then
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = 31
                                    End If
                                Else
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = lfDiasMesAnterior
                                    End If
                                End If
                            Case Else
                                If lfDiasMesAnterior > 30 Then
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = 30
                                    End If
                                Else
                                    If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                                        lfDiasMesAnterior = snpTemporaria3("DiasMes").Value
                                    Else
                                        lfDiasMesAnterior = lfDiasMesAnterior
                                    End If
                                End If
                        End Select
                        ' "NÃO CONSIDERA" rows are counted by marking each day of their span
                        ' within this month in lfArrayDias, so a day covered by overlapping spans
                        ' counts once.
                        If UCase(snpTemporaria3("DsTempoServico").Value) = "NÃO CONSIDERA" Then
                            ' Span start is the row's dtInicio when it lies in this month and
                            ' year, otherwise the 1st of the month.
                            If Val(Format6(snpTemporaria3("dtInicio").Value, "MM", 0, 0)) = snpTemporaria3("mes").Value And Val(
                                Format6(snpTemporaria3("dtInicio").Value, "YYYY", 0, 0)) = snpTemporaria3("Ano").Value Then
                                lfDataMRI = Format6(snpTemporaria3("dtInicio").Value, "dd/mm/yyyy", 0, 0)
                            Else
                                lfDataMRI = Format6("01/" & snpTemporaria3("mes").Value & "/" & snpTemporaria3("Ano").Value,
                                                    "dd/mm/yyyy", 0, 0)
                            End If
                            ' Span end is dtFim when it lies in this month and year, otherwise the
                            ' month's last day, computed as the 1st plus one month minus one day
                            ' (April gives 30/04).
                            If Val(Format6(snpTemporaria3("dtFim").Value, "MM", 0, 0)) = snpTemporaria3("mes").Value And Val(
                                Format6(snpTemporaria3("dtFim").Value, "YYYY", 0, 0)) = snpTemporaria3("Ano").Value Then
                                lfdataMRF = Format6(snpTemporaria3("dtFim").Value, "DD/MM/YYYY", 0, 0)
                            Else
                                lfdataMRF = Format6(
                                    VB6VariantMethods.DateAdd6(
                                        "D", -1,
                                        VB6VariantMethods.DateAdd6(
                                            "M", 1,
                                            "01/" & snpTemporaria3("mes").Value & "/" &
                                            snpTemporaria3("Ano").Value)), "DD/MM/YYYY", 0, 0)
                            End If
                            Dim lfDia2 As Short
                            ' Walks day by day from the span start, comparing both dates as
                            ' mm/dd/yyyy text, and marks each unmarked day with "1".
                            Do While Format6(lfDataMRI, "mm/dd/yyyy", 0, 0) <= Format6(lfdataMRF, "mm/dd/yyyy", 0, 0)
                                lfDia2 = Val(Format6(lfDataMRI, "DD", 0, 0))
                                If Val(lfArrayDias(CInt(Val(snpTemporaria3("mes").Value)), lfDia2, CInt(Val(snpTemporaria3("Ano").Value)))) = 0 Then
                                    lfArrayDias(CInt(Val(snpTemporaria3("mes").Value)), lfDia2, CInt(Val(snpTemporaria3("Ano").Value))) = "1"
                                Else
                                    If Val(lfArrayMESES(snpTemporaria3("mes").Value)) > 0 Then
                                        lfDiasMesAnterior = lfDiasMesAnterior - 1
                                    End If
                                End If
                                lfDataMRI = VB6VariantMethods.DateAdd6("D", 1, lfDataMRI)
                            Loop
                            ' The month count is rebuilt from the marks below.
                            lfDiasMesAnterior = 0
                            ' "FE" rows count marked days from their start day to the span end,
                            ' starting from the 1st when the start lies in a different month than
                            ' the span end. A count of exactly 1 is dropped and the cell is not
                            ' written.
                            If snpTemporaria3("Sg").Value = "FE" Then
                                Dim lfDiaFimMes2 As Short
                                Dim lfDia4 As Short
                                lfDiaFimMes2 = Val(Format6(snpTemporaria3("dtInicio").Value, "DD", 0, 0))
                                If Val(Format6(snpTemporaria3("dtInicio").Value, "MM", 0, 0)) <> Val(Format6(lfdataMRF, "MM", 0, 0)) Then
                                    lfDiaFimMes2 = 1
                                End If
                                For lfDia4 = lfDiaFimMes2 To Val(Format6(lfdataMRF, "DD", 0, 0))
                                    If Val(lfArrayDias(snpTemporaria3("mes").Value, lfDia4, snpTemporaria3("Ano").Value)) > 0 Then
                                        lfDiasMesAnterior = lfDiasMesAnterior + 1
                                    End If
                                Next
                                If lfDiasMesAnterior = 1 Then
                                    lfDiasMesAnterior = 0
                                Else
                                    lfArrayMESES(snpTemporaria3("mes").Value) = Format6(lfDiasMesAnterior, "00", 0, 0)
                                End If
                            Else
                                ' Other rows count every marked day from the 1st to the span end
                                ' and store the count as two digits.
                                Dim lfDia5 As Short
                                For lfDia5 = 1 To Val(Format6(lfdataMRF, "DD", 0, 0))
                                    If Val(lfArrayDias(snpTemporaria3("mes").Value, lfDia5, snpTemporaria3("Ano").Value)) > 0 Then
                                        lfDiasMesAnterior = lfDiasMesAnterior + 1
                                    End If
                                Next
                                lfArrayMESES(snpTemporaria3("mes").Value) = Format6(lfDiasMesAnterior, "00", 0, 0)
                            End If
                        ElseIf Val(lfArrayMESES(snpTemporaria3("mes").Value)) = 0 Then
                            ' Rows not marked "NÃO CONSIDERA" store the capped month count as two
                            ' digits, e.g. 7 becomes "07".
                            lfArrayMESES(snpTemporaria3("mes").Value) = Format6(lfDiasMesAnterior, "00", 0, 0)
                        Else
                            lfArrayMESES(snpTemporaria3("mes").Value) = Format6(Val(lfDiasMesAnterior), "00", 0, 0)
                        End If
                    End If

                    'Ok225
                    If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                        ' INSS rows add to the INSS year total and to lfTotal9. Other rows add the
                        ' capped month count to lfTotal7 and the raw, uncapped DiasMes to lfI.
                        glfTotalDiasAnoINSS = glfTotalDiasAnoINSS + glfDiasINSS
                        lfTotal9 = lfTotal9 + glfDiasINSS
                    Else
                        lfTotal7 = lfTotal7 + lfDiasMesAnterior
                        lfI = lfI + snpTemporaria3("DiasMes").Value
                    End If

                    ' Types 4 and 7 also accumulate into lfCompFerias and lfCompLicPremio, or into
                    ' their INSS counterparts. These sums are subtracted from the totals printed
                    ' later.
                    If snpTemporaria3("inTempoServico").Value = 4 Then
                        If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                            lfCompFeriasINSS = lfCompFeriasINSS + glfDiasINSS
                        Else
                            lfCompFerias = lfCompFerias + snpTemporaria3("DiasMes").Value
                        End If
                    End If
                    If snpTemporaria3("inTempoServico").Value = 7 Then
                        If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                            lfCompLicPremioINSS = lfCompLicPremioINSS + glfDiasINSS
                        Else
                            lfCompLicPremio = lfCompLicPremio + snpTemporaria3("DiasMes").Value
                        End If
                    End If
                    ' Month and type of this row are remembered for the reset and accumulation
                    ' rules of the next row.
                    lfPreMovimento = CShort(snpTemporaria3("mes").Value)
                    lfCdtipoEfetividadeAnterior = CShort(snpTemporaria3("cdtipoEfetividade").Value)
                    snpTemporaria3.MoveNext()

                    ' At the end of the rows, steps back to the last row and jumps to next4 with
                    ' lfNrPeriodos = -1, so the last group is printed before the loop ends.
                    If snpTemporaria3.EOF Then
                        snpTemporaria3.MovePrevious()
                        lfNrPeriodos = -1
                        GoTo next4
                    End If
                End While

                snpTemporaria3.Close()
                ' Totals of type 3 rows grouped by INSS flag. In the grid modes they decide
                ' whether the separator and the summed line under the grid are printed.
                lfSQL = "SELECT inApuracaoINSS, SUM(DiasMes) AS Total, SUM(DiasMesInss) AS TotalInss" &
                        vbNewLine & "                         FROM " & lfWork &
                        vbNewLine & "                        WHERE inTempoServico = 3 " &
                        vbNewLine & "                     GROUP BY inApuracaoINSS"
                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria3) Then Exit Sub

                If Not snpTemporaria3.EOF Then

                    glfLinha = Space(93)
                    If Not cboEmiteGrade.ListIndex = 0 Then      '506

                        ' With fewer than 5 lines left, a page break and the continuation text
                        ' come first.
                        If glbLinhasRestantes < 5 Then
                            lfLinha = VB6VariantMethods.Chr6(12)
                            Call supImprimeLinha(lfLinha, "")
                            Call ImprimirTextoContinuacao()
                        End If

                        ' The summed line is printed only when the non-INSS net total is nonzero
                        ' or the INSS net total is positive.
                        If lfI2 + lfCOMPI - (lfCompFerias + lfCompLicPremio) <> 0 Or glfDiasCorridosINSS + lfCOMPIINSS - (lfCompFeriasINSS + lfCompLicPremioINSS) > 0 Then
                            If glbLinhasRestantes < 2 Then
                                lfLinha = VB6VariantMethods.Chr6(12)
                                Call supImprimeLinha(lfLinha, "")
                                Call ImprimirTextoContinuacao()
                            End If
                            lfSQLTemporaria = ""
                            ' A dash separator sits over each column that has days, non-INSS first
                            ' and INSS second.
                            If lfTotal7 > 0 Then
                                lfSQLTemporaria = "------"
                            Else
                                lfSQLTemporaria = "      "
                            End If
                            If lfTotal9 > 0 Then
                                lfSQLTemporaria = lfSQLTemporaria & " ------"
                            Else
                                lfSQLTemporaria = lfSQLTemporaria & "       "
                            End If

                            Call supMontaLinha(glfLinha, lfSQLTemporaria, 16, "D", 78)
                            Call supImprimeLinha(glfLinha, "")

                            lfSQLTemporaria = ""
                            If lfTotal7 > 0 Then
                                ' Non-INSS net is lfI2 + lfCOMPI minus lfCompFerias and
                                ' lfCompLicPremio. It is shown with at least three digits and
                                ' right-aligned to six, e.g. 45 becomes "   045".
                                lfSQLTemporaria = Format6(Format6(lfI2 + lfCOMPI - (lfCompFerias + lfCompLicPremio), "##,000", 0, 0), "@@@@@@", 0, 0)
                            Else
                                lfSQLTemporaria = "      "
                            End If
                            ' The INSS total is taken from the next grouped row when it exists and
                            ' is flagged INSS; otherwise the INSS column stays blank.
                            snpTemporaria3.MoveNext()
                            If Not snpTemporaria3.EOF Then
                                If snpTemporaria3("inApuracaoINSS").Value = 1 Then
                                    glfDiasCorridosINSS = CDbl(snpTemporaria3("TotalINSS").Value)
                                    Call supMontaLinha(glfLinha, lfSQLTemporaria & " " & Format6(Format6(glfDiasCorridosINSS, "##,000", 0, 0), "@@@@@@", 0, 0), 16, "D", 78)
                                Else
                                    Call supMontaLinha(glfLinha, lfSQLTemporaria & Space(7), 16, "D", 78)
                                End If
                            Else
                                Call supMontaLinha(glfLinha, lfSQLTemporaria & Space(7), 16, "D", 78)
                            End If
                            Call supImprimeLinha(glfLinha, "")
                        End If
                        If glbLinhasRestantes < 5 Then
                            lfLinha = VB6VariantMethods.Chr6(12)
                            Call supImprimeLinha(lfLinha, "")
                            Call ImprimirTextoContinuacao()
                        End If
                    End If      '506
                End If          '506
                snpTemporaria3.Close()

                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                ' Per-type summary: one line for each combination of Sg, efetividade type,
                ' time-of-service description and INSS flag.
                glfLinha = Space(80)
                Call supMontaLinha(glfLinha, "Tipo Efetividade", 16, "E", 1)
                Call supMontaLinha(glfLinha, "Tempo Serviço", 16, "E", 62)
                Call supImprimeLinha(glfLinha, "")

                lfLinha = String6(16, "-")
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                lfSQL = "SELECT sg,cdTipoEfetividade,DsTipoEfetividade,dsTempoServico,inTempoServico, inApuracaoINSS, SUM(DiasMes) AS Total, SUM(DiasMesInss) AS TotalInss " &
                        vbNewLine &
                        "                         FROM " & lfWork & vbNewLine &
                        "                     GROUP BY sg,cdTipoEfetividade,DsTipoEfetividade,dsTempoServico,inTempoServico, inApuracaoINSS"

                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria8) Then Exit Sub

                While Not snpTemporaria8.EOF
                    If glbRelatorioCancelado Then
                        Exit While
                    End If
                    Call supMontaLinha(glfLinha, snpTemporaria8("Sg").Value, 6, "E", 4)
                    Call supMontaLinha(glfLinha, Mid(snpTemporaria8("DsTipoEfetividade").Value, 1, 37), 37, "E", 11)
                    Call supMontaLinha(glfLinha, snpTemporaria8("DsTempoServico").Value, 30, "E", 49)

                    glfdtIni = BuscaDescricao(lfWork, snpTemporaria8("cdtipoEfetividade").Value, "CdTipoEfetividade",
                                              "dtinicio", "")
                    If Not funVerificaDataNula(lfWork, CShort(snpTemporaria8("cdtipoEfetividade").Value)) Then
                        glfDtFim = BuscaDescricao(lfWork, snpTemporaria8("cdtipoEfetividade").Value, "CdTipoEfetividade",
                                                  "dtFim", "")
                    Else
                        glfDtFim = ""
                    End If

                    ' Types 4 and 7 print negated. Non-INSS rows print the summed DiasMes, and
                    ' INSS rows print the calendar days of the type's period from
                    ' RetornaDiasCorridosAL.
                    If snpTemporaria8("inTempoServico").Value = 4 Or snpTemporaria8("inTempoServico").Value = 7 Then
                        If snpTemporaria8("inApuracaoINSS").Value = 0 Then
                            Call supMontaLinha(glfLinha, snpTemporaria8("Total").Value * -1, 9, "D", 78)
                        Else
                            glbItemSelect = RetornaDiasCorridosAL(glfdtIni, glfDtFim, 1)
                            glfDiasCorridosINSS = Val(supRetiraRetorno())
                            Call supMontaLinha(glfLinha, glfDiasCorridosINSS * -1, 6, "D", 88)
                        End If

                    Else
                        If snpTemporaria8("inApuracaoINSS").Value = 0 Then
                            Call supMontaLinha(glfLinha, snpTemporaria8("Total").Value, 9, "D", 78)
                        Else
                            glbItemSelect = RetornaDiasCorridosAL(glfdtIni, glfDtFim, 1)
                            glfDiasCorridosINSS = Val(supRetiraRetorno())

                            Call supMontaLinha(glfLinha, glfDiasCorridosINSS, 6, "D", 88)
                        End If
                    End If

                    Call supImprimeLinha(glfLinha, "")
                    ' After a page change only the continuation text is printed, with no header.
                    If glbSaltouPagina Then
                        Call ImprimirTextoContinuacao()
                    End If

                    snpTemporaria8.MoveNext()

                End While

                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                ' The totals need 14 lines; otherwise they start on a new page.
                If glbLinhasRestantes < 14 Then
                    lfLinha = VB6VariantMethods.Chr6(12)
                    Call supImprimeLinha(lfLinha, "")
                    Call ImprimirTextoContinuacao()
                End If

                lfLinha = "Totais do Tempo de Serviço"
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                ' The period runs from the start returned by LeituraPeriodoMovimento to the end
                ' date settled above.
                lfLinha = "   Período...:" & glfDataInicioPeriodo & " a " & glfDataFimPeriodo
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfLinha = "   Tempo de Serviço Municipal:"
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")
                lfTotalGeralQuadro = 0
                glfLinha = Space(90)

                ' "Tempo de Serviço Municipal" uses type 3 rows only.
                lfSQL = "SELECT inApuracaoINSS, SUM(DiasMes) AS Total, SUM(DiasMesInss) AS TotalInss " &
                        vbNewLine &
                        "                         FROM " & lfWork & vbNewLine &
                        "                        WHERE inTempoServico = 3 " & vbNewLine &
                        "                     GROUP BY inApuracaoINSS"
                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria8) Then Exit Sub

                While Not snpTemporaria8.EOF
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    ' Non-INSS: summed DiasMes minus lfCompLicPremio, printed in digits and in
                    ' words when positive.
                    If snpTemporaria8("inApuracaoINSS").Value = 0 Then
                        lfI2 = snpTemporaria8("Total").Value
                        lfTotalGeralQuadro = lfTotalGeralQuadro + lfI2
                        If lfI2 - lfCompLicPremio > 0 Then
                            Call supMontaLinha(glfLinha, "Dias Calendário: " & Format6(lfI2 - lfCompLicPremio, "##,000", 0, 0), 23, "D",
                                               5)
                            Call supImprimeLinha(glfLinha, "")
                            ' The words from glbGenericas.NumeroPorExtenso are cut two characters
                            ' before the first "rea" and suffixed with " dia(s)". They are then
                            ' padded with "*" to 80 characters and wrapped at indent 13, followed
                            ' by a line of 80 "*".
                            glbParametro = glbGenericas.NumeroPorExtenso(CDec(lfI2 - lfCompLicPremio), True)
                            glbParametro = Mid(glbParametro, 1, InStr(glbParametro, "rea") - 2) & " dia(s)"
                            glbParametro = glbParametro & String6(80 - Len6(glbParametro), "*")
                            Call supWordWrapString(glbParametro, 80, 13, True)
                            lfLinha = Space(13) & String6(80, "*")
                            Call supImprimeLinha(lfLinha, "")
                            lfLinha = ""
                            Call supImprimeLinha(lfLinha, "")
                        End If
                    Else
                        ' INSS: calendar days from the earliest dtinicio to the first dtFim in
                        ' descending order among INSS rows, minus lfCompLicPremioINSS.
                        lfSQL = "SELECT DISTINCT dtinicio " &
                                vbNewLine & "                                 FROM " & lfWork & " " &
                                vbNewLine & "                                WHERE inapuracaoINSS = 1 " &
                                vbNewLine & "                             ORDER BY dtinicio ASC"

                        If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                        glfdtIni = ""
                        If Not snpFuncConfirmar.EOF Then
                            If Not IsNull(snpFuncConfirmar("dtInicio").Value) Then
                                glfdtIni = snpFuncConfirmar("dtInicio").Value
                            End If
                        End If
                        snpFuncConfirmar.Close()

                        lfSQL = "SELECT DISTINCT dtFim " &
                                vbNewLine & "                                 FROM " & lfWork & " " &
                                vbNewLine & "                                WHERE inapuracaoINSS = 1 " &
                                vbNewLine & "                             ORDER BY dtFim DESC"

                        If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                        glfDtFim = ""
                        If Not snpFuncConfirmar.EOF Then
                            If Not IsNull(snpFuncConfirmar("dtFim").Value) Then
                                glfDtFim = snpFuncConfirmar("dtFim").Value
                            End If
                        End If
                        snpFuncConfirmar.Close()

                        glbItemSelect = RetornaDiasCorridosAL(glfdtIni, glfDtFim, 1)
                        glfDiasCorridosINSS = Val(supRetiraRetorno())

                        ' Printed only when the net INSS days are positive, while the gross count
                        ' goes into lfTotalGeralQuadro.
                        If glfDiasCorridosINSS - lfCompLicPremioINSS > 0 Then
                            lfTotalGeralQuadro = lfTotalGeralQuadro + glfDiasCorridosINSS
                            glfLinha = Space(90)
                            Call supMontaLinha(glfLinha, "Dias Padrão INSS: " & Format6(glfDiasCorridosINSS - lfCompLicPremioINSS, "##,000", 0, 0), 26, "D", 5)
                            Call supImprimeLinha(glfLinha, "")
                            glbParametro = glbGenericas.NumeroPorExtenso(CDec(glfDiasCorridosINSS - lfCompLicPremioINSS), True)
                            glbParametro = Mid(glbParametro, 1, InStr(glbParametro, "rea") - 2) & " dia(s)"
                            glbParametro = glbParametro & String6(80 - Len6(glbParametro), "*")
                            Call supWordWrapString(glbParametro, 80, 13, True)
                            lfLinha = Space(13) & String6(80, "*")
                            Call supImprimeLinha(lfLinha, "")
                            lfLinha = ""
                            Call supImprimeLinha(lfLinha, "")
                        End If
                    End If

                    snpTemporaria8.MoveNext()
                End While

                If glbLinhasRestantes < 14 Then
                    lfLinha = VB6VariantMethods.Chr6(12)
                    Call supImprimeLinha(lfLinha, "")
                    Call ImprimirTextoContinuacao()
                End If

                ' "Tempo da Efetividade" repeats the totals over types 0 and 3, this time
                ' subtracting both lfCompFerias and lfCompLicPremio, or their INSS counterparts.
                lfLinha = "   Tempo da Efetividade:"
                Call supImprimeLinha(lfLinha, "")
                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                ' The grand total restarts here, so "Total Dias" reflects only this block.
                lfTotalGeralQuadro = 0
                glfLinha = Space(90)
                lfSQL = "SELECT inApuracaoINSS, SUM(DiasMes) AS Total, SUM(DiasMesInss) AS TotalInss " &
                        vbNewLine &
                        "                         FROM " & lfWork & vbNewLine &
                        "                        WHERE inTempoServico IN(0,3) " & vbNewLine &
                        "                     GROUP BY inApuracaoINSS"
                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpTemporaria8) Then Exit Sub

                ' The RecordCount check keeps MoveFirst from running on an empty result.
                If snpTemporaria8.RecordCount > 0 Then
                    snpTemporaria8.MoveFirst()
                End If
                While Not snpTemporaria8.EOF
                    If glbRelatorioCancelado Then
                        Exit While
                    End If

                    If snpTemporaria8("inApuracaoINSS").Value = 0 Then
                        lfI2 = snpTemporaria8("Total").Value
                        lfTotalGeralQuadro = lfTotalGeralQuadro + lfI2
                        If lfI2 + lfCOMPI - (lfCompFerias + lfCompLicPremio) > 0 Then
                            Call supMontaLinha(glfLinha, "Dias Calendário: " & Format6(lfI2 + lfCOMPI - (lfCompFerias + lfCompLicPremio), "##,000", 0, 0), 23, "D", 5)
                            Call supImprimeLinha(glfLinha, "")
                            glbParametro = glbGenericas.NumeroPorExtenso(CDec(lfI2 + lfCOMPI - (lfCompFerias + lfCompLicPremio)), True)
                            glbParametro = Mid(glbParametro, 1, InStr(glbParametro, "rea") - 2) & " dia(s)"
                            glbParametro = glbParametro & String6(80 - Len6(glbParametro), "*")
                            Call supWordWrapString(glbParametro, 80, 13, True)
                            lfLinha = Space(13) & String6(80, "*")
                            Call supImprimeLinha(lfLinha, "")
                            lfLinha = ""
                            Call supImprimeLinha(lfLinha, "")
                        End If
                    Else
                        lfSQL = "SELECT DISTINCT dtinicio " &
                                vbNewLine & "                                 FROM " & lfWork & " " &
                                vbNewLine & "                                WHERE inapuracaoINSS = 1  " &
                                vbNewLine & "                             ORDER BY dtinicio ASC"

                        If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                        glfdtIni = ""
                        If Not snpFuncConfirmar.EOF Then
                            If Not IsNull(snpFuncConfirmar("dtInicio").Value) Then
                                glfdtIni = snpFuncConfirmar("dtInicio").Value
                            End If
                        End If
                        snpFuncConfirmar.Close()

                        lfSQL = "SELECT DISTINCT dtFim " &
                                vbNewLine & "                                 FROM " & lfWork & " " &
                                vbNewLine & "                                WHERE inapuracaoINSS = 1 " &
                                vbNewLine & "                             ORDER BY dtFim DESC"

                        If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpSnapshot, glbPlataforma, snpFuncConfirmar) Then Exit Sub
                        glfDtFim = ""
                        If Not snpFuncConfirmar.EOF Then
                            If Not IsNull(snpFuncConfirmar("dtFim").Value) Then
                                glfDtFim = snpFuncConfirmar("dtFim").Value
                            End If
                        End If
                        snpFuncConfirmar.Close()

                        glbItemSelect = RetornaDiasCorridosAL(glfdtIni, glfDtFim, 1)
                        glfDiasCorridosINSS = Val(supRetiraRetorno())

                        ' INSS net is calendar days + lfCOMPIINSS − (lfCompFeriasINSS +
                        ' lfCompLicPremioINSS), printed when positive.
                        If glfDiasCorridosINSS + lfCOMPIINSS - (lfCompFeriasINSS + lfCompLicPremioINSS) > 0 Then   'Ok273.Inicio.
                            lfTotalGeralQuadro = lfTotalGeralQuadro + glfDiasCorridosINSS
                            glfLinha = Space(90)
                            Call supMontaLinha(glfLinha, "Dias Padrão INSS: " & Format6(glfDiasCorridosINSS + lfCOMPIINSS - (lfCompFeriasINSS + lfCompLicPremioINSS), "##,000", 0, 0), 26, "D", 5)
                            Call supImprimeLinha(glfLinha, "")
                            glbParametro = glbGenericas.NumeroPorExtenso(CDec(glfDiasCorridosINSS + lfCOMPIINSS - (lfCompFeriasINSS + lfCompLicPremioINSS)), True)
                            glbParametro = Mid(glbParametro, 1, InStr(glbParametro, "rea") - 2) & " dia(s)"
                            glbParametro = glbParametro & String6(80 - Len6(glbParametro), "*")
                            Call supWordWrapString(glbParametro, 80, 13, True)
                            lfLinha = Space(13) & String6(80, "*")
                            Call supImprimeLinha(lfLinha, "")
                            lfLinha = ""
                            Call supImprimeLinha(lfLinha, "")
                        End If
                    End If
                    snpTemporaria8.MoveNext()
                End While
                snpTemporaria8.Close()

                ' The total line needs 5 lines; otherwise it starts on a new page.
                If glbLinhasRestantes < 5 Then
                    lfLinha = VB6VariantMethods.Chr6(12)
                    Call supImprimeLinha(lfLinha, "")
                    Call ImprimirTextoContinuacao()
                End If

                ' "Total Dias" appears only when the contract has both non-INSS and INSS days.
                If lfTotal7 > 0 And lfTotal9 > 0 Then
                    Call supMontaLinha(glfLinha, "Total Dias: " & Format6(lfTotalGeralQuadro, "##,000", 0, 0), 21, "D", 5)
                    Call supImprimeLinha(glfLinha, "")
                    glbParametro = glbGenericas.NumeroPorExtenso(CDec(lfTotalGeralQuadro), True)
                    glbParametro = Mid(glbParametro, 1, InStr(glbParametro, "rea") - 2) & " dia(s)"
                    glbParametro = glbParametro & String6(80 - Len6(glbParametro), "*")
                    Call supWordWrapString(glbParametro, 80, 13, True)
                    lfLinha = Space(13) & String6(80, "*")
                    Call supImprimeLinha(lfLinha, "")
                    lfLinha = ""
                    Call supImprimeLinha(lfLinha, "")
                End If

                ' The Work table is dropped once all of its readers are done.
                lfSQL = "DROP TABLE " & lfWork

                If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then Exit Sub

                ' The closing text needs 22 lines; otherwise it starts on a new page.
                If glbLinhasRestantes < 22 Then
                    lfLinha = VB6VariantMethods.Chr6(12)
                    Call supImprimeLinha(lfLinha, "")
                    Call ImprimirTextoContinuacao()
                End If

                ' In the certificate modes, glfcdMatricContrResp and a "city, dd Month de yyyy"
                ' value are passed as macro values to supVerificaMacro together with the text. In
                ' grade mode the text is used unchanged.
                glfLinha = lfCdTipoTexto
                If cboEmiteGrade.ListIndex <> 1 Then
                    ' The month name is cut from a table of 9-character slots at (month − 1) × 9 +
                    ' 1 and trimmed. For March that is position 19, giving "Março".
                    glbParametro = "<@" & glfcdMatricContrResp & "@><@" & lfNmCidadeEmpresa & ", " &
                                   Format6(Day(Today), "00", 0, 0) & " " & Trim(Mid(
                                                                             "Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ",
                                                                             (Month(Today) - 1) * 9 + 1, 9)) & " de " & Year(Today) & "@>"

                    lfLinha = glbParametro
                    Call supVerificaMacro(lfLinha, glfLinha)
                End If
                ' Wrapped to width 80 at indent 4.
                Call supWordWrapString(glfLinha, 80, 4, True)

                lfLinha = ""
                Call supImprimeLinha(lfLinha, "")

                If cboEmiteGrade.ListIndex = 1 Then
                    glbParametro = lfNmCidadeEmpresa & ", " & Format6(Day(Today), "00", 0, 0) & " " & Trim(Mid(
                                                                                                          "Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro ",
                                                                                                          (Month(Today) - 1) * 9 +
                                                                                                          1, 9)) & " de " &
                                   Year(Today)
                    ' Grade mode right-aligns the city and date to end at column 84, e.g. a
                    ' 24-character text gets 60 leading spaces.
                    glfLinha = Space(84 - Len6(glbParametro)) & glbParametro
                    Call supImprimeLinha(glfLinha, "")

                End If
                ' Automatic numbering writes the next number to InstalacaoAtoLegal and advances
                ' the field, so the next contract's certificate gets the next number: 41 becomes
                ' 42. The UPDATE has no WHERE, so every row receives the value.
                If optNroAutomatico.Value = True Then
                    lfSQL = "UPDATE InstalacaoAtoLegal " &
                            vbNewLine & "                             SET nrCertidao =" & Val(mskNrCertidao.Text) + 1
                    If Not supCreateRecordset(lfSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpExecute, glbPlataforma) Then Exit Sub
                    mskNrCertidao.Text = Val(mskNrCertidao.Text) + 1
                End If

                ' A form feed ends the contract's output.
                lfLinha = VB6VariantMethods.Chr6(12)
                Call supImprimeLinha(lfLinha, "")

                ' Moves on to the next contract.
                snpFuncionario.MoveNext()


            End While

            ' Also reached when a cancellation leaves the contract loop.
            Call supFinalizaRelatorio(Nothing)
        End If
        ' The employee recordset is closed in both the empty and the printed cases.
        snpFuncionario.Close()
        ' The Work copy of Funcionario is deleted when one was built.
        If lfTempDBF <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(lfTempDBF)
        End If
        On Error GoTo 0

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVoltaCampo returns focus to the form.
        Call supVoltaCampo(MyBase.Form)
        Exit Sub

' Reached only from the failed report start.
continuaSelect:

        ' Errors from Close are ignored here, so a failing Close does not raise.
        On Error Resume Next
        snpFuncionario.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Call supVoltaCampo(MyBase.Form)

    End Sub

End Class
