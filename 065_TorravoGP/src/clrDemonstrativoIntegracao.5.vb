' Writes payroll provision amounts and prints report headings for an accounting statement.
' GravaProvisaoFicha adds one amount per employee, contract and pay item to two tables, each with
' a select-then-insert-or-update pattern. The first is the class-level work table named by
' locTabelaWork, written only when the employee is found in glbSnpFuncionario. The second is
' FichaFinanceiraProvisao, whose key also holds the competence date, calculation type 9 and
' sequence 1. The printing routines share the class-level buffer locLinha and the global flag
' glbSaltouPagina: after any print sets that flag, column titles are rebuilt into locLinha and
' printed again, so a new page starts with them.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL
Imports SULibrary.modSUIMAGE
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUMENSAGEM
Imports SULibrary.clrSUDATALOG

Imports GP.Rotinas


Partial Public Class clrDemonstrativoIntegracao
    Inherits SULibrary.SUControlador



    ''' <summary>
    ''' PData is reformatted to mm/dd/yyyy inside # delimiters for every SQL date literal. PValor is
    ''' added to any existing row, not written over it, so two calls of 50 with the same key first
    ''' insert 50 and then update the row to 100 in both tables.
    ''' </summary>
    Private Sub GravaProvisaoFicha(PMatricula As Integer, PContrato As Short, PData As String, PVerba As Short, PValor As Double, PQtMensal2200 As Double, PVlMensal1017 As Double)

        ' PQtMensal2200 = Voltadado para campo QtMensal de todo o estadual para os municipais passou a ser 
        '                 o total de horas normais sem afastamento

        Dim locSQL As String
        ' Reused for the work-table lookup and then for the provision-table lookup, and closed
        ' after each.
        Dim locSnpWork As VBLibrary.DAORecordset

        ' A zero amount writes nothing to either table, so no zero-valued rows are ever created
        ' here.
        If PValor = 0 Then Exit Sub

        ' Grava dados na tabela de trabalho 
        glbSnpFuncionario.Filter = "cdMatricula=" & PMatricula & " AND sqContrato =" & PContrato
        ' snpWork1 is a class-level recordset, not a local one. Its cdFilial, cdLocalContabil and
        ' cdlocal fields feed the location columns of the work-table insert. The filter set here
        ' remains on glbSnpFuncionario after this routine returns.
        snpWork1 = glbSnpFuncionario.OpenRecordset(Nothing, VBLibrary.DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        ' The work table is only written when the employee and contract exist; the provision table
        ' below is written either way.
        If Not snpWork1.EOF Then
            ' Moving to the last row and back is the usual DAO way to fully populate the snapshot;
            ' the fields read later come from the first row.
            snpWork1.MoveLast(0)
            snpWork1.MoveFirst()

            ' The work-table key is employee, contract and pay item only, with no date or
            ' calculation type, unlike the provision-table lookup further down.
            locSQL = "SELECT * " & vbNewLine &
                     "  FROM " & locTabelaWork & vbNewLine &
                     " WHERE cdMatricula = " & PMatricula & vbNewLine &
                     "   AND sqContrato  = " & PContrato & vbNewLine &
                     "   AND cdVerba     = " & PVerba
            ' If the lookup fails the routine returns at once, so neither table is written.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.snpRecordset, glbPlataforma, locSnpWork) Then Exit Sub


            ' With no row, a new one is inserted with PValor in vlBaseCalculo, vlIntegral and
            ' vlMensal. With a row, all three are set to the stored vlMensal plus PValor, e.g.
            ' stored 200 and PValor 50 give 250 in each, replacing any separate vlIntegral or
            ' vlBaseCalculo value.
            If locSnpWork.EOF Then
                ' Se nao existir registro, criar no banco

                locSQL = "INSERT INTO " & locTabelaWork & vbNewLine &
                         "             (cdMatricula" & vbNewLine &
                         "             ,sqContrato" & vbNewLine &
                         "             ,dtCompetencia" & vbNewLine &
                         "             ,tpCalculo" & vbNewLine &
                         "             ,sqHabilitacao" & vbNewLine &
                         "             ,cdVerba" & vbNewLine &
                         "             ,inRetificacao" & vbNewLine &
                         "             ,dtPagamento" & vbNewLine &
                         "             ,vlComplemento" & vbNewLine &
                         "             ,vlBaseCalculo" & vbNewLine &
                         "             ,vlIntegral" & vbNewLine &
                         "             ,vlMensal" & vbNewLine &
                         "             ,qtIntegral" & vbNewLine &
                         "             ,qtMensal" & vbNewLine &
                         "             ,inGerado" & vbNewLine &
                         "             ,vlAuxiliar" & vbNewLine &
                         "             ,qtHorasIntegral" & vbNewLine &
                         "             ,qtHorasMensal" & vbNewLine &
                         "             ,InHabilitadoMovto" & vbNewLine &
                         "             ,cdFilial" & vbNewLine &
                         "             ,cdLocal" & vbNewLine &
                         "             ,cdLocalLot" & vbNewLine &
                         "             ,nrSequenciaIndicadorContabil" & vbNewLine &
                         "             ,cdProjeto" & vbNewLine &
                         "             ,cdContabilProjeto) " & vbNewLine &
                         "         VALUES" & vbNewLine &
                         "             (" & PMatricula & vbNewLine &
                         "             ," & PContrato & " " & vbNewLine &
                         "             ,#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                         "             ,9" & vbNewLine &
                         "             ,1 " & vbNewLine &
                         "             ," & PVerba & vbNewLine &
                         "             ,'B'" & vbNewLine &
                         "             ,#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                         "             ,' '" & vbNewLine &
                         "             ," & supConverteNumeroFormatoAmericano(PValor) & " " & vbNewLine &
                         "             ," & supConverteNumeroFormatoAmericano(PValor) & vbNewLine &
                         "             ," & supConverteNumeroFormatoAmericano(PValor) & vbNewLine &
                         "             , "
                ' qtIntegral and qtMensal both receive PQtMensal2200, and qtHorasIntegral receives
                ' it again further on.
                If IsNull(PQtMensal2200) Then
                    locSQL = locSQL & "0,"
                Else
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                End If
                If IsNull(PQtMensal2200) Then
                    locSQL = locSQL & "0,"
                Else
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                End If
                ' inGerado gets a blank and vlAuxiliar gets zero.
                locSQL = locSQL & "' '" & vbNewLine &
                                  "            ,0 " & vbNewLine &
                                  "            , "
                If IsNull(PQtMensal2200) Then
                    locSQL = locSQL & "0,"
                Else
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                End If
                ' qtHorasMensal is PValor divided by PVlMensal1017, passed through TruncaDecimal
                ' with 2 places, when PQtMensal2200 and PVlMensal1017 are both positive; e.g. 150
                ' / 40 gives 3.75. Otherwise PQtMensal2200 itself is written, so a zero
                ' PVlMensal1017 never reaches the division.
                If PQtMensal2200 > 0 And PVlMensal1017 > 0 Then
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(TruncaDecimal(PValor / PVlMensal1017, 2)) & ", "
                ElseIf IsNull(PQtMensal2200) Then
                    locSQL = locSQL & "0,"
                Else
                    locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
                End If
                ' InHabilitadoMovto is 'P'. cdFilial, cdLocal and cdLocalLot take the employee
                ' row's cdFilial, cdLocalContabil and cdlocal in that order, and the indicator and
                ' project columns are set to zero.
                locSQL = locSQL & "'P'" & vbNewLine &
                                  "           ," & snpWork1("cdFilial").Value & " " & vbNewLine &
                                  "           ," & snpWork1("cdLocalContabil").Value & " " & vbNewLine &
                                  "           ," & snpWork1("cdlocal").Value & vbNewLine &
                                  "           ,0" & vbNewLine &
                                  "           ,0" & vbNewLine &
                                  "           ,0)"
            Else
                ' Se existir registro, atualizar no banco

                locSQL = "UPDATE " & locTabelaWork & vbNewLine &
                         "   SET vlMensal       = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                         "      ,vlIntegral    = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                         "      ,vlBaseCalculo = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                         " WHERE cdMatricula = " & PMatricula & vbNewLine &
                         "   AND sqContrato  = " & PContrato & vbNewLine &
                         "   AND cdVerba     = " & PVerba

            End If
            ' snpSQL runs the built INSERT or UPDATE as a statement. A failure ends the routine
            ' here, so the provision table is not written.
            If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                      SULibrary.TipoRecordset.snpSQL, glbPlataforma, locSnpWork) Then Exit Sub

            locSnpWork.Close()
        End If
        ' Reached whether or not the employee was found, since the snapshot is opened before the
        ' EOF test.
        snpWork1.Close()

        '  Grava decimo 
        locSQL = "SELECT * " & vbNewLine &
                 "  FROM FichaFinanceiraProvisao" & vbNewLine &
                 " WHERE dtCompetencia =#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                 "   AND tpCalculo     = 9" & vbNewLine &
                 "   AND sqHabilitacao = 1" & vbNewLine &
                 "   AND cdMatricula   = " & PMatricula & vbNewLine &
                 "   AND sqContrato    = " & PContrato & vbNewLine &
                 "   AND cdVerba       = " & PVerba
        ' Same lookup against FichaFinanceiraProvisao, but the key also holds the competence date,
        ' calculation type 9 and sequence 1, the same constants the insert writes, so repeated
        ' calls for one date add into a single row.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.snpRecordset, glbPlataforma, locSnpWork) Then Exit Sub

        ' The insert matches the work-table insert column for column up to InHabilitadoMovto,
        ' without the location and project columns. The update again adds PValor to the stored
        ' vlMensal and writes the result to all three value columns.
        If locSnpWork.EOF Then
            ' Se nao existir registro, criar no banco

            locSQL = "INSERT INTO FichaFinanceiraProvisao" & vbNewLine &
                     "            (cdMatricula" & vbNewLine &
                     "            ,sqContrato" & vbNewLine &
                     "            ,dtCompetencia" & vbNewLine &
                     "            ,tpCalculo" & vbNewLine &
                     "            ,sqHabilitacao" & vbNewLine &
                     "            ,cdVerba" & vbNewLine &
                     "            ,inRetificacao" & vbNewLine &
                     "            ,dtPagamento" & vbNewLine &
                     "            ,vlComplemento" & vbNewLine &
                     "            ,vlBaseCalculo" & vbNewLine &
                     "            ,vlIntegral" & vbNewLine &
                     "            ,vlMensal" & vbNewLine &
                     "            ,qtIntegral" & vbNewLine &
                     "            ,qtMensal" & vbNewLine &
                     "            ,inGerado" & vbNewLine &
                     "            ,vlAuxiliar" & vbNewLine &
                     "            ,qtHorasIntegral" & vbNewLine &
                     "            ,qtHorasMensal" & vbNewLine &
                     "            ,InHabilitadoMovto) " & vbNewLine &
                     "         VALUES " & vbNewLine &
                     "            (" & PMatricula & vbNewLine &
                     "            ," & PContrato & vbNewLine &
                     "            ,#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# " & vbNewLine &
                     "            ,9 " & vbNewLine &
                     "            ,1 " & vbNewLine &
                     "            ," & PVerba & vbNewLine &
                     "            ,'B'" & vbNewLine &
                     "            ,#" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "            ,' '" & vbNewLine &
                     "            ," & supConverteNumeroFormatoAmericano(PValor) & vbNewLine &
                     "            ," & supConverteNumeroFormatoAmericano(PValor) & vbNewLine &
                     "            ," & supConverteNumeroFormatoAmericano(PValor) & ", "
            If IsNull(PQtMensal2200) Then
                locSQL = locSQL & 0 & ", "
            Else
                locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
            End If
            If IsNull(PQtMensal2200) Then
                locSQL = locSQL & 0 & ", "
            Else
                locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
            End If
            ' inGerado is blank and vlAuxiliar is zero, as in the work-table insert.
            locSQL = locSQL & "' ', "
            locSQL = locSQL & 0 & ", "
            If IsNull(PQtMensal2200) Then
                locSQL = locSQL & 0 & ", "
            Else
                locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
            End If
            ' Same qtHorasMensal rule as the work-table insert: the truncated quotient when both
            ' inputs are positive, else PQtMensal2200.
            If PQtMensal2200 > 0 And PVlMensal1017 > 0 Then
                locSQL = locSQL & supConverteNumeroFormatoAmericano(TruncaDecimal(PValor / PVlMensal1017, 2)) & ", "
            ElseIf IsNull(PQtMensal2200) Then
                locSQL = locSQL & 0 & ", "
            Else
                locSQL = locSQL & supConverteNumeroFormatoAmericano(PQtMensal2200) & ", "
            End If
            locSQL = locSQL & "'P'"
            locSQL = locSQL & ")"
        Else
            ' Se existir registro, atualizar no banco

            locSQL = "UPDATE FichaFinanceiraProvisao" & vbNewLine &
                     "   SET vlMensal       = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                     "      ,vlIntegral    = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                     "      ,vlBaseCalculo = " & supConverteNumeroFormatoAmericano(locSnpWork("vlMensal").Value + PValor) & vbNewLine &
                     " WHERE dtCompetencia = #" & VBLibrary.VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" & vbNewLine &
                     "   AND tpCalculo     = 9" & vbNewLine &
                     "   AND sqHabilitacao = 1" & vbNewLine &
                     "   AND cdMatricula = " & PMatricula & vbNewLine &
                     "   AND sqContrato  = " & PContrato & vbNewLine &
                     "   AND cdVerba     = " & PVerba
        End If
        ' Called without the recordset argument, so locSnpWork still holds the lookup snapshot
        ' that is closed next.
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                  SULibrary.TipoRecordset.snpSQL, glbPlataforma) Then Exit Sub

        locSnpWork.Close()

    End Sub


    ''' <summary>
    ''' locLinha is printed with PParametro as the second argument, the position where other calls
    ''' pass "" or "&lt;N&gt;". If that print started a new page, the header block is printed: two
    ''' blank lines, the calculation type taken from cboTipoCalculo, a blank line, then the column
    ''' titles.
    ''' </summary>
    Private Sub ImprimeLinha(ByVal PParametro As String)

        ' Imprime a linha passada como parametro
        supImprimeLinha(locLinha, PParametro)

        ' Imprime cabecalho caso tenha saltado pagina
        If glbSaltouPagina Then

            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")
            supMontaLinha(locLinha, "Tipo de Cálculo: " & cboTipoCalculo.Text, 50, "E", 1)
            supImprimeLinha(locLinha, "")

            ' The titles go to positions 1, 78, 87 and 108 with widths 30, 3, 20 and 20, each with
            ' an E or D flag, all within the 132-character line used elsewhere.
            supMontaLinha(locLinha, "Sequência da Conta", 30, "E", 1)
            supMontaLinha(locLinha, "RET", 3, "E", 78)
            supMontaLinha(locLinha, "Débito", 20, "D", 87)
            supMontaLinha(locLinha, "Crédito", 20, "D", 108)
            supImprimeLinha(locLinha, "")
            supImprimeLinha(locLinha, "")

        End If

    End Sub


    ''' <summary>
    ''' Does anything only after a page break or when locImprimeCabecalho asks for a header. It
    ''' resets locLinha to 132 spaces and clears the request flag, so each request prints the header
    ''' block once.
    ''' </summary>
    Private Sub VerificaCabecalho(pImprimeLotacao As Boolean)

        If glbSaltouPagina Or locImprimeCabecalho Then

            locLinha = Space(132)
            locImprimeCabecalho = 0

            ' On a plain header request a blank line separates groups. After a page break that
            ' blank is skipped, and the R, Débito and Crédito titles at positions 99, 101 and 118
            ' are printed instead.
            If Not glbSaltouPagina Then

                supImprimeLinha(locLinha, "")

            End If

            If glbSaltouPagina Then

                supMontaLinha(locLinha, "R", 1, "D", 99)
                supMontaLinha(locLinha, "Débito", 15, "D", 101)
                supMontaLinha(locLinha, "Crédito", 15, "D", 118)
                supImprimeLinha(locLinha, "")

            End If

            ' The choice uses the current row of the class-level snpWork. A trimmed cdLotacao
            ' other than "0" prints the level names down to the selected totalization level, while
            ' "0" prints a single general-level line.
            If pImprimeLotacao Then

                If Trim(snpWork("cdLotacao").Value) <> "0" Then

                    ImprimeNomeLotacoes(dadosSelecaoFuncionario.nrNivelTotalizacao)

                Else

                    supImprimeLinha(" 0-Nível Geral", "<N>")

                End If

            End If

        End If
    End Sub


    ''' <summary>
    ''' Prints each name from locTabNiveis for indices 1 to parNivel, indented by that entry's Nivel
    ''' count of spaces; e.g. Nivel 3 and nome "ADM" give "   ADM". A parNivel of 0 skips the loop
    ''' and prints only the trailing blank line.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(parNivel As Short)

        ' Imprime nivel geral
        Dim locI As Short
        Dim locLinhaNivel As String

        For locI = 1 To parNivel

            locLinhaNivel = VBLibrary.VB6Methods.String6(locTabNiveis(locI).Nivel, " ") & locTabNiveis(locI).nome

            ' Entries whose built text is only spaces are skipped, so unused levels print nothing.
            If Trim(locLinhaNivel) <> "" Then

                supImprimeLinha(locLinhaNivel, "<N>")
                ' Any of these prints can start a new page, so the Débito and Crédito titles are
                ' printed again right after each one, and after the final blank line too.
                If glbSaltouPagina Then

                    supMontaLinha(locLinha, "Débito", 20, "D", 87)
                    supMontaLinha(locLinha, "Crédito", 20, "D", 108)
                    supImprimeLinha(locLinha, "")

                End If

            End If

        Next

        supImprimeLinha("", "")
        If glbSaltouPagina Then

            supMontaLinha(locLinha, "Débito", 20, "D", 87)
            supMontaLinha(locLinha, "Crédito", 20, "D", 108)
            supImprimeLinha(locLinha, "")

        End If

    End Sub


End Class
