' Keeps payroll history tables in step with changes to the employment record of the employee and
' contract held in glfcdMatricula and glfSqcontrato. Every query goes through supCreateRecordset
' against the company database, using #mm/dd/yyyy# date literals, and each function returns a
' Boolean in which any error becomes False. locArray is filled by
' AdicionaItemArrayDataMovimentoContrato and supplies the period that zzzTemMovimentoFuncao and
' zzzAtualizaMovimentoFuncao read. glfDtInicioHistorico is set to a competence month before helper
' calls such as the FichaFinanceiraHeader update and exclusion, and the HistoricoLocalContraCheque
' writers read it directly, so it must be set first. Competence months earlier than glbDtRef get a
' system header generated before their headers are updated.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary
Imports SULibrary.modSUSQL

Partial Public Class clsHistorico

    '--------------------------------------------------------------------------------------------------
    'Verifica se o histórico de função é retroativo e tem movimento
    '--------------------------------------------------------------------------------------------------
    Private Function zzzTemMovimentoFuncao(partpRegistro) As Boolean

        ' Looks for a MovimentoFuncao row whose dtInicio and dtFim exactly equal
        ' locArray(1).campo1 and campo2, so AdicionaItemArrayDataMovimentoContrato must have run
        ' first; if locArray has no element 1 the error handler returns False.
        Dim rs As VBLibrary.DAORecordset

        On Error GoTo TrataErro

        zzzTemMovimentoFuncao = False

        ' The block runs only when supCreateRecordset returns True (-1), because Not -1 is 0; any
        ' other result falls through to TrataErro and returns False.
        If (Not supCreateRecordset(
            "SELECT TOP 1 cdMatricula " &
            " FROM MovimentoFuncao " &
            " WHERE cdMatricula = " & glfcdMatricula &
            " AND sqContrato = " & glfSqcontrato &
            " AND dtInicio = #" & locArray(1).campo1 & "#" &
            " AND dtFim = #" & locArray(1).campo2 & "#",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.DAOMontarSQL, glbPlataforma,
            rs)) = 0 Then

            ' TOP 1 limits the result to at most one row, so not being at EOF is enough to prove a
            ' match.
            If Not rs.EOF Then
                zzzTemMovimentoFuncao = True
                rs.Close()
                Exit Function
            End If
            rs.Close()
            Exit Function
        End If

TrataErro:
        zzzTemMovimentoFuncao = False
        Exit Function

    End Function

    '--------------------------------------------------------------------------------------------------
    'Verifica movimento não deletados caso no tenha as links nas fichafinanceiraheader
    '--------------------------------------------------------------------------------------------------
    Private Function zzzAtualizaMovimentoFuncao(parCdFuncao, parnrNivelCargo, parcdFuncaoCargo _
            , parcdLocal, parsqVaga, parcdMotivo, parnrFaixaSalarial, parnrFaixaSalarialLimite _
            , parcdEstruturaSalarial, parcdGrupoFaixaSalarial, pardtInicio, PardtFim _
            , parvlSalario, parVlSalarioAnterior, partpPagamentoFuncao, parcdSituacaoContrato _
            , parcdMatriculaTitular, parsqContratoTitular, parinAvaliacao, parinSomenteBaseTpoServ _
            , parcdTipoFerias, parcdVinculoEmpregaticio, parcdFundoPrevidencia, parnrInscricaoFundoPrev _
            , pardtinicioFundoPrev, pardtFimFundoPrev _
            , parcdLocalContraCheque) As Boolean

        ' Collects every month that lies after the end of the stored period but falls within the
        ' dtFim of any MovimentoFuncao row for the contract, then calls
        ' zzzExcluiFichaFinanceiraHeader(1) for each such month with glfDtInicioHistorico set to
        ' its first day.
        Dim rsSqlAuxMovimento As VBLibrary.DAORecordset
        Dim objCDGFolha2() As typQualquer
        Dim nrCont As Short
        Dim MesBase As String


        On Error GoTo TrataErro
        zzzAtualizaMovimentoFuncao = False

        ' Slot 0 stays empty and collected months start at index 1, so an upper bound greater than
        ' 0 means at least one month was found.
        ReDim objCDGFolha2(0)

        If (Not supCreateRecordset(
            "SELECT dtInicio, dtFim " &
            " FROM MovimentoFuncao " &
            " WHERE cdMatricula = " & glfcdMatricula &
            " AND sqContrato = " & glfSqcontrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAuxMovimento)) = 0 Then

            If Not rsSqlAuxMovimento.EOF Then
                Do While Not rsSqlAuxMovimento.EOF

                    ' Compares each MovimentoFuncao row with every entry of locArray; after
                    ' AdicionaItemArrayDataMovimentoContrato there is only entry 1.
                    For nrCont = 1 To UBound6(locArray, 1)

                        ' Starts from the first day of the row's dtFim month, so the comparisons
                        ' below work on whole months.
                        MesBase = "01/" & Format6(rsSqlAuxMovimento("dtFim").Value, "MM/YYYY", 0, 0)
                        ' The months are compared as fixed-width yyyymm strings, so the string
                        ' order matches the calendar order. For example, with dtFim in month 5 and
                        ' campo2 in month 2 of the same year, months 5, 4 and 3 are added, and the
                        ' loop stops at month 2.
                        Do While Format6(MesBase, "yyyymm", 0, 0) > Format6(locArray(nrCont).campo2, "yyyymm", 0, 0)
                            ' The same month can be added more than once if several rows reach
                            ' past campo2; each copy leads to its own call below.
                            ReDim Preserve objCDGFolha2(UBound6(objCDGFolha2, 1) + 1)
                            objCDGFolha2(UBound6(objCDGFolha2, 1)).campo1 = Format6(MesBase, "dd/mm/YYYY", 0, 0)
                            ' Steps back one month from the first day, so MesBase always stays on
                            ' day 01.
                            MesBase = DateAdd6("M", -1, Format6(MesBase, "DD/MM/YYYY", 0, 0))

                        Loop

                    Next
                    rsSqlAuxMovimento.MoveNext()
                Loop
            End If

            If UBound6(objCDGFolha2, 1) > 0 Then
                For nrCont = 1 To UBound6(objCDGFolha2, 1)

                    ' Sets the shared competence date before each exclusion call.
                    glfDtInicioHistorico = Format6(objCDGFolha2(nrCont).campo1, "dd/mm/yyyy", 0, 0)
                    If Not zzzExcluiFichaFinanceiraHeader(1) Then

                        ' Stops at the first failed exclusion and returns False, leaving the
                        ' remaining months unprocessed.
                        Exit Function

                    End If
                Next
            End If

            rsSqlAuxMovimento.Close()

            ' Reached when the query succeeds, even if no months were collected.
            zzzAtualizaMovimentoFuncao = True

            Exit Function

        End If
TrataErro:
        zzzAtualizaMovimentoFuncao = False
        Exit Function

    End Function

    ''' <summary>
    ''' Stores a single period in locArray at index 1, and the other methods read it from there; any
    ''' earlier contents are discarded.
    ''' </summary>
    Public Function AdicionaItemArrayDataMovimentoContrato(pardtInicio _
        , PardtFim) As Boolean
        Try
            AdicionaItemArrayDataMovimentoContrato = False
            ' Clearing to one empty slot and then growing by one always leaves exactly elements 0
            ' and 1.
            ReDim locArray(0)
            ReDim Preserve locArray(UBound6(locArray, 1) + 1)
            locArray(UBound6(locArray, 1)).campo1 = pardtInicio
            locArray(UBound6(locArray, 1)).campo2 = PardtFim
            AdicionaItemArrayDataMovimentoContrato = True
            Exit Function

        Catch ex As Exception
            AdicionaItemArrayDataMovimentoContrato = False
            Exit Function

        End Try
    End Function

    '--------------------------------------------------------------------------------------------------
    'Verifica se existe histórico bancário
    '--------------------------------------------------------------------------------------------------
    Private Function zzzTemHistoricoBancario() As Boolean

        ' Checks for a HistoricoBancario row dated on the first day of the month of
        ' glfDtInicioHistorico, so that field must already hold the competence date.
        Dim rsTemHistoricoBancario As VBLibrary.DAORecordset

        On Error GoTo TrataErro


        zzzTemHistoricoBancario = False

        ' The date is first cut down to month and year, then prefixed with 01 and re-emitted as
        ' mm/dd/yyyy for the # literal.
        If (Not supCreateRecordset(
            "SELECT TOP 1 cdMatricula " &
            " FROM HistoricoBancario " &
            " WHERE cdMatricula = " & glfcdMatricula &
            " AND sqContrato = " & glfSqcontrato &
            " AND dtHistorico = " _
            & "#" & Format6("01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsTemHistoricoBancario)) = 0 Then

            If Not rsTemHistoricoBancario.EOF Then
                zzzTemHistoricoBancario = True
                rsTemHistoricoBancario.Close()
                Exit Function
            End If
            rsTemHistoricoBancario.Close()

            Exit Function

        End If
TrataErro:
        zzzTemHistoricoBancario = False

        Exit Function

    End Function

    '-------------------------------------------------------------------------------------------------
    'Atualiza FichaFinanceiraHeader
    '--------------------------------------------------------------------------------------------------
    Private Function zzzAtualizaFichaFinanceiraHeaderDadosCargo_RegistroEmpregado(partpRegistro _
         , parCdCargo, parnrNivelCargo, parcdEstruturaSalarial, parcdGrupoFaixaSalarial, parnrSequenciaFaixa _
          , partpPagamento, pardtInicioHistoricoCargoAnterior, pardtInicioHistoricoCargoNovo, pardtInicioHistoricoNivelAnterior _
          , pardtInicioHistoricoNivelNovo, pardtInicioHistoricoFaixaAnterior _
          , pardtInicioHistoricoFaixaNovo, pardtHistoricoAnterior, pardtHistoricoNovo _
           , parcdFuncaoCargo) As Boolean

        ' For each of four date pairs (cargo, nível, faixa and histórico), a change in the start
        ' date triggers an update of every FichaFinanceiraHeader competence from the first day of
        ' the new date's month onward. Each block makes two passes over the same recordset. The
        ' first pass generates system headers for months before glbDtRef, and the second pass
        ' calls zzzAtualizaFichaFinanceiraHeader with only that block's value set.
        Dim sqlAux As String
        Dim rsSqlAux As VBLibrary.DAORecordset
        On Error GoTo TrataErro
        zzzAtualizaFichaFinanceiraHeaderDadosCargo_RegistroEmpregado = False

        glfDataNBCASP = NBCASPData_Leitura()


        'Cargo
        If Format6(pardtInicioHistoricoCargoAnterior, "mm/dd/yyyy", 0, 0) <> Format6(pardtInicioHistoricoCargoNovo, "mm/dd/yyyy", 0, 0) Then

            ' This block runs only when the cargo start dates differ after both are formatted as
            ' mm/dd/yyyy; equal dates skip it entirely.
            sqlAux = "SELECT DISTINCT dtCompetencia "
            sqlAux = sqlAux & " FROM FICHAFINANCEIRAHEADER "
            sqlAux = sqlAux & " WHERE cdMatricula = " & glfcdMatricula
            sqlAux = sqlAux & " AND sqContrato = " & glfSqcontrato
            ' Rounding down to the month start includes the competence of the month in which the
            ' new cargo date falls.
            sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6("01/" & Format6(pardtInicioHistoricoCargoNovo, "mm/yyyy", 0, 0), "mm/DD/YYYY", 0, 0) & "#"

            If (Not supCreateRecordset(sqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAux)) = 0 Then

                ' In the first pass, any competence whose yyyymm is before glbDtRef's month gets a
                ' system header generated, and a failure returns False. The current reference
                ' month and later months are skipped here.
                Do While Not rsSqlAux.EOF

                    glfDtInicioHistorico = rsSqlAux("DtCompetencia").Value
                    If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                        If Not zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() Then
                            Exit Function
                        End If
                    End If
                    rsSqlAux.MoveNext()
                Loop

                ' Rewinds for the second pass; an empty result stays at EOF, so the update loop
                ' does not run.
                If rsSqlAux.EOF Then
                    If rsSqlAux.RecordCount > 0 Then
                        rsSqlAux.MoveFirst()
                    End If
                End If

                ' Each competence is reformatted as dd/mm/yyyy into glfDtInicioHistorico before
                ' the update call that follows.
                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = Format6(rsSqlAux("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    ' Apart from partpRegistro, only the second argument carries data here
                    ' (parCdCargo); the other positions receive the same fixed values used in
                    ' every block of this function.
                    If Not zzzAtualizaFichaFinanceiraHeader(partpRegistro _
                            , parCdCargo, " ", 0, 0, 0, 0, 0, -1, -1, -1 _
                            , "", -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , 0, 0, 0 _
                            , -1, -1, -1, -1, -1, -1, 0, -1) Then
                        Exit Function
                    End If
                    rsSqlAux.MoveNext()
                Loop
            Else
                ' A failed query jumps to the handler, so the whole function returns False and the
                ' later blocks do not run.
                GoTo TrataErro
            End If
        End If

        'Nível Cargo
        If Format6(pardtInicioHistoricoNivelAnterior, "mm/dd/yyyy", 0, 0) <> Format6(pardtInicioHistoricoNivelNovo, "mm/dd/yyyy", 0, 0) Then

            sqlAux = "SELECT DISTINCT dtCompetencia "
            sqlAux = sqlAux & " FROM FICHAFINANCEIRAHEADER "
            sqlAux = sqlAux & " WHERE cdMatricula = " & glfcdMatricula
            sqlAux = sqlAux & " AND sqContrato = " & glfSqcontrato
            ' If the new nível date is not a valid date, the lower bound falls back to the full
            ' glbDtRef date rather than a month start.
            If IsDate6(pardtInicioHistoricoNivelNovo) Then
                sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6("01/" & Format6(pardtInicioHistoricoNivelNovo, "mm/yyyy", 0, 0), "mm/DD/YYYY", 0, 0) & "#"
            Else
                sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6(glbDtRef, "mm/DD/YYYY", 0, 0) & "#"
            End If
            If (Not supCreateRecordset(sqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAux)) = 0 Then

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = rsSqlAux("DtCompetencia").Value
                    If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                        If Not zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() Then
                            Exit Function
                        End If
                    End If
                    rsSqlAux.MoveNext()
                Loop

                If rsSqlAux.EOF Then
                    If rsSqlAux.RecordCount > 0 Then
                        rsSqlAux.MoveFirst()
                    End If
                End If

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = Format6(rsSqlAux("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    ' This call passes parnrNivelCargo in the fourth slot and the new nível date
                    ' in the fifth date slot; every other position is the same as in the cargo
                    ' call.
                    If Not zzzAtualizaFichaFinanceiraHeader(partpRegistro _
                            , 0, " ", parnrNivelCargo, 0, 0, 0, 0, -1, -1, -1 _
                            , "", -1, -1, pardtInicioHistoricoNivelNovo, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , 0, 0, 0 _
                            , -1, -1, -1, -1, -1, -1, 0, -1) Then
                        Exit Function
                    End If
                    rsSqlAux.MoveNext()
                Loop

            Else
                GoTo TrataErro
            End If
        End If

        'Faixa
        If Format6(pardtInicioHistoricoFaixaAnterior, "mm/dd/yyyy", 0, 0) <> Format6(pardtInicioHistoricoFaixaNovo, "mm/dd/yyyy", 0, 0) Then

            sqlAux = "SELECT DISTINCT dtCompetencia "
            sqlAux = sqlAux & " FROM FICHAFINANCEIRAHEADER "
            sqlAux = sqlAux & " WHERE cdMatricula = " & glfcdMatricula
            sqlAux = sqlAux & " AND sqContrato = " & glfSqcontrato
            ' Uses the same date fallback as the nível block.
            If IsDate6(pardtInicioHistoricoFaixaNovo) Then
                sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6("01/" & Format6(pardtInicioHistoricoFaixaNovo, "mm/yyyy", 0, 0), "mm/DD/YYYY", 0, 0) & "#"
            Else
                sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6(glbDtRef, "mm/DD/YYYY", 0, 0) & "#"
            End If
            If (Not supCreateRecordset(sqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAux)) = 0 Then

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = rsSqlAux("DtCompetencia").Value
                    If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                        If Not zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() Then
                            Exit Function
                        End If
                    End If
                    rsSqlAux.MoveNext()
                Loop

                If rsSqlAux.EOF Then
                    If rsSqlAux.RecordCount > 0 Then
                        rsSqlAux.MoveFirst()
                    End If
                End If

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = Format6(rsSqlAux("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    ' Only parnrSequenciaFaixa differs from the shared argument set; it is passed
                    ' in the eleventh position.
                    If Not zzzAtualizaFichaFinanceiraHeader(partpRegistro _
                            , 0, " ", 0, 0, 0, 0, 0, -1, -1, parnrSequenciaFaixa _
                            , "", -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , 0, 0, 0 _
                            , -1, -1, -1, -1, -1, -1, 0, -1) Then
                        Exit Function
                    End If
                    rsSqlAux.MoveNext()
                Loop
            Else
                GoTo TrataErro
            End If

        End If

        'História
        If Format6(pardtHistoricoAnterior, "mm/dd/yyyy", 0, 0) <> Format6(pardtHistoricoNovo, "mm/dd/yyyy", 0, 0) Then

            ' The histórico block uses the same two passes, bounded from the month of
            ' pardtHistoricoNovo.
            sqlAux = "SELECT DISTINCT dtCompetencia "
            sqlAux = sqlAux & " FROM FICHAFINANCEIRAHEADER "
            sqlAux = sqlAux & " WHERE cdMatricula = " & glfcdMatricula
            sqlAux = sqlAux & " AND sqContrato = " & glfSqcontrato
            sqlAux = sqlAux & " AND dtCompetencia >= #" & Format6("01/" & Format6(pardtHistoricoNovo, "mm/yyyy", 0, 0), "mm/DD/YYYY", 0, 0) & "#"

            If (Not supCreateRecordset(sqlAux, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAux)) = 0 Then

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = rsSqlAux("DtCompetencia").Value
                    If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) < Format6(glbDtRef, "yyyymm", 0, 0) Then
                        If Not zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() Then
                            Exit Function
                        End If
                    End If
                    rsSqlAux.MoveNext()
                Loop

                If rsSqlAux.EOF Then
                    If rsSqlAux.RecordCount > 0 Then
                        rsSqlAux.MoveFirst()
                    End If
                End If

                Do While Not rsSqlAux.EOF
                    glfDtInicioHistorico = Format6(rsSqlAux("DtCompetencia").Value, "dd/mm/yyyy", 0, 0)

                    ' Only partpRegistro and the competence date in glfDtInicioHistorico vary
                    ' here; no value specific to this block is passed.
                    If Not zzzAtualizaFichaFinanceiraHeader(partpRegistro _
                            , 0, " ", 0, 0, 0, 0, 0, -1, -1, -1 _
                            , "", -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , -1, -1, "(Null Value)" & VB.ChrW(11) & VB.ChrW(12), "(Null Value)" & VB.ChrW(11) & VB.ChrW(12) _
                            , 0, 0, 0 _
                            , -1, -1, -1, -1, -1, -1, 0, -1) Then
                        Exit Function
                    End If
                    rsSqlAux.MoveNext()
                Loop

            Else
                GoTo TrataErro
            End If
        End If

        ' True is returned only after every block whose dates differed has finished both passes.
        zzzAtualizaFichaFinanceiraHeaderDadosCargo_RegistroEmpregado = True
        Exit Function
TrataErro:
        zzzAtualizaFichaFinanceiraHeaderDadosCargo_RegistroEmpregado = False
        Exit Function
    End Function

    '-------------------------------------------------------------------------------------------------
    'Atualiza HistoricoLocalContraCheque
    '--------------------------------------------------------------------------------------------------
    Private Function zzzAtualizaHistoricoLocalContraCheque(parCdLocalAnt) As Boolean

        ' Writes parCdLocalAnt into the HistoricoLocalContraCheque row whose competence exactly
        ' equals glfDtInicioHistorico. The row is not rounded to the month, so the caller must set
        ' that field to the stored date first.
        On Error GoTo TrataErro
        zzzAtualizaHistoricoLocalContraCheque = False


        ' DAOExecutarSQL runs the statement without a recordset; True is returned only when
        ' supCreateRecordset reports True.
        If (Not supCreateRecordset("UPDATE HistoricoLocalContraCheque SET " _
                                    & " CdLocalAnt = " & parCdLocalAnt _
                                    & " WHERE cdMatricula =" & Me.glfcdMatricula _
                                    & " AND sqContrato =" & glfSqcontrato _
                                    & " AND dtcompetencia = " & "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#" _
                                    , 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOExecutarSQL, glbPlataforma)) = 0 Then

            zzzAtualizaHistoricoLocalContraCheque = True
            Exit Function

        End If

TrataErro:
        zzzAtualizaHistoricoLocalContraCheque = False
        Exit Function

    End Function

    '-------------------------------------------------------------------------------------------------
    'Gravar HistoricoLocalContraCheque
    '--------------------------------------------------------------------------------------------------
    Private Function zzzGravaHistoricoLocalContraCheque(parCdLocalAnt) As Boolean
        ' Inserts a new HistoricoLocalContraCheque row for the current contract, using
        ' glfDtInicioHistorico as the competence date; the caller chooses between this and the
        ' update above.
        Dim sqlGrava As String

        On Error GoTo TrataErro
        zzzGravaHistoricoLocalContraCheque = False

        sqlGrava = "INSERT INTO HistoricoLocalContraCheque ("
        sqlGrava = sqlGrava & "CdMatricula, "
        sqlGrava = sqlGrava & "sqContrato, "
        sqlGrava = sqlGrava & "DtCompetencia, "
        sqlGrava = sqlGrava & "CdLocalAnt) "
        sqlGrava = sqlGrava & " VALUES ("
        sqlGrava = sqlGrava & glfcdMatricula
        sqlGrava = sqlGrava & ", " & glfSqcontrato
        sqlGrava = sqlGrava & ", " & "#" & Format6(glfDtInicioHistorico, "mm/dd/yyyy", 0, 0) & "#"
        ' parCdLocalAnt is concatenated as is, so it must already be in a form the SQL accepts.
        sqlGrava = sqlGrava & ", " & parCdLocalAnt
        sqlGrava = sqlGrava & ")"

        If (Not supCreateRecordset(sqlGrava, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOExecutarSQL, glbPlataforma)) = 0 Then
            zzzGravaHistoricoLocalContraCheque = True
            Exit Function
        End If

TrataErro:
        zzzGravaHistoricoLocalContraCheque = False
        Exit Function

    End Function

    '-------------------------------------------------------------------------------------------------
    'Atualiza FichaFinanceiraHeader exclui movimentos fixos automáticos
    '--------------------------------------------------------------------------------------------------
    Private Function zzzAtualizaFichaFinanceiraHeaderRemoveMovimentoFixo(pardtInicio, PardtFim) As Boolean
        ' For every FichaFinanceiraHeader competence within the given range that is not after
        ' glbDtRef, reads the values for items 1282 and 1277 and rewrites the header with them,
        ' using the bounds of the competence month.
        Dim rsSqlAux As VBLibrary.DAORecordset
        Dim vlDescontoPercentualPonto As Double
        Dim vlDescontoPercentualPtoAnt As Double

        On Error GoTo TrataErro

        zzzAtualizaFichaFinanceiraHeaderRemoveMovimentoFixo = False

        glfDataNBCASP = NBCASPData_Leitura()

        ' Both conditions apply at once, so the effective upper bound is the earlier of PardtFim
        ' and glbDtRef.
        If (Not supCreateRecordset(
            "SELECT DISTINCT dtCompetencia  " &
            " FROM FICHAFINANCEIRAHEADER " &
            " WHERE cdMatricula = " & glfcdMatricula &
            " AND sqContrato = " & glfSqcontrato &
            " AND ( dtCompetencia BETWEEN #" & Format6(pardtInicio, "mm/dd/yyyy", 0, 0) & "#" &
            " AND #" & Format6(PardtFim, "mm/dd/yyyy", 0, 0) & "#  " &
            " AND dtCompetencia  <= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)",
            0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAOMontarSQL, glbPlataforma, rsSqlAux)) = 0 Then

            Do While Not rsSqlAux.EOF

                'Faz a iteração das datas
                DataInicioHistorico = "01/" & Format6(rsSqlAux("DtCompetencia").Value, "MM/YYYY", 0, 0)

                ' Both values are reset for each competence so that amounts from the previous
                ' month do not carry over.
                vlDescontoPercentualPonto = 0
                vlDescontoPercentualPtoAnt = 0

                ' When zzzTemFichaFinanceira_Verba(1284) holds, the only difference is the
                ' system-header step; the update itself is identical to the one below.
                If zzzTemFichaFinanceira_Verba(1284) Then

                    If Format6(glfDtInicioHistorico, "yyyymm", 0, 0) >= Format6(glfDataNBCASP, "yyyymm", 0, 0) Then
                        ' AndAlso generates a system header only when none exists; the generation
                        ' is attempted only for months at or after glfDataNBCASP.
                        If Not zzzTemFichaFinanceiraHeaderSistema(0) AndAlso Not zzzGeraFichaFinanceiraHeaderSistemaSEMTIPO() Then
                            GoTo TrataErro
                        End If
                    End If

                    vlDescontoPercentualPonto = zzzBuscaValorFichaFinanceira_Verba(1282)

                    vlDescontoPercentualPtoAnt = zzzBuscaValorFichaFinanceira_Verba(1277)

                    ' The Then branch is empty on purpose: on success the code falls through to
                    ' Proximo, and on failure it goes to TrataErro. The month end is the first day
                    ' plus one month, minus one day; for example, 01 of a 30-day month becomes day
                    ' 30. The second date pair receives the month bounds only when the 1277 value
                    ' is above 0; otherwise it receives 01/01/0100.
                    If zzzAtualizaFichaFinanceiraHeader(0, 0 _
                        , " " _
                        , 0, 0, 0, 0, 0, -99, -1 _
                        , -1, "", vlDescontoPercentualPonto _
                        , -1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0) _
                        , DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))) _
                        , vlDescontoPercentualPtoAnt _
                        , -1 _
                        , If(vlDescontoPercentualPtoAnt > 0, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "01/01/0100") _
                        , If(vlDescontoPercentualPtoAnt > 0, DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))), "01/01/0100") _
                        , 0 _
                            , 0, 0, -1, -1, -1, -1, -1 _
                        , -1, 0, -1) Then
                    Else
                        GoTo TrataErro
                    End If

                    ' Skips the duplicate update below so that each competence is written once.
                    GoTo Proximo

                End If

                vlDescontoPercentualPonto = zzzBuscaValorFichaFinanceira_Verba(1282)

                vlDescontoPercentualPtoAnt = zzzBuscaValorFichaFinanceira_Verba(1277)

                If Not zzzAtualizaFichaFinanceiraHeader(0, 0 _
                    , " " _
                    , 0, 0, 0, 0, 0, -99, -1 _
                    , -1, "", vlDescontoPercentualPonto _
                    , -1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0) _
                    , DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))) _
                    , vlDescontoPercentualPtoAnt _
                    , -1 _
                    , If(vlDescontoPercentualPtoAnt > 0, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0), "01/01/0100") _
                    , If(vlDescontoPercentualPtoAnt > 0, DateAdd6("d", -1, DateAdd6("M", 1, "01/" & Format6(glfDtInicioHistorico, "mm/yyyy", 0, 0))), "01/01/0100") _
                    , 0 _
                        , 0, 0, -1, -1, -1, -1, -1 _
                    , -1, 0, -1) Then
                    GoTo TrataErro
                End If
' Proximo is the shared continuation point for both branches.
Proximo:
                rsSqlAux.MoveNext()

            Loop

            rsSqlAux.Close()

            zzzAtualizaFichaFinanceiraHeaderRemoveMovimentoFixo = True

            Exit Function

        End If

TrataErro:
        ' Falls off the end of the function with False; a failed query also ends here.
        zzzAtualizaFichaFinanceiraHeaderRemoveMovimentoFixo = False

    End Function

End Class
