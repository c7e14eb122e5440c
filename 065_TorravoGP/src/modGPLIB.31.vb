' Clears the stored payroll results of one contract, or of every contract of one person, for the
' competence month of PData, so that month can be worked out again. One function does all the
' work. It first refuses a rescission when that competence already has a row in
' Historico_rescisao_comp. It then selects the matching Funcionario contracts and, for each one,
' reads PeriodoConcessao to choose a media type and a ficha sequence, and builds one DELETE per
' result table in the shared glbSQL string. The filters depend on the calculation type and on how
' PData compares with glbDtRef. Any statement that fails ends the call with False.
Option Strict Off
Option Explicit On

Imports VBLibrary.VB6File
Imports VBLibrary
Imports SULibrary
Imports SUInterface.modSUInterface
Imports SUInterface.modSUEsquema
Imports SUControls
Imports GP.Comum.Empresa
Imports GP.Constantes
Imports GP.Infraestrutura
Imports GP.Domínio
Imports GP.DAO
Imports GP.Comum.Calculo
Imports GP.Model

Partial Public Module modGPLIB

    ''' <summary>
    ''' Returns False when the rescission guard finds a row or when any statement fails, and True
    ''' otherwise. PData only supplies its month and year, and most filters also depend on how that
    ''' month compares with glbDtRef. PcdPessoa picks the scope: a negative value targets only
    ''' pcdMatricula/pSqContrato, while zero or positive selects every contract of the person.
    ''' PSimulado stops the work after the health-plan and margin cleanup.
    ''' PAlterouProgramacaoAnterior, PFerias and PRescisaoRetroativa only change the filters for
    ''' tpCalculo 3, for HistoricoMedia and for FichaFinanceiraCalculo.
    ''' </summary>
    Public Function DeletaCalculoMatricula(ByVal PcdPessoa As Object, ByVal pcdMatricula As Object, ByVal pSqContrato As Object, ByVal PData As Object, ByVal PTipoCalculo As Object, ByVal PsqHabilitacao As Object, Optional ByVal PSimulado As Object = False, Optional ByVal PDeletaWork As Object = False, Optional ByVal PDeletaGeral As Object = False, Optional ByVal PFerias As Short = 0, Optional ByVal PAlterouProgramacaoAnterior As Boolean = True, Optional ByVal PRescisaoRetroativa As Short = 0) As Boolean
        Dim dts As DAORecordset
        Dim dts1 As DAORecordset
        Dim dts2 As DAORecordset
        Dim wDtReintegracao As String = ""
        Dim wDtInicioPeriodo As String
        Dim wDtFinalPeriodo As String
        Dim wcdPessoa As Double

        ' A zero PcdPessoa is replaced by the person looked up from the contract, so the contract
        ' query below always has a person code to filter on.
        wcdPessoa = PcdPessoa
        If wcdPessoa = 0 Then wcdPessoa = BuscaInformacaoFuncionario(pcdMatricula, pSqContrato, "cdPessoa")
        ' Whatever day PData holds, this builds the first day of its month. Adding one month and
        ' then subtracting one day gives the last day, so February ends on the 28th or 29th as the
        ' calendar dictates.
        wDtInicioPeriodo = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)
        wDtFinalPeriodo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, wDtInicioPeriodo))

        ' For a rescission, a Historico_rescisao_comp row already stored for this competence
        ' blocks the whole deletion.
        If PTipoCalculo = TipoCalculo.Rescisao Then
            glbSQL = "SELECT TOP 1"
            glbSQL = glbSQL & "   Dt_pagamento"
            glbSQL = glbSQL & " FROM"
            glbSQL = glbSQL & "   Historico_rescisao_comp "
            ' The Funcionario and Pessoa joins are added only when a person code was given,
            ' because only then does the WHERE clause refer to Pessoa.
            If PcdPessoa > 0 Then
                glbSQL = glbSQL & "   INNER JOIN Funcionario"
                glbSQL = glbSQL & "     ON Funcionario.Cdmatricula = Historico_rescisao_comp.Cd_matricula"
                glbSQL = glbSQL & "        AND Funcionario.Sqcontrato = Historico_rescisao_comp.Sq_contrato"
                glbSQL = glbSQL & "   INNER JOIN Pessoa"
                glbSQL = glbSQL & "     ON Pessoa.Cdpessoa = Funcionario.Cdpessoa"
            End If
            ' The always-true 1=1 lets every optional filter below begin with AND, whichever of
            ' them are added.
            glbSQL = glbSQL & " WHERE 1=1 "
            If PcdPessoa > 0 Then
                glbSQL = glbSQL & " AND Pessoa.cdPessoa = " & PcdPessoa
            End If
            If pcdMatricula > 0 Then
                glbSQL = glbSQL & " AND Historico_rescisao_comp.Cd_matricula = " & pcdMatricula
                glbSQL = glbSQL & " AND Historico_rescisao_comp.Sq_contrato = " & pSqContrato
            End If
            ' The competence is matched on the year and month of PData, so the day part of PData
            ' has no effect here.
            glbSQL = glbSQL & "    AND Nr_ano_competencia = YEAR(" & funSQLAjustaData(PData) & ") "
            glbSQL = glbSQL & "    AND Nr_mes_competencia = MONTH(" & funSQLAjustaData(PData) & ") "

            ' If the query cannot be opened, the function stops and returns False before anything
            ' has been deleted.
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dts) Then Return False

            ' Any row here means the competence is already recorded, so the function returns False
            ' and every table stays untouched.
            If dts.EOF = False Then
                dts.Close()
                Return False
            End If

            dts.Close()
        End If

        ' Selects the contracts whose results will be cleared. dtrescisao is read so each contract
        ' can choose its concession-period window below.
        glbSQL = "select cdMatricula, sqContrato, dtrescisao from Funcionario "
        glbSQL = glbSQL & " WITH (NOLOCK)"
        ' A negative PcdPessoa selects one contract. Otherwise the resolved wcdPessoa is used,
        ' which takes in every contract of that person.
        If PcdPessoa < 0 Then
            glbSQL = glbSQL & " where  cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & " and  sqContrato = " & pSqContrato
        Else
            glbSQL = glbSQL & " where cdPessoa =" & wcdPessoa
        End If
        ' For tpCalculo 2, only contracts whose dtCalcRescisao falls inside the month and whose
        ' admission is on or before the month's last day are selected.
        If PTipoCalculo = 2 Then
            glbSQL = glbSQL & " and Funcionario.dtCalcRescisao" &
                     " between #" & VB6Methods.Format6(wDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#" &
                     " and #" & VB6Methods.Format6(wDtFinalPeriodo, "mm/dd/yyyy", 0, 0) & "# " &
                     " AND Funcionario.dtAdmissao <= #" & VB6Methods.Format6(wDtFinalPeriodo, "mm/dd/yyyy", 0, 0) & "#"
        Else
            ' For the other types, a contract is selected when it has no dtCalcRescisao or one
            ' from the month's first day on, and when it was admitted by the month's end.
            glbSQL = glbSQL & " and ((Funcionario.dtCalcRescisao is null)  OR " &
                              "(Funcionario.dtCalcRescisao >= #" & VB6Methods.Format6(wDtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "# )) " &
                              "AND (Funcionario.dtAdmissao <= #" & VB6Methods.Format6(wDtFinalPeriodo, "mm/dd/yyyy", 0, 0) & "# )"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dts) Then Return False

        ' Each pass handles one contract row of dts, and all deletes below use that row's
        ' cdMatricula and Sqcontrato unless a statement uses the parameters instead.
        While dts.EOF = False
            ' These defaults apply when no concession period qualifies. With wTpMediaFeria at 3,
            ' the later "not in (wTpMediaFeria,3)" filters only exclude cdTipoMedia 3.
            Dim wTpMediaFeria As Short = 3
            Dim wsqHabilitacaoFicha As Short = 0
            Dim wDtRescisao As Date
            Dim wDtData As Date

            ' The CASE maps inTipoPeriodo 'F' to 2, 'A' to 1 and any other value to 0, which gives
            ' the number later compared with HistoricoMedia.cdTipoMedia.
            glbSQL = "Select "
            glbSQL = glbSQL & " Case When inTipoPeriodo = 'F' "
            glbSQL = glbSQL & "           Then "
            glbSQL = glbSQL & "               2 "
            glbSQL = glbSQL & " Else "
            glbSQL = glbSQL & "    Case When inTipoPeriodo = 'A' "
            glbSQL = glbSQL & "         Then "
            glbSQL = glbSQL & "             1 "
            glbSQL = glbSQL & "    Else "
            glbSQL = glbSQL & "             0 "
            glbSQL = glbSQL & "    End "
            glbSQL = glbSQL & " End "
            glbSQL = glbSQL & " as cdTipoMediaFerias, "
            glbSQL = glbSQL & " sqHabilitacaoFicha, "
            ' A missing DtPgtoFolha becomes glbDtRef. Such a row then compares equal to the
            ' reference date, and so it never passes the "paid before glbDtRef" test below.
            glbSQL = glbSQL & " coalesce(DtPgtoFolha, '" & CDate(glbDtRef).ToString("MM/dd/yyyy") & "') as DtPgtoFolha"
            glbSQL = glbSQL & " from PeriodoConcessao"
            glbSQL = glbSQL & " Where (cdMatricula = " & dts("cdMatricula").Value
            glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"
            glbSQL = glbSQL & "   and (dtInicioConcessao "
            wDtRescisao = ObterData(dts("dtRescisao").Value)
            wDtData = ObterData(PData)
            ' For a rescission dated before PData, the window runs from the first day of the
            ' rescission month to the end of PData's month. Otherwise it spans one month from
            ' PData and also requires inTemDoisPeriodos >= 1.
            If PTipoCalculo = TipoCalculo.Rescisao AndAlso wDtRescisao <> Nothing AndAlso wDtRescisao < wDtData Then
                glbSQL = glbSQL & "       Between #" & wDtRescisao.ToString("MM/01/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & wDtData.AddMonths(1).AddDays(-1).ToString("MM/dd/yyyy") & "# )"
            Else
                glbSQL = glbSQL & "       Between #" & wDtData.ToString("MM/dd/yyyy") & "#"
                glbSQL = glbSQL & "           and #" & wDtData.AddMonths(1).AddDays(-1).ToString("MM/dd/yyyy") & "#"
                glbSQL = glbSQL & " )   and inTemDoisPeriodos >= 1"
            End If

            ' Ordering by inTemDoisPeriodos makes the first row, the one read below, the one with
            ' the lowest value.
            glbSQL = glbSQL & " order by inTemDoisPeriodos "

            ' This recordset is opened anew for each contract and closed again after its values
            ' are read.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dts1) Then Return False

            ' Values are taken from the first row in three cases: more than one row; a rescission
            ' with at least one row and a rescission before PData; or a vacation row whose
            ' DtPgtoFolha is before glbDtRef. Otherwise the defaults stay.
            If dts1.RecordCount > 1 Then
                wTpMediaFeria = dts1("cdTipoMediaFerias").Value
                wsqHabilitacaoFicha = dts1("sqHabilitacaoFicha").Value

            ElseIf (dts1.RecordCount >= 1 _
                   And PTipoCalculo = TipoCalculo.Rescisao) _
                   AndAlso wDtRescisao < wDtData Then

                wTpMediaFeria = dts1("cdTipoMediaFerias").Value
                wsqHabilitacaoFicha = dts1("sqHabilitacaoFicha").Value
            ElseIf Not dts1.EOF _
                   AndAlso (PTipoCalculo = TipoCalculo.Ferias _
                   And CDate(dts1("DtPgtoFolha").Value) < CDate(glbDtRef)) Then

                wTpMediaFeria = dts1("cdTipoMediaFerias").Value
                wsqHabilitacaoFicha = dts1("sqHabilitacaoFicha").Value
            End If

            ' Only the two values are kept, so the recordset can be closed before the deletes
            ' start.
            dts1.Close()

            ' The reintegration date is fetched only for tpCalculo 1 in a month before glbDtRef.
            ' The "yyyy/mm" strings compare in date order because the year comes first and the
            ' month is zero-padded.
            If PTipoCalculo = 1 And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then wDtReintegracao = BuscaInformacaoFuncionario(dts("cdMatricula").Value, dts("Sqcontrato").Value, "dtReintegracao")

            'FichaFinanceira 
            glbSQL = "Delete From FichaFinanceira"
            ' Every filter below is appended to this contract condition, and the parentheses
            ' opened in one branch are closed by the matching clause further down.
            glbSQL = glbSQL & " Where (cdMatricula = " & dts("cdMatricula").Value
            glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"

            ' Types below 9 delete from PData's month onward. The opener decides whether tpCalculo
            ' 9/11 rows go too: they do only when there is no reintegration after PData and PData
            ' is not before glbDtRef's month.
            If PTipoCalculo < 9 Then
                glbSQL = glbSQL & " and ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

                ' A reintegration month after PData, or a PData month before glbDtRef, leaves only
                ' the type's own clause inside the "and (" group.
                If VB6Methods.IsDate6(wDtReintegracao) And VB6Methods.Format6(wDtReintegracao, "yyyy/mm", 0, 0) > VB6Methods.Format6(PData, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                ElseIf VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                Else
                    glbSQL = glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0) or "
                End If

                If PTipoCalculo = 1 Then
                    glbSQL = glbSQL & " (tpCalculo = 1 and sqHabilitacao >= 0)))"
                ElseIf PTipoCalculo = 3 Then
                    ' PFerias is a Short used as a condition, so any nonzero value selects the
                    ' vacation branch.
                    If PFerias Then
                        ' When a concession period supplied a ficha sequence, that sequence is
                        ' kept and every other positive sequence of type 3 is deleted.
                        If wsqHabilitacaoFicha > 0 Then
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao > 0 and  sqHabilitacao <> " & wsqHabilitacaoFicha & ")))"
                        Else
                            ' Without a ficha sequence, the rows of the requested sequence and the
                            ' rows with sequence 0 are deleted.
                            glbSQL = glbSQL & " (tpCalculo = 3 and (sqHabilitacao = " & PsqHabilitacao &
                                     " or sqHabilitacao = 0))))"
                        End If
                    Else
                        If PAlterouProgramacaoAnterior Then
                            glbSQL = glbSQL & " (tpCalculo = 3 "
                            If wsqHabilitacaoFicha > 0 Then
                                glbSQL = glbSQL & " and sqHabilitacao <> " & wsqHabilitacaoFicha
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                            Else
                                glbSQL = glbSQL & " and sqHabilitacao >= 0"
                            End If
                            glbSQL = glbSQL & ")))"
                        Else
                            ' When the earlier schedule was not changed, no type 3 row is touched
                            ' here; only tpCalculo 9 is named in its place.
                            glbSQL = glbSQL & " (tpCalculo = 9 )))"
                        End If
                    End If
                ElseIf PTipoCalculo = 5 Then
                    ' Type 5 also removes types 6 and 7, and type 6 also removes 7. Each one
                    ' clears the later types of its own chain.
                    glbSQL = glbSQL & " ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0)))"
                ElseIf PTipoCalculo = 6 Then
                    glbSQL = glbSQL & " ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0)))"
                Else
                    ' Any other type below 9 deletes its own rows for the requested sequence and
                    ' for sequence 0.
                    glbSQL = glbSQL & " (tpCalculo = " & PTipoCalculo & " and (sqHabilitacao = " & PsqHabilitacao & " or sqHabilitacao = 0))))"
                End If
            ElseIf PTipoCalculo = 10 _
                   Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then

                glbSQL = glbSQL & " and (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and (tpCalculo = 10 and sqHabilitacao = " & PsqHabilitacao & "))"
                glbSQL = glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0)))"
            Else
                ' The remaining types, 9 for a current or later month and everything above 10,
                ' match PData's competence exactly. Before glbDtRef every type is deleted;
                ' otherwise only 9/11.
                glbSQL = glbSQL & " and ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0))"
                End If
            End If

            ' The DELETE is run through the recordset helper, and a failure here returns False
            ' with the earlier deletes already issued.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            'FichaFinanceiraHeaderCalculo 
            glbSQL = "Delete From FichaFinanceiraHeaderCalculo"
            ' The header table gets the same filters as FichaFinanceira, with one difference: in
            ' the vacation branch without a ficha sequence, sequence 0 is not included.
            glbSQL = glbSQL & " Where (cdMatricula = " & dts("cdMatricula").Value
            glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"

            If PTipoCalculo < 9 Then
                glbSQL = glbSQL & " and ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                If VB6Methods.IsDate6(wDtReintegracao) And VB6Methods.Format6(wDtReintegracao, "yyyy/mm", 0, 0) > VB6Methods.Format6(PData, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                ElseIf VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                Else
                    glbSQL = glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0) or "
                End If
                If PTipoCalculo = 1 Then
                    glbSQL = glbSQL & " (tpCalculo = 1 and sqHabilitacao >= 0)))"
                ElseIf PTipoCalculo = 3 Then
                    If PFerias Then
                        If wsqHabilitacaoFicha > 0 Then
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao > 0 and  sqHabilitacao <> " & wsqHabilitacaoFicha & ")))"
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao = " & PsqHabilitacao & ")))"
                        End If
                    Else
                        If PAlterouProgramacaoAnterior Then
                            glbSQL = glbSQL & " (tpCalculo = 3 "
                            If wsqHabilitacaoFicha > 0 Then
                                glbSQL = glbSQL & " and sqHabilitacao <> " & wsqHabilitacaoFicha
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                            Else
                                glbSQL = glbSQL & " and sqHabilitacao >= 0"
                            End If
                            glbSQL = glbSQL & ")))"
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 9 )))"
                        End If
                    End If
                ElseIf PTipoCalculo = 5 Then
                    glbSQL = glbSQL & " ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0)))"
                ElseIf PTipoCalculo = 6 Then
                    glbSQL = glbSQL & " ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao >= 0)))"
                Else
                    glbSQL = glbSQL & " (tpCalculo = " & PTipoCalculo & " and (sqHabilitacao = " & PsqHabilitacao & " or sqHabilitacao = 0))))"
                End If
            ElseIf PTipoCalculo = 10 _
                   Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then

                glbSQL = glbSQL & " and (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and (tpCalculo = 10 and sqHabilitacao = " & PsqHabilitacao & "))"
                glbSQL = glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0)))"
            Else
                glbSQL = glbSQL & " and ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao >= 0))"
                End If
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            'Liquido 
            glbSQL = "Delete From Liquido"
            ' Liquido uses the same branches, but the sequence has to be strictly positive. The
            ' dtCompetencia clause closes its own parenthesis, so each branch here ends with one
            ' fewer.
            glbSQL = glbSQL & " Where (cdMatricula =" & dts("cdMatricula").Value
            glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"

            If PTipoCalculo < 9 Then
                glbSQL = glbSQL & " and (dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

                If VB6Methods.IsDate6(wDtReintegracao) And VB6Methods.Format6(wDtReintegracao, "yyyy/mm", 0, 0) > VB6Methods.Format6(PData, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                ElseIf VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                Else
                    ' Here tpCalculo 9/11 rows need sqHabilitacao > 0, unlike FichaFinanceira,
                    ' where >= 0 also matches sequence 0.
                    glbSQL = glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0) or "
                End If

                If PTipoCalculo = 1 Then
                    glbSQL = glbSQL & " (tpCalculo = 1 and sqHabilitacao > 0))"

                ElseIf PTipoCalculo = 3 Then
                    If PFerias Then
                        If wsqHabilitacaoFicha > 0 Then
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao > 0 and sqHabilitacao <> " & wsqHabilitacaoFicha & "))"
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao = " & PsqHabilitacao & "))"
                        End If
                    Else
                        If PAlterouProgramacaoAnterior Then
                            glbSQL = glbSQL & " (tpCalculo = 3 "
                            If wsqHabilitacaoFicha > 0 Then
                                glbSQL = glbSQL & " and sqHabilitacao <> " & wsqHabilitacaoFicha
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                            Else
                                glbSQL = glbSQL & " and sqHabilitacao >= 0"
                            End If
                            glbSQL = glbSQL & "))"
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 9 ))"
                        End If
                    End If
                ElseIf PTipoCalculo = 5 Then
                    glbSQL = glbSQL & " ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))"
                ElseIf PTipoCalculo = 6 Then
                    glbSQL = glbSQL & " ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))"
                Else
                    ' Unlike the two tables above, the generic branch here matches only the
                    ' requested sequence, without sequence 0.
                    glbSQL = glbSQL & " (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & "))"
                End If
            ElseIf PTipoCalculo = 10 _
                   Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
                glbSQL = glbSQL & " and (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and (tpCalculo = 10 and sqHabilitacao = " & PsqHabilitacao & "))"
                glbSQL = glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)))"
            Else
                glbSQL = glbSQL & " and ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"

                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & ")"
                Else
                    glbSQL = glbSQL & "  and ((tpCalculo = 9 or tpCalculo = 11)  and sqHabilitacao > 0))"
                End If
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            ' Stored averages are cleared only when the earlier schedule changed, and, per the
            ' next check, only when PData's month is not before glbDtRef's.
            If PAlterouProgramacaoAnterior Then

                'Historico Media 
                glbSQL = "Delete from HistoricoMedia"

                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    ' For type 9, nothing is deleted when the contract has a HistoricoRescisao
                    ' dated in the month. Otherwise, media types other than wTpMediaFeria and 3
                    ' are deleted, and type 3 too when no Periodo13SParcelas parcel falls in the
                    ' month.
                    If PTipoCalculo = 9 Then
                        glbSQL = glbSQL & " Where not exists (Select HistoricoRescisao.cdMatricula from HistoricoRescisao"
                        glbSQL = glbSQL & "   Where (HistoricoRescisao.cdMatricula = " & dts("cdMatricula").Value
                        glbSQL = glbSQL & "     and HistoricoRescisao.sqContrato = " & dts("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & "     and (HistoricoRescisao.dtRescisao Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "     and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#))"
                        glbSQL = glbSQL & "     and ((cdTipoMedia not in( " & wTpMediaFeria & ",3))"
                        glbSQL = glbSQL & "      or (cdTipoMedia = 3"
                        glbSQL = glbSQL & "     and not exists (Select Periodo13SParcelas.cdMatricula from Periodo13SParcelas"
                        glbSQL = glbSQL & "       Where (Periodo13SParcelas.cdMatricula = " & dts("cdMatricula").Value
                        glbSQL = glbSQL & "         and Periodo13SParcelas.sqContrato = " & dts("Sqcontrato").Value & ")"
                        glbSQL = glbSQL & "         and (Periodo13SParcelas.dtParcela Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                        glbSQL = glbSQL & "         and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#))))"
                        glbSQL = glbSQL & " and (HistoricoMedia.cdMatricula = " & dts("cdMatricula").Value
                        glbSQL = glbSQL & " and HistoricoMedia.sqContrato = " & dts("Sqcontrato").Value & ")"
                    Else
                        glbSQL = glbSQL & " Where (HistoricoMedia.cdMatricula = " & dts("cdMatricula").Value
                        glbSQL = glbSQL & "   and  HistoricoMedia.sqContrato = " & dts("Sqcontrato").Value & ")"
                    End If

                    ' The delete stays within PData's month, and vlMediaInformado = 0 keeps any
                    ' average that was entered by hand.
                    glbSQL = glbSQL & "   and (HistoricoMedia.dtCompetencia Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & "   and #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PData)), "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & "   and vlMediaInformado = 0"

                    ' Vacations, and rescissions dated before PData, keep the vacation media type
                    ' chosen above as well as type 3.
                    If PTipoCalculo = TipoCalculo.Ferias _
                       Or (PTipoCalculo = TipoCalculo.Rescisao AndAlso wDtRescisao < wDtData) Then

                        glbSQL = glbSQL & "     and (cdTipoMedia not in( " & wTpMediaFeria & ",3))"
                    End If

                    ' Types 5, 6 and 7 keep cdTipoMedia 2 averages.
                    If PTipoCalculo = 5 Or PTipoCalculo = 6 Or PTipoCalculo = 7 Then
                        glbSQL = glbSQL & "     and (cdTipoMedia <> 2)"
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False
                End If
            End If

            ' Health-plan and margin cleanup happens only for types 9 and 1. These statements use
            ' the pcdMatricula and pSqContrato parameters rather than the current contract row.
            If PTipoCalculo = 9 Or PTipoCalculo = 1 Then
                If supCreateRecordset(
                    "SELECT TOP 1 inGerado FROM FichaFinanceiraPlanoSaudeBenef" &
                    " WHERE cdMatricula = " & pcdMatricula &
                    " AND sqContrato = " & pSqContrato &
                    " AND dtMesAno = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# " &
                    " AND inGerado <>  'U'",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, dts2
                ) = True Then

                    ' The plan tables are reset only when a generated beneficiary row exists for
                    ' the month, meaning one whose inGerado is not 'U'.
                    If dts2.EOF = False Then

                        'Ajustar para Plano de Saúde 

                        glbSQL = "DELETE * FROM FichaFinanceiraPlanoSaude"

                        ' All plan rows of the contract for the month are deleted, while the
                        ' beneficiary delete below keeps the 'U' rows.
                        glbSQL = glbSQL & " WHERE cdMatricula = " & pcdMatricula
                        glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
                        glbSQL = glbSQL & " AND dtMesAno = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# "

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

                        glbSQL = "DELETE * FROM FichaFinanceiraPlanoSaudeBenef"

                        glbSQL = glbSQL & " WHERE cdMatricula = " & pcdMatricula
                        glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
                        glbSQL = glbSQL & " AND dtMesAno = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# "
                        glbSQL = glbSQL & " AND inGerado <>  'U'"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

                        ' Expense parcels marked -1 for the competence go back to 0.
                        glbSQL = "UPDATE LancamentoDespesaParcela"
                        glbSQL = glbSQL & " SET inGerado = 0"
                        glbSQL = glbSQL & " WHERE cdMatricula = " & pcdMatricula
                        glbSQL = glbSQL & " AND sqContrato = " & pSqContrato
                        glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# "
                        glbSQL = glbSQL & " AND inGerado = -1 "

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

                    End If
                    ' dts2 is closed whether or not a generated row was found, but only after it
                    ' opened without error.
                    dts2.Close()

                    ' The child rows of the competence are removed before the parent rows, because
                    ' the next statement deletes only parents that no longer have any child.
                    glbSQL = "DELETE FROM MARGEM_REAL_VERBA_REJEIT_FUNC"
                    glbSQL += " WHERE ID IN ("
                    glbSQL += "SELECT VRF.ID "
                    glbSQL += "  FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF "
                    glbSQL += " INNER JOIN MARGEM_REAL_VERBA_REJEIT VR ON VR.ID = VRF.ID_MARGEM_REAL_VERBA_REJEIT"
                    ' The format here is "MM/DD/YYYY", while the other statements in this function
                    ' use "mm/dd/yyyy".
                    glbSQL += " WHERE VR.COMPETENCIA = #" & VB6Methods.Format6(PData, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL = glbSQL & "   AND VRF.CD_MATRICULA = " & dts("cdMatricula").Value
                    glbSQL = glbSQL & "   AND VRF.SQ_CONTRATO = " & dts("Sqcontrato").Value & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

                    ' Any MARGEM_REAL_VERBA_REJEIT row of the competence with no linked child is
                    ' removed. This includes parents emptied by the previous statement and parents
                    ' of other contracts that were already empty.
                    glbSQL = "DELETE FROM MARGEM_REAL_VERBA_REJEIT"
                    glbSQL &= " WHERE COMPETENCIA = #" & VB6Methods.Format6(PData, "MM/DD/YYYY", 0, 0) & "#"
                    glbSQL &= "   AND NOT EXISTS (SELECT VRF.ID_MARGEM_REAL_VERBA_REJEIT "
                    glbSQL &= "                     FROM MARGEM_REAL_VERBA_REJEIT_FUNC VRF "
                    glbSQL &= "                    WHERE VRF.ID_MARGEM_REAL_VERBA_REJEIT = MARGEM_REAL_VERBA_REJEIT.ID)"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False
                End If
            End If

            ' A simulation returns True here. The tables below are left as they are, and the loop
            ' does not go on to a further contract.
            If PSimulado Then Return True

            'BaseEncargos 
            glbSQL = "Delete from BaseEncargos"
            ' Like the tables above, this delete covers one contract, but for types below 9 it
            ' also removes any row whose dtEncargo is earlier than one month before glbDtRef,
            ' whatever its competence.
            glbSQL = glbSQL & " Where (cdMatricula = " & dts("cdMatricula").Value
            glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"

            If PTipoCalculo < 9 Then
                ' The charge-date cutoff is glbDtRef moved back one month, so rows from that month
                ' and later are kept unless the competence clause matches them.
                glbSQL = glbSQL & " and ((dtEncargo < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "  or ((dtCompetencia >= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                If VB6Methods.IsDate6(wDtReintegracao) And VB6Methods.Format6(wDtReintegracao, "yyyy/mm", 0, 0) > VB6Methods.Format6(PData, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                ElseIf VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & " and ("
                Else
                    glbSQL = glbSQL & " and (((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0) or "
                End If
                If PTipoCalculo = 1 Then
                    glbSQL = glbSQL & " (tpCalculo = 1 and sqHabilitacao > 0))))"
                ElseIf PTipoCalculo = 3 Then
                    If PFerias Then
                        If wsqHabilitacaoFicha > 0 Then
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao > 0 and sqHabilitacao <> " & wsqHabilitacaoFicha & "))))"
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 3 and sqHabilitacao = " & PsqHabilitacao & "))))"
                        End If
                    Else
                        If PAlterouProgramacaoAnterior Then
                            glbSQL = glbSQL & " (tpCalculo = 3 "
                            If wsqHabilitacaoFicha > 0 Then
                                glbSQL = glbSQL & " and sqHabilitacao <> " & wsqHabilitacaoFicha
                                glbSQL = glbSQL & " and sqHabilitacao > 0"
                            Else
                                glbSQL = glbSQL & " and sqHabilitacao >= 0"
                            End If
                            glbSQL = glbSQL & ")))) "
                        Else
                            glbSQL = glbSQL & " (tpCalculo = 9 )))) "
                        End If
                    End If
                ElseIf PTipoCalculo = 5 Then
                    glbSQL = glbSQL & " ((tpCalculo = 5 or tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
                ElseIf PTipoCalculo = 6 Then
                    glbSQL = glbSQL & " ((tpCalculo = 6 or tpCalculo = 7) and sqHabilitacao > 0))))"
                Else
                    glbSQL = glbSQL & " (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & "))))"
                End If
            ElseIf PTipoCalculo = 10 _
                   Or (PTipoCalculo = 9 And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
                glbSQL = glbSQL & " and (((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                ' Unlike the other tables, this branch uses PTipoCalculo itself. For type 9 in a
                ' past month, it deletes type 9 rows at PData together with the 9/11 rows at
                ' glbDtRef.
                glbSQL = glbSQL & "   and (tpCalculo = " & PTipoCalculo & " and sqHabilitacao = " & PsqHabilitacao & "))"
                glbSQL = glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)))"
            Else
                ' For the remaining types, rows are deleted when they are older than the cutoff or
                ' when their competence is exactly PData's month, optionally narrowed to 9/11.
                glbSQL = glbSQL & " and ((dtEncargo < #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#)"
                glbSQL = glbSQL & "   or ((dtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#)"
                If VB6Methods.Format6(PData, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                    glbSQL = glbSQL & "))"
                Else
                    glbSQL = glbSQL & "   and ((tpCalculo = 9 or tpCalculo = 11) and sqHabilitacao > 0)))"
                End If
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            'GPSRateio 
            glbSQL = "Delete from GPSRateio"
            glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "   and  sqContrato = " & pSqContrato & ")"
            If PTipoCalculo = 6 Then
                glbSQL = glbSQL & " and Incompetencia13 = -1 "
            Else
                glbSQL = glbSQL & " and Incompetencia13 = 0 "
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            'GPSFuncionarios 
            glbSQL = "Delete from GPSFuncionarios"
            glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
            glbSQL = glbSQL & "   and  sqContrato = " & pSqContrato & ")"
            ' Type 1 clears only tpCalculo 1 rows, and any other type clears every row that is not
            ' type 1. Both use the same Incompetencia13 split.
            If PTipoCalculo = 1 Then
                glbSQL = glbSQL & " and tpCalculo = 1"
            Else
                glbSQL = glbSQL & " and tpCalculo <> 1"
            End If
            If PTipoCalculo = 6 Then
                glbSQL = glbSQL & " and Incompetencia13 = -1 "
            Else
                glbSQL = glbSQL & " and Incompetencia13 = 0 "
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

            'faz pagamento indevido 

            If InLng(PTipoCalculo, 9 & "," & 1) Then
                ' DELETE ... FROM with a join removes movements through their funcionario link.
                ' Only automatic movements are affected: those with no previous-balance
                ' adjustment, not entered by hand, and with a zero value.
                glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                glbSQL += " FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                glbSQL += " INNER JOIN PAGAMENTO_INDEVIDO_FUNCIONARIO ON PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID =  PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO "
                glbSQL += " WHERE PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA = " & pcdMatricula
                glbSQL += "   AND PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO = " & pSqContrato
                glbSQL += "   AND dbo.FC_CONVERTE_MMAAAA_DATA(PAGAMENTO_INDEVIDO_MOVIMENTO.NR_MES_COMPETENCIA, "
                ' The movement's month and year are turned into a date by the database function
                ' FC_CONVERTE_MMAAAA_DATA and compared with PData.
                glbSQL += "                                    PAGAMENTO_INDEVIDO_MOVIMENTO.NR_ANO_COMPETENCIA) = " & funSQLAjustaData(PData)
                glbSQL += "   AND PAGAMENTO_INDEVIDO_MOVIMENTO.FL_AJUSTE_SALDO_ANTERIOR = 0 "
                glbSQL += "   AND PAGAMENTO_INDEVIDO_MOVIMENTO.FL_INFORMADO = 0"
                glbSQL += "   AND PAGAMENTO_INDEVIDO_MOVIMENTO.VL_PAGAMENTO_INDEVIDO = 0"
                ' For the monthly payroll, nothing is deleted when the contract has a rescission
                ' flagged InPagtoJuntoFolha = 'S', so those movements stay in place.
                If PTipoCalculo = TipoCalculo.FolhaMensal Then
                    glbSQL += "    AND NOT EXISTS ("
                    glbSQL += "      SELECT TOP 1 InPagtoJuntoFolha FROM (SELECT * FROM HISTORICORESCISAO WHERE InPagtoJuntoFolha = 'S') AS HISTORICORESCISAO"
                    glbSQL += "      WHERE HISTORICORESCISAO.CDMATRICULA = PAGAMENTO_INDEVIDO_FUNCIONARIO.CD_MATRICULA "
                    glbSQL += "        AND HISTORICORESCISAO.SQCONTRATO = PAGAMENTO_INDEVIDO_FUNCIONARIO.SQ_CONTRATO"
                    glbSQL += "    )"
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False

                ' Funcionario rows are removed after their movements, and only when no movement
                ' references them anymore. Running this before the previous delete would leave
                ' more of them in place.
                glbSQL = "DELETE FROM PAGAMENTO_INDEVIDO_FUNCIONARIO "
                glbSQL += " WHERE CD_MATRICULA = " & pcdMatricula
                glbSQL += "   AND SQ_CONTRATO = " & pSqContrato
                glbSQL += "   AND NOT EXISTS ("
                glbSQL += "                    SELECT TOP 1 PAGAMENTO_INDEVIDO_MOVIMENTO.PKID FROM PAGAMENTO_INDEVIDO_MOVIMENTO "
                glbSQL += "                    WHERE PAGAMENTO_INDEVIDO_MOVIMENTO.FK_PGTO_IND_FUNCIONARIO = PAGAMENTO_INDEVIDO_FUNCIONARIO.PKID "
                glbSQL += "                  )"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False
            End If

            'FichaFinanceiraCalculo 
            If (PTipoCalculo = 1 Or PTipoCalculo = 2) And Not PRescisaoRetroativa Then
                glbSQL = "Delete From FichaFinanceiraCalculo"
                glbSQL = glbSQL & " Where (cdMatricula = " & dts("cdMatricula").Value
                glbSQL = glbSQL & "   and  sqContrato = " & dts("Sqcontrato").Value & ")"
                ' The competence is rebuilt as the first day of PData's month, so a PData on any
                ' other day still matches the stored month.
                glbSQL = glbSQL & "   and  dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                ' Only type 3 rows are removed here, even though the block runs for types 1 and 2.
                glbSQL = glbSQL & "   and  tpCalculo = 3"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Return False
            End If

            ' Moving to the next contract happens only after all deletes for this one have
            ' succeeded, since any failure returns earlier.
            dts.MoveNext()
        End While

        ' Reaching this line means every selected contract was processed without error. An empty
        ' contract selection also ends here with True.
        dts.Close()
        Return True

    End Function

End Module
