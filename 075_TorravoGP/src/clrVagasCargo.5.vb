' Builds and prints a report of budgeted, occupied and free vacancies per job position as of a
' reference date. A single SQL string joins the vacancy table with positions and position types
' and counts payroll headers of two record types per position. The user's position filter and sort
' order are appended to it. The resulting recordset is walked row by row, formatting fixed-column
' lines and accumulating totals. The run always ends at a shared exit label that closes cursors,
' drops the work table and returns focus to the date field.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrVagasCargo

    Inherits SUControlador

    Private Sub ImprimeAnterior()
        ' *** NÃO ALTERAR AS VARIÁVEIS DE IMPRESSÃO ABAIXO ***
        ' ********************************************************************************
        Dim objCrt As DAORecordset
        Dim bytSelecao As Short
        Dim strOrdem As String

        snpRelatorio = Nothing

        strOrdem = ""


        ' When the lotação option is chosen, the vacancy-line checkbox is forced off before the
        ' query is built.
        If optImprimeLotacao.Value Then
            chkLinhaVaga.Value = 0
        End If

        strOrdem = "SELECT A.QT_VAGAS as qtVagasOrcadas,c.cdCargo , c.dsCargo, c.TpCargo, TipoCargo.dsTipoCargo, "
        strOrdem = strOrdem & "  (SELECT count(FICHA.cdcargo) "
        strOrdem = strOrdem & "   FROM  FichaFinanceiraHeader FICHA"
        ' Occupied vacancies are headers with tpRegistro 0 for the position in the reference
        ' month. The second subquery counts tpRegistro 1 the same way.
        strOrdem = strOrdem & "   WHERE FICHA.tpRegistro = 0 "
        strOrdem = strOrdem & "   AND FICHA.cdCargo = C.cdCargo "
        ' The date is embedded as a #mm/dd/yyyy# literal, the date format used by Access/Jet SQL.
        strOrdem = strOrdem & "   AND FICHA.dtcompetencia = #" & VB6Methods.Format6(LocDataReferencia, "mm/dd/yyyy", 0, 0) & "#) qtVagasOcupadas,"


        strOrdem = strOrdem & "  (SELECT count(FICHA.cdcargo) "
        strOrdem = strOrdem & "   FROM  FichaFinanceiraHeader FICHA"
        strOrdem = strOrdem & "   WHERE FICHA.tpRegistro = 1 "
        strOrdem = strOrdem & "   AND FICHA.cdCargo = C.cdCargo "
        strOrdem = strOrdem & "   AND FICHA.dtcompetencia = #" & VB6Methods.Format6(LocDataReferencia, "mm/dd/yyyy", 0, 0) & "#) qtVagasMovContrato"


        strOrdem = strOrdem & " FROM QUADRO_VAGAS a"
        strOrdem = strOrdem & "  INNER JOIN Cargo c on c.id = a.IDF_CARGO"
        strOrdem = strOrdem & "  INNER JOIN TipoCargo on c.TpCargo = TipoCargo.cdTipoCargo"

        ' This condition follows the last INNER JOIN, so it becomes part of that join's ON clause
        ' rather than a WHERE.
        strOrdem = strOrdem & " AND a.DT_HISTORICO <= #" & VB6Methods.Format6(LocDataReferencia, "mm/dd/yyyy", 0, 0) & "#"

        ' DEFINIÇÃO DO FILTRO SELECIONADO PELO USUÁRIO
        If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1) > 0 Then
            strOrdem = strOrdem & " and c.cdCargo in ("
            For bytSelecao = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoCargo, 1)
                If bytSelecao > 1 Then
                    strOrdem = strOrdem & ", "
                End If

                ' Only the text before the first "@" of each selected entry is used. For example,
                ' " 15 @Analista" becomes 15 in the IN list.
                strOrdem = strOrdem & Trim(Mid(dadosSelecaoFuncionario.SelecaoCargo(bytSelecao), 1, InStr(dadosSelecaoFuncionario.SelecaoCargo(bytSelecao), "@") - 1))
            Next
            strOrdem = strOrdem & ")"
        End If

        ' "A" sorts by description; any other value sorts by code.
        If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
            strOrdem = strOrdem & " Order by dsCargo "
        Else
            strOrdem = strOrdem & " Order by cdCargo"
        End If

        'Cria e abre o cursor
        If supCreateRecordset(strOrdem, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpRelatorio) Then

            If snpRelatorio.EOF Then

                supSMsgBox("Não existem dados para impressão.", 48)
                GoTo SaidaDaRotina
            End If

            ' The header shows December of the year typed in the field: "31/12/" plus the year,
            ' formatted mm/yyyy, gives "12/" plus the year.
            If Not supInicializaRelatorio(92, "<@" & glbNomeEmpresa & "@><@ @><@Data Ref. " & VB6Methods.Format6("31/12/" & mskdtReferencia.Text, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                GoTo SaidaDaRotina
            End If

            locTotalOrcadas = 0
            locTotalOcupadas = 0
            locTotalOrcadasRel = 0
            locTotalOcupadasRel = 0

            ' -1 is the VB6 True value.
            locImprimeTotal = -1

            locLinha = Space(132)

            glbSaltouPagina = -1

            Call VerificaImpressaoCabecalho()

            While Not snpRelatorio.EOF

                If glbRelatorioCancelado Then

                    Exit While

                End If

                'Monta linha do Relatório
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdCargo").Value, "####", 0, 0), 4, "D", 1)
                supMontaLinha(locLinha, CStr(snpRelatorio("dsCargo").Value), 30, "E", 6)

                ' The budget column prints whichever is larger of occupied and budgeted. With 12
                ' occupied and 10 budgeted it prints 12.
                supMontaLinha(locLinha, VB6Methods.Format6(If(snpRelatorio("qtVagasOcupadas").Value > snpRelatorio("qtVagasOrcadas").Value, snpRelatorio("qtVagasOcupadas").Value, snpRelatorio("qtVagasOrcadas").Value), "###,##0", 0, 0), 7, "D", 50 + 34)
                supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("qtVagasOcupadas").Value, "###,##0", 0, 0), 7, "D", 50 + 46)
                ' Free vacancies equal that larger figure minus occupied. With 8 occupied and 10
                ' budgeted this gives 2, and it never goes below 0.
                supMontaLinha(locLinha, VB6Methods.Format6(If(snpRelatorio("qtVagasOcupadas").Value > snpRelatorio("qtVagasOrcadas").Value, snpRelatorio("qtVagasOcupadas").Value, snpRelatorio("qtVagasOrcadas").Value) - snpRelatorio("qtVagasOcupadas").Value, "###,##0", 0, 0), 7, "D", 50 + 75)

                supImprimeLinha(locLinha, "")

                ' The running budget total uses the same larger value, so it matches the printed
                ' column.
                locTotalOrcadas = locTotalOrcadas + If(snpRelatorio("qtVagasOcupadas").Value > snpRelatorio("qtVagasOrcadas").Value, snpRelatorio("qtVagasOcupadas").Value, snpRelatorio("qtVagasOrcadas").Value)
                locTotalOcupadas = locTotalOcupadas + snpRelatorio("qtVagasOcupadas").Value

                ' Runs after each printed line, so a header can be emitted when the page fills.
                Call VerificaImpressaoCabecalho()

                locVlrTotalCargo += 1

                snpRelatorio.MoveNext()

            End While

            ' The report-level totals receive the final sums before the grand total is printed.
            locTotalOrcadasRel = locTotalOrcadas
            locTotalOcupadasRel = locTotalOcupadas

            Call TotalGeral()

            supFinalizaRelatorio(Nothing)

        End If

SaidaDaRotina:

        ' Errors are ignored here so that each cleanup step still runs if an earlier close fails.
        On Error Resume Next

        snpRelatorio.Close()
        objCrt.Close()
        ' The base "Funcionario" table is never passed to the work-table deletion.
        If locTabelaWork <> "Funcionario" Then

            subTabWorkFuncionarioDelecao(locTabelaWork)

        End If
        On Error GoTo 0

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supVoltaCampo(mskdtReferencia)

    End Sub

End Class
