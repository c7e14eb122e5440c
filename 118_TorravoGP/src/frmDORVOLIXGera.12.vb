' Builds the cargo update export for a competência range. It first requires at least one
' configured act and checks that every selected employee's cargo has a legal act; if any lack one,
' it lists them in CargosCritica.txt and cancels. It then walks one ordered recordset of cargo,
' act and employee rows, writing a fixed-width record for the first row of each cargo to
' AtualizacaoCargo.txt and storing per-employee salary grade rows in a temporary table. A second
' pass reads that table back sorted and writes each distinct row to the group/reference/level file
' and to VencimentoCargo.txt. Form-level state drives the run throughout, including
' dadosSelecaoFuncionario, the competência masks, locCancela and the temp table names.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports GP.Dominio
Imports GP.DAO
Imports GP.Lib

Partial Public Class frmDORVOLIXGera
	Inherits frmBase

    ''' <summary>
    ''' Returns a Short flag: with Option Strict Off, assigning False stores 0 and True stores -1.
    ''' The result becomes True only after both export passes finish and the Not locCancela test
    ''' passes; every early exit leaves it at 0.
    ''' </summary>
    Private Function GeraCargoAtual() As Short
        Dim snp As DAORecordset

        ' Cargo code of the previously processed row. It starts at 0, so the first row always
        ' counts as a new cargo unless its code is 0. The ProcessaCargo test compares against it.
        Dim locCargoAnt As Short
        Dim locAlfa As Object
        Dim locNroDocumento As String
        Dim locInTipoAto As Short
        Dim locTpQuadro As Short
        Dim locDtVigencia As String
        Dim locInAtualizacaoCargo As Short
        ' Reused with two meanings: a numeric salary value during the first pass, then the
        ' concatenated key of the last written work-table row during the second pass.
        Dim locCorrente As Object
        Dim locTxtNomeArqGrupoNivel As String
        Dim locNroArquivoGrupoNivel As Short
        Dim locTxtNomeArqVencimentoCargo As String
        Dim locNroArquivoVencimentoCargo As Short
        ' Cleared when any employee filter rejects the current row; salary grade rows are only
        ' stored while it is still set.
        Dim locFuncionarioValido As Short


        ' Supplies the SQL join fragment for the quadro de vagas at dadosSelecaoFuncionario.dtAte.
        ' The same fragment is spliced into each FROM clause below.
        Dim clsquadroCargo As New clsQuadroVagas

        pnlAviso.Caption = "Aguarde... Gerando Cargo."

        ' Sets the failure value first, so any Exit Function before the final assignment reports
        ' failure.
        GeraCargoAtual = False

        locTxtNomeArq = "AtualizacaoCargo.txt"

        ' AbreArquivo signals failure with -1, which the check below tests before anything else is
        ' created.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        ' Pointer 11 is the hourglass. It is restored to 0 on the cancellation path and after the
        ' second pass.
        Screen6.MousePointer = 11

        If locNroArquivo = -1 Then
            Exit Function
        End If

        ' The temp table name is "TMP" plus the timer reading as six digits. The salary grade rows
        ' collected in the first pass go into this table, and it is dropped at the end.
        LocNomeTabela = "TMP" & Format6(Timer6(), "000000")

        If CriaTabelaTemp(1, LocNomeTabela) Then

            LocTotalReg = 0

            pnlAviso.Caption = "Aguarde... Selecionando."

            ' An organograma code of 0 means none was chosen. The principal one is then written
            ' back into the shared selection, so the SQL and mask lookups below all use the same
            ' code.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
            End If

            LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))

            ' Uses the larger of the totalização and salto de página levels. For example, levels 2
            ' and 3 give a header level of 3. A result of 0 leaves LocTamanhoMascara at 0.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                ' LocTamanhoMascara becomes the length of the lotação code built for the
                ' organograma at the header level.
                LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
            End If

            pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

            locTabelaWork = "Funcionario"

            ' A separate work table replaces Funcionario when the selection ends in a different
            ' month from glbDtRef, or when cedência or função is selected. It is created here and
            ' deleted on both the cancellation and the normal exit paths.
            If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                'Criar Work Tables
                locTabelaWork = "Work" & Format6(Timer6(), "000000")

                ' Fills the work table for the current selection. Later queries keep referring to
                ' Funcionario, and the substitution call adapts their text afterwards.
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario)
            End If
            'Verificar se tem parametrizacao na tela "Atualizacao de cargo - Ato de Pessoal"
            glbSQL = "SELECT top 1 * FROM DORVOLIXAtualizacaoAtoPessoal"
            ' Generation needs at least one row in DORVOLIXAtualizacaoAtoPessoal, because the
            ' selections below filter acts by its cdAtualizacaoCargo values.
            If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma, snp) Then Exit Function
            ' With no rows the function stops here, before either query is built.
            If snp.EOF Then
                supSMsgBox("Não há parametrização na funcionalidade Atualização do Cargo - Ato de Pessoal.", vbInformation)
                snp.Close()
                Exit Function
            Else
                snp.Close()
            End If

            'SELECAO INICIAL
            glbSQL = "SELECT DISTINCT cargo.cdCargo, cargo.dsCargo"
            glbSQL = glbSQL & " FROM Funcionario, Cargo "
            ' Validation query: it lists the cargos of the selected, non-dismissed employees in
            ' the chosen organograma. Any row it returns cancels the whole generation.
            glbSQL = glbSQL & clsquadroCargo.RetornaSqlinnerJoinQuadroVagas(dadosSelecaoFuncionario.dtAte, "cargo.cdcargo")
            glbSQL = glbSQL & "  , lotacao "
            glbSQL = glbSQL & " WHERE "
            ' A cargo passes only if movimentoAtoLegalTabela holds a row for it with cdTabela 1
            ' and cdTipoMovimentoAto 7. These are the same two codes the main query later joins
            ' on, so every cargo reaching the main loop has such an act.
            glbSQL = glbSQL & " funcionario.cdcargo NOT IN (SELECT DISTINCT cdchave FROM movimentoAtoLegalTabela WHERE cdTabela = 1 AND cdTipoMovimentoAto = 7)"
            glbSQL = glbSQL & " AND funcionario.cdcargo = cargo.cdcargo "
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            ' Employees dismissed before locDtCompetencia are excluded. A null dtRescisao counts
            ' as still active.
            glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null or Funcionario.dtRescisao >= #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            ' Appends the selection filters chosen on the form. Passing locTabelaWork lets the
            ' generated conditions point at the work table when one exists.
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Drops cargos whose tpCargo maps to cdTpCargoTC 9 in DORVOLIXTipoCargoTC. The main
            ' query repeats the same exclusion, so the check and the export cover the same cargo
            ' set.
            glbSQL = glbSQL & " AND Cargo.cdCargo  NOT IN (SELECT cdCargo FROM Cargo WHERE TpCargo IN ("
            glbSQL = glbSQL & " SELECT cdtpCargo FROM DORVOLIXTipoCargoTC"
            glbSQL = glbSQL & " WHERE cdTpCargoTC = 9 ) )"
            glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM movimentoatolegal"
            glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
            glbSQL = glbSQL & " AND DtInicioValidade < #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdAtoPessoal IN (  Select cdatopessoal from DORVOLIXAtualizacaoAtoPessoal Where cdatualizacaocargo = 3 ) "
            glbSQL = glbSQL & " AND FUNCIONARIO.CDMATRICULA = movimentoatolegal.CDMATRICULA AND FUNCIONARIO.SQCONTRATO = movimentoatolegal.SQCONTRATO AND FUNCIONARIO.cdCargo = movimentoatolegal.cdCargo)"

            ' Excludes employees with a movimentoatolegal for the same matrícula, contract and
            ' cargo whose ato is configured with update code 1 or 2 and which starts after the
            ' first day of the 'até' competência.
            glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM movimentoatolegal"
            glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
            glbSQL = glbSQL & " AND DtInicioValidade > #" & Format6("01/" & mskdtCompetenciaAte.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdAtoPessoal IN (  Select cdatopessoal from DORVOLIXAtualizacaoAtoPessoal Where  (cdatualizacaocargo = 1 or cdatualizacaocargo = 2) ) "
            glbSQL = glbSQL & " AND FUNCIONARIO.CDMATRICULA = movimentoatolegal.CDMATRICULA AND FUNCIONARIO.SQCONTRATO = movimentoatolegal.SQCONTRATO AND FUNCIONARIO.cdCargo = movimentoatolegal.cdCargo)"
            glbSQL = glbSQL & " ORDER BY cargo.cdCargo, cargo.dsCargo"

            ' When a work table was created, the finished statement is passed through
            ' subTabWorkFuncionarioSubstituicao with its name, and the returned text is what runs.
            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma, snp) Then Exit Function
            ' Any row here means at least one cargo lacks the required act, so the rest of the
            ' method is skipped.
            If Not snp.EOF Then

                Dim locErro As String

                locErro = "CargosCritica.txt"
                locTxtNomeArq = locErro
                ' AbreArquivo's numeric result is kept in the string locErro. That is why failure
                ' is tested against "-1" and the handle is converted back with CInt for each
                ' write.
                locErro = AbreArquivo(locTxtNomeArq)

                If locErro <> "-1" Then
                    ' The header buffer is 16 spaces wide. "Código" fills its 6-character field at
                    ' offset 1 and "Descrição" its 9-character field at offset 8; the data rows
                    ' reuse these offsets with a 30-character description field.
                    locRegistro = Space(16)
                    supMontaLinha(locRegistro, "Código", 6, "E", 1)
                    supMontaLinha(locRegistro, "Descrição", 9, "E", 8)

                    FilePrintLine6(CInt(locErro), (locRegistro))

                    ' Writes one line per offending cargo, with the code and description from the
                    ' validation query.
                    Do Until snp.EOF
                        locRegistro = Space(38)
                        supMontaLinha(locRegistro, snp("CdCargo").Value, 6, "D", 1)
                        supMontaLinha(locRegistro, snp("DsCargo").Value, 30, "E", 8)


                        FilePrintLine6(CInt(locErro), (locRegistro))

                        snp.MoveNext()
                    Loop

                    FileClose6(CInt(locErro))

                    ' After warning, the listing is shown. The work table and temp table are then
                    ' removed before leaving, because no data has been generated yet.
                    supSMsgBox("A geração será cancelada, pois existem Cargos de Funcionários que não possuem Ato Legal.", MsgBoxStyle.Exclamation)
                    supVisualizacaoRelatorio(True, locTxtNomeArq)
                    locNmArquivo = ""
                    snp.Close()

                    If locTabelaWork <> "Funcionario" Then
                        subTabWorkFuncionarioDelecao(locTabelaWork)
                    End If

                    ExcluiTabelaTemp(LocNomeTabela)

                    Screen6.MousePointer = 0

                    ' Records the cancellation in the shared locCancela flag, which the processing
                    ' loops also test.
                    locCancela = -1

                    Exit Function
                End If
                Exit Function
            End If
            snp.Close()

            pnlAviso.Caption = "Aguarde... Selecionando."

            'SELECAO INICIAL
            glbSQL = "SELECT DISTINCT cargo.cdCargo, cargo.dsCargo, Cargo.tpCargo, Cargo.dtLeiCargo, Cargo.dtDesativacao, "
            ' Main query: one row per cargo act (cdTabela 1, type 7) and employee combination. The
            ' employee, grade and situation columns feed the per-row filters and the salary grade
            ' rows.
            glbSQL = glbSQL & " Funcionario.cdEstruturaSalarial, Funcionario.cdGrupoFaixaSalarial,"
            glbSQL = glbSQL & " funcionario.nrSequenciaFaixa, cdmatricula, sqContrato,"
            glbSQL = glbSQL & " funcionario.inSituacaoFuncional,dtAdmissao,dtRescisao,cdPessoa, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.cdTipoMovimentoAto, MovimentoAtoLegalTabela.CdTipoDocumentoLegal, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.NrDocumentoLegal, MovimentoAtoLegalTabela.DtAnoDocumentoLegal, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.DtInicioValidade, MovimentoAtoLegalTabela.sqMovimento, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.cdAtoPessoal, MovimentoAtoLegalTabela.DtFinalValidade"
            glbSQL = glbSQL & " FROM Funcionario, Cargo  "
            glbSQL = glbSQL & clsquadroCargo.RetornaSqlinnerJoinQuadroVagas(dadosSelecaoFuncionario.dtAte, "cargo.cdcargo")
            glbSQL = glbSQL & ", lotacao, MovimentoAtoLegalTabela"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " funcionario.cdcargo = cargo.cdcargo "
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null or Funcionario.dtRescisao >= #" & Format6(locDtCompetencia, "mm/dd/yyyy") & "#)"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            'TIPO DE CEDENCIA
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Joins each cargo to its legal act rows, so a cargo with several such acts appears
            ' once per act and per employee.
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.CdTabela = 1 AND MovimentoAtoLegalTabela.cdChave = Cargo.cdCargo"
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.cdTipoMovimentoAto = 7 "
            glbSQL = glbSQL & " AND Cargo.cdCargo  NOT IN (SELECT cdCargo FROM Cargo WHERE TpCargo IN ("
            glbSQL = glbSQL & " SELECT cdtpCargo FROM DORVOLIXTipoCargoTC"
            glbSQL = glbSQL & " WHERE cdTpCargoTC = 9 ) )"
            glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM movimentoatolegal"
            glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
            glbSQL = glbSQL & " AND DtInicioValidade < #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdAtoPessoal IN (  Select cdatopessoal from DORVOLIXAtualizacaoAtoPessoal Where  cdatualizacaocargo = 3 )  "
            glbSQL = glbSQL & " AND FUNCIONARIO.CDMATRICULA = movimentoatolegal.CDMATRICULA AND FUNCIONARIO.SQCONTRATO = movimentoatolegal.SQCONTRATO AND FUNCIONARIO.cdCargo = movimentoatolegal.cdCargo)"

            ' Repeats the validation query's exclusion of employees holding an update code 1 or 2
            ' act that starts after the 'até' month.
            glbSQL = glbSQL & " AND NOT EXISTS ( SELECT TOP 1 * FROM movimentoatolegal"
            glbSQL = glbSQL & " WHERE cdAtoPessoal NOT IN (SELECT CdAtoPessoal  FROM DORVOLIXAtualizacaoAtoPessoal WHERE cdAtualizacaoCargo = 3)"
            glbSQL = glbSQL & " AND DtInicioValidade > #" & Format6("01/" & mskdtCompetenciaAte.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cdAtoPessoal IN (  Select cdatopessoal from DORVOLIXAtualizacaoAtoPessoal Where  (cdatualizacaocargo = 1 or cdatualizacaocargo = 2) ) "
            glbSQL = glbSQL & " AND FUNCIONARIO.CDMATRICULA = movimentoatolegal.CDMATRICULA AND FUNCIONARIO.SQCONTRATO = movimentoatolegal.SQCONTRATO AND FUNCIONARIO.cdCargo = movimentoatolegal.cdCargo)"
            ' Keeps only acts starting on or before the last day of the 'até' month. Prefixing 01/
            ' gives that month's first day; adding a month and subtracting a day gives its last.
            ' For a March competência: 01/03, then 01/04, then 31/03, written as 03/31 in
            ' month-first order.
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.DtInicioValidade <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtCompetenciaAte.FormattedText)), "MM/DD/YYYY") & "#"

            ' Restricts the export to cargos that changed in the range: the union below combines
            ' status history and salary range changes.
            glbSQL = glbSQL & " AND cargo.CdCargo IN("
            'Cargo que mudou de status
            glbSQL = glbSQL & " SELECT DISTINCT CdCargo FROM HistoricoCargo WHERE"
            ' The BETWEEN upper bound is the first day of the 'até' month, not its last day.
            glbSQL = glbSQL & " DtHistorico BETWEEN #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND #" & Format6("01/" & mskdtCompetenciaAte.FormattedText, "MM/DD/YYYY") & "# AND NOT EXISTS("
            glbSQL = glbSQL & " SELECT 1 FROM HistoricoCargo IHIST WHERE IHIST.CdCargo = HistoricoCargo.CdCargo"
            ' Requires every HistoricoCargo row of the cargo to be dated no earlier than the day
            ' before the competência start. Together with the BETWEEN test, this keeps cargos
            ' whose history begins within the range.
            glbSQL = glbSQL & " AND IHIST.DtHistorico < DATEADD(day,-1,#" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#))"
            glbSQL = glbSQL & " UNION "
            'Cargo que mudou a faixa salarial (DorvolixCargosAlterados)
            glbSQL = glbSQL & " SELECT DISTINCT cdcargo from DORVOLIXCargosAlterados WHERE "
            glbSQL = glbSQL & " DtReferencia >= #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            ' Here the competência text is first reformatted day-first before the month-end
            ' arithmetic. The DORVOLIXCargosAlterados window therefore runs from the first day of
            ' the start month to the last day of the 'até' month.
            glbSQL = glbSQL & " AND DtReferencia <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, Format6("01/" & mskdtCompetenciaAte.FormattedText, "DD/MM/YYYY"))), "MM/DD/YYYY") & "# )"

            'QUANDO EXISTIR CARGOS QUE NAO ESTAO MAIS ASSOCIADOS A ALGUM FUNCIONARIO
            glbSQL = glbSQL & " UNION "
            ' Second branch: cargos with no active employee still get a row. The -1 and NULL
            ' constants fill the employee columns so the union lines up. The loop recognises these
            ' rows by cdPessoa -1 and a null cdMatricula.
            glbSQL = glbSQL & " SELECT DISTINCT cargo.cdCargo, cargo.dsCargo, Cargo.tpCargo, Cargo.dtLeiCargo, Cargo.dtDesativacao,"
            glbSQL = glbSQL & " -1 as cdEstruturaSalarial, -1 as cdGrupoFaixaSalarial,"
            glbSQL = glbSQL & " -1 as nrSequenciaFaixa, NULL as cdmatricula, -1 as sqContrato,"
            glbSQL = glbSQL & " -1 as inSituacaoFuncional, NULL as dtAdmissao, NULL as dtRescisao, -1 as cdPessoa, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.cdTipoMovimentoAto, MovimentoAtoLegalTabela.CdTipoDocumentoLegal, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.NrDocumentoLegal, MovimentoAtoLegalTabela.DtAnoDocumentoLegal, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.DtInicioValidade, MovimentoAtoLegalTabela.sqMovimento, "
            glbSQL = glbSQL & " MovimentoAtoLegalTabela.cdAtoPessoal, MovimentoAtoLegalTabela.DtFinalValidade"
            glbSQL = glbSQL & " FROM Cargo "
            glbSQL = glbSQL & clsquadroCargo.RetornaSqlinnerJoinQuadroVagas(dadosSelecaoFuncionario.dtAte, "cargo.cdcargo")
            glbSQL = glbSQL & " ,  lotacao,  MovimentoAtoLegalTabela"
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & " Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
            glbSQL = glbSQL & " AND Cargo.cdCargo  NOT IN (SELECT cdCargo FROM Cargo WHERE TpCargo IN ("
            glbSQL = glbSQL & " SELECT cdtpCargo FROM DORVOLIXTipoCargoTC"
            glbSQL = glbSQL & " WHERE cdTpCargoTC = 9 ) )"
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.CdTabela = 1 AND MovimentoAtoLegalTabela.cdChave = Cargo.cdCargo"
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.cdTipoMovimentoAto = 7 "
            ' A cargo counts as unoccupied when no employee on it is undismissed or was dismissed
            ' on or after the first day of the competência.
            glbSQL = glbSQL & " AND cargo.cdcargo not in (select distinct cdcargo from Funcionario WHERE funcionario.dtrescisao IS NULL OR funcionario.dtrescisao >= #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#) "
            glbSQL = glbSQL & " AND cargo.cdcargo IN (SELECT DISTINCT cdchave FROM movimentoAtoLegalTabela WHERE cdTabela = 1 AND cdTipoMovimentoAto = 7 )"
            glbSQL = glbSQL & " AND MovimentoAtoLegalTabela.DtInicioValidade <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & mskdtCompetenciaAte.FormattedText)), "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND cargo.CdCargo IN("
            'Cargo que mudou de status
            glbSQL = glbSQL & " SELECT DISTINCT CdCargo FROM HistoricoCargo WHERE"
            glbSQL = glbSQL & " DtHistorico BETWEEN #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND #" & Format6("01/" & mskdtCompetenciaAte.FormattedText, "MM/DD/YYYY") & "# AND NOT EXISTS("
            glbSQL = glbSQL & " SELECT 1 FROM HistoricoCargo IHIST WHERE IHIST.CdCargo = HistoricoCargo.CdCargo"
            glbSQL = glbSQL & " AND IHIST.DtHistorico < DATEADD(day,-1,#" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#))"
            glbSQL = glbSQL & " UNION "
            'Cargo que mudou a faixa salarial (DorvolixCargosAlterados)
            glbSQL = glbSQL & " SELECT DISTINCT cdcargo from DORVOLIXCargosAlterados WHERE "
            glbSQL = glbSQL & " DtReferencia >= #" & Format6("01/" & mskdtCompetencia.FormattedText, "MM/DD/YYYY") & "#"
            glbSQL = glbSQL & " AND DtReferencia <= #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, Format6("01/" & mskdtCompetenciaAte.FormattedText, "DD/MM/YYYY"))), "MM/DD/YYYY") & "# )"
            ' Sorting by cargo first makes each cargo's rows contiguous, which the locCargoAnt
            ' comparison in the loop depends on. The act start date, descending, only breaks the
            ' final ties.
            glbSQL = glbSQL & " ORDER BY cargo.cdCargo, cargo.dsCargo, Funcionario.cdEstruturaSalarial,Funcionario.cdGrupoFaixaSalarial, "
            glbSQL = glbSQL & "          funcionario.nrSequenciaFaixa, funcionario.dtRescisao, movimentoatolegaltabela.DtInicioValidade DESC"

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            ' The result goes into snpProcesso, which the loop below walks to the end or until
            ' locCancela is set.
            If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma, snpProcesso) Then Exit Function

            locCargoAnt = 0
            locTpQuadro = 0
            locInAtualizacaoCargo = 0
            locNroDocumento = ""
            locInTipoAto = 0
            locDtVigencia = ""

            ' Adding 10 to the timer reading keeps this second temp table name different from
            ' LocNomeTabela when both are built within the same run.
            LocNomeTabelaCargoTexto = "TMP" & Format6(Timer6() + 10, "000000")

            ' Table type 4 holds the legal text rows per cargo act. It is seeded with one row of
            ' zeros and a null date before any real row is added.
            If CriaTabelaTemp(4, LocNomeTabelaCargoTexto) Then

                'TABELA TEMPORARIA PARA PEGAR O ULTIMO TEXTO JURIDICO

                glbSQL = "INSERT INTO " & LocNomeTabelaCargoTexto & " (cdCargo, cdTipoMovimentoAto, CdTipoDocumentoLegal, NrDocumentoLegal, dtAnoDocumentoLegal, DtInicioValidade, sqMovimento) VALUES ("
                ' The document number column is text, so the zero goes in between double quotes;
                ' the other columns take bare numbers.
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & Chr(34) & CStr(0) & Chr(34) & ", "
                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "null,"
                glbSQL = glbSQL & "0)"

                If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBInsert, glbPlataforma) Then
                    Exit Function
                End If

                ' Each row is either an employee on a cargo act or an unoccupied-cargo
                ' placeholder. Jumps to ProcessaCargo, FaixaSalarial and Proximo select how much
                ' of the per-row work runs.
                Do Until snpProcesso.EOF

                    ' Placeholder rows carry cdPessoa -1 and skip the CPF lookup.
                    If IsNumeric6(snpProcesso("cdPessoa").Value) And snpProcesso("cdPessoa").Value <> -1 Then
                        glbItemSelect = BuscaInformacaoPessoa(CStr(snpProcesso("cdPessoa").Value), "nrCPF")
                        ' A CPF lookup that yields 0 sends the row straight to cargo processing.
                        ' The cancellation test, progress counter, employee filters and transfer
                        ' checks are then bypassed for that row.
                        If glbItemSelect = 0 Then GoTo ProcessaCargo
                    End If

                    ' Honors a cancellation requested while DoEvents6 lets the form process input.
                    If locCancela <> 0 Then Exit Do

                    DoEvents6()

                    LocTotalReg = LocTotalReg + 1

                    pnlAviso.Caption = "Aguarde...Gerando Cargo " & LocTotalReg & " de " & snpProcesso.RecordCount

                    locFuncionarioValido = True

                    ' Placeholder rows have a null matrícula, so the situation, date and transfer
                    ' filters apply only to real employees.
                    If Not IsNull(snpProcesso("cdMatricula").Value) Then
                        'Filtrar situacao funcional
                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                            If snpProcesso("inSituacaoFuncional").Value = 1 Then
                                locFuncionarioValido = False
                                GoTo Proximo
                            End If
                        End If

                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                            If snpProcesso("inSituacaoFuncional").Value = 2 Then
                                locFuncionarioValido = False
                                GoTo Proximo
                            End If
                        End If

                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                            If snpProcesso("inSituacaoFuncional").Value = 3 Then
                                locFuncionarioValido = False
                                GoTo Proximo
                            End If
                        End If

                        If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                            If snpProcesso("inSituacaoFuncional").Value = 4 Then
                                locFuncionarioValido = False
                                GoTo Proximo
                            End If
                        End If

                        'Filtrar data de admissao
                        If Format6(CDate6(snpProcesso("dtAdmissao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then
                            locFuncionarioValido = False
                            GoTo Proximo
                        End If

                        'Filtrar data de rescisao
                        If IsDate6(snpProcesso("dtRescisao").Value) Then
                            If Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                                locFuncionarioValido = False
                                GoTo Proximo
                            End If
                        End If

                        ' The selection bounds are kept as day-first strings and converted back
                        ' with CDate6 for the year and month tests below.
                        LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")

                        LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")

                        LocInTransfer = ""

                        ' Looks for type "E", service "L" transfers to another company in the same
                        ' year as the selection start. Any such transfer can reject the employee.
                        glbSQL = "SELECT  DtTransferencia, inTransferencia "
                        glbSQL = glbSQL & " FROM HistoricoLotacao "
                        glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                        glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                        glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & CStr(VB.Year(CDate6(LocDtInicio)))
                        glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                        glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                        glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

                        If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma) Then
                            Exit Function
                        End If

                        ' Checks every matching transfer. The first one that falls outside the
                        ' allowed months rejects the employee.
                        Do While Not glbSnapShot.EOF

                            ' For a "D" transfer in the start year, a month later than the start
                            ' month rejects the employee: a start in March and a transfer in May
                            ' gives May > March. A month later than the end month also rejects
                            ' when the years match.
                            If glbSnapShot("inTransferencia").Value = "D" Then
                                If VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) <= VB.Year(CDate6(LocDtInicio)) Then
                                    If VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) < VB.Year(CDate6(LocDtInicio)) Then
                                        locFuncionarioValido = False
                                        GoTo Proximo
                                    Else
                                        If VB.Month(CDate6(glbSnapShot("DtTransferencia").Value)) > VB.Month(CDate6(LocDtInicio)) Then
                                            locFuncionarioValido = False
                                            GoTo Proximo
                                        End If
                                    End If
                                End If

                                If VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) > VB.Year(CDate6(LocDtFim)) Then
                                    locFuncionarioValido = False
                                    GoTo Proximo
                                Else
                                    If VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) < VB.Year(CDate6(LocDtFim)) Then
                                        'Nao faz nada
                                    Else
                                        If VB.Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= VB.Month(CDate6(LocDtFim)) Then
                                            'Nao faz nada
                                        Else
                                            locFuncionarioValido = False
                                            GoTo Proximo
                                        End If
                                    End If
                                End If
                            End If

                            ' For an "O" transfer the tests mirror those above. The employee is
                            ' rejected when the transfer month falls after the start month, or
                            ' after the end month in the end year.
                            If glbSnapShot("inTransferencia").Value = "O" Then
                                If VB.Year(CDate6(LocDtInicio)) <= VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                    If VB.Year(CDate6(LocDtInicio)) < VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                        locFuncionarioValido = False
                                        GoTo Proximo
                                    Else
                                        If VB.Month(CDate6(LocDtInicio)) < VB.Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                            locFuncionarioValido = False
                                            GoTo Proximo
                                        End If
                                    End If
                                End If

                                If VB.Year(CDate6(LocDtFim)) <= VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                    If VB.Year(CDate6(LocDtFim)) < VB.Year(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                        locFuncionarioValido = False
                                        GoTo Proximo
                                    Else
                                        If VB.Month(CDate6(LocDtFim)) < VB.Month(CDate6(glbSnapShot("DtTransferencia").Value)) Then
                                            locFuncionarioValido = False
                                            GoTo Proximo
                                        End If
                                    End If
                                End If
                            End If

                            glbSnapShot.MoveNext()
                        Loop
                        glbSnapShot.Close()
                    End If

ProcessaCargo:
                    ' Only the first row of each cargo builds the cargo record. Later rows of the
                    ' same positive cargo go straight to salary grade handling with the
                    ' cargo-level values already computed.
                    If locCargoAnt = snpProcesso("CdCargo").Value Then
                        If locCargoAnt > 0 Then GoTo FaixaSalarial
                    Else
                        ' A new cargo clears all cargo-level values. A later lookup that finds
                        ' nothing therefore yields 0 or an empty date rather than the previous
                        ' cargo's value.
                        locInAtualizacaoCargo = 0
                        locInTipoAto = 0
                        locNroDocumento = ""
                        locTpQuadro = 0
                        locDtVigencia = ""
                    End If

                    'BUSCAR O TIPO DE ATO(LEI, PROTOCOLO OU OUTROS)
                    glbItemSelect = Val(BuscaDescricaoTabela("TipoDocumentoLegal", snpProcesso("CdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "inTipoEdital", True))

                    ' Only document types whose lookup yields -1 store the act. The document
                    ' number is quoted with supDuplicaAspas, and a missing start date becomes
                    ' null.
                    If Val(glbItemSelect) = -1 Then
                        glbSQL = "INSERT INTO " & LocNomeTabelaCargoTexto & " (cdCargo, cdTipoMovimentoAto, CdTipoDocumentoLegal, NrDocumentoLegal, DtAnoDocumentoLegal, DtInicioValidade, sqMovimento) VALUES ("
                        glbSQL = glbSQL & snpProcesso("CdCargo").Value & ", "
                        glbSQL = glbSQL & snpProcesso("cdTipoMovimentoAto").Value & ", "
                        glbSQL = glbSQL & snpProcesso("CdTipoDocumentoLegal").Value & ", "
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpProcesso("NrDocumentoLegal").Value) & Chr(34) & ", "
                        glbSQL = glbSQL & snpProcesso("DtAnoDocumentoLegal").Value & ", "
                        If IsDate6(snpProcesso("DtInicioValidade").Value) Then
                            glbSQL = glbSQL & "#" & Format6(CDate6(snpProcesso("DtInicioValidade").Value), "mm/dd/yyyy") & "#, "
                        Else
                            glbSQL = glbSQL & "null,"
                        End If
                        glbSQL = glbSQL & snpProcesso("sqMovimento").Value & ")"

                        If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBInsert, glbPlataforma) Then
                            Exit Function
                        End If
                    End If

                    ' The record opens with two two-digit codes: the act's configured update code
                    ' and the legal text type of its document. For example, 2 and 5 give "0205".
                    locInAtualizacaoCargo = Val(BuscaDescricaoTabela("DORVOLIXAtualizacaoAtoPessoal", snpProcesso("cdAtoPessoal").Value, "cdAtoPessoal", "cdAtualizacaoCargo", True))

                    locRegistro = Format6(locInAtualizacaoCargo, "00")

                    locInTipoAto = Val(BuscaDescricaoTabela("DORVOLIXTxtJurDoctoLegal", snpProcesso("CdTipoDocumentoLegal").Value, "CdTipoDocumentoLegal", "cdTpTextoJuridico", True))

                    locRegistro = locRegistro & Format6(locInTipoAto, "00")

                    ' Builds the 16-character document field: up to 11 characters of the number,
                    ' left-padded with zeros, then "/" and a four-digit year. Number 123 with year
                    ' Y gives 00000000123/YYYY.
                    locNroDocumento = String6((11 - Len6(Mid(RTrim(snpProcesso("NrDocumentoLegal").Value), 1, 11))), "0") & Mid(Trim(snpProcesso("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpProcesso("DtAnoDocumentoLegal").Value, "0000")

                    ' Longer values are cut to 16 characters and shorter ones padded with spaces,
                    ' so the field width stays fixed.
                    If Len6(locNroDocumento) >= 16 Then
                        locRegistro = locRegistro & Mid(locNroDocumento, 1, 16)
                    Else
                        locRegistro = locRegistro & Trim(locNroDocumento) & Space(16 - Len6(Trim(locNroDocumento)))
                    End If


                    'BUSCAR O TIPO DE QUADRO

                    glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                    ' The quadro type comes from DORVOLIXCargos, joined to Escala on TpQuadro.
                    ' When no row matches, the 0 from the cargo reset is written.
                    glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                    glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value

                    If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma) Then
                    End If

                    ' The join can return several rows; only the first supplies locTpQuadro.
                    If Not glbSnapShot.EOF Then
                        locTpQuadro = CShort(glbSnapShot("tpQuadro").Value)
                    End If

                    glbSnapShot.Close()

                    locRegistro = locRegistro & Format6(locTpQuadro, "00")
                    ' The cargo code is left-aligned in a 16-character field: code 45 becomes "45"
                    ' followed by 14 spaces.
                    locRegistro = locRegistro & Trim(snpProcesso("CdCargo").Value) & Space(16 - Len6(Trim(snpProcesso("CdCargo").Value)))
                    ' Picks the vigência date by update code. Codes 0 and 1 use the cargo law
                    ' date, and code 2 uses the act start. Code 3 drops the row when its relevant
                    ' date falls before the selection start. Any other code leaves the date empty.
                    Select Case locInAtualizacaoCargo
                        Case 0, 1
                            locDtVigencia = snpProcesso("DtLeiCargo").Value & ""
                        Case 2
                            locDtVigencia = snpProcesso("DtInicioValidade").Value & ""
                        Case 3
                            If IsNull(snpProcesso("DtDesativacao").Value) Then
                                ' Without a deactivation date, a code 3 act must start on or after
                                ' the selection start; it then supplies the vigência date.
                                If Format6(CDate6(snpProcesso("DtInicioValidade").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                                    GoTo Proximo
                                End If
                                locDtVigencia = snpProcesso("DtInicioValidade").Value & ""
                            Else
                                ' With a deactivation date, that date must not precede the
                                ' selection start, and the law date becomes the vigência date.
                                If Format6(CDate6(snpProcesso("DtDesativacao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                                    GoTo Proximo
                                End If
                                locDtVigencia = snpProcesso("DtLeiCargo").Value
                            End If
                    End Select
                    ' A missing or unparseable vigência date is written as eight zeros, keeping
                    ' the record length fixed.
                    If IsDate6(locDtVigencia) Then
                        locRegistro = locRegistro & Format6(CDate6(locDtVigencia), "yyyymmdd")
                    Else
                        locRegistro = locRegistro & String6(8, "0")
                    End If

                    ' The description has its accents removed, is cleaned, then trimmed to 30
                    ' characters and upper-cased.
                    locNome = funTiraAcentuacao(snpProcesso("DsCargo").Value)
                    locNome = LimpaDados(locNome, 1)
                    locNome = UCase(Trim(Strings.Left(locNome, 30)))
                    ' The name occupies a 100-character field: a 22-character name is followed by
                    ' 78 spaces.
                    locRegistro = locRegistro & Mid(locNome, 1, 30) & Space(100 - Len6(Mid(locNome, 1, 30)))
                    ' The end date is the act's final validity date, falling back to the cargo's
                    ' deactivation date, and then to eight spaces.
                    If IsDate6(snpProcesso("DtFinalValidade").Value) Then
                        locRegistro = locRegistro & Format6(snpProcesso("DtFinalValidade").Value, "yyyymmdd")
                    ElseIf IsDate6(snpProcesso("DtDesativacao").Value) Then
                        locRegistro = locRegistro & Format6(snpProcesso("DtDesativacao").Value, "yyyymmdd")
                    Else
                        locRegistro = locRegistro & Space(8)
                    End If
                    ' The cargo type is exported as its two-digit DORVOLIXTipoCargoTC code.
                    locRegistro = locRegistro & Format6(Val(BuscaDescricaoTabela("DORVOLIXTipoCargoTC", snpProcesso("TpCargo").Value, "CdTpCargo", "cdTpCargoTC", True)), "00")

                    If ValidaLayoutEsfinge2015(False) = False And False Then
                        'CBO- Buscar o CBO
                        locRegistro = locRegistro & Format6(BuscaVagas(snpProcesso("CdCargo").Value, False), "000000")

                        'Quantidade feminina
                        locRegistro = locRegistro & String6(6, "0")

                        'Quantidade masculina
                        locRegistro = locRegistro & String6(6, "0")
                    Else
                        locRegistro = locRegistro & Space(18)
                    End If


                    ' Eighteen spaces of fixed filler follow.
                    locRegistro = locRegistro & Space(18)

                    ' "HORAS MENSAIS" is 13 characters, so adding 7 spaces gives a 20-character
                    ' unit field.
                    locRegistro = locRegistro & "HORAS MENSAIS" & Space(7)

                    ' The workload comes from the Escala linked through DORVOLIXCargos.cdEscala.
                    glbSQL = "SELECT nrHorasDia FROM Escala,DORVOLIXCargos"
                    glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.cdEscala"
                    glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value

                    If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DBSnapshot, glbPlataforma) Then
                        locRegistro = locRegistro & String6(7, "0")
                    End If
                    If Not glbSnapShot.EOF Then

                        ' Daily hours times 30 gives the monthly figure, in seven digits: 8 hours
                        ' gives 240, written as 0000240.
                        locRegistro = locRegistro & Format6(glbSnapShot("nrHorasDia").Value * 30, "0000000")

                    Else
                        locRegistro = locRegistro & String6(7, "0")

                    End If
                    glbSnapShot.Close()
                    locRegistro = TiraEnter(locRegistro)
                    FilePrintLine6(1, (locRegistro))
                    ' locTotalGerado counts the cargo records written. It is also the test for
                    ' recording the generated file name below.
                    locTotalGerado = locTotalGerado + 1

FaixaSalarial:
                    ' Once any record has been written, locTxtNomeArq still holds
                    ' AtualizacaoCargo.txt at this point, and it is stored as the last generated
                    ' file.
                    If locTotalGerado > 0 Then
                        locUltimoGerado = locTxtNomeArq
                    End If

                    ' Reset before BuscaHistoricoSalarial; whatever value it holds afterwards is
                    ' written as vlFaixa.
                    locCorrente = 0

                    ' Salary grade rows come only from real employees that passed every filter,
                    ' never from placeholder rows.
                    If Not IsNull(snpProcesso("cdMatricula").Value) And locFuncionarioValido Then
                        ' Skipped when ExisteCargoSalarioFaixa reports the cargo, structure and
                        ' group combination. The row is also skipped when BuscaHistoricoSalarial
                        ' returns an empty string.
                        If Not ExisteCargoSalarioFaixa(snpProcesso("CdCargo").Value, snpProcesso("cdEstruturaSalarial").Value, snpProcesso("cdGrupoFaixaSalarial").Value) Then
                            ' The lookup takes the employee's matrícula and contract.
                            glbItemSelect = BuscaHistoricoSalarial(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locCorrente)
                            If glbItemSelect <> "" Then
                                glbSQL = "INSERT INTO " & LocNomeTabela & " (cdCargo, cdAtualizacaoCargo, cdTpTextoJuridico, NrDocumentoLegal, tpQuadro, cdGrupo, cdReferencia, cdNivel, dtInicioValidade, vlFaixa) VALUES ("
                                glbSQL = glbSQL & Format6(snpProcesso("CdCargo").Value, "##########") & ", "
                                glbSQL = glbSQL & locInAtualizacaoCargo & ", "
                                glbSQL = glbSQL & locInTipoAto & ", "
                                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(locNroDocumento) & Chr(34) & ", "
                                glbSQL = glbSQL & locTpQuadro & ", "


                                'cdGrupo
                                locAlfa = 0
                                ' Three successive supRetiraRetorno calls supply cdGrupo,
                                ' cdReferencia and cdNivel, in that order. An empty result is
                                ' written as 0.
                                locAlfa = supRetiraRetorno()
                                If locAlfa <> "" Then
                                    glbSQL = glbSQL & locAlfa & ", "
                                Else
                                    glbSQL = glbSQL & "0,"
                                End If

                                'cdReferencia
                                locAlfa = supRetiraRetorno()

                                If locAlfa <> "" Then
                                    glbSQL = glbSQL & locAlfa & ", "
                                Else
                                    glbSQL = glbSQL & "0,"
                                End If

                                'cdNivel

                                locAlfa = supRetiraRetorno()
                                If locAlfa <> "" Then
                                    glbSQL = glbSQL & locAlfa & ", "
                                Else
                                    glbSQL = glbSQL & "0,"
                                End If

                                ' The vigência date chosen for the cargo record is reused, so
                                ' every grade row of a cargo shares it.
                                If IsDate6(locDtVigencia) Then
                                    glbSQL = glbSQL & "#" & Format6(CDate6(locDtVigencia), "mm/dd/yyyy") & "#, "
                                Else
                                    glbSQL = glbSQL & "null,"
                                End If

                                ' The value is converted to the numeric text form the SQL needs
                                ' before the statement is closed.
                                glbSQL = glbSQL & supConverteNumeroFormatoAmericano(locCorrente) & ")"

                                ' The insert goes to the work database, which the second pass
                                ' reads the table from.
                                If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDatabaseWork, glbDataBaseWorkODBC, DBInsert, glbPlataforma) Then
                                    Exit Function
                                End If

                            End If

                        End If
                    End If

                    ' BuscaFaixasCargo runs once for each cargo change, receiving the cargo-level
                    ' values computed for that cargo's first row.
                    If locCargoAnt <> snpProcesso("CdCargo").Value Then
                        Call BuscaFaixasCargo(snpProcesso("CdCargo").Value, locInAtualizacaoCargo, locInTipoAto, locNroDocumento, locTpQuadro, locDtVigencia)
                    End If

Proximo:
                    ' Every path reaches here, including rows rejected by the filters, so the next
                    ' row's ProcessaCargo test always compares with this cargo. CShort makes a
                    ' cargo code outside the Short range raise an overflow.
                    locCargoAnt = CShort(snpProcesso("CdCargo").Value)

                    snpProcesso.MoveNext()

                    If snpProcesso.EOF Then Exit Do
                Loop

                snpProcesso.Close()

                ' Ends the cargo file before the second pass opens its two output files.
                FileClose6(locNroArquivo)

                pnlAviso.Caption = "Aguarde... Gerando Referência Nível."

                GeraCargoAtual = False

                ' Second pass: both output files must open before the work table is read. The
                ' vencimento file is opened inside the success branch of the group file.
                locTxtNomeArqGrupoNivel = "atualizacaocargogruporeferencianivel.txt"

                locTxtNomeArq = locTxtNomeArqGrupoNivel

                locNroArquivoGrupoNivel = AbreArquivo(locTxtNomeArq)

                If locNroArquivoGrupoNivel <> -1 Then

                    locTxtNomeArqVencimentoCargo = "VencimentoCargo.txt"

                    locTxtNomeArq = locTxtNomeArqVencimentoCargo

                    locNroArquivoVencimentoCargo = AbreArquivo(locTxtNomeArq)

                    If locNroArquivoVencimentoCargo <> -1 Then

                        LocTotalReg = 0

                        'CARREGA DADOS GRUPO DE NIVEL REFERENCIA
                        glbSQL = "SELECT DISTINCT * FROM " & LocNomeTabela & " ORDER BY cdCargo, cdAtualizacaoCargo," &
                            "cdTpTextoJuridico, NrDocumentoLegal, tpQuadro, dtInicioValidade, cdGrupo, cdNivel, cdReferencia, vlFaixa"
                        ' DISTINCT plus ordering by every column places identical rows next to
                        ' each other, which the key comparison below relies on.
                        If Not supCreateRecordset(glbSQL, TABELA_DIRETA, glbDataBaseWork, glbDataBaseWorkODBC, DBSnapshot, glbPlataforma, snpWk) Then
                            Exit Function
                        End If
                        ' An empty key guarantees the first row is always written.
                        locCorrente = ""

                        Do Until snpWk.EOF

                            If locCancela <> 0 Then Exit Do

                            ' The ten columns concatenated form the row key. A row matching the
                            ' previous key only advances the cursor, so each distinct combination
                            ' is written once to each file.
                            If locCorrente <> snpWk("CdCargo").Value & snpWk("cdAtualizacaoCargo").Value & snpWk("cdTpTextoJuridico").Value & snpWk("NrDocumentoLegal").Value & snpWk("tpQuadro").Value & snpWk("DtInicioValidade").Value & snpWk("cdGrupo").Value & snpWk("cdReferencia").Value & snpWk("cdNivel").Value & snpWk("vlFaixa").Value Then

                                locCorrente = snpWk("CdCargo").Value & snpWk("cdAtualizacaoCargo").Value & snpWk("cdTpTextoJuridico").Value & snpWk("NrDocumentoLegal").Value & snpWk("tpQuadro").Value & snpWk("DtInicioValidade").Value & snpWk("cdGrupo").Value & snpWk("cdReferencia").Value & snpWk("cdNivel").Value & snpWk("vlFaixa").Value

                                If locCancela <> 0 Then Exit Do

                                DoEvents6()

                                LocTotalReg = LocTotalReg + 1

                                pnlAviso.Caption = "Aguarde...Gerando Gerando Referência Nível " & LocTotalReg & " de " & snpWk.RecordCount

                                ' Group/reference/level layout: update code 2, text type 2,
                                ' document 16, quadro 2, cargo 16, date 8, then group, level and
                                ' reference at 16 each, for 94 characters. Level is written before
                                ' reference even though the sort uses the reverse order.
                                locRegistro = Format6(snpWk("cdAtualizacaoCargo").Value, "00")
                                locRegistro = locRegistro & Format6(snpWk("cdTpTextoJuridico").Value, "00")
                                ' The document number is re-fitted to 16 characters, as in the
                                ' cargo record.
                                If Len6(snpWk("NrDocumentoLegal").Value) >= 16 Then
                                    locRegistro = locRegistro & Mid(snpWk("NrDocumentoLegal").Value, 1, 16)
                                Else
                                    locRegistro = locRegistro & Trim(snpWk("NrDocumentoLegal").Value) & Space(16 - Len6(Trim(snpWk("NrDocumentoLegal").Value)))
                                End If
                                locRegistro = locRegistro & Format6(snpWk("tpQuadro").Value, "00")
                                locRegistro = locRegistro & Trim(snpWk("CdCargo").Value) & Space(16 - Len6(Trim(snpWk("CdCargo").Value)))
                                If IsDate6(snpWk("DtInicioValidade").Value) Then
                                    locRegistro = locRegistro & Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyymmdd")
                                Else
                                    locRegistro = locRegistro & String6(8, "0")
                                End If
                                ' Each grade code is trimmed and padded to 16 characters.
                                locRegistro = locRegistro & Trim(snpWk("cdGrupo").Value) & Space(16 - Len6(Trim(snpWk("cdGrupo").Value)))
                                locRegistro = locRegistro & Trim(snpWk("cdNivel").Value) & Space(16 - Len6(Trim(snpWk("cdNivel").Value)))
                                locRegistro = locRegistro & Trim(snpWk("cdReferencia").Value) & Space(16 - Len6(Trim(snpWk("cdReferencia").Value)))
                                FilePrintLine6(locNroArquivoGrupoNivel, (locRegistro))

                                ' Vencimento layout: group, level and reference at 16 characters
                                ' each, the start date or eight zeros, then the value.
                                locRegistro = Trim(snpWk("cdGrupo").Value) & Space(16 - Len6(Trim(snpWk("cdGrupo").Value)))
                                locRegistro = locRegistro & Trim(snpWk("cdNivel").Value) & Space(16 - Len6(Trim(snpWk("cdNivel").Value)))
                                locRegistro = locRegistro & Trim(snpWk("cdReferencia").Value) & Space(16 - Len6(Trim(snpWk("cdReferencia").Value)))

                                If IsDate6(snpWk("DtInicioValidade").Value) Then
                                    locRegistro = locRegistro & Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyymmdd")
                                Else
                                    locRegistro = locRegistro & String6(8, "0")
                                End If
                                ' Scaling by 100 and padding to 15 digits turns 1234.5 into
                                ' 000000000123450. The @ mask then places a point before the last
                                ' two digits, giving 0000000001234.50.
                                locRegistro = locRegistro & Format6(Format6(snpWk("vlFaixa").Value * 100, "000000000000000"), "@@@@@@@@@@@@@.@@")
                                FilePrintLine6(locNroArquivoVencimentoCargo, (locRegistro))
                                snpWk.MoveNext()
                            Else
                                snpWk.MoveNext()
                            End If
                        Loop

                        ' The second pass is done, so both files are closed before the cleanup.
                        snpWk.Close()

                        FileClose6(locNroArquivoGrupoNivel)
                        FileClose6(locNroArquivoVencimentoCargo)

                        ' Drops the work table only when one was created for this selection.
                        If locTabelaWork <> "Funcionario" Then
                            subTabWorkFuncionarioDelecao(locTabelaWork)
                        End If

                        Screen6.MousePointer = 0

                        ' Drops the salary grade table filled during the first pass.
                        ExcluiTabelaTemp(LocNomeTabela)

                        ' With locCancela at 0, Not gives -1 and the result becomes True. At -1,
                        ' Not gives 0 and the result stays False.
                        If Not locCancela Then
                            GeraCargoAtual = True
                        End If

                        ' Releases the clsQuadroVagas instance that built the join fragments.
                        clsquadroCargo = Nothing

                    End If  'VENCIMENTO CARGO

                End If  'GRUPO NIVEL REFERENCIA

            End If  'cria tabela temporaria

        End If

    End Function
End Class
