' Loads one employee's payroll header for a single contract and competence month into
' locArrayHeader, the entry array behind the trgHistorico grid. CarregarHistoricoFuncionario reads
' the base row (tpRegistro 0) from FichaFinanceiraHeader and FichaFinanceiraHeaderSistema and lets
' chkConsDadosAlt choose what is shown and what it is compared against, flagging differing entries
' through Indicador. It then replaces entry 16 with payroll item 1297 and entries 1 and 3 with CPF
' and rescission from Funcionario/Pessoa. It then calls the description, mask and tooltip helpers,
' and finally CarregarHistorivoMovimentoContrato, which fills MovContrato from the tpRegistro 1
' row. Every query lists its columns in the same order, because array entry n is read from
' recordset column n-1.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmFichaFinanceira
	Inherits frmBase

	'---------------------------
	'---------------------------

    Private Sub CarregarHistoricoFuncionario()
        ' rsHistorico supplies the values shown in the grid; rsHistoricoData is the second source
        ' whose values are compared with them to set Indicador.
        Dim rsHistorico As VBLibrary.DAORecordset
        Dim rsHistoricoData As VBLibrary.DAORecordset

        Dim Contador As Integer
        Dim SQLHistoricoFuncionario As String
        Dim SQLHistoricoFuncionarioSistema As String
        Dim strNomeBase As String
        ' Takes the DATABASE entry of the ODBC connection string; it is used to qualify
        ' ProcessoAdmJud so the process subqueries below reach that database's dbo schema.
        strNomeBase = SULibrary.modSUSQL.supRetornaParametro(SULibrary.modSUSQL.glbDataBaseODBC.Connect, "DATABASE", "")

        ' Both queries must list the same columns in the same order, because UNION requires it and
        ' the loop below copies column n-1 into entry n. The literal 0 and '' columns reserve
        ' positions for CPF, Rescisao, vlIntegral and the separator rows, which are filled
        ' elsewhere or stay blank.
        SQLHistoricoFuncionario = "SELECT 0 as CPF, FFH.dtAdmissao as Admissao, 0 as Rescisao, FFH.cdGrupoFuncional, FFH.cdVinculoEmpregaticio, FFH.cdAgenteNocivo,"

        SQLHistoricoFuncionarioSistema = " SELECT 0 as CPF, FFHS.dtAdmissao as Admissao, 0 as Rescisao, FFHS.cdGrupoFuncional, FFHS.cdVinculoEmpregaticio, FFHS.cdAgenteNocivo,"

        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " '' as SeparadorLOT, FFH.cdLocalTrabalho, FFH.cdLocalContraCheque,  '' as SeparadorCargo, FFH.cdCargo,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FFH.cdFuncaoCargo, FFH.nrNivelCargo, FFH.cdMotivoCargo, '' as SeparadorSalario, 0 as vlIntegral, "
        ' The payment type code becomes a label; any other code, including NULL (the CASE
        ' comparison is not true for it), falls to the ELSE branch as 'Tarefa'.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " CASE WHEN FFH.tpPagamento = 'M' THEN 'Mensalista' WHEN FFH.tpPagamento = 'D' THEN 'Diarista' WHEN FFH.tpPagamento = 'H' THEN 'Horista'"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " ELSE 'Tarefa' END as tpPagamento,"
        ' COALESCE turns a missing band salary into 0, so entry 22 receives a number for
        ' TruncaDecimal instead of an empty cell.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa, FFH.cdMotivoSalario, COALESCE(FFH.vlSalarioFaixa,0) AS vlSalarioFaixa,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FFH.vlCotacaoIndicadorFaixa, FFH.dtInicioFaixa, FFH.dtFinalFaixa, FFH.vlSalarioFixo, FFH.vlCotacaoIndicadorFixo,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FFH.dtInicioFixo, FFH.dtFinalFixo, '' as SeparadorDadosBanc, FFH.nrBancoCC, FFH.nrAgenciaCC, FFH.nrContaCC,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FFH.dgContaCC, FFH.tpContaCC,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " '' AS SeparadorProcJudicial,"
        ' Each subquery turns a process id from the joined row into its process number; when no
        ' HistoricoFuncionarioProcesso row matches, the id is NULL and the column comes back NULL,
        ' which the loop turns into an empty entry.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " (SELECT nrProcesso"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " From " & strNomeBase & ".dbo.ProcessoAdmJud"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " WHERE  ID = HFP.ID_PROCESSO_INSS) AS INSS,"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " (SELECT nrProcesso"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " From " & strNomeBase & ".dbo.ProcessoAdmJud"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " WHERE  ID = HFP.ID_PROCESSO_IRRF) AS IRRF"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " FROM FichaFinanceiraHeader FFH"
        ' LEFT JOIN keeps the header row even when the contract has no process link.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " LEFT JOIN HistoricoFuncionarioProcesso HFP"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " ON FFH.cdMatricula = HFP.CD_MATRICULA"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FFH.sqContrato = HFP.SQ_CONTRATO"

        ' Val keeps only the leading numeric part of the text, e.g. "123abc" gives 123 and
        ' non-numeric text gives 0, so only a number is placed into the SQL.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " WHERE FFH.cdMatricula = " & Val(locCdMatricula) & " "
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FFH.sqContrato = " & Val(mskSqContrato.Text)
        ' Prefixing "01/" to the month/year mask text selects the first day of the competence
        ' month, written month-first between # delimiters as a date literal.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FFH.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' tpRegistro 0 selects the base header row; CarregarHistorivoMovimentoContrato reads the
        ' tpRegistro 1 row from the same two tables.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FFH.tpRegistro = 0 "

        '---------------------------
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " '' as SeparadorLOT, FFHS.cdLocalTrabalho, FFHS.cdLocalContraCheque,  '' as SeparadorCargo, FFHS.cdCargo,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FFHS.cdFuncaoCargo, FFHS.nrNivelCargo, FFHS.cdMotivoCargo, '' as SeparadorSalario, 0 as vlIntegral,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " CASE WHEN FFHS.tpPagamento = 'M' THEN 'Mensalista' WHEN FFHS.tpPagamento = 'D' THEN 'Diarista' WHEN FFHS.tpPagamento = 'H' THEN 'Horista'"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " ELSE 'Tarefa' END as tpPagamento,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FFHS.cdEstruturaSalarial, FFHS.cdGrupoFaixaSalarial, FFHS.nrSequenciaFaixa, FFHS.cdMotivoSalario, COALESCE(FFHS.vlSalarioFaixa,0) AS vlSalarioFaixa,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FFHS.vlCotacaoIndicadorFaixa, FFHS.dtInicioFaixa, FFHS.dtFinalFaixa, FFHS.vlSalarioFixo, FFHS.vlCotacaoIndicadorFixo,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FFHS.dtInicioFixo, FFHS.dtFinalFixo, '' as SeparadorDadosBanc, FFHS.nrBancoCC, FFHS.nrAgenciaCC, FFHS.nrContaCC,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FFHS.dgContaCC, FFHS.tpContaCC,"
        '---------------------------
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " '' AS SeparadorProcJudicial,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " (SELECT nrProcesso"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " From " & strNomeBase & ".dbo.ProcessoAdmJud"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " WHERE  ID = HFP.ID_PROCESSO_INSS) AS INSS,"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " (SELECT nrProcesso"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " From " & strNomeBase & ".dbo.ProcessoAdmJud"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " WHERE  ID = HFP.ID_PROCESSO_IRRF) AS IRRF"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " FROM FichaFinanceiraHeaderSistema FFHS"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " LEFT JOIN HistoricoFuncionarioProcesso HFP"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " ON FFHS.cdMatricula = HFP.CD_MATRICULA"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFHS.sqContrato = HFP.SQ_CONTRATO"

        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " WHERE FFHS.cdMatricula = " & Val(locCdMatricula)
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFHS.sqContrato = " & Val(mskSqContrato.Text)
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFHS.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFHS.tpRegistro = 0 "

        '---------------------------

        glbSQL = SQLHistoricoFuncionario

        ' Unchecked: shows the FFH rows that have no FFHS row with the same registration,
        ' contract, month and tpRegistro, plus all FFHS rows, so a Sistema row takes the base
        ' row's place. Checked: shows the FFH query alone.
        If chkConsDadosAlt.Value = False Then
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema Ficha"
            glbSQL = glbSQL & "                 WHERE Ficha.cdMatricula = FFH.cdMatricula AND Ficha.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                 AND Ficha.dtCompetencia = FFH.dtCompetencia AND Ficha.tpRegistro = FFH.tpRegistro)"
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & SQLHistoricoFuncionarioSistema
        End If

        ' On failure the method returns before touching locArrayHeader, so the grid keeps its
        ' previous contents and is not refreshed.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistorico) Then
            Exit Sub
        End If

        ' The comparison source is the opposite of what is shown: unchecked compares the merged
        ' result with raw FFH, so entries changed in the Sistema row get flagged; checked compares
        ' FFH with FFHS.
        If chkConsDadosAlt.Value = False Then
            If Not supCreateRecordset(SQLHistoricoFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistoricoData) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(SQLHistoricoFuncionarioSistema, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistoricoData) Then
                Exit Sub
            End If
        End If

        ' Reset on each load; set True only when no header row exists for the month.
        locBloquearGrid2 = False

        ' With no header row the method stops here, skipping the CPF lookup, the helper calls and
        ' the grid refresh.
        If rsHistorico.EOF Then
            locBloquearGrid2 = True
            Exit Sub
        End If

        ' Only the first row is read. Entry n takes column n-1, so entry 2 is Admissao; entry 1 is
        ' skipped because column 0 is the CPF placeholder filled further down.
        For Contador = 2 To UBound(locArrayHeader)
            ' Entry 22 is column 21, vlSalarioFaixa, which is passed through TruncaDecimal with 2
            ' before being stored.
            If Contador = 22 Then
                locArrayHeader(Contador).Valor = If(IsNull(rsHistorico(Contador - 1).Value), "", TruncaDecimal(Trim(rsHistorico(Contador - 1).Value), 2))
                locArrayHeader(Contador).ValorLido = If(IsNull(rsHistorico(Contador - 1).Value), "", TruncaDecimal(Trim(rsHistorico(Contador - 1).Value), 2))
            Else
                ' Valor and ValorLido start equal, and NULL becomes an empty string in both.
                locArrayHeader(Contador).Valor = If(IsNull(rsHistorico(Contador - 1).Value), "", Trim(rsHistorico(Contador - 1).Value))
                locArrayHeader(Contador).ValorLido = If(IsNull(rsHistorico(Contador - 1).Value), "", Trim(rsHistorico(Contador - 1).Value))
            End If

            ' When the comparison source is empty, Indicador and ValorIndicador keep whatever the
            ' previous load left. Otherwise a difference stores the other source's value with
            ' Indicador 1, and equality stores the entry's own value with Indicador 0. TrataNulo
            ' receives "V" for numeric entries (Type "N") and "S" for the rest.
            If Not rsHistoricoData.EOF Then
                If locArrayHeader(Contador).Valor <> Trim(TrataNulo(rsHistoricoData(Contador - 1).Value, If(locArrayHeader(Contador).Type = "N", "V", "S"))) Then
                    locArrayHeader(Contador).ValorIndicador = Trim(TrataNulo(rsHistoricoData(Contador - 1).Value, If(locArrayHeader(Contador).Type = "N", "V", "S")))
                    locArrayHeader(Contador).Indicador = 1
                Else
                    locArrayHeader(Contador).ValorIndicador = Trim(locArrayHeader(Contador).Valor)
                    locArrayHeader(Contador).Indicador = 0
                End If
            End If
        Next

        rsHistorico.Close()
        rsHistoricoData.Close()

        'Vai para 9º Participação 1/3 Adcional de Férias
        SQLHistoricoFuncionario = "SELECT FF.vlIntegral FROM FichaFinanceira FF"

        ' Entry 16 is fed from FichaFinanceira, not the header: the vlIntegral of payroll item
        ' 1297 with tpCalculo 9 and sqHabilitacao 1 for the same registration, contract and month.
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " WHERE FF.cdMatricula = " & Val(locCdMatricula)
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FF.sqContrato = " & Val(mskSqContrato.Text)
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FF.tpCalculo = 9 AND FF.sqHabilitacao = 1"
        SQLHistoricoFuncionario = SQLHistoricoFuncionario & " AND FF.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = 1297"
        SQLHistoricoFuncionarioSistema = "SELECT FFS.vlIntegral FROM FichaFinanceiraSistema FFS"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " WHERE FFS.cdMatricula = " & Val(locCdMatricula)
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFS.sqContrato = " & Val(mskSqContrato.Text)
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFS.tpCalculo = 9 AND sqHabilitacao = 1"
        SQLHistoricoFuncionarioSistema = SQLHistoricoFuncionarioSistema & " AND FFS.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "# AND cdVerba = 1297"

        ' Same merge as above. The NOT EXISTS key is registration, contract, month, tpCalculo and
        ' sqHabilitacao, without cdVerba.
        glbSQL = SQLHistoricoFuncionario

        If chkConsDadosAlt.Value = False Then
            glbSQL = glbSQL & " AND NOT EXISTS(SELECT TOP 1 cdMatricula FROM FichaFinanceiraSistema Ficha"
            glbSQL = glbSQL & "                WHERE Ficha.cdMatricula = FF.cdmatricula AND Ficha.sqContrato = FF.sqContrato"
            glbSQL = glbSQL & "                AND Ficha.dtCompetencia = FF.dtCompetencia AND Ficha.tpCalculo = FF.tpCalculo"
            glbSQL = glbSQL & "                AND Ficha.sqHabilitacao = FF.sqHabilitacao)"
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & SQLHistoricoFuncionarioSistema
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistorico) Then
            Exit Sub
        End If

        If chkConsDadosAlt.Value = False Then
            If Not supCreateRecordset(SQLHistoricoFuncionario, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistoricoData) Then
                Exit Sub
            End If
        Else
            If Not supCreateRecordset(SQLHistoricoFuncionarioSistema, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistoricoData) Then
                Exit Sub
            End If
        End If
        ' The description is set even when no item 1297 row exists.
        locArrayHeader(16).Descricao = "Conforme Verba 1297."
        ' Without a row, entry 16 keeps the placeholder 0 copied from column 15. With one,
        ' "#,##0.00" turns 1234.5 into "1,234.50" where comma grouping is used.
        If Not rsHistorico.EOF Then
            locArrayHeader(16).Valor = VB6Methods.Format6(rsHistorico("vlIntegral").Value, "#,##0.00", 0, 0)
            If Not rsHistoricoData.EOF Then
                ' Unlike the loop above, entry 16 stores the other source's value in ToolTip
                ' rather than ValorIndicador, with "0" when both agree.
                If locArrayHeader(16).Valor <> VB6Methods.Format6(rsHistoricoData("vlIntegral").Value, "#,##0.00", 0, 0) Then
                    locArrayHeader(16).ToolTip = VB6Methods.Format6(rsHistoricoData("vlIntegral").Value, "#,##0.00", 0, 0)
                    locArrayHeader(16).Indicador = 1
                Else
                    locArrayHeader(16).ToolTip = "0"
                    locArrayHeader(16).Indicador = 0
                End If
            End If
        End If

        rsHistorico.Close()

        ' CPF and rescission date come from the current Funcionario and Pessoa records, not from
        ' the month's header, and replace the placeholders in entries 1 and 3.
        glbSQL = "SELECT Pe.nrCPF, Func.dtRescisao FROM Funcionario Func, Pessoa Pe"

        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(locCdMatricula)
        glbSQL = glbSQL & " AND sqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND Func.cdPessoa = Pe.cdPessoa"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistorico) Then
            Exit Sub
        End If
        If Not rsHistorico.EOF Then
            ' The backslashes make the dots literal, so 12345678901 becomes "123.456.789-01".
            locArrayHeader(1).Valor = VB6Methods.Format6(rsHistorico("nrCPF").Value, "000\.000\.000-00", 0, 0)
            ' TrataNulo with "S" is applied to the rescission date, and the result is trimmed.
            locArrayHeader(3).Valor = TrataNulo(rsHistorico("dtRescisao").Value, "S")
            locArrayHeader(3).Valor = Trim(locArrayHeader(3).Valor)
        End If

        rsHistorico.Close()

        '----------------------------------------------------------------------------------------------

        CarregarDescricaoHistorico()
        ' The mask pass runs before CarregarHistorivoMovimentoContrato loads this call's
        ' MovContrato values, which is why that method formats its own numeric entries; Refresh(0)
        ' redraws the grid once all values are set.
        AplicarMascaraValores()
        DefinirTooltipIndicador()
        CarregarHistorivoMovimentoContrato()
        Me.trgHistorico.Refresh(0)

    End Sub
    ''' <summary>
    ''' Reformats every numeric entry's four value fields with the entry's own Mascara, so
    ''' displayed, read, comparison and contract-movement values share one format.
    ''' </summary>
    Private Sub AplicarMascaraValores()


        Dim vNrLinha, vLimitador As Short


        ' Short counters require the array's upper bound to fit in a Short.
        vLimitador = UBound(locArrayHeader)

        ' Starts at 2, leaving entry 1 (CPF) with the mask already applied to it in
        ' CarregarHistoricoFuncionario.
        For vNrLinha = 2 To vLimitador
            ' Only entries of Type "N" are masked; the others keep their text as loaded.
            If locArrayHeader(vNrLinha).Type = "N" Then
                locArrayHeader(vNrLinha).Valor = VB6Methods.Format6(locArrayHeader(vNrLinha).Valor, locArrayHeader(vNrLinha).Mascara, 0, 0)
                locArrayHeader(vNrLinha).ValorLido = VB6Methods.Format6(locArrayHeader(vNrLinha).ValorLido, locArrayHeader(vNrLinha).Mascara, 0, 0)
                locArrayHeader(vNrLinha).MovContrato = VB6Methods.Format6(locArrayHeader(vNrLinha).MovContrato, locArrayHeader(vNrLinha).Mascara, 0, 0)
                locArrayHeader(vNrLinha).ValorIndicador = VB6Methods.Format6(locArrayHeader(vNrLinha).ValorIndicador, locArrayHeader(vNrLinha).Mascara, 0, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Fills MovContrato from the tpRegistro 1 header row for the same registration, contract and
    ''' month, using the same merge rule as the base load. The column order matches the base queries
    ''' so that entry n again reads column n-1. INSS and IRRF are constants here with no process
    ''' join, and vlSalarioFaixa has no COALESCE, so a NULL stays empty.
    ''' </summary>
    Private Sub CarregarHistorivoMovimentoContrato()
        Dim SQLMovContrato As String
        Dim SQLMovContratoSistema As String
        Dim rsHistoricoMovCont As VBLibrary.DAORecordset

        Dim cont As Integer

        SQLMovContrato = "SELECT 0 as CPF, FFH.dtAdmissao as Admissao, 0 as Rescisao, FFH.cdGrupoFuncional, FFH.cdVinculoEmpregaticio, FFH.cdAgenteNocivo,"


        SQLMovContratoSistema = " SELECT 0 as CPF, FFHS.dtAdmissao as Admissao, 0 as Rescisao, FFHS.cdGrupoFuncional, FFHS.cdVinculoEmpregaticio, FFHS.cdAgenteNocivo,"

        SQLMovContrato = SQLMovContrato & " ' ' as SeparadorLOT, FFH.cdLocalTrabalho, FFH.cdLocalContraCheque,  ' ' as SeparadorCargo, FFH.cdCargo,"
        SQLMovContrato = SQLMovContrato & " FFH.cdFuncaoCargo, FFH.nrNivelCargo, FFH.cdMotivoCargo, ' ' as SeparadorSalario, 0 as vlIntegral, "
        SQLMovContrato = SQLMovContrato & " CASE WHEN FFH.tpPagamento = 'M' THEN 'Mensalista' WHEN FFH.tpPagamento = 'D' THEN 'Diarista' WHEN FFH.tpPagamento = 'H' THEN 'Horista'"
        SQLMovContrato = SQLMovContrato & " ELSE 'Tarefa' END as tpPagamento,"
        SQLMovContrato = SQLMovContrato & " FFH.cdEstruturaSalarial, FFH.cdGrupoFaixaSalarial, FFH.nrSequenciaFaixa, FFH.cdMotivoSalario, FFH.vlSalarioFaixa,"
        SQLMovContrato = SQLMovContrato & " FFH.vlCotacaoIndicadorFaixa, FFH.dtInicioFaixa, FFH.dtFinalFaixa, FFH.vlSalarioFixo, FFH.vlCotacaoIndicadorFixo,"
        SQLMovContrato = SQLMovContrato & " FFH.dtInicioFixo, FFH.dtFinalFixo, ' ' as SeparadorDadosBanc, FFH.nrBancoCC, FFH.nrAgenciaCC, FFH.nrContaCC,"
        SQLMovContrato = SQLMovContrato & " FFH.dgContaCC, FFH.tpContaCC,"
        SQLMovContrato = SQLMovContrato & " '' AS SeparadorProcJudicial,"
        ' Fixed values stand in for the process columns to keep the column count equal to the base
        ' query.
        SQLMovContrato = SQLMovContrato & " 0 AS INSS ,"
        SQLMovContrato = SQLMovContrato & " 1  AS IRRF"
        SQLMovContrato = SQLMovContrato & " FROM FichaFinanceiraHeader FFH"
        '--------------------------------------------------
        SQLMovContrato = SQLMovContrato & " WHERE FFH.cdMatricula = " & Val(locCdMatricula) & " "
        SQLMovContrato = SQLMovContrato & " AND FFH.sqContrato = " & Val(mskSqContrato.Text)
        SQLMovContrato = SQLMovContrato & " AND FFH.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        ' tpRegistro 1 is the contract movement row, as opposed to the base row 0.
        SQLMovContrato = SQLMovContrato & " AND FFH.tpRegistro = 1 "


        SQLMovContratoSistema = SQLMovContratoSistema & " ' ' as SeparadorLOT, FFHS.cdLocalTrabalho, FFHS.cdLocalContraCheque,  ' ' as SeparadorCargo, FFHS.cdCargo,"
        SQLMovContratoSistema = SQLMovContratoSistema & " FFHS.cdFuncaoCargo, FFHS.nrNivelCargo, FFHS.cdMotivoCargo, ' ' as SeparadorSalario, 0 as vlIntegral,"
        SQLMovContratoSistema = SQLMovContratoSistema & " CASE WHEN FFHS.tpPagamento = 'M' THEN 'Mensalista' WHEN FFHS.tpPagamento = 'D' THEN 'Diarista' WHEN FFHS.tpPagamento = 'H' THEN 'Horista'"
        SQLMovContratoSistema = SQLMovContratoSistema & " ELSE 'Tarefa' END as tpPagamento,"
        SQLMovContratoSistema = SQLMovContratoSistema & " FFHS.cdEstruturaSalarial, FFHS.cdGrupoFaixaSalarial, FFHS.nrSequenciaFaixa, FFHS.cdMotivoSalario, FFHS.vlSalarioFaixa,"
        SQLMovContratoSistema = SQLMovContratoSistema & " FFHS.vlCotacaoIndicadorFaixa, FFHS.dtInicioFaixa, FFHS.dtFinalFaixa, FFHS.vlSalarioFixo, FFHS.vlCotacaoIndicadorFixo,"
        SQLMovContratoSistema = SQLMovContratoSistema & " FFHS.dtInicioFixo, FFHS.dtFinalFixo, ' ' as SeparadorDadosBanc, FFHS.nrBancoCC, FFHS.nrAgenciaCC, FFHS.nrContaCC,"
        SQLMovContratoSistema = SQLMovContratoSistema & " FFHS.dgContaCC, FFHS.tpContaCC,"
        SQLMovContratoSistema = SQLMovContratoSistema & " '' AS SeparadorProcJudicial,"
        SQLMovContratoSistema = SQLMovContratoSistema & " 0 AS INSS ,"
        SQLMovContratoSistema = SQLMovContratoSistema & " 1  AS IRRF"
        SQLMovContratoSistema = SQLMovContratoSistema & " FROM FichaFinanceiraHeaderSistema FFHS"
        SQLMovContratoSistema = SQLMovContratoSistema & " WHERE FFHS.cdMatricula = " & Val(locCdMatricula)
        SQLMovContratoSistema = SQLMovContratoSistema & " AND FFHS.sqContrato = " & Val(mskSqContrato.Text)
        SQLMovContratoSistema = SQLMovContratoSistema & " AND FFHS.dtCompetencia = #" & VB6Methods.Format6("01/" & mskDtFicha.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        SQLMovContratoSistema = SQLMovContratoSistema & " AND FFHS.tpRegistro = 1 "

        glbSQL = SQLMovContrato

        ' Unchecked shows Sistema rows in place of matching base rows; checked shows
        ' FichaFinanceiraHeader only.
        If chkConsDadosAlt.Value = False Then
            glbSQL = glbSQL & " AND NOT EXISTS (SELECT TOP 1 cdMatricula FROM FichaFinanceiraHeaderSistema Ficha"
            glbSQL = glbSQL & "                 WHERE Ficha.cdMatricula = FFH.cdMatricula AND Ficha.sqContrato = FFH.sqContrato"
            glbSQL = glbSQL & "                 AND Ficha.dtCompetencia = FFH.dtCompetencia AND Ficha.tpRegistro = FFH.tpRegistro)"
            glbSQL = glbSQL & " UNION "
            glbSQL = glbSQL & SQLMovContratoSistema
        End If

        ' On failure MovContrato keeps the values from the previous load.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TIPO_RECORDSET_READ_ONLY, glbPlataforma, rsHistoricoMovCont) Then
            Exit Sub
        End If

        ' With no movement row, MovContrato is left as it was and the movement descriptions are
        ' not reloaded.
        If Not rsHistoricoMovCont.EOF Then

            'chamado 100294
            'Reduzi 1 linha conforme solicitado
            For cont = 4 To UBound(locArrayHeader)

                'chamado 100294
                'Reduzi 1 linha conforme solicitado
                If Not ((cont >= 31 And cont <= 35) And (rsHistoricoMovCont(cont - 1).Value & "") = "-1") Then
                    ' Copies columns from entry 4 on, leaving Admissao, CPF and Rescisao without a
                    ' movement value. In entries 31 to 35 (bank, agency, account, digit and
                    ' account type), a value of "-1" is skipped and the previous MovContrato is
                    ' kept; appending "" lets a NULL be compared as text.
                    locArrayHeader(cont).MovContrato = If(IsNull(rsHistoricoMovCont(cont - 1).Value), "", rsHistoricoMovCont(cont - 1).Value)
                End If
            Next cont

            ' Entry 22 (band salary) goes through TruncaDecimal with 2. Entries 23, 26 and 27
            ' (band indicator rate, fixed salary and fixed indicator rate) get two decimals
            ' without grouping, so 1234.5 becomes "1234.50".
            If locArrayHeader(22).MovContrato <> "" Then
                locArrayHeader(22).MovContrato = TruncaDecimal(locArrayHeader(22).MovContrato, 2)
            End If

            If locArrayHeader(23).MovContrato <> "" Then
                locArrayHeader(23).MovContrato = VB6Methods.Format6(locArrayHeader(23).MovContrato, "#########0.00", 0, 0)
            End If

            If locArrayHeader(26).MovContrato <> "" Then
                locArrayHeader(26).MovContrato = VB6Methods.Format6(locArrayHeader(26).MovContrato, "#########0.00", 0, 0)
            End If

            If locArrayHeader(27).MovContrato <> "" Then
                locArrayHeader(27).MovContrato = VB6Methods.Format6(locArrayHeader(27).MovContrato, "#########0.00", 0, 0)
            End If

            ' The descriptions for the movement values are loaded only after a row has been
            ' copied.
            rsHistoricoMovCont.Close()
            subCarregaDescricaoGridHistMovContrato()

        End If

    End Sub


End Class
