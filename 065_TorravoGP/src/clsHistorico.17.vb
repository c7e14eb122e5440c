' Records one job-and-salary movement for the current contract (glfcdMatricula, glfSqcontrato) in
' MovimentoFuncao, then rebuilds the monthly financial-sheet headers it touches. The method first
' looks up movimentoFuncaoUId to choose between an INSERT and an UPDATE. Only when that statement
' succeeds does it walk month by month from the start date, stopping after the end month or the
' reference month glbDtRef, whichever comes first. For each month it gathers salary-band data,
' indicator quotations and the employment link, then hands them to
' zzzAtualizaFichaFinanceiraHeader. Shared state such as DataInicioHistorico, glbSQL and
' glbSnapShot is overwritten along the way, and any failure returns False.
Imports GP.Dominio
Imports GP.DAO
Imports Torravo.GP.View.Extensao
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clsHistorico

    ''' <summary>
    ''' Returns True only when the MovimentoFuncao write succeeded and every month in the walked
    ''' range produced its header update; most parameters are spliced into SQL text as they are, so
    ''' they must already be in literal-ready form.
    ''' </summary>
    Private Function zzzGravaMovimentoContrato(parExclui As Object, parCdFuncao As Object, parnrNivelCargo As Object, parcdFuncaoCargo As Object, parcdLocal As Object, parsqVaga As Object, parcdMotivo As Object, parnrFaixaSalarial As Object, parnrFaixaSalarialLimite As Object, parcdEstruturaSalarial As Object, parcdGrupoFaixaSalarial As Object, pardtInicio As Object, PardtFim As Object, parvlSalario As Object, parVlSalarioAnterior As Object, partpPagamentoFuncao As Object, parcdSituacaoContrato As Object, parcdMatriculaTitular As Object, parsqContratoTitular As Object, parinAvaliacao As Object, parinSomenteBaseTpoServ As Object, parcdTipoFerias As Object, parcdVinculoEmpregaticio As Object, parcdFundoPrevidencia As Object, parnrInscricaoFundoPrev As Object, pardtinicioFundoPrev As Object, pardtFimFundoPrev As Object, parcdLocalContraCheque As Object, movimentoFuncaoUId As Guid) As Boolean
        Dim r As VBLibrary.DAORecordset

        Dim SQL$ = ""
        Dim vTemp2 As String = ""
        Dim vBuffer1 As Object
        Dim vBuffer2 As Object
        Dim vTemp As Object
        Dim vTemp1 As Object
        Dim vTemp5 As Object
        Dim vTemp6 As Object
        Dim vTemp7 As Object
        Dim vTemp8 As Object
        Dim vTemp9 As Object
        Dim vTemp10 As Object

        Dim vCotacaoCarneInicial As Decimal
        Dim vCotacaoCarneFinal As Decimal
        Dim vcdVinculoEmpregaticio As Short

        ' Any runtime error jumps to the empty label at the end, so the function leaves with the
        ' False set just below.
        On Error GoTo Erro_zzzGravaMovimentoContrato

        zzzGravaMovimentoContrato = CBool(CStr(False))

        ' DataInicioHistorico starts as the movement start and is replaced inside the loop by the
        ' first day of each processed month; both glf movement dates are cleared before the loop
        ' compares them.
        DataInicioHistorico = pardtInicio
        glfDtFimMovtoContrato = ""
        glfDtInicioMovtoContrato = ""

        ' Existence is decided only by the UId, not by matricula or contract, so the same Guid
        ' always targets the same row.
        Dim SqlExiste As String = String.Format(vbCrLf & "SELECT TOP 1 1 " & vbCrLf & "FROM MovimentoFuncao " & vbCrLf & "WHERE UId = '{0}'", movimentoFuncaoUId)

        ' EOF means no row carries this UId, so a new movement is inserted; otherwise the existing
        ' row is rewritten.
        If DAODatabaseExtensions.ConsultarSql(modComum.glbDatabaseEmpresaODBC, SqlExiste).EOF Then


            'Gera SQL com os dados a serem inseridos
            SQL = "INSERT INTO MovimentoFuncao "
            SQL = SQL & "(cdMatricula, "
            SQL = SQL & "sqContrato,"
            SQL = SQL & "dtInicio,"
            SQL = SQL & "dtFim,"
            SQL = SQL & "CdFuncao,"
            SQL = SQL & "VlSalario,"
            SQL = SQL & "VlSalarioAnterior,"
            SQL = SQL & "CdMotivo,"
            SQL = SQL & "TpPagamentoFuncao,"
            SQL = SQL & "cdEstruturaSalarial,"
            SQL = SQL & "cdFuncaoCargo,"
            SQL = SQL & "cdGrupoFaixaSalarial,"
            SQL = SQL & "cdlocal,"
            SQL = SQL & "nrSequenciaFaixa,"
            SQL = SQL & "nrSequenciaFaixaLimite,"
            SQL = SQL & "sqVaga,"
            SQL = SQL & "cdSituacaoContrato,"
            SQL = SQL & "cdMatriculaTitular,"
            SQL = SQL & "sqContratoTitular,"
            SQL = SQL & "inAvaliacao,"
            SQL = SQL & "nrNivelCargo,"
            SQL = SQL & "inSomenteBaseTpoServ,"
            SQL = SQL & "cdTipoFerias,"
            SQL = SQL & "cdVinculoEmpregaticio,"
            SQL = SQL & "cdFundoPrevidencia,"
            SQL = SQL & "nrInscricaoFundoPrev,"
            SQL = SQL & "dtinicioFundoPrev,"
            SQL = SQL & "dtFimFundoPrev)"
            SQL = SQL & " VALUES (   "

            ' Values must stay in the same order as the column list above; dates become
            ' #mm/dd/yyyy# literals, and text goes in double quotes after supDuplicaAspas.
            SQL = SQL & glfcdMatricula
            SQL = SQL & ", " & Val(glfSqcontrato)
            SQL = SQL & ", " & "#" & Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#"
            SQL = SQL & ", " & "#" & Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#"

            SQL = SQL & ", " & parCdFuncao
            SQL = SQL & ", " & parvlSalario
            SQL = SQL & ", " & parVlSalarioAnterior
            SQL = SQL & ", " & parcdMotivo
            SQL = SQL & ", " & "'" & partpPagamentoFuncao & "'"
            SQL = SQL & ", " & parcdEstruturaSalarial
            'UPGRADE_WARNING: Não foi possível encontrar uma versão mais recente da instrução Super para a propriedade DefaultMember do objeto parcdFuncaoCargo. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            SQL = SQL & ", " & Chr(34) & supDuplicaAspas(parcdFuncaoCargo) & Chr(34)
            SQL = SQL & ", " & parcdGrupoFaixaSalarial
            SQL = SQL & ", " & parcdLocal
            SQL = SQL & ", " & parnrFaixaSalarial
            SQL = SQL & ", " & parnrFaixaSalarialLimite
            SQL = SQL & ", " & parsqVaga
            SQL = SQL & ", " & parcdSituacaoContrato
            SQL = SQL & ", " & parcdMatriculaTitular
            SQL = SQL & ", " & parsqContratoTitular
            SQL = SQL & ", " & Chr(34) & supDuplicaAspas(parinAvaliacao) & Chr(34)
            SQL = SQL & ", " & parnrNivelCargo
            SQL = SQL & ", " & Chr(34) & supDuplicaAspas(parinSomenteBaseTpoServ) & Chr(34)
            SQL = SQL & ", " & parcdTipoFerias
            SQL = SQL & ", " & parcdVinculoEmpregaticio
            SQL = SQL & ", " & parcdFundoPrevidencia
            SQL = SQL & ", " & parnrInscricaoFundoPrev
            'se a data de inicio de poupanca for nulo, verifica se varios campos estao nulos
            If UCase(pardtinicioFundoPrev) <> "NULO" Then
                SQL = SQL & ", " & "#" & Format6(pardtinicioFundoPrev, "mm/dd/yyyy", 0, 0) & "#"
            Else
                SQL = SQL & ", " & "null"
            End If
            If UCase(pardtFimFundoPrev) <> "NULO" Then
                SQL = SQL & ", " & "#" & Format6(pardtFimFundoPrev, "mm/dd/yyyy", 0, 0) & "#"
            Else
                SQL = SQL & ", " & "null"
            End If
            SQL = SQL & ")"

        Else

            ' Unlike the INSERT, this form writes dates as quoted yyyy-mm-dd strings and text in
            ' single quotes; each placeholder number must match its argument's position in the
            ' String.Format call below.
            SQL = "
UPDATE MovimentoFuncao SET
    dtInicio = '{0}',
    dtFim = '{1}',
    CdFuncao = {2},
    VlSalario = {3},
    VlSalarioAnterior = {4},
    CdMotivo = {5},
    TpPagamentoFuncao = '{6}',
    cdEstruturaSalarial = {7},
    cdFuncaoCargo = '{8}',
    cdGrupoFaixaSalarial = {9},
    cdlocal = {10},
    nrSequenciaFaixa = {11},
    nrSequenciaFaixaLimite = {12},
    sqVaga = {13},
    cdSituacaoContrato = {14},
    cdMatriculaTitular = {15},
    sqContratoTitular = {16},
    inAvaliacao = '{17}',
    nrNivelCargo = {18},
    inSomenteBaseTpoServ = '{19}',
    cdTipoFerias = {20},
    cdVinculoEmpregaticio = {21},
    cdFundoPrevidencia = {22},
    nrInscricaoFundoPrev = {23},
    dtinicioFundoPrev = {24},
    dtFimFundoPrev = {25}
WHERE UId = '{26}'
"

            ' Fund dates arrive already wrapped, either as a quoted date or as the bare word null,
            ' so their placeholders carry no quotes of their own.
            SQL = String.Format(
        SQL,
        Format6(pardtInicio, "yyyy-mm-dd", 0, 0),
        Format6(PardtFim, "yyyy-mm-dd", 0, 0),
        parCdFuncao,
        parvlSalario,
        parVlSalarioAnterior,
        parcdMotivo,
        partpPagamentoFuncao,
        parcdEstruturaSalarial,
        supDuplicaAspas(parcdFuncaoCargo),
        parcdGrupoFaixaSalarial,
        parcdLocal,
        parnrFaixaSalarial,
        parnrFaixaSalarialLimite,
        parsqVaga,
        parcdSituacaoContrato,
        parcdMatriculaTitular,
        parsqContratoTitular,
        supDuplicaAspas(parinAvaliacao),
        parnrNivelCargo,
        supDuplicaAspas(parinSomenteBaseTpoServ),
        parcdTipoFerias,
        parcdVinculoEmpregaticio,
        parcdFundoPrevidencia,
        parnrInscricaoFundoPrev,
        If(UCase(pardtinicioFundoPrev) <> "NULO", String.Format("'{0}'", Format6(pardtinicioFundoPrev, "yyyy-mm-dd", 0, 0)), "null"),
        If(UCase(pardtFimFundoPrev) <> "NULO", String.Format("'{0}'", Format6(pardtFimFundoPrev, "yyyy-mm-dd", 0, 0)), "null"),
        movimentoFuncaoUId)


        End If


        'grava um movimento do contrato para cada mes anterior a dtReferencia, e memso do Futuro
        'caso tenha dtFim a partir  deste movimento.

        If (Not supCreateRecordset(SQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            ' Reaching here means the write succeeded: Not True gives False, which compares equal
            ' to 0.
            vTemp2 = pardtInicio
            ' Example: start in month M, end in M+5 and glbDtRef in M+2 processes M, M+1 and M+2,
            ' then the M+3 pass leaves. yyyymm strings have a fixed width, so comparing them as
            ' text follows the calendar.
            While (Format6(vTemp2, "yyyymm", 0, 0) <= Format6(PardtFim, "yyyymm", 0, 0))
                If Format6(vTemp2, "yyyymm", 0, 0) > Format6(glbDtRef, "yyyymm", 0, 0) Then
                    '**************************************
                    Exit While
                ElseIf Format6(vTemp2, "yyyymm", 0, 0) <= Format6(glbDtRef, "yyyymm", 0, 0) Then
                    '**************************************
                    DataInicioHistorico = Format6("01/" & Format6(vTemp2, "MM/YYYY", 0, 0), "dd/MM/YYYY", 0, 0)

                    ' Outputs are zeroed each month so values from the previous month cannot carry
                    ' into this month's lookups and header update.
                    vTemp5 = 0
                    vTemp6 = 0
                    vTemp7 = 0
                    vTemp8 = 0
                    vTemp9 = 0
                    vTemp10 = 0
                    vTemp1 = 0
                    vTemp = 0
                    vBuffer1 = 0
                    vBuffer2 = 0
                    vCotacaoCarneInicial = 0
                    vCotacaoCarneFinal = 0
                    Call zzzBuscaDadosHistoricoSalarialFaixa_Fixo(glfcdMatricula, glfSqcontrato, True, parCdFuncao, parnrNivelCargo, parnrFaixaSalarial, parcdGrupoFaixaSalarial, parcdEstruturaSalarial, vTemp5, vTemp6, vTemp7, vTemp8, 0, vTemp9, vTemp10, vTemp1, vTemp, vBuffer1, vBuffer2)

                    ' A positive code in vTemp10 is treated as an indicator whose quotation is
                    ' read for the vTemp2 date. That date keeps the day of pardtInicio, so a
                    ' missing row leaves the quotation at 0.
                    If vTemp10 > 0 Then
                        glbSQL = "Select * From Cotacao"
                        glbSQL = glbSQL & " Where cdIndicador = " & vTemp10
                        glbSQL = glbSQL & " and DtCotacao = #" & Format6(vTemp2, "mm/dd/yyyy", 0, 0) & "# "
                        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            ' Failure to open the query leaves with False without reaching the
                            ' error label; header updates made for earlier months stay in place.
                            Exit Function
                        End If

                        If glbSnapShot.EOF = False Then
                            vCotacaoCarneInicial = glbSnapShot("VlCotacao").Value
                        End If
                        Call glbSnapShot.Close()
                    Else
                        vCotacaoCarneInicial = 0
                    End If

                    ' Same lookup for the second indicator code, giving the final quotation passed
                    ' to the header update.
                    If vTemp1 > 0 Then
                        glbSQL = "Select * From Cotacao"
                        glbSQL = glbSQL & " Where cdIndicador = " & vTemp1
                        glbSQL = glbSQL & " and DtCotacao = #" & Format6(vTemp2, "mm/dd/yyyy", 0, 0) & "# "
                        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = False Then
                            vCotacaoCarneFinal = glbSnapShot("VlCotacao").Value
                        End If
                        Call glbSnapShot.Close()
                    Else
                        vCotacaoCarneFinal = 0
                    End If

                    ' A nonzero link passed in is used for every month; zero means it must be
                    ' found per month.
                    vcdVinculoEmpregaticio = parcdVinculoEmpregaticio

                    ' Looks for the month's main header row (tpRegistro 0) on the first day of the
                    ' competency month. If there is none, the link falls back to the employee's
                    ' current record.
                    If Val(parcdVinculoEmpregaticio) = 0 Then
                        glbSQL = "Select cdVinculoEmpregaticio From FichaFinanceiraHeader "
                        glbSQL = glbSQL & " Where cdMatricula = " & glfcdMatricula
                        glbSQL = glbSQL & " and sqContrato = " & glfSqcontrato
                        glbSQL = glbSQL & " and dtCompetencia = #" & Format6("01/" & Format6(vTemp2, "MM/YYYY", 0, 0), "mm/dd/yyyy", 0, 0) & "# "
                        glbSQL = glbSQL & " and tpRegistro = 0"
                        If Not supCreateRecordset(glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, r) Then
                            Exit Function
                        End If

                        If (Not r.EOF) Then
                            vcdVinculoEmpregaticio = r("cdVinculoEmpregaticio").Value
                        Else
                            vcdVinculoEmpregaticio = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdVinculoEmpregaticio")
                        End If

                        r.Close()

                    End If

                    ' Read again every month from the employee record and passed unchanged to each
                    ' header update.
                    Dim cdAgenteNocivo As Short = BuscaInformacaoFuncionario(glfcdMatricula, glfSqcontrato, "cdAgenteNocivo")


                    ' The path depends on whether the financial sheet already holds verba 1294.
                    ' Without it, the header is filled from the freshly computed band values and
                    ' quotations.
                    If Not zzzTemFichaFinanceira_Verba(1294) Then
                        If Not zzzAtualizaFichaFinanceiraHeader(1, parCdFuncao, parcdFuncaoCargo, parnrNivelCargo, parcdMotivo, 0, parcdLocal, parcdLocalContraCheque, parcdEstruturaSalarial, parcdGrupoFaixaSalarial, parnrFaixaSalarial, partpPagamentoFuncao, vTemp5, vCotacaoCarneFinal, vTemp9, vTemp, vTemp8, vCotacaoCarneInicial, vTemp6, vTemp7, vBuffer1, vcdVinculoEmpregaticio, 0, -1, -1, -1, -1, -1, -1, 0, cdAgenteNocivo) Then
                            GoTo Erro_zzzGravaMovimentoContrato
                        End If
                    Else
                        ' When the stored movement dates equal this movement's dates, the header
                        ' period is the whole month of glfDtInicioHistorico. Example: for a
                        ' February in a non-leap year, the first of March minus one day gives the
                        ' 28th.
                        If Format6(glfDtInicioMovtoContrato, "YYYYMMDD", 0, 0) = Format6(pardtInicio, "YYYYMMDD", 0, 0) And Format6(glfDtFimMovtoContrato, "YYYYMMDD", 0, 0) = Format6(PardtFim, "YYYYMMDD", 0, 0) Then
                            If Not zzzAtualizaFichaFinanceiraHeader(1, parCdFuncao, parcdFuncaoCargo, parnrNivelCargo, parcdMotivo, 0, parcdLocal, parcdLocalContraCheque, parcdEstruturaSalarial, parcdGrupoFaixaSalarial, parnrFaixaSalarial, partpPagamentoFuncao, zzzBuscaValorFichaFinanceira_Verba(1292), -1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))), zzzBuscaValorFichaFinanceira_Verba(1288), -1, "(Null Value)" & Chr(11) & Chr(12), "(Null Value)" & Chr(11) & Chr(12), vBuffer1, vcdVinculoEmpregaticio, 0, -1, -1, -1, -1, -1, -1, 0, cdAgenteNocivo) Then
                                GoTo Erro_zzzGravaMovimentoContrato
                            End If
                        ElseIf Format6(glfDtInicioMovtoContrato, "YYYYMMDD", 0, 0) <> Format6(pardtInicio, "YYYYMMDD", 0, 0) Or Format6(glfDtFimMovtoContrato, "YYYYMMDD", 0, 0) <> Format6(PardtFim, "YYYYMMDD", 0, 0) Then
                            ' Otherwise the movement's own start and end dates are used. This
                            ' condition is the exact opposite of the one above, so exactly one of
                            ' the two updates runs.
                            If Not zzzAtualizaFichaFinanceiraHeader(1, parCdFuncao, parcdFuncaoCargo, parnrNivelCargo, parcdMotivo, 0, parcdLocal, parcdLocalContraCheque, parcdEstruturaSalarial, parcdGrupoFaixaSalarial, parnrFaixaSalarial, partpPagamentoFuncao, zzzBuscaValorFichaFinanceira_Verba(1292), -1, pardtInicio, PardtFim, zzzBuscaValorFichaFinanceira_Verba(1288), -1, "(Null Value)" & Chr(11) & Chr(12), "(Null Value)" & Chr(11) & Chr(12), vBuffer1, vcdVinculoEmpregaticio, 0, -1, -1, -1, -1, -1, -1, 0, cdAgenteNocivo) Then
                                GoTo Erro_zzzGravaMovimentoContrato
                            End If
                        End If
                    End If
                End If
                ' Advances one month while keeping the day from pardtInicio, which the quotation
                ' lookups then use.
                vTemp2 = DateAdd6("m", 1, Format6(vTemp2, "dd/mm/yyyy", 0, 0))
            End While
            ' locArray is reset to a single element once all months are done.
            ReDim locArray(0)
            ' Set only after the loop completes without an early exit or jump to the error label.
            zzzGravaMovimentoContrato = CBool(CStr(True))
        End If

        ' Leaves before the label so the True set above is kept.
        Exit Function

' The label does nothing, so an error yields False while rows already written for earlier months
' remain.
Erro_zzzGravaMovimentoContrato:

    End Function

End Class
