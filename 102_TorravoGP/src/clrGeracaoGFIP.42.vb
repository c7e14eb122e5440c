' Controller logic for the GFIP generation screen. The constructor resets every work field to an
' empty or fixed-width string. The methods toggle the FGTS and previdência input frames, build
' (but do not run) the SQL that selects employees, payroll rows and tomador rows for a competency,
' react to the normal/retificadora SEFIP option buttons, and check an employee's absence intervals
' for FGTS codes O3 or P3. The SQL builder reads shared state directly: locDtCompetencia,
' LocNomeTabelaTomador, dadosSelecaoFuncionario, glfsqHabilitacaoCalcComplementar and several form
' controls. These must be set before it is called, because it concatenates them into the text as
' they stand.
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports SUControls

Imports GP


Partial Public Class clrGeracaoGfip
    Inherits SUControlador

#Region "Constructors"

    ''' <inheritdoc />
    Public Sub New(parForm As ISUForm)
        ' The base controller receives the form first, so the form controls referenced through Me
        ' are available to the rest of the class.
        MyBase.New(parForm)
        ' The selection object is read later for cdOrganograma, dtAte and the extra filter built
        ' by funSQLSelecao.
        dadosSelecaoFuncionario = New Seleciona()
        ' The string work fields start empty, so code that appends to them or inspects them begins
        ' from a known empty value.
        locRegistro = ""
        LocRegistro30 = ""
        LocRegistro20 = ""
        LocRegistro21 = ""
        LocRegistro10 = ""
        locRegistro12 = ""
        LocRegistro00 = ""
        LocRegistro20Ant = ""
        locnmDir = ""
        locnmTabela = ""
        LocEndereco = ""
        LocBairro = ""
        LocNmBairro = ""
        LocNmMunicipio = ""
        LocDsEndereco = ""
        LocSgUF = ""
        LocCep = ""
        locUF = ""
        LocCidade = ""
        LocDDD = ""
        LocFone = ""
        locNmEmpresa = ""
        locInscricao = ""
        locTpInscricaoQuebra = ""
        locInscricaoQuebra = ""
        locInscricaoFilial = ""
        ' These fields are fixed-width buffers of 7, 1, 1, 4 and 2 characters, unlike the
        ' variable-length strings around them.
        LocCdAtividade = New VB6FixedString(7)
        LocCdCentralizacao = New VB6FixedString(1)
        locNome = ""
        locMascara = ""
        LocStringNova = ""
        LocCdMovimentacao = ""
        LocDtMovimentacao = ""
        LocInRecolheGRFP = ""
        LoccdSimples = New VB6FixedString(1)
        loccdTerceiros = New VB6FixedString(4)
        locAliquotaSat = New VB6FixedString(2)
        LocNomeTabela = ""
        locString = ""
        LocdtAdmissaoAnt = ""
        LocNomeTabelaTomador = ""
        loctpInscricaoTomador = ""
        locInscricaoTomador = ""
        locSQL = ""
        ' The glf-prefixed fields are reset here together with the loc fields.
        glfnmBancoEmpresaAgrupadora = ""
        glfRegistro30CompetenciaAnterior = ""
    End Sub

#End Region

#Region "Properties"

#End Region

#Region "Methods"

    ''' <summary>
    ''' A single flag enables or disables the FGTS frame, the previdência frame and the specific
    ''' frame. Their inner combos, masked dates, labels and the annual 13th checkbox are also
    ''' switched one by one, so each control ends in the same state as its frame.
    ''' </summary>
    Private Sub subHabilitaDesabilitaFramesCampos(ByVal parHabilita As Boolean)
        '------------------------------------------------------------------------------------
        'Rotina que efetua o controle da Habilitação/Desabilitação dos Frames e Campos
        'necessários para a geração do arquivo da GFIP
        '------------------------------------------------------------------------------------

        Me.fraRecolhimentoFGTS.Enabled = parHabilita
        Me.CboInRecolhimentoFgts.Enabled = parHabilita
        Me.cboInParcelamento.Enabled = parHabilita
        Me.MskDtRecFGTS.Enabled = parHabilita
        Me.Label5_003.Enabled = parHabilita
        Me.fraRecolhimentoPrevidencia.Enabled = parHabilita
        Me.CboinRecolhimentoPrevSocial.Enabled = parHabilita
        Me.MskDtRecPrevSocial.Enabled = parHabilita
        Me.Label5_001.Enabled = parHabilita
        Me.Label5_002.Enabled = parHabilita
        Me.fraEspecifico.Enabled = parHabilita
        Me.chkVerifica13Anual.Enabled = parHabilita

    End Sub

    Public Sub fraGeracaoSEFIP_Click()

    End Sub

    ''' <summary>
    ''' Builds the SQL text only; the caller executes it. The ByRef flag is set True when the
    ''' history table holds rows for the exact competency month, and it is read again near the end.
    ''' When a recordset cannot be opened, the function assigns 0 and jumps to Saida without
    ''' building the rest.
    ''' </summary>
    Private Function funRetornaSQLRescisoesComplementaresComeSemV3(ByVal pardtCompetencia As String, ByVal parEhRetificadora As Boolean, ByRef parTemRegistrosVinculoHistoricodaCompetencia As Boolean, ByVal locTabelaWork As String) As String
        ' somente para a competência dinâmica

        Dim SQL As String = ""
        Dim VerificaUltImportacao As String = ""
        Dim snp As DAORecordset = Nothing
        ' This database name prefixes eSocial_Categoria_Trabalhador as name.dbo.table, so the
        ' category join reaches a different database from the employer tables.
        Dim glfsbDBeSocialGP As String = TraduzBancoDadosINI(0, "GPG")

        SQL = "SELECT DISTINCT "
        SQL = SQL & " Empresa.TpInscricao as TpInscricao, "
        SQL = SQL & " Empresa.NrInscricao as NrInscricao, "
        SQL = SQL & " Filial.NrInscricao as NrInscricaoFilial, "
        SQL = SQL & LocNomeTabelaTomador & ".TpInscricaoTomador, "
        SQL = SQL & LocNomeTabelaTomador & ".NrInscricaoTomador, "
        SQL = SQL & LocNomeTabelaTomador & ".CdEntidade, "
        SQL = SQL & "Pessoa.NrPis, "
        SQL = SQL & "Funcionario.DtAdmissao, "
        SQL = SQL & "VinculoEmpregaticio.CdCategoriaTrabalhador, "
        ' Because the category table is left-joined, employees with no matching eSocial category
        ' come back with 0 instead of NULL.
        SQL = SQL & "coalesce(eSocial_Categoria_Trabalhador.CD_CATEGORIA_TRABALHADOR,0) as cdCategoriaTrabalhador_eSocial, "
        SQL = SQL & "Funcionario.CdMatricula as cdMatricula, "
        SQL = SQL & "Pessoa.CdPessoa, "
        SQL = SQL & "Pessoa.nmPessoa as Nmfuncionario, "
        SQL = SQL & "Pessoa.DtNascimento, "
        SQL = SQL & "Pessoa.NrCarteiraProf, "
        SQL = SQL & "Pessoa.NrSerieCarteiraProf, "
        SQL = SQL & "FichaFinanceira.TpCalculo, "
        SQL = SQL & "Funcionario.DtRescisao, "
        SQL = SQL & "Funcionario.NrContaFgts, "
        SQL = SQL & "Pessoa.CdLogradouro, "
        SQL = SQL & "Pessoa.CdPais, "
        SQL = SQL & "Pessoa.CdUf, "
        SQL = SQL & "Pessoa.CdMunicipio, "
        SQL = SQL & "Pessoa.NrSegmento, "
        SQL = SQL & "Pessoa.NrEndereco, "
        SQL = SQL & "Pessoa.DsComplLogradouro, "
        SQL = SQL & "Funcionario.cdAgenteNocivo, "
        SQL = SQL & "Funcionario.cdCI,"
        SQL = SQL & "Funcionario.cdFilial, "
        SQL = SQL & "Funcionario.NrBancoContaFgts, "
        SQL = SQL & "Funcionario.NrAgenciaContaFgts, "
        SQL = SQL & "Funcionario.DtOpcaoFgts, "
        SQL = SQL & "cdCargo, "
        SQL = SQL & "cdFuncaoCargo,"
        SQL = SQL & "Funcionario.CdLocal, "
        SQL = SQL & "Funcionario.SqContrato as sqContrato, "
        SQL = SQL & "Lotacao.cdLotacao, "
        SQL = SQL & "VinculoEmpregaticio.tpFGTS, "
        SQL = SQL & "VinculoEmpregaticio.tpINSS, "
        SQL = SQL & "Funcionario.inSituacaoFuncional "
        SQL = SQL & " , FichaFinanceira.dtPagamento "
        ' dtPagamentoResc takes a payment date from a tpCalculo 1 FichaFinanceira row of the same
        ' matricula and contract dated on or after the competency. If no such row exists, it uses
        ' dtCalcRescisao, and if that is NULL it uses '01/01/1900'.
        SQL = SQL & " ,coalesce((Select top 1 FF.dtPagamento from FichaFinanceira FF"
        SQL = SQL & "   where FF.cdMatricula = Funcionario.cdMatricula "
        SQL = SQL & "   and FF.sqContrato = Funcionario.sqContrato "
        SQL = SQL & "   and FF.dtCompetencia >= #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "
        SQL = SQL & "   and FF.tpCalculo = 1),coalesce(funcionario.dtCalcRescisao, '01/01/1900')) as dtPagamentoResc "
        SQL = SQL & " FROM Empresa, "
        ' The derived table keeps only employees whose cdLocal and cdFilial are both greater than
        ' zero, so anyone missing either is never selected.
        SQL = SQL & " (SELECT * FROM Funcionario WHERE cdLocal > 0 and cdFilial > 0) as Funcionario, "

        SQL = SQL & " Pessoa, FichaFinanceira, "
        SQL = SQL & " Lotacao,"

        ' Both sides are formatted as YYYYMM text, so string comparison orders them like dates;
        ' for example "202403" < "202405" sends a past competency to the history table.
        If VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) < VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then

            ' This first probe looks for history rows of exactly the competency year and month.
            VerificaUltImportacao = "SELECT TOP 1 * FROM VinculoEmpregaticio_Historico  "
            VerificaUltImportacao = VerificaUltImportacao & " WHERE NRANO = " & VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "YYYY", 0, 0)
            VerificaUltImportacao = VerificaUltImportacao & " AND NRMES = " & VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "MM", 0, 0)
            VerificaUltImportacao = VerificaUltImportacao & " ORDER BY NRANO DESC, NRMES DESC"

            If Not supCreateRecordset(VerificaUltImportacao, 0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.Dynamic_Recordset,
                                glbPlataforma,
                                snp) Then

                ' On failure the return value is 0 and the FROM clause is left unfinished.
                funRetornaSQLRescisoesComplementaresComeSemV3 = 0
                GoTo Saida
            End If

            ' With no history for the month, the live table is used. VerificaUltImportacao still
            ' holds this probe's SQL text, so the later IsNumeric check fails and no nrAno/nrMes
            ' filter is added.
            If snp.EOF Then
                SQL = SQL & " VinculoEmpregaticio left join " & glfsbDBeSocialGP & ".dbo.eSocial_Categoria_Trabalhador on eSocial_Categoria_Trabalhador.PKid = VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial , "
            Else
                ' The history table is aliased as VinculoEmpregaticio, so the later joins and
                ' filters can name it the same way whichever table is chosen.
                SQL = SQL & " VinculoEmpregaticio_Historico as VinculoEmpregaticio left join " & glfsbDBeSocialGP & ".dbo.eSocial_Categoria_Trabalhador on eSocial_Categoria_Trabalhador.PKid = VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial, "

                ' Year and zero-padded month are joined into YYYYMM; for example nrAno 2024 and
                ' nrMes 3 give "202403", which is compared against the competency.
                VerificaUltImportacao = snp("nrAno").Value & VB6Methods.Format6(snp("nrMes").Value, "00", 0, 0)
                If VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) = VerificaUltImportacao Then
                    parTemRegistrosVinculoHistoricodaCompetencia = True
                Else
                    ' When the months differ, the latest imported month in the whole history table
                    ' is fetched.
                    VerificaUltImportacao = "SELECT TOP 1 * FROM VinculoEmpregaticio_Historico   "
                    VerificaUltImportacao = VerificaUltImportacao & " ORDER BY NRANO DESC, NRMES DESC"
                    If Not supCreateRecordset(VerificaUltImportacao, 0,
                                glbDataBaseEmpresa,
                                glbDatabaseEmpresaODBC,
                                TipoRecordset.Dynamic_Recordset,
                                glbPlataforma,
                                snp) Then

                        funRetornaSQLRescisoesComplementaresComeSemV3 = 0
                        GoTo Saida
                    End If

                    If snp.EOF Then
                        SQL = SQL & " VinculoEmpregaticio left join " & glfsbDBeSocialGP & ".dbo.eSocial_Categoria_Trabalhador on eSocial_Categoria_Trabalhador.PKid = VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial , "
                    Else
                        ' The latest YYYYMM stored here is split at the end into nrAno (first four
                        ' characters) and nrMes (last two) to filter the history rows.
                        VerificaUltImportacao = snp("nrAno").Value & VB6Methods.Format6(snp("nrMes").Value, "00", 0, 0)
                    End If
                End If
            End If

            ' The recordset is closed whichever EOF branch ran.
            snp.Close()
        Else
            ' For the current or a future competency, the live VinculoEmpregaticio table is always
            ' used.
            SQL = SQL & " VinculoEmpregaticio left join " & glfsbDBeSocialGP & ".dbo.eSocial_Categoria_Trabalhador on eSocial_Categoria_Trabalhador.PKid = VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial , "
        End If

        ' Filial and the tomador table close the FROM list. All of these tables are joined through
        ' the WHERE conditions that follow, not with JOIN syntax.
        SQL = SQL & " Filial "
        SQL = SQL & ", " & LocNomeTabelaTomador

        SQL = SQL & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa "
        SQL = SQL & " AND   Funcionario.CdMatricula = FichaFinanceira.cdMatricula "
        SQL = SQL & " AND   Funcionario.SqContrato = FichaFinanceira.sqContrato "
        SQL = SQL & " AND   Funcionario.CdLocal = Lotacao.cdLocal "
        SQL = SQL & " AND   Funcionario.CdVinculoEmpregaticio = VinculoEmpregaticio.CdVinculoEmpregaticio "
        SQL = SQL & " AND   Funcionario.CdFilial = Filial.CdFilial "


        ' Each tomador row is matched to its employee by matricula and contract sequence.
        SQL = SQL & " AND   Funcionario.CdMatricula = " & LocNomeTabelaTomador & ".cdMatricula "
        SQL = SQL & " AND   Funcionario.SqContrato = " & LocNomeTabelaTomador & ".sqContrato "

        ' Employees are limited to lotações of the organograma chosen in the selection.
        SQL = SQL & " AND   Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        ' The extra selection filter is applied only while the Seleciona button is visible.
        If sbbButtonBar.Buttons("Seleciona").Visible Then
            SQL = SQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        End If

        ' For the 13th competency, only tpCalculo 6 rows are taken. They cover either the whole
        ' year of the competency or the range from the competency to dtAte within that year, and
        ' are further limited to a fixed list of categories.
        If chkCompetencia13.Value = 1 Then
            SQL = SQL & " AND FichaFinanceira.tpCalculo = " & 6
            If chkVerifica13Anual.Value = 1 Then
                SQL = SQL & " AND YEAR(DtCompetencia) = " & VB6Methods.Format6(locDtCompetencia, "yyyy", 0, 0)
            Else
                SQL = SQL & " AND DtCompetencia BETWEEN #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
                SQL = SQL & " AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                SQL = SQL & " AND   YEAR(FichaFinanceira.DtCompetencia) = " & Year(locDtCompetencia)
            End If
            SQL = SQL & " AND VinculoEmpregaticio.cdCategoriaTrabalhador IN (1,4,5,7,11,12,19,20,21,26) "
        Else
            ' Otherwise only rows of the exact competency date with tpCalculo 9, 1 or 2 are taken,
            ' plus 10 when the retificadora option is selected.
            SQL = SQL & " AND   FichaFinanceira.DtCompetencia = #" & VB6Methods.Format6(locDtCompetencia, "mm/dd/yyyy", 0, 0) & "# "
            SQL = SQL & " AND FichaFinanceira.tpCalculo IN "
            SQL = SQL & "("
            SQL = SQL & 9 & ","
            SQL = SQL & 1 & ", "
            SQL = SQL & 2
            If optTipoSEFIP0.Value Then
                SQL = SQL & ") "
            ElseIf optTipoSEFIP1.Value Then
                SQL = SQL & ", " & 10
                SQL = SQL & ") "
                'BUG 7669
                SQL = SQL & " AND CASE WHEN FichaFinanceira.tpCalculo = " & 10
                SQL = SQL & " THEN FichaFinanceira.inGerado "
                SQL = SQL & " ELSE ''"
                SQL = SQL & " END <> 'C'"
            End If


            ' For tpCalculo 2 rows, the CASE yields the history flag whose year/month matches both
            ' the competency and the payment month. Other rows yield -1 with the normal option, or
            ' 0 with retificadora, and the result must equal -1. So with retificadora, only
            ' tpCalculo 2 rows flagged -1 pass. A missing history row yields NULL, which never
            ' equals -1, so the row is dropped.
            If parEhRetificadora Then
                '9.1.4.e - Visão da rescisão gerada nas somas sem (Folha mensal e se estiver pago no desligamento e no mês de competência)
                SQL = SQL & "    AND CASE"
                SQL = SQL & "          WHEN Fichafinanceira.Tpcalculo = " & 2
                SQL = SQL & "            THEN (SELECT TOP 1"
                SQL = SQL & "                    Rescisaocomplementar.Fl_pagto_movimentacao_v3"
                SQL = SQL & "                  FROM"
                SQL = SQL & "                    Historico_rescisao_comp AS Rescisaocomplementar"
                SQL = SQL & "                  WHERE  Rescisaocomplementar.Cd_matricula = Fichafinanceira.Cdmatricula"
                SQL = SQL & "                     AND Rescisaocomplementar.Sq_contrato = Fichafinanceira.Sqcontrato"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_ano_competencia = YEAR(Fichafinanceira.Dtcompetencia)"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_mes_competencia = MONTH(Fichafinanceira.Dtcompetencia)"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_ano_competencia = YEAR(Fichafinanceira.DTPAGAMENTO)"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_mes_competencia = MONTH(Fichafinanceira.DTPAGAMENTO)"
                SQL = SQL & "                 )"
                SQL = SQL & "          ELSE "
                If optTipoSEFIP0.Value Then
                    SQL = SQL & "               -1"
                ElseIf optTipoSEFIP1.Value Then
                    SQL = SQL & "               0"
                End If
                SQL = SQL & "        END = "
                If optTipoSEFIP0.Value Then
                    SQL = SQL & "               -1"
                ElseIf optTipoSEFIP1.Value Then
                    SQL = SQL & "               -1"
                End If

            Else

                '9.1.7.e - Visão da rescisão gerada nas somas sem (Folha mensal e não pago no desligamento)
                SQL = SQL & "    AND CASE"
                SQL = SQL & "          WHEN Fichafinanceira.Tpcalculo = " & 2
                SQL = SQL & "            THEN (SELECT TOP 1"
                SQL = SQL & "                    Rescisaocomplementar.Fl_pagto_movimentacao_v3"
                SQL = SQL & "                  FROM"
                SQL = SQL & "                    Historico_rescisao_comp AS Rescisaocomplementar"
                SQL = SQL & "                  WHERE  Rescisaocomplementar.Cd_matricula = Fichafinanceira.Cdmatricula"
                SQL = SQL & "                     AND Rescisaocomplementar.Sq_contrato = Fichafinanceira.Sqcontrato"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_ano_competencia = YEAR(Fichafinanceira.Dtcompetencia)"
                SQL = SQL & "                     AND Rescisaocomplementar.Nr_mes_competencia = MONTH(Fichafinanceira.Dtcompetencia)"
                SQL = SQL & "                 )"
                SQL = SQL & "          ELSE "
                If optTipoSEFIP0.Value Then
                    SQL = SQL & "               -1"
                ElseIf optTipoSEFIP1.Value Then
                    SQL = SQL & "               0"
                End If
                SQL = SQL & "        END = "
                If optTipoSEFIP0.Value Then
                    SQL = SQL & "               -1"
                ElseIf optTipoSEFIP1.Value Then
                    SQL = SQL & "               0"
                End If
            End If

            ' With retificadora, tpCalculo 10 rows must carry the complementary-calculation
            ' habilitação sequence, and all other rows must carry sequence 1.
            If optTipoSEFIP1.Value Then
                SQL = SQL & " AND FichaFinanceira.sqHabilitacao = "
                SQL = SQL & " CASE WHEN FichaFinanceira.tpCalculo = " & 10
                SQL = SQL & "      THEN " & glfsqHabilitacaoCalcComplementar
                SQL = SQL & " ELSE 1 END "
            End If
        End If

        ' InLng tests whether the numeric recolhimento code is one of the four listed. ListIndex +
        ' 1 = 2 means the second FGTS option is selected.
        If InLng(Val(MskCdRecolhimento.Text), "307,317,327,337") AndAlso CboInRecolhimentoFgts.ListIndex + 1 = 2 Then
            'domestico e não tem aviso prévio indenizado... GRFP não tem, por isso xunga o negócio!
            SQL = SQL & " AND  VinculoEmpregaticio.CdCategoriaTrabalhador <> 12 "
        End If


        ' Only employees with a positive category are kept whose INSS type is C, 1, T or 2, or
        ' whose FGTS type is anything but N.
        SQL = SQL & " AND   VinculoEmpregaticio.CdCategoriaTrabalhador > 0"
        SQL = SQL & " AND (VinculoEmpregaticio.tpINSS = 'C'"
        SQL = SQL & "  OR  VinculoEmpregaticio.tpINSS = '1'"
        SQL = SQL & "  OR  VinculoEmpregaticio.tpINSS = 'T'"
        SQL = SQL & "  OR  VinculoEmpregaticio.tpINSS = '2'"
        SQL = SQL & "  OR  VinculoEmpregaticio.TpFgts <> 'N')"

        ' For past competencies, the history rows are limited to the exact month when the flag is
        ' True (including a True passed in by the caller). Otherwise they are limited to the
        ' latest imported month, but only if VerificaUltImportacao holds numeric YYYYMM text.
        If VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "YYYYMM", 0, 0) < VB6Methods.Format6(modComum.glbDtRef, "YYYYMM", 0, 0) Then
            If parTemRegistrosVinculoHistoricodaCompetencia Then
                SQL = SQL & " AND VinculoEmpregaticio.nrAno =  " & VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "YYYY", 0, 0)
                SQL = SQL & " AND VinculoEmpregaticio.nrMes =  " & VB6Methods.Format6(Me.mskdtCompetencia.FormattedText, "MM", 0, 0)
            Else
                If VB6Methods.IsNumeric6(VerificaUltImportacao) Then
                    SQL = SQL & " AND VinculoEmpregaticio.nrAno =  " & Left(VerificaUltImportacao, 4)
                    SQL = SQL & " AND VinculoEmpregaticio.nrMes =  " & Right(VerificaUltImportacao, 2)
                End If
            End If
        End If


        ' The finished text is returned; nothing has been executed against the database.
        funRetornaSQLRescisoesComplementaresComeSemV3 = SQL

' Both early exits land here with the return value already set to 0.
Saida:
    End Function

    ''' <summary>
    ''' Choosing the normal SEFIP clears any retificadora number and locks its field.
    ''' </summary>
    Public Sub optTipoSEFIP0_Click()
        '---------------------------------------------------------------
        'Se Estiver selecionado SEFIP Retificadora, deve-se limpar o
        'Número da Retificadora e Desabilitar este campo
        '---------------------------------------------------------------
        mskNrRetificadora.Clear()
        mskNrRetificadora.Enabled = False
    End Sub

    Public Sub optTipoSEFIP1_Click()
        '---------------------------------------------------------------
        'Se Estiver selecionado SEFIP Retificadora, deve-se Habilitar
        'o campo para Digitação do Número da Retificadora.
        '---------------------------------------------------------------
        mskNrRetificadora.Enabled = True
        'BUG 4747
        If Not glfInEmConsulta Then
            ' Outside consultation mode, the field is pre-filled with the number from
            ' funProximoNrRetificadora and focus is moved into it.
            mskNrRetificadora.Text = funProximoNrRetificadora()
            supVoltaCampo(mskNrRetificadora)
        End If
    End Sub

    Public Sub optTipoSEFIP0_Leave()
        '---------------------------------------------------------------
        'Ao sair de optTipoSEFIP0, deve-se verificar se o Próximo Campo
        'é o mskNrRetificadora, pois, caso este seja o Próximo, não deverá
        'ser efetuada qualquer verificação de consistência.
        '---------------------------------------------------------------
        Try
            ' If the field-level validation fails, the handler stops without touching the
            ' competency.
            If Not supValidaCampo(optTipoSEFIP0) Then Exit Sub
            ' Moving into the retificadora number or the other option button skips the competency
            ' check, so switching between the two options is not interrupted.
            If Me.Form.ActiveControl6 Is mskNrRetificadora Then Exit Sub

            If Me.Form.ActiveControl6 Is optTipoSEFIP1 Then Exit Sub

            '-------------------------------------------------------------------------------
            'Se Não efetuar a Verificação a mesma já enviou o Foco para um outro Controle
            'necessitando assim Retorná-lo para um Determinado Campo.
            '-------------------------------------------------------------------------------
            If Not funEfetuaManutencaoCompetencia() Then
                ' When maintenance of the competency fails, focus is returned to this option.
                supVoltaCampo(optTipoSEFIP0)
            Else
                ' On success, focus goes to the first enabled control in the chain FGTS combo,
                ' parcelamento, FGTS date. The previdência combo is the final fallback and is not
                ' checked for being enabled.
                If CboInRecolhimentoFgts.Enabled Then
                    supVoltaCampo(CboInRecolhimentoFgts)
                Else
                    If cboInParcelamento.Enabled Then
                        supVoltaCampo(cboInParcelamento)
                    Else
                        If MskDtRecFGTS.Enabled Then
                            supVoltaCampo(MskDtRecFGTS)
                        Else
                            supVoltaCampo(CboinRecolhimentoPrevSocial)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is passed to supTrataErro together with the current Err object.
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    'olhar a p3 filtrada por afastamento, pois, essa é uma das regras GFIP.

    Function VerificarAfastamentoFuncionarioO3P3(ByVal pCdMatricula As String, ByVal pSqContrato As Integer, ByVal pDtCompetencia As DateTime, Optional ByVal pRetornoAfastamento As Boolean = False, Optional ByVal pcdMovimentação As String = "") As Boolean

        ' The competency is widened to its first and last day. For example, any day in March gives
        ' the 1st and the 31st, and both bounds are written as MM/dd/yyyy inside the query.
        Dim DtPrimeiroDiaCompetencia As DateTime = pDtCompetencia.PrimeiroDiaDoMes
        Dim DtUltimoDiaCompetencia As DateTime = pDtCompetencia.UltimoDiaDoMes
        Dim ColunaData As String = ""
        Dim ColunaRetorno As String = String.Empty

        'BUG 32120
        If pRetornoAfastamento Then
            ' For a return check, the interval end must fall in the month; otherwise the interval
            ' start must.
            ColunaData = "DtFimIntervalo"
        Else
            ColunaData = "DtInicioIntervalo"
        End If

        '#BugInfinity - 28045 - [Geração GFIP] Afastamento por acidente previdenciário (movimentação = "Z") navegue S.
        If pRetornoAfastamento = False And Not Mid$(pcdMovimentação, 1, 1) = "Z" Then
            ' For a non-return check whose movement code does not start with "Z", intervals ending
            ' in the month are also accepted. An absence that started in an earlier month and ends
            ' in this one therefore also counts.
            ColunaRetorno = " or (histAfast.DtFimIntervalo >= '" & DtPrimeiroDiaCompetencia.ToString("MM/dd/yyyy") & "'"
            ColunaRetorno &= " and histAfast.DtFimIntervalo <= '" & DtUltimoDiaCompetencia.ToString("MM/dd/yyyy") & "')"
        End If

        'BUG 32120
        If Not funCreateRecordsetEx(String.Format("SELECT
histAfast.CdAfastamento,
histAfast.DtInicioAfastamento,
histAfast.DtFimIntervalo as dtFimAfastamento,
MotivoAfastIntervalo.sqIntervalo,
MotivoAfastIntervalo.cdFGTS,
MotivoAfastIntervalo.cdFGTSRetorno,
MotivoAfastIntervalo.cdFGTS
FROM HISTORICOAFASTAMENTOINTERVALO histAfast
LEFT JOIN motivoafastamento MotivoAfast
  ON MotivoAfast.cdAfastamento = histAfast.CdAfastamento  
LEFT JOIN MOTIVOAFASTAMENTOINTERVALO MotivoAfastIntervalo
  ON MotivoAfastIntervalo.cdAfastamento = MotivoAfast.cdAfastamento
  and MotivoAfastIntervalo.sqIntervalo = histAfast.sqIntervalo
INNER JOIN HISTORICOAFASTAMENTO 
    ON HISTORICOAFASTAMENTO.CdMatricula = histAfast.cdMatricula
	AND HISTORICOAFASTAMENTO.SqContrato = histAfast.SqContrato
	AND HISTORICOAFASTAMENTO.DtInicioAfastamento = histAfast.DtInicioAfastamento
	AND HISTORICOAFASTAMENTO.CdMotivoAfastamento = histAfast.cdAfastamento
WHERE
histAfast.cdMatricula = {0}
AND histAfast.sqContrato = {1}
AND ((histAfast.{2} >= '{3}'
AND histAfast.{4} <= '{5}')
{6})", pCdMatricula, pSqContrato, ColunaData, DtPrimeiroDiaCompetencia.ToString("MM/dd/yyyy"), ColunaData, DtUltimoDiaCompetencia.ToString("MM/dd/yyyy"), ColunaRetorno), 0,
             glbDataBaseEmpresa,
             glbDatabaseEmpresaODBC,
             TipoRecordset.Dynamic_Recordset,
             glbPlataforma,
             snpAfastamentosO3P3) Then

            ' A query that cannot be opened returns False, the same result as finding no O3/P3
            ' interval.
            VerificarAfastamentoFuncionarioO3P3 = False
            Exit Function
        End If

        ' The recordset is not declared in this method. The scan returns True at the first
        ' interval whose cdFGTS is O3 or P3, leaving the remaining rows unread.
        Do While Not snpAfastamentosO3P3.EOF
            If snpAfastamentosO3P3("cdFGTS").Value = "O3" Or
                snpAfastamentosO3P3("cdFGTS").Value = "P3" Then
                VerificarAfastamentoFuncionarioO3P3 = True
                Exit Function
            End If
            snpAfastamentosO3P3.MoveNext()
        Loop

        ' The recordset is closed only after a full scan that found no O3 or P3, and then False is
        ' returned.
        snpAfastamentosO3P3.Close()

        VerificarAfastamentoFuncionarioO3P3 = False

    End Function

#End Region

End Class
