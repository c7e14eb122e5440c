' Vacation-grant controller logic that builds SQL into the shared glbSQL string and reads the
' results through supCreateRecordset, going on only when that call returns False. It posts
' reversal entries, recomputes the vacation and bonus days of the row selected in trgDataFerias,
' and runs month-conflict and interruption checks on concession records. The change handlers
' enable, clear or force related form controls. The helpers share glbSnapShot or snpWork, the
' GlbProgramacaoFerias array and loc* counters, so each query must be closed before the next one
' reuses the same recordset.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GPFD
Imports GPFE
Imports GARMETIX.GP.Utils

Partial Public Class clrConcessaoFerias
    Inherits SUControlador

    ''' <summary>
    ''' Form controls read and toggled by the handlers below; mskSqContrato and mskNrPeriodo also
    ''' give the contract and period key for the PeriodoAquisicao and PeriodoConcessao queries.
    ''' </summary>
    Public WithEvents chkinFechaPeriodo As ISUCheckBox
    Public WithEvents mskSqContrato As ISUMask
    Public WithEvents mskNrPeriodo As ISUMask
    Public WithEvents cboParcela As ISUComboBox
    Public WithEvents mskdtFechamento As ISUMask
    Public WithEvents chkinMediaAbonoSeparado As ISUCheckBox
    Public WithEvents chkinPgtoMediaAbono As ISUCheckBox
    Public WithEvents chkinTransitarIntegMesInicio As ISUCheckBox

#Region "Procedures"

#Region "Funções Aproveitadas em clrAcertoFaltasExcedentes"
    ''' <summary>
    ''' Posts an opposite entry for every FichaFinanceira line of calculation type 3 and
    ''' habilitation pNrPeriodo on PData, so that the earlier result is cancelled.
    ''' </summary>
    Sub GeraMovimentoRetificacao(PMatricula As Object, PContrato As Object, PData As Object, pNrPeriodo As Object)

        glbSQL = "Select FichaFinanceira.cdVerba, tpCategoria, vlMensal From FichaFinanceira,Verba"

        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula

        glbSQL = glbSQL & " and sqContrato = " & PContrato & ")"

        ' Dates go into SQL as #mm/dd/yyyy# literals, month first, so day and month are not
        ' swapped.
        glbSQL = glbSQL & " and dtCompetencia = #" _
                    & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " and tpCalculo = 3" & " and sqHabilitacao = " & Val(pNrPeriodo)

        glbSQL = glbSQL & " and Verba.cdVerba = FichaFinanceira.cdVerba"

        ' Only categories P, V and D are reversed, and verba 1245 is left out.
        glbSQL = glbSQL & " and (tpCategoria = " & "'" & "P" & "'" & _
                          " or tpCategoria = " & "'" & "V" & "'" & _
                          " or tpCategoria = " & "'" & "D" & "')"

        glbSQL = glbSQL & " and FichaFinanceira.cdVerba <> 1245"

        ' Rows are read from the shared glbSnapShot, which stays open until the loop ends.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) = False Then

            glbParametro = "0"

            Do While glbSnapShot.EOF = False

                ' Category D lines are posted as credit "C" and all others as debit "D", each
                ' dated glbDtRef rather than PData and passed -1.
                If glbSnapShot("TpCategoria").Value = "D" Then
                    GeraMovimentoVariavel(PMatricula, PContrato, glbDtRef, glbSnapShot("cdVerba").Value, glbSnapShot("vlMensal").Value, "C", -1)
                Else
                    GeraMovimentoVariavel(PMatricula, PContrato, glbDtRef, glbSnapShot("cdVerba").Value, glbSnapShot("vlMensal").Value, "D", -1)
                End If

                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()

        End If

    End Sub

    ''' <summary>
    ''' Re-enables every control in PForm.Controls6, then sets columns 5 and 6 of trgDataFerias to
    ''' style 16; any error goes to supTrataErro.
    ''' </summary>
    Private Sub Habilita_Campos(ByVal PForm As ISUForm)
        Try

            Dim IntIni As Short


            For IntIni = 0 To PForm.Controls6.Count - 1

                PForm.Controls6(IntIni).Enabled = True

            Next IntIni


            trgDataFerias.ColumnStyle(6) = 16

            trgDataFerias.ColumnStyle(5) = 16

        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

#End Region

#Region "Códigos Novos"
    ''' <summary>
    ''' Recomputes bonus days, vacation days and end date for the grid row at
    ''' trgDataFerias.RowIndex, using the days already granted in the other rows and the
    ''' PeriodoAquisicao record.
    ''' </summary>
    Sub AtualizaSaldoFeriasAbono()

        Dim snpWork As DAORecordset

        Dim blnContinua As Boolean = False

        ' Keeps the row's earlier bonus flag in inPgtoAbonoAnt before the counts change.
        GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbonoAnt.Value = GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value

        LocnrDiasFerias = 0

        LocNrDiasAbono = 0

        ' Sums rows 1 to UBound-1 but skips the current row; blnContinua ends up holding the
        ' inColetivo flag of the last row summed.
        For locContador = 1 To VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1) - 1

            If locContador <> trgDataFerias.RowIndex Then

                LocnrDiasFerias = LocnrDiasFerias + GlbProgramacaoFerias(locContador).NrDiasFeriasConcedidas

                LocNrDiasAbono = LocNrDiasAbono + GlbProgramacaoFerias(locContador).NrDiasAbonoConcedidas

                blnContinua = CBool(GlbProgramacaoFerias(locContador).inColetivo)

            End If

        Next locContador

        ' Atualiza Saldo de Férias e Abono de cada Parcela no Grid

        If GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoAbono.Value = "S" Then

            ' When the other rows already use up the real balance, this row gets no bonus;
            ' otherwise it gets the remaining bonus right, e.g. a right of 10 with 4 used
            ' elsewhere gives 6, floored at 0.
            If (LocnrDiasFerias + LocNrDiasAbono) >= locNrDiasSaldoDireitoReal Then

                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0

            Else

                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = locNrDiasAbonoDireito - LocNrDiasAbono

            End If

            If GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas < 0 Then GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0

        Else

            GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas = 0

        End If

        ' Resolver bug 16852 - Totalização do Campo Saldo
        glbSQL = "SELECT NrDiasFeriasDireito, nrDiasPerdeAfastamento, nrDiasPerdeAusencia, NrDiasSaldoFeriasPeriodo, NrDiasAdquiridos FROM PeriodoAquisicao "

        glbSQL = glbSQL & " WHERE cdMatricula = " & Val(LoccdMatricula)
        glbSQL = glbSQL & " AND SqContrato = " & Val(mskSqContrato.Text)
        glbSQL = glbSQL & " AND NrPeriodo = " & Val(mskNrPeriodo.Text)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) = False Then
            If Not snpWork.EOF Then
                ' The afastamento-loss flag is set only when the period is not entirely lost
                ' (right no more than the lost days with a zero balance). It is set when the
                ' balance still equals the full right and exceeds the afastamento loss, or when
                ' the balance is below the right.
                If Not (snpWork("NrDiasFeriasDireito").Value <= snpWork("nrDiasPerdeAfastamento").Value + snpWork("nrDiasPerdeAusencia").Value And snpWork("NrDiasSaldoFeriasPeriodo").Value = 0) Then
                    If locNrDiasSaldoDireitoReal = locNrDiasFeriasDireitoReal And locNrDiasSaldoDireitoReal > snpWork("nrDiasPerdeAfastamento").Value And glfAplicouPerdeAfastamento = False Then
                        glfAplicouPerdeAfastamento = True
                    ElseIf locNrDiasSaldoDireitoReal < locNrDiasFeriasDireitoReal Then
                        glfAplicouPerdeAfastamento = True
                    End If
                End If
            End If
            ' A collective row takes the acquired days rounded to a whole number; adding 0.1
            ' before the "00" format moves fractions of .4 and up to the next day, e.g. 17.5
            ' becomes 18. This also becomes the new balance.
            If GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo = True Then

                '"Obs.... Coletivo terá saldo diferente de ZERO...
                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = VB6Methods.Format6(snpWork("NrDiasAdquiridos").Value + 0.1, "00", 0, 0)
                locNrDiasSaldoDireitoReal = GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas

                ' A collective row paid as net (inPgtoLiquido = 1) instead uses the full
                ' NrDiasFeriasDireito less the days used by the other rows.
                If GlbProgramacaoFerias(trgDataFerias.RowIndex).inColetivo = True And GlbProgramacaoFerias(trgDataFerias.RowIndex).inPgtoLiquido = 1 Then
                    locNrDiasSaldoDireitoReal = snpWork("NrDiasFeriasDireito").Value
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = locNrDiasSaldoDireitoReal - (LocnrDiasFerias + LocNrDiasAbono)
                End If

            Else

                ' For an individual row: balance 30, other rows 10 vacation and 0 bonus, gives 20
                ' days.
                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = locNrDiasSaldoDireitoReal - (LocnrDiasFerias + LocNrDiasAbono)

            End If

            ' If the last other row was collective, the days are recomputed from the balance with
            ' the same +0.1 rounding.
            If blnContinua Then
                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = VB6Methods.Format6((locNrDiasSaldoDireitoReal - (LocnrDiasFerias + LocNrDiasAbono)) + 0.1, "00", 0, 0)
            End If

            ' This row's own bonus days come out of its vacation days, e.g. 20 minus 6 gives 14,
            ' floored at 0.
            GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas -= GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasAbonoConcedidas

            If GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas < 0 Then
                GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas = 0
            End If

            ' The end date includes the start day, so 14 days starting on day 1 end on day 14;
            ' zero days keep the end equal to the start.
            If VB6Methods.IsDate6(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) Then
                GlbProgramacaoFerias(trgDataFerias.RowIndex).DtFimConcessao = If(GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas > 0, CObj(VB6VariantMethods.DateAdd6("d", GlbProgramacaoFerias(trgDataFerias.RowIndex).NrDiasFeriasConcedidas - 1, GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao)), GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao)
            End If

            'Inserir data fim de concessão

            snpWork.Close()

            ' Redraws the grid so the changed row values show.
            trgDataFerias.Refresh(0)

        End If

    End Sub

    ''' <summary>
    ''' Returns the dsMascara of the given organograma, or an empty string when no row is found or
    ''' the query does not run.
    ''' </summary>
    Private Function BuscaMascaraOrganograma(ByVal POrganograma As Short) As String

        Dim varMascara As String = ""

        glbSQL = "SELECT dsMascara FROM Organograma where CdOrganograma = " & POrganograma

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) = False Then

            If glbSnapShot.EOF = False Then
                varMascara = glbSnapShot("dsMascara").Value
            End If

            glbSnapShot.Close()

        End If

        Return varMascara

    End Function

    ''' <summary>
    ''' Totals vlMensal of the listed verbas for calculation type 9, habilitation 1 and
    ''' inRetificacao 'B' on PData. The total is built in glbParametro starting from "0", so no rows
    ''' gives 0; if the query does not run, the Double default of 0 is returned.
    ''' </summary>
    Private Function LeituraFicha(ByVal PMatricula, ByVal PContrato, ByVal PData) As Double

        glbSQL = "Select vlMensal From FichaFinanceira"

        glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula

        glbSQL = glbSQL & " and sqContrato = " & PContrato & ")"

        glbSQL = glbSQL & " and (dtCompetencia = #" _
                    & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        glbSQL = glbSQL & " and tpCalculo = 9" & " and sqHabilitacao = 1"

        glbSQL = glbSQL _
                 & " and cdVerba in(1092,1030,1031,1032,1033,1034,1036,1136) " _
                 & " and inRetificacao = 'B')"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) = False Then

            glbParametro = "0"

            Do While glbSnapShot.EOF = False
                glbParametro = glbParametro + glbSnapShot("vlMensal").Value
                glbSnapShot.MoveNext()
            Loop

            glbSnapShot.Close()
            LeituraFicha = CDbl(glbParametro)

        End If

    End Function

    ''' <summary>
    ''' Copies the PeriodoConcessao rows of the current registration, contract and period into a new
    ''' table named parnmTabela with SELECT INTO. The result is True unless an exception is raised;
    ''' the return value of supCreateRecordset does not change it.
    ''' </summary>
    Function CriaTabelaTemp(ByVal parnmTabela As String)

        CriaTabelaTemp = True
        Try
            If supCreateRecordset("Select * into " + parnmTabela +
                                  " from PeriodoConcessao" +
                                  " where CdMatricula = " + CStr(Val(LoccdMatricula)) +
                                  " And SqContrato = " + CStr(Val(Me.mskSqContrato.Text)) +
                                  " And NrPeriodo = " + CStr(Val(Me.mskNrPeriodo.Text)), 0, glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC, TipoRecordset.snpAppend, glbPlataforma) Then

            End If

        Catch erro As Exception

            CriaTabelaTemp = False
        End Try

    End Function

    ''' <summary>
    ''' Returns True, after warning the user, once a second GlbProgramacaoFerias row starts in the
    ''' same month and year as parInicioConcessao. The dates are compared as "mmyyyy" strings, so
    ''' the day is ignored.
    ''' </summary>
    Private Function funValidaDoisPeriodos(ByVal parInicioConcessao As String) As Boolean

        Dim iContDoisPeriodos As Short = 0

        funValidaDoisPeriodos = False

        For locContador = 1 To VB6ArrayMethods.UBound6(GlbProgramacaoFerias, 1)

            If VB6Methods.Format6(parInicioConcessao, "mmyyyy", 0, 0) =
               VB6Methods.Format6(GlbProgramacaoFerias(locContador).dtInicioConcessao, "mmyyyy", 0, 0) Then

                iContDoisPeriodos = iContDoisPeriodos + 1

                If iContDoisPeriodos = 2 Then
                    supSMsgBox("Não é permitido mais de dois períodos no mesmo mês.", 48)
                    funValidaDoisPeriodos = True
                    Exit For
                End If

            End If

        Next

    End Function

    ''' <summary>
    ''' Verifica se algumas das programações que serão feitas já estão no mesmo mês
    ''' </summary>
    Function VerificaProgramacaoNoMesmoMes(ByVal PMatricula As Integer,
                                           ByVal PContrato As Short,
                                           ByVal PData As String,
                                           ByVal pNrPeriodo As Short, ByVal PinTransitarIntegMesInicio As Short) As Short

        ' Returns -1 (True) when another period of the same contract has a concession starting in
        ' the month of PData; if no row is found or the query does not run, it returns 0.
        Dim PPrimeiroDia As String

        Dim PUltimoDia As String

        ' The first day is built day-first as "01/mm/yyyy". The last day is one month later minus
        ' one day, so a 30-day month ends on day 30. Both are rewritten month-first for the SQL
        ' literals.
        PPrimeiroDia = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)

        PUltimoDia = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PPrimeiroDia)), "mm/dd/yyyy", 0, 0)

        glbSQL = " Select cdMatricula from PeriodoConcessao  "

        glbSQL = glbSQL & " Where (cdMatricula =" _
              & Val(PMatricula)

        glbSQL = glbSQL & " and sqContrato = " _
                    & Val(PContrato) & ")"

        glbSQL = glbSQL & " and DtInicioConcessao Between "

        glbSQL = glbSQL & " #" & VB6Methods.Format6(PPrimeiroDia, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " AND "

        glbSQL = glbSQL & " #" & VB6Methods.Format6(PUltimoDia, "mm/dd/yyyy", 0, 0) & "# "

        ' Matches rows whose flag is opposite to the argument: a nonzero argument looks for 0, and
        ' zero looks for -1.
        glbSQL = glbSQL & " and inTransitarIntegMesInicio = " &
                 If(PinTransitarIntegMesInicio, 0, -1)

        ' Rows of the period being edited are left out, so only other periods count as a conflict.
        glbSQL = glbSQL & " and nrPeriodo <> " & pNrPeriodo

        glbSQL = glbSQL & " order by SqHabilitacaoFicha Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) = False Then

            If snpWork.EOF = False Then
                VerificaProgramacaoNoMesmoMes = True
            End If

            snpWork.Close()

        End If

    End Function

    ''' <summary>
    ''' Verifica se tem programacao no mesmo mes
    ''' </summary>
    Function VerificaProgramacaoNoMesmoMesVencimentos(ByVal PMatricula As Integer,
                                            ByVal PContrato As Short,
                                            ByVal PData As String,
                                            ByVal pNrPeriodo As Short) As Short

        ' Same month window as VerificaProgramacaoNoMesmoMes, but it only counts other-period
        ' concessions marked to pay the salary in the vacation month ('S').
        Dim PPrimeiroDia As String

        Dim PUltimoDia As String

        PPrimeiroDia = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)

        PUltimoDia = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PPrimeiroDia)), "mm/dd/yyyy", 0, 0)

        glbSQL = " Select cdMatricula from PeriodoConcessao  "

        glbSQL = glbSQL & " Where (cdMatricula =" _
              & Val(PMatricula)

        glbSQL = glbSQL & " and sqContrato = " _
                    & Val(PContrato) & ")"

        glbSQL = glbSQL & " and DtInicioConcessao Between "

        glbSQL = glbSQL & " #" & VB6Methods.Format6(PPrimeiroDia, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " AND "

        glbSQL = glbSQL & " #" & VB6Methods.Format6(PUltimoDia, "mm/dd/yyyy", 0, 0) & "# "

        glbSQL = glbSQL & " and inPgtoSalarioMesFerias = 'S'"

        glbSQL = glbSQL & " and nrPeriodo <> " & pNrPeriodo

        glbSQL = glbSQL & " order by SqHabilitacaoFicha Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) = False Then

            If snpWork.EOF = False Then
                VerificaProgramacaoNoMesmoMesVencimentos = True
            End If

            snpWork.Close()

        End If

    End Function

    ''' <summary>
    ''' Returns the interrupted days of the concession that starts on PdtInicioConcessao, less the
    ''' unpaid days logged for it in PERIODOCONCESSAOSEMREMUN.
    ''' </summary>
    Private Function VerificaInterrupcaoFerias(ByVal pcdMatricula As Double,
                                               ByVal pSqContrato As Short,
                                               ByVal pNrPeriodo As Short,
                                               ByVal PdtInicioConcessao As Object) As Short

        Dim varSql As String
        Dim varDiasInterrompidos As Short
        Dim varTotalDiasFeriasSemRemun As Short
        Dim VarNrDiasInterrompidos As Short
        Dim objContainer As clsContainer

        objContainer = New clsContainer
        VarNrDiasInterrompidos = 0

        ' Each interrupted stretch counts both ends: an interruption on day 10 with an end on day
        ' 14 gives 5 days.
        varSql = "         SELECT SUM((DATEDIFF(d,dtInterrupcao, DtFimConcessao) + 1)) as DiasInterrompidos"
        varSql = varSql & "  FROM PERIODOCONCESSAO"
        varSql = varSql & " WHERE cdMatricula = " & pcdMatricula
        varSql = varSql & "   AND sqContrato = " & pSqContrato
        varSql = varSql & "   AND NrPeriodo = " & pNrPeriodo
        varSql = varSql & "   AND dtInicioConcessao = #" & VB6Methods.Format6(PdtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"

        objContainer.LoadFromSQL(varSql, glbDatabaseEmpresaODBC, 0, False)

        varDiasInterrompidos = objContainer.Fields("DiasInterrompidos").AsInteger
        ' Clears the container so the second query loads into an empty set.
        objContainer.DeleteAll()

        If varDiasInterrompidos <> 0 Then


            varSql = "        SELECT SUM(nrDias) as nrDias "
            varSql = varSql & " FROM PERIODOCONCESSAOSEMREMUN"
            varSql = varSql & " WHERE cdMatricula = " & pcdMatricula
            varSql = varSql & "   AND sqContrato = " & pSqContrato
            varSql = varSql & "   AND NrPeriodo = " & pNrPeriodo
            varSql = varSql & "   AND dtInicioConcessao = #" & VB6Methods.Format6(PdtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"

            objContainer.LoadFromSQL(varSql, glbDatabaseEmpresaODBC, 0, False)

            varTotalDiasFeriasSemRemun = objContainer.Fields("nrDias").AsInteger
            ' For example, 5 interrupted days and 2 unpaid days give 3.
            VarNrDiasInterrompidos = varDiasInterrompidos - varTotalDiasFeriasSemRemun

        Else
            VarNrDiasInterrompidos = varDiasInterrompidos


        End If

        Return VarNrDiasInterrompidos

    End Function

#End Region

#End Region

#Region "Handles"

    ''' <summary>
    ''' Turns the installment choice into LocInColetivo: the first item gives 1, the second 0, and
    ''' any other index, including no selection, gives -1.
    ''' </summary>
    Public Sub cboParcela_Leave()

        Try

            If (supValidaCampo(cboParcela)) = False Then

                Exit Sub

            End If

            If cboParcela.ListIndex = 0 Then

                LocInColetivo = 1

            ElseIf cboParcela.ListIndex = 1 Then

                LocInColetivo = 0

            Else

                LocInColetivo = -1

            End If

        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Allows a closing date only while the close-period box is checked; unchecking clears the date
    ''' so an old value is not kept.
    ''' </summary>
    Public Sub chkinFechaPeriodo_Click()

        Try
            If chkinFechaPeriodo.Value = 1 Then

                mskdtFechamento.Enabled = True

            Else

                mskdtFechamento.Enabled = False
                mskdtFechamento.Clear()

            End If


        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only validates the field; no other state depends on it here.
    ''' </summary>
    Public Sub chkinFeriasProporcional_Leave()

        Try

            If supValidaCampo(chkinFeriasProporcional) = False Then

                Exit Sub

            End If


        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Separate bonus averages and paying averages with the bonus are exclusive: checking the first
    ''' unchecks the second.
    ''' </summary>
    Public Sub chkinMediaAbonoSeparado_Leave()

        Try

            If supValidaCampo(chkinMediaAbonoSeparado) = False Then

                Exit Sub

            End If

            If chkinMediaAbonoSeparado.Value = 1 Then

                If chkinPgtoMediaAbono.Value = 1 Then

                    chkinPgtoMediaAbono.Value = 0

                End If

            End If

        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Only validates the field; no other state depends on it here.
    ''' </summary>
    Public Sub chkinMediaProporcional_Leave()

        Try

            If (supValidaCampo(chkinMediaProporcional)) = False Then

                Exit Sub

            End If


        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Paying as an advance forces payroll payment to checked. Otherwise payroll payment is set to
    ''' unchecked, and it is left disabled in both cases.
    ''' </summary>
    Public Sub chkinPagarComoAdto_Click()

        Try

            If chkinPagarComoAdto.Value = 1 Then

                chkInPagtoFolha.Value = 1

                chkInPagtoFolha.Enabled = False

            Else

                chkInPagtoFolha.Enabled = True

                chkInPagtoFolha.Value = 0

                chkInPagtoFolha.Enabled = False

            End If

            ' The analytic advance option is enabled only for an advance without transit of the
            ' whole start month; without an advance it is disabled and cleared.
            If chkinPagarComoAdto.Value = 1 Then

                If chkinTransitarIntegMesInicio.Value = 0 Then

                    chkinPagaAdtoAnalitico.Enabled = True

                End If

            Else

                chkinPagaAdtoAnalitico.Enabled = False

                chkinPagaAdtoAnalitico.Value = 0

            End If

            ' Runs the payroll-payment leave logic again with the value just set.
            chkInPagtoFolha_Leave()

        Catch ex As System.Exception

            Call supTrataErro(VB.Err, Nothing)

        End Try

    End Sub

#End Region

End Class
