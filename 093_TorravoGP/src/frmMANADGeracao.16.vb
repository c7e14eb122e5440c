' Builds one K300 text line for an export file from the current rows of snpFuncionario and
' snpFichaFinanceira, then stores it in the work table named by locTabelaWorkManad1. The line is
' assembled field by field in the shared field locRegistro, each field followed by LocSeparador.
' Part of it is kept in locchave as the row key, and the finished line is copied to
' LocRegistro_300. The caller must position both recordsets and set locEmpresaAtual,
' locGeraAgrupado, locDtControle and the selection dates before calling.
Imports VB = Microsoft.VisualBasic
Imports GP.Comum
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmMANADGeracao
	Inherits frmBase
	'=========================================================================
	'| Declaração de atributos para variáveis globais a serem utilizadas no form |
	'=========================================================================

    '=================================
    '| Tabelas de domínio utilizadas |
    '=================================

    Private Sub Gera_K300_Complementar()

        ' Starting a new string here discards whatever the previous call left in locRegistro.
        locRegistro = "K300" + LocSeparador.Value

        ' With the checkbox ticked, the employee's unpaid, non-ceded cession entities overlapping
        ' the period are read into snpWork. Either way, the text appended next is the same
        ' inscription built from the employee's company and branch.
        If CType(chkIncluirTomador, VB6CheckBox).Value Then
            glbSQL = "Select EntidadeExterna.cdEntidade, EntidadeExterna.nmEntidade, EntidadeExterna.nrInscricao "
            glbSQL = glbSQL + " from HistoricoCedencia, EntidadeExterna "

            glbSQL = glbSQL + " where EntidadeExterna.cdEntidade = HistoricoCedencia.cdEntidade"
            glbSQL = glbSQL + " and inPagamento = 0"
            glbSQL = glbSQL + " AND inCedido = 0"
            glbSQL = glbSQL & " AND HistoricoCedencia.cdMatricula = " & snpFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND HistoricoCedencia.sqContrato = " & snpFuncionario("sqContrato").Value

            ' Each period end is one month after dtAte, minus one day. If dtAte is day 1 of month
            ' 3, the bound becomes the last day of month 3. Open-ended cessions are instead tested
            ' against the month of dtDe.
            glbSQL = glbSQL + " and (" &
                "(HistoricoCedencia.DtInicio Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)" &
                "   or (HistoricoCedencia.DtFim Between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)" &
                "   or (HistoricoCedencia.DtFim is null and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtDe)), "mm/dd/yyyy", 0, 0) & "#)" &
                "   or (HistoricoCedencia.DtFim >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and HistoricoCedencia.DtInicio <= #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)), "mm/dd/yyyy", 0, 0) & "#)" &
                ")"

            ' Grouping collapses several history rows for the same entity into one result row.
            glbSQL = glbSQL + " group by EntidadeExterna.cdEntidade,EntidadeExterna.nrInscricao, nmEntidade"
            glbSQL = glbSQL + " order by EntidadeExterna.cdEntidade,EntidadeExterna.nmEntidade"

            ' On failure the jump reaches the label right before End Sub. This leaves locRegistro
            ' partly built and inserts nothing.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.I4_Leitura,
                             glbPlataforma,
                             snpWork) Then

                GoTo ERROR_Renamed

            End If

            If snpWork.EOF = False Then

                ' The company inscription is padded to 14 digits and cut to its first 8. The
                ' branch value is cut to 6 characters and zero-padded, so a branch of 190 becomes
                ' 000190.
                locRegistro = locRegistro + VB.Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) + VB6Methods.Format6(VB.Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) + LocSeparador.Value

            Else

                locRegistro = locRegistro + VB.Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) + VB6Methods.Format6(VB.Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) + LocSeparador.Value

            End If

        Else

            locRegistro = locRegistro + VB.Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) + VB6Methods.Format6(VB.Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) + LocSeparador.Value

        End If

        glbItemSelect = BuscaDescricao(locTabTipoFolha, 10, "cdTipoFolha", "cdTipoFolhaManard", "")

        ' Val turns a non-numeric lookup result into 0.
        locRegistro = locRegistro + VB6Methods.Format6(Val(CStr(glbItemSelect)), "0", 0, 0) + LocSeparador.Value ' Tp_Folha

        ' In grouped mode, the cost centre and the contract field are both prefixed with the
        ' company code padded to four characters. This keeps values from different companies apart
        ' in one output.
        If locGeraAgrupado = 1 Then

            locRegistro = locRegistro + VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) + Trim(snpFuncionario("cdLotacao").Value) + LocSeparador.Value

        Else

            locRegistro = locRegistro + Trim(snpFuncionario("cdLotacao").Value) + LocSeparador.Value '  CCusto

        End If

        If locGeraAgrupado = 1 Then

            ' The contract is written as matricula/sequence, for example 123/1.
            locRegistro = locRegistro & VB6Methods.Format6(VB6Methods.Format6(locEmpresaAtual, "0000", 0, 0), "@@@@", 0, 0) & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value

        Else

            locRegistro = locRegistro & snpFuncionario("cdMatricula").Value & "/" & snpFuncionario("sqContrato").Value & LocSeparador.Value

        End If

        ' When dtDe and dtAte fall in different months, the competence comes from locDtControle.
        ' Otherwise it comes from dtDe, written as MMYYYY.
        If Not VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then

            locRegistro = locRegistro + VB6Methods.Format6(locDtControle, "MMYYYY", 0, 0) + LocSeparador.Value

        Else

            locRegistro = locRegistro + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "MMYYYY", 0, 0) + LocSeparador.Value

        End If

        ' The verba code is translated by funVerificaVerba for the current company before it is
        ' written.
        locAuxVerba = funVerificaVerba(locEmpresaAtual, (CStr(snpFichaFinanceira("cdVerba").Value)), "")

        locRegistro = locRegistro + locAuxVerba + LocSeparador.Value

        TiraEnter()

        ' The key is captured before the amount and incidence fields are added. It therefore
        ' covers inscription, sheet type, cost centre, contract, month and verba only.
        locchave.Value = locRegistro

        ' The format keeps two decimals and at least one integer digit, so 0.5 is written as 0.50.
        locRegistro = locRegistro + VB6Methods.Format6(snpFichaFinanceira("Valor").Value, "######0.00", 0, 0) + LocSeparador.Value

        'PROCURAR CODIGO INCIDENCIA
        Select Case snpFichaFinanceira("TpCategoria").Value

            ' Category V is written as P and F as O; any other category is copied unchanged.
            Case "V"

                locRegistro = locRegistro + "P" + LocSeparador.Value

            Case "F"

                locRegistro = locRegistro + "O" + LocSeparador.Value

            Case Else
                locRegistro = locRegistro & (snpFichaFinanceira("TpCategoria").Value & LocSeparador.Value)
        End Select

        locRegistro = locRegistro & (snpFichaFinanceira("inBaseIRRF").Value & LocSeparador.Value)

        ' INSS types E and N force the value 9 in place of the item's own base flag. This last
        ' field gets no trailing separator.
        If snpFuncionario("tpINSS").Value = "E" Or snpFuncionario("tpINSS").Value = "N" Then

            locRegistro = locRegistro + "9"

        Else

            locRegistro = locRegistro & snpFichaFinanceira("inBasePS").Value

        End If

        TiraEnter()

        LocRegistro_300 = locRegistro

        '=================================================================================
        '| Comandos para inserir registros na tabela de trabalho K300-work--           |
        '=================================================================================

        glbSQL = " INSERT INTO " + locTabelaWorkManad1 + " (cdChave,CdRegistro,cdMatricula,sqContrato,DsConteudo,"
        glbSQL = glbSQL + "NrInscricao, CdPessoa,nmFuncionario, DtCompetencia )  VALUES ( "

        ' Text values are wrapped in double quotes, with embedded quotes doubled by
        ' supDuplicaAspas so the literal stays intact.
        glbSQL = glbSQL + """" & supDuplicaAspas(locchave.Value) & """," '- cdChave
        glbSQL = glbSQL + """" & supDuplicaAspas("K300") & """," ' - CdRegistro
        glbSQL = glbSQL & (snpFuncionario("cdMatricula").Value & ",")     '- cdMatricula
        glbSQL = glbSQL & (snpFuncionario("sqContrato").Value & ",")                         '- sqContrato
        glbSQL = glbSQL + """" & supDuplicaAspas(locRegistro) & """," '- locRegistro

        ' The inscription repeats the 8+6 digit rule used in the line and is written unquoted.
        glbSQL = glbSQL + VB.Mid(VB6Methods.Format6(snpFuncionario("NrInscricaoEmpresa").Value, "00000000000000", 0, 0), 1, 8) & VB6Methods.Format6(VB.Mid(snpFuncionario("NrInscricaoFilial").Value, 1, 6), "000000", 0, 0) + ","                         '- nrInscricao

        glbSQL = glbSQL & (snpFuncionario("cdPessoa").Value & ",")
        glbSQL = glbSQL + """" + supDuplicaAspas(snpFuncionario("nmFuncionario").Value) + ""","

        ' DtCompetencia is always dtDe, even when the line's competence came from locDtControle.
        glbSQL = glbSQL + "#" + VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) + "#"

        glbSQL = glbSQL + ")"

        ' Unlike the query above, this call uses the write recordset type and passes no recordset
        ' to fill.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                             glbDatabaseEmpresaODBC,
                             TipoRecordset.I4_Gravacao,
                             glbPlataforma) Then
            GoTo ERROR_Renamed

        End If

        ' Exit Sub skips the error label on success. Both paths end the Sub without a message or
        ' return value.
        Exit Sub
ERROR_Renamed:
    End Sub

End Class
