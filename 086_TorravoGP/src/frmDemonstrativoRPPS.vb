' Builds the data behind a monthly fund-contribution statement from payroll tables, per the RPPS
' in the class name. funidExistemDados reads the selection in dadosSelecaoFuncionario and the
' month in mskDtDe, and fills a temporary table with employees who have fund-linked verbas in that
' month and count as contributors. The other functions build or run SQL that nets each verba's
' base entries against its 'C' and 'D' rectification entries. Those queries read the shared fields
' glfDtCompetencia and the calculation-type list, so both must be set before these functions run.
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GP.Comum

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstrativoRPPS
    Inherits frmBase

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' When its numeric value is above zero, funidExistemDados limits the fund join to that fund
    ''' code; zero or blank applies no fund filter.
    ''' </summary>
    Public WithEvents mskcdFundoPrevidencia As SUControls.SUMask
    ''' <summary>
    ''' Holds the month and year; code prefixes "01/" to its formatted text to get the first day of
    ''' the competence month.
    ''' </summary>
    Public WithEvents mskDtDe As SUControls.SUMask

    ''' <summary>
    ''' Selection criteria read by funidExistemDados; its cdOrganograma is overwritten there when it
    ''' is zero.
    ''' </summary>
    Private dadosSelecaoFuncionario As Seleciona

    Private locPrimeira As Short
    Private locValor As Decimal
    Private locLinha As String
    ''' <summary>
    ''' Set by funidExistemDados from ProcuraMascaraLotacao for the selected organograma.
    ''' </summary>
    Private LocMascara As String
    Private locVerbasSMaternidade As String
    ''' <summary>
    ''' Length of the lotacao code up to locNivelCabecalho; stays 0 when no level is chosen.
    ''' </summary>
    Private LocTamanhoMascara As Short
    ''' <summary>
    ''' The larger of the totalization level and the page-break level of the selection.
    ''' </summary>
    Private locNivelCabecalho As Short
    Private ExisteParametrizacao As Short
    ''' <summary>
    ''' Competence date read by every SQL builder below for the dtCompetencia filter, so it must be
    ''' set before they are called.
    ''' </summary>
    Private glfDtCompetencia As Date
    Private glfTipoRelatorio As TipoRelatorioRPPS
    Private glfParametrosVerbas As clsContainer
    Private glfRelacaoContribuintes As clsContainer
    Private glfRelacaoContribuintes_Geral As clsContainer
    Private glfRelacaoSalarioMaternidade As clsContainer
    Private glfRelacaoSalarioMaternidade_Geral As clsContainer
    Private glfVerbasIncidentes As clsContainer
    Private glfVerbasNaoIncidentes As clsContainer
    Private glfVerbasDescLegais As clsContainer
    Private glfImpressaoIncidentes As clsContainer
    ''' <summary>
    ''' Comma-separated tpCalculo codes pasted verbatim inside an SQL IN (...) list, so it must hold
    ''' at least one valid entry.
    ''' </summary>
    Private glfTiposCalculoSelecionados As String
    Private glfNrSituacoesSelecionadas As Byte
    Private glfSalvaTipoCalculo As Short

    Private Const FORMATO_DE_VALOR_MONETARIO As String = "#,###,##0.00"

    ''' <summary>
    ''' Selection codes; 9 and 6 also appear as tpCalculo literals in the queries below.
    ''' </summary>
    Private Const SELECAO_TODOS As Short = 0
    Private Const SELECAO_SOMENTE_FOLHA As Short = 9
    Private Const SELECAO_SOMENTE_13SALARIO As Short = 6

    ''' <summary>
    ''' Verba codes kept as one comma-separated string so it can be placed directly inside an SQL IN
    ''' (...) clause.
    ''' </summary>
    Private Const VERBAS_ADIANTAMENTO_FERIAS As String = "1092, 1030, 1031, 1033, 1034, 1036"

    ''' <summary>
    ''' Name of the temporary table created on each funidExistemDados call; reset to "" at its
    ''' start.
    ''' </summary>
    Private locTabelaWorkTemp As String
    ''' <summary>
    ''' Keeps the temporary table name after funidExistemDados finishes.
    ''' </summary>
    Private locTabelaWorkVerifica As String

    ''' <summary>
    ''' Maps a situation to its plural label; any other enum value matches no Case and the function
    ''' returns Nothing.
    ''' </summary>
    Private Function funDsSituacaoFuncional(ByVal parinSituacaoFuncional As SituacaoFuncional) As String

        Select Case parinSituacaoFuncional

            Case SituacaoFuncional.Ativo

                funDsSituacaoFuncional = "Ativos"

            Case SituacaoFuncional.Inativo

                funDsSituacaoFuncional = "Inativos"

            Case SituacaoFuncional.Pensionista

                funDsSituacaoFuncional = "Pensionistas"
        End Select

    End Function

    ''' <summary>
    ''' Builds the temporary employee table for the chosen month and returns True only when it has
    ''' at least one row. It returns False, its default, when the SQL batch fails or any exception
    ''' is caught.
    ''' </summary>
    Private Function funidExistemDados() As Boolean

        Dim locDtTermino As Date
        Dim locTabelaWorkFuncionario As String = ""
        Dim locLstSituacaoFuncional As String = ""

        Dim rsTemp As clsContainer

        locTabelaWorkTemp = ""

        Try

            ' Although named as an end date, this is the first day of the month shown in mskDtDe;
            ' it is the lower bound for MovimentoFuncao periods and the FichaFinanceira
            ' competence.
            locDtTermino = CDate6("01/" & mskDtDe.FormattedText)

            ' *** Monta cursor de Registros Temporário ***
            locSQL = ""
            '*** Situacao Funcional ***
            locLstSituacaoFuncional = ""

            ' Each selected situation adds its enum value followed by ", ", so the list always
            ' ends with that separator.
            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Ativo) Then
                locLstSituacaoFuncional = locLstSituacaoFuncional & SituacaoFuncional.Ativo & ", "
            End If

            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Inativo) Then
                locLstSituacaoFuncional = locLstSituacaoFuncional & SituacaoFuncional.Inativo & ", "
            End If

            If dadosSelecaoFuncionario.inSituacaoFuncional(SituacaoFuncional.Pensionista) Then
                locLstSituacaoFuncional = locLstSituacaoFuncional & SituacaoFuncional.Pensionista & ", "
            End If

            ' Drops the trailing ", "; with Ativo and Pensionista chosen, "a, b, " becomes "a, b".
            ' With nothing chosen the length is -2, Strings.Left raises an error, and the Catch
            ' reports it.
            locLstSituacaoFuncional = Strings.Left(locLstSituacaoFuncional, Len6(locLstSituacaoFuncional) - 2)

            ' Zero means no organograma was chosen; the principal one is stored back into the
            ' selection, so later code sees the same value.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = CShort(BuscaOrganogramaPrincipal())
            End If

            LocMascara = ProcuraMascaraLotacao(CStr(dadosSelecaoFuncionario.cdOrganograma)) 'Procura Mascara de Lotacao

            ' Example: totalization level 2 and page-break level 3 give a header level of 3.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            ' The mask length is measured on the lotacao code built up to the header level.
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = CShort(Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho)))
            End If

            locTabelaWorkFuncionario = "Funcionario"
            ' The work table name is "Work" followed by Timer6 formatted to six digits; this
            ' replaces the "Funcionario" value set just above.
            locTabelaWorkFuncionario = "Work" & Format6(Timer6(), "000000", 0, 0)
            ' Creates the filtered copy of Funcionario that the final SQL is pointed at; it is
            ' removed by subTabWorkFuncionarioDelecao after the read.
            Call subTabWorkFuncionarioCriacao(locTabelaWorkFuncionario, dadosSelecaoFuncionario, False, False, False)

            locTabelaWorkTemp = "WorkGRPM" & Format6(Timer6(), "000000", 0, 0)   'Gera o Nome de tabela Temporária

            ' SELECT DISTINCT ... INTO creates the temporary table in the same batch that then
            ' updates and prunes it.
            locSQL = locSQL & "SELECT DISTINCT "
            locSQL = locSQL & " Funcionario.cdMatricula , Funcionario.Sqcontrato, LOTACAO.cdLotacao, Funcionario.cdCargo, Funcionario.DTCALCRESCISAO, Funcionario.cdFilial, HISTORICOFUNDOPREVIDENCIA.cdFundoPrevidencia, Funcionario.INCONTRIBUIFUNDOPREV, Funcionario.CdVinculoEmpregaticio, "
            locSQL = locSQL & " (SELECT TpINSS FROM VinculoEmpregaticio WHERE cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio) as tpINSS"
            locSQL = locSQL & " INTO " & locTabelaWorkTemp & " FROM lotacao, Funcionario "

            ' LEFT JOIN keeps employees with no matching fund history, leaving cdFundoPrevidencia
            ' NULL unless a later step fills it in; any row still NULL is deleted later.
            locSQL = locSQL & "   LEFT JOIN HISTORICOFUNDOPREVIDENCIA ON"
            locSQL = locSQL & "           ( Funcionario.CDMATRICULA = HISTORICOFUNDOPREVIDENCIA.CDMATRICULA ) AND"
            locSQL = locSQL & "             ( Funcionario.SQCONTRATO = HISTORICOFUNDOPREVIDENCIA.SQCONTRATO ) AND"
            If Val(mskcdFundoPrevidencia.Text) > 0 Then
                locSQL = locSQL & "        ( HISTORICOFUNDOPREVIDENCIA.CDFUNDOPREVIDENCIA = " & CStr(Val(mskcdFundoPrevidencia.Text)) & " ) AND"
            End If
            ' The history fund must be a GRPMVERBAS fund for a verba posted in the month with a
            ' selected tpCalculo. Rows with tpCalculo 1 also count when the employee has
            ' rescission history with InPagtoJuntoFolha = 'N'.
            locSQL = locSQL & "           (  HISTORICOFUNDOPREVIDENCIA.CDFUNDOPREVIDENCIA IN"
            locSQL = locSQL & "              (SELECT DISTINCT GRPMVERBAS.cdFundo FROM GRPMVERBAS, FICHAFINANCEIRA"
            locSQL = locSQL & "                             Where FICHAFINANCEIRA.cdMatricula = Funcionario.cdMatricula"
            locSQL = locSQL & "                               AND FICHAFINANCEIRA.SQCONTRATO = Funcionario.SQCONTRATO"
            ' Dates are written between # in month/day/year order, whatever order the mask shows.
            locSQL = locSQL & "                               AND FICHAFINANCEIRA.DTCOMPETENCIA = #" & Format6(locDtTermino, "mm/dd/yyyy", 0, 0) & "#"
            locSQL = locSQL & "                               AND FICHAFINANCEIRA.CDVERBA = GRPMVERBAS.CDVERBA"
            locSQL = locSQL & "                               AND (FICHAFINANCEIRA.tpCalculo in (" & glfTiposCalculoSelecionados & ") OR (FichaFinanceira.tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = FichaFinanceira.cdMatricula ANd H.SqContrato = FichaFinanceira.sqContrato AND H.InPagtoJuntoFolha = 'N')))))"

            locSQL = locSQL & " WHERE Lotacao.CdLocal = Funcionario.CdLocal  "
            ' Only lotacoes of the selected organograma join, through the employee's cdLocal.
            locSQL = locSQL & "   AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma) & " "

            ' funSQLSelecao appends the remaining selection filters, built against the work table
            ' name.
            locSQL = locSQL & funSQLSelecao(locTabelaWorkFuncionario, dadosSelecaoFuncionario)

            ' Replaces the fund with one taken from a MovimentoFuncao row that has a non-zero fund
            ' and whose period covers the month. ISNULL keeps the current value when no such row
            ' exists.
            locSQL = locSQL & "; UPDATE " & locTabelaWorkTemp & " SET cdFundoPrevidencia ="
            locSQL = locSQL & "       ISNULL((SELECT TOP 1 MF.cdFundoPrevidencia FROM MovimentoFuncao MF"
            locSQL = locSQL & "         Where MF.cdMatricula = " & locTabelaWorkTemp & ".cdMatricula"
            locSQL = locSQL & "           AND MF.sqContrato = " & locTabelaWorkTemp & ".sqContrato"
            locSQL = locSQL & "           AND MF.cdFundoPrevidencia <> 0 "
            ' The inner date is the month's last day: the first day plus one month minus one day.
            ' A period qualifies if it starts by that day and ends on or after the first day.
            locSQL = locSQL & "           AND MF.dtInicio <= #" & Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, CDate6("01/" & mskDtDe.FormattedText))), "mm/dd/yyyy", 0, 0) & "# AND MF.dtFim >= #" & Format6(locDtTermino, "mm/dd/yyyy", 0, 0) & "#), cdFundoPrevidencia)"

            ' Resolves tpINSS through the same MovimentoFuncao period match, keeping the existing
            ' value when none is found.
            locSQL = locSQL & "; UPDATE " & locTabelaWorkTemp & " SET tpINSS ="
            locSQL = locSQL & "       ISNULL((SELECT (SELECT TpINSS FROM VinculoEmpregaticio WHERE cdVinculoEmpregaticio = MF.cdVinculoEmpregaticio) FROM MovimentoFuncao MF"
            locSQL = locSQL & "         Where MF.cdMatricula = " & locTabelaWorkTemp & ".cdMatricula"
            locSQL = locSQL & "           AND MF.sqContrato = " & locTabelaWorkTemp & ".sqContrato"
            locSQL = locSQL & "           AND MF.cdFundoPrevidencia <> 0 "
            locSQL = locSQL & "           AND MF.dtInicio <= #" & Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, CDate6("01/" & mskDtDe.FormattedText))), "mm/dd/yyyy", 0, 0) & "# AND MF.dtFim >= #" & Format6(locDtTermino, "mm/dd/yyyy", 0, 0) & "#), tpINSS)"

            ' Only tpINSS 'E', 'T' or '2' marks a row as contributing (-1). Rows with NULL tpINSS
            ' match neither this update nor the next one, so they keep their original flag.
            locSQL = locSQL & "; UPDATE " & locTabelaWorkTemp & " SET InContribuiFundoPrev = -1 WHERE tpINSS in ('E','T','2')"
            locSQL = locSQL & "; UPDATE " & locTabelaWorkTemp & " SET InContribuiFundoPrev = 0 WHERE NOT tpINSS in ('E','T','2')"

            ' Drops rows with no fund and rows not flagged as contributing, so only -1 rows
            ' survive.
            locSQL = locSQL & "; DELETE " & locTabelaWorkTemp & " WHERE cdFundoPrevidencia IS NULL OR InContribuiFundoPrev <> -1"
            ' Also drops rows whose fund is not registered in TipoFundoPrevidencia.
            locSQL = locSQL & "; DELETE " & locTabelaWorkTemp & " WHERE NOT cdFundoPrevidencia in (SELECT cdFundoPrevidencia FROM TipoFundoPrevidencia)"

            ' The batch references Funcionario, so it is rewritten to use the work table name
            ' before it runs.
            If locTabelaWorkFuncionario <> "Funcionario" Then
                locSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFuncionario, locSQL)
            End If

            ' All statements run in one call; on failure the mouse pointer is restored and the
            ' function returns False.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ADODB_DYNAMIC, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Function
            End If

            locSQL = "SELECT * FROM " & locTabelaWorkTemp

            If locTabelaWorkFuncionario <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWorkFuncionario, glbSQL)
            End If

            rsTemp = New clsContainer
            ' Reads back the pruned temporary table; only whether it is empty matters here.
            CarregaSQL_GPEmpresa(locSQL, rsTemp)

            Call subTabWorkFuncionarioDelecao(locTabelaWorkFuncionario)

            ' True only when the read found at least one row.
            funidExistemDados = rsTemp.EOF = False

            ' The temporary table name is kept here for later use after this call.
            locTabelaWorkVerifica = locTabelaWorkTemp

            rsTemp = Nothing

        Catch ex As Exception
            ' Errors are shown as a translated message box, and the function returns its default
            ' False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns a bracketed scalar subquery tied to the cdMatricula and Sqcontrato columns of the
    ''' parnmTabelaMestre table, for use inside a larger SELECT. Example for one verba with base
    ''' 100, 'C' 30 and 'D' 10: category 'D' gives 100-30+10=80, and any other category gives
    ''' 100+30-10=120. The result is the sum over verbas, or 0 when none match.
    ''' </summary>
    Private Function funRetornaSQLCampoVlFicha(ByVal parnmTabelaMestre As String, ByVal parcdVerba As String, ByVal ParTpCalculo As String) As String

        Try

            funRetornaSQLCampoVlFicha = "(" _
                    & " SELECT COALESCE(SUM(CASE Tpcategoria" _
                    & "                         WHEN 'D'" _
                    & "                         THEN CASE" _
                    & "                                  WHEN (Vlmes + Vlretificadod) > Vlretificadoc" _
                    & "                                  THEN Vlmes - Vlretificadoc + Vlretificadod" _
                    & "                                  Else Vlretificadoc -Vlmes - Vlretificadod" _
                    & "                              End" _
                    & "                         ELSE CASE" _
                    & "                                  WHEN (Vlmes + Vlretificadoc) > Vlretificadod" _
                    & "                                  THEN Vlmes + Vlretificadoc - Vlretificadod" _
                    & "                                  Else Vlretificadod -Vlmes + Vlretificadoc" _
                    & "                              End" _
                    & "                     END), 0) AS vlMensalAtualizado" _
                    & " From" _
                    & " (" _
                    & " SELECT Verba.CdVerba," _
                    & "        Verba.Tpcategoria," _
                    & "        SUM(CASE Inretificacao WHEN 'B' THEN Vlmensal ELSE 0 END) Vlmes," _
                    & "        SUM(CASE Inretificacao WHEN 'C' THEN Vlmensal ELSE 0 END) Vlretificadoc," _
                    & "        SUM(CASE Inretificacao WHEN 'D' THEN Vlmensal ELSE 0 END) Vlretificadod" _
                    & " From" _
                    & " (" _
                    & "     SELECT tpCalculo, Cdverba, Vlmensal, inRetificacao" _
                    & "     From Fichafinanceira" _
                    & "     Where cdMatricula = " & parnmTabelaMestre & ".cdMatricula " _
                    & "           AND Fichafinanceira.Sqcontrato = " & parnmTabelaMestre & ".Sqcontrato " _
                    & "           AND Fichafinanceira.Dtcompetencia = " & funSQLAjustaData(glfDtCompetencia) _
                    & "           AND Fichafinanceira.Cdverba IN (" & parcdVerba & ") " _
                    & "           AND Fichafinanceira.Tpcalculo IN (" & ParTpCalculo & ")" _
                    & "     Union" _
                    & "     SELECT tpCalculo,FF.Cdverba, Vlmensal, inRetificacao" _
                    & "     FROM Fichafinanceira FF" _
                    & "     Where cdMatricula = " & parnmTabelaMestre & ".cdMatricula " _
                    & "           AND FF.Sqcontrato = " & parnmTabelaMestre & ".Sqcontrato " _
                    & "           AND FF.Dtcompetencia = " & funSQLAjustaData(glfDtCompetencia) _
                    & "           AND FF.Cdverba IN (" & parcdVerba & ") " _
                    & "           AND FF.Tpcalculo = 1" _
                    & "           AND NOT exists" _
                    & "        (" _
                    & "             Select cdVerba From FichaFinanceira FF9" _
                    & "             Where FF9.cdMatricula = FF.cdMatricula" _
                    & "               and FF9.sqContrato = FF.sqContrato" _
                    & "               and FF9.dtCompetencia = FF.dtCompetencia" _
                    & "               and FF9.cdVerba = FF.cdVerba" _
                    & "               and FF9.inRetificacao = FF.inRetificacao" _
                    & "               and FF9.tpCalculo IN (" & ParTpCalculo & ")" _
                    & "        )" _
                    & " ) as Query" _
                    & " INNER JOIN Verba ON (Verba.Cdverba = Query.Cdverba)" _
                    & " GROUP BY VERBA.Cdverba," _
                    & "          Verba.TpCategoria" _
                    & " ) AS Fichafinanceiraretificacoes" _
                    & ") "

        Catch ex As Exception
            ' On error the message is shown and the function returns Nothing instead of SQL text.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns a bracketed subquery giving vlComplemento from one matching FichaFinanceira row,
    ''' with an empty value read as '0'. parcdVerba and ParTpCalculo are pasted into IN lists as
    ''' they are.
    ''' </summary>
    Private Function funRetornaSQLNrDependentesFicha(ByVal parnmTabelaMestre As String, ByVal parcdVerba As String, ByVal ParTpCalculo As String) As String

        Dim locSql As String = ""

        Try

            locSql = "(SELECT TOP 1 vlComplemento = (case VLCOMPLEMENTO when '' then '0' else VLCOMPLEMENTO end) FROM FichaFinanceira"
            locSql = locSql & " WHERE cdMatricula = " & parnmTabelaMestre & ".cdMatricula "
            locSql = locSql & "   AND sqContrato = " & parnmTabelaMestre & ".Sqcontrato "
            locSql = locSql & "   AND dtCompetencia = " & funSQLAjustaData(glfDtCompetencia)
            locSql = locSql & "   AND (tpCalculo IN (" & ParTpCalculo & ")"
            ' The rescission branch is left out only when the list is exactly "6"; a list such as
            ' "6, 9" still gets it.
            If ParTpCalculo <> "6" Then
                locSql = locSql & " OR (tpCalculo = 1 AND EXISTS (SELECT 1 FROM HISTORICORESCISAO H WHERE H.CdMatricula = " & parnmTabelaMestre & ".cdMatricula AND H.SqContrato = " & parnmTabelaMestre & ".sqContrato AND H.InPagtoJuntoFolha = 'N'))"
            End If
            ' This closing bracket groups the tpCalculo OR condition, so the cdVerba filter
            ' applies to both branches.
            locSql = locSql & ") "
            locSql = locSql & "   AND cdVerba in (" & parcdVerba & ") "
            locSql = locSql & ") "

            funRetornaSQLNrDependentesFicha = locSql

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Runs the same netting query as funRetornaSQLCampoVlFicha for one employee and contract,
    ''' using glfDtCompetencia. The second UNION branch adds tpCalculo 1 rows only for verbas with
    ''' no row under the same rectification flag in the chosen types. UNION also merges identical
    ''' rows, so two identical entries count once.
    ''' </summary>
    Public Function funRetornaValorFicha(ByVal parcdMatricula As Integer, ByVal parsqContrato As Object, ByVal parVerba As String, ByVal ParTpCalculo As String) As Decimal

        Dim rsRetorno As New clsContainer

        Try

            CarregaSQL_GPEmpresa("SELECT COALESCE(SUM(CASE Tpcategoria" & vbNewLine _
                    & "                         WHEN 'D'" & vbNewLine _
                    & "                         THEN CASE" & vbNewLine _
                    & "                                  WHEN (Vlmes + Vlretificadod) > Vlretificadoc" & vbNewLine _
                    & "                                  THEN Vlmes - Vlretificadoc + Vlretificadod" & vbNewLine _
                    & "                                  Else Vlretificadoc -Vlmes - Vlretificadod" & vbNewLine _
                    & "                              End" & vbNewLine _
                    & "                         ELSE CASE" & vbNewLine _
                    & "                                  WHEN (Vlmes + Vlretificadoc) > Vlretificadod" & vbNewLine _
                    & "                                  THEN Vlmes + Vlretificadoc - Vlretificadod" & vbNewLine _
                    & "                                  Else Vlretificadod -Vlmes + Vlretificadoc" & vbNewLine _
                    & "                              End" & vbNewLine _
                    & "                     END), 0) AS vlMensalAtualizado" & vbNewLine _
                    & " From" & vbNewLine _
                    & " (" & vbNewLine _
                    & " SELECT Verba.CdVerba," & vbNewLine _
                    & "        Verba.Tpcategoria," & vbNewLine _
                    & "        SUM(CASE Inretificacao WHEN 'B' THEN Vlmensal ELSE 0 END) Vlmes," & vbNewLine _
                    & "        SUM(CASE Inretificacao WHEN 'C' THEN Vlmensal ELSE 0 END) Vlretificadoc," & vbNewLine _
                    & "        SUM(CASE Inretificacao WHEN 'D' THEN Vlmensal ELSE 0 END) Vlretificadod" & vbNewLine _
                    & " From" & vbNewLine _
                    & " (" & vbNewLine _
                    & "     SELECT tpCalculo, Cdverba, Vlmensal, inRetificacao" & vbNewLine _
                    & "     From Fichafinanceira" & vbNewLine _
                    & "     Where cdMatricula = " & parcdMatricula & vbNewLine _
                    & "           AND Fichafinanceira.Sqcontrato = " & parsqContrato & vbNewLine _
                    & "           AND Fichafinanceira.Dtcompetencia = " & funSQLAjustaData(glfDtCompetencia) & vbNewLine _
                    & "           AND Fichafinanceira.Cdverba IN (" & parVerba & ") " & vbNewLine _
                    & "           AND Fichafinanceira.Tpcalculo IN (" & ParTpCalculo & ")" & vbNewLine _
                    & "     Union" & vbNewLine _
                    & "     SELECT tpCalculo,FF.Cdverba, Vlmensal, inRetificacao" & vbNewLine _
                    & "     FROM Fichafinanceira FF" & vbNewLine _
                    & "     Where cdMatricula = " & parcdMatricula & vbNewLine _
                    & "           AND FF.Sqcontrato = " & parsqContrato & vbNewLine _
                    & "           AND FF.Dtcompetencia = " & funSQLAjustaData(glfDtCompetencia) & vbNewLine _
                    & "           AND FF.Cdverba IN (" & parVerba & ") " & vbNewLine _
                    & "           AND FF.Tpcalculo = 1" & vbNewLine _
                    & "           AND NOT exists" & vbNewLine _
                    & "        (" & vbNewLine _
                    & "           Select cdVerba From FichaFinanceira FF9" & vbNewLine _
                    & "           Where FF9.cdMatricula = FF.cdMatricula" & vbNewLine _
                    & "             and FF9.sqContrato = FF.sqContrato" & vbNewLine _
                    & "             and FF9.dtCompetencia = FF.dtCompetencia" & vbNewLine _
                    & "             and FF9.cdVerba = FF.cdVerba" & vbNewLine _
                    & "             and FF9.inRetificacao = FF.inRetificacao" & vbNewLine _
                    & "             and FF9.tpCalculo IN (" & ParTpCalculo & ")" & vbNewLine _
                    & "        )" & vbNewLine _
                    & " ) as Query" & vbNewLine _
                    & " INNER JOIN Verba ON (Verba.Cdverba = Query.Cdverba)" & vbNewLine _
                    & " GROUP BY VERBA.Cdverba," & vbNewLine _
                    & "          Verba.TpCategoria" & vbNewLine _
                    & " ) AS Fichafinanceiraretificacoes", rsRetorno)

            ' An aggregate with no GROUP BY always returns one row, and COALESCE turns "no
            ' entries" into 0, so the field is always there. The value is passed through
            ' TruncaDecimal with 2 decimals.
            funRetornaValorFicha = TruncaDecimal(rsRetorno.FieldByName("vlMensalAtualizado").Value, 2)

            rsRetorno = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Returns funRetornaVlProventos13Salario for the month only when a tpCalculo 9 entry for verba
    ''' 1172 exists; otherwise it returns 0.
    ''' </summary>
    Private Function funRetornaVlProventos13SalarioADeduzir1155(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtCompetencia As Date) As Decimal

        Dim locSQL As String = ""

        Try

            ' Set first, so a missing entry or an exception after this point still gives 0.
            funRetornaVlProventos13SalarioADeduzir1155 = 0

            locSQL = locSQL & " SELECT TOP 1"
            locSQL = locSQL & "   Cdverba"
            locSQL = locSQL & " FROM"
            locSQL = locSQL & "   Fichafinanceira AS Fichafinanceira13transitando"
            locSQL = locSQL & " WHERE  Fichafinanceira13transitando.Cdmatricula = " & parcdMatricula
            locSQL = locSQL & "    AND Fichafinanceira13transitando.Sqcontrato = " & parsqContrato
            locSQL = locSQL & "    AND Fichafinanceira13transitando.Dtcompetencia = " & funSQLAjustaData(pardtCompetencia)
            locSQL = locSQL & "    AND Fichafinanceira13transitando.Tpcalculo = 9"
            locSQL = locSQL & "    AND Fichafinanceira13transitando.Cdverba = 1172 "

            Dim rsVerifica = New clsContainer

            CarregaSQL_GPEmpresa(locSQL, rsVerifica)

            ' Only whether a row exists is checked; the Cdverba returned is not read.
            If Not rsVerifica.EOF Then

                funRetornaVlProventos13SalarioADeduzir1155 = funRetornaVlProventos13Salario( _
                                                                parcdMatricula, _
                                                                parsqContrato, _
                                                                pardtCompetencia)
            End If

            rsVerifica = Nothing

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

End Class
