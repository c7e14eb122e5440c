' Runs the SQL behind an employee's service-time bands: it checks whether every active band
' movement is covered at the company's payroll date, stamps the employee with that date, and moves
' licence days into or out of prescription across a band's history rows. Each public method builds
' its SQL text from its parameters, runs it through the sup* helpers on the company database and
' reports failure as a False return. The constructor loads the ParametrizacaoLeiComp17320Model
' once into a read-only field. A private routine walks the shared container
' glfHistTempoServReversao, which must already hold rows, and marks reversal records with
' situation -1.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsHistoricoTSApuracao
    Dim glfPossuiPeriodoSuspenso As Boolean
    Dim glfQtDiasAnt As Double
    Dim glfArrayPeriodoTrab() As typTempoAnterior

    Dim glfcdFaixa As Short
    Dim glfdtInicioPeriodo As String = ""
    Dim glfdtFimPeriodo As String = ""
    Dim glfdtFimExtencao As String = ""
    Dim glfdtInicioSuspensao As String = ""
    Dim glfdtFechamento As String = ""

    Dim glfnrDiasFaltaAfastPeriodo As Integer
    Dim glfdtUltimaDataFimAfast As String = ""
    Dim glfinSituacao As New VB6FixedString(1)
    Dim glfnrPortaria As New VB6FixedString(20)
    Dim glfdtInicioPgto
    Dim glfinRetorno As New VB6FixedString(1)
    Dim glfnrDiasLicenca As Double
    Dim glfnrDiasConcedidos As Double
    Dim glfnrDiasFaltaAfastSuspende As Integer
    Dim glfnrDiasTrab As Integer
    Dim glfnrDiasTrabAnt As Integer
    Dim locglfnrDiasTrabAnt As Short
    Dim glfNrPeriodoNovo As Double
    Dim glfNrPeriodoAcumulado As Short
    Dim glfNrPeriodosAnteriorGP As Double
    Dim glfSeqFxaTempo As Short
    Dim glfIndex As Short
    Dim glfIndexAnt As Short
    Dim glfDiasCicloFaixa As Double
    Dim glfDiasCicloFaixaAnt As Double
    Dim glfDtInicioPgtoFxTpo As String = ""
    Dim glfDtFaltaAfast As String = ""

    Dim glfFxaTpo_Geral As Short
    Dim glfCargo As Short
    Dim glfCdEstruturaSalarial As Short
    Dim glfCdGrupoFaixaSalarial As Short
    Dim glfNrSequenciaFaixa As Short
    Dim glfDtPrescricao As String = ""
    Dim glfnrDiasPrescricaoLicenca As Short

    Dim snfSalarioFaixa As DAORecordset
    Dim snfFaixaTempo As DAORecordset
    Dim snfHistoricoFaixaTempo As DAORecordset
    Dim snfMovimentoFaixaTempo As DAORecordset

    ''' <summary>
    ''' Read only through FieldByName, so the loaded rows must carry the inSituacao and PKID
    ''' columns.
    ''' </summary>
    Dim glfHistTempoServReversao As SULibrary.clsContainer

    ''' <summary>
    ''' Single-character period status codes, each matching the one-character width of
    ''' glfinSituacao.
    ''' </summary>
    Const glf_PeriodoAberto As String = "A"
    Const glf_PeriodoFechado As String = "C"
    Const glf_PeriodoSuspendo As String = "S"
    Const glf_PeriodoPerdido As String = "P"
    Const glf_PeriodoFechadonoMes As String = "F"

    ''' <summary>
    ''' Assigned only in the constructor, so parametrization changes made later are not seen by an
    ''' existing instance.
    ''' </summary>
    Private ReadOnly lei173_2020 As Global.GP.Dominio.DataModels.ParametrizacaoLeiComp17320Model

    Public Sub New()
        Dim paramLei173_2020DAO = New Global.GP.DAO.ParametrizacaoLeiComp17320DAO(glbDatabaseEmpresaODBC)
        lei173_2020 = paramLei173_2020DAO.Obter()
    End Sub

    ''' <summary>
    ''' Returns True when the employee has no active band movement left waiting for a history
    ''' period, and False otherwise or when the query fails.
    ''' </summary>
    Public Function FaixaTempoVerificaProntaParaCalculo(ByVal parcdMatricula As Double, ByVal parsqContrato As Short) As Boolean
        Dim varSQL As String
        Dim viData As DAORecordset
        ' Selects the employee's movements that are active at EMPRESA.dtfolha and whose band is in
        ' neither of the two excluded sets below. A null end date counts as open until 12/31/2999.
        varSQL = "Select * From MOVIMENTOFAIXATEMPO M where cdFaixa NOT IN"
        varSQL = varSQL & " ("
        ' First excluded set: bands that already have a HISTORICOFAIXATEMPO period covering
        ' dtfolha for the same employee and contract.
        varSQL = varSQL & "     (Select cdFaixa From HISTORICOFAIXATEMPO"
        varSQL = varSQL & "       Where (Select dtfolha from EMPRESA) between dtInicioPeriodo and COALESCE(dtFimPeriodo ,'12/31/2999')"
        varSQL = varSQL & "         and cdMatricula = M.cdMatricula and sqContrato = M.sqContrato"
        varSQL = varSQL & "     )"
        varSQL = varSQL & "     Union"
        ' Second excluded set: bands with no covering period whose highest history sequence has
        ' reached the band's nrLimitePeriodos. For example, MAX(nrSequencia) 5 with limit 5
        ' excludes the band.
        varSQL = varSQL & "     (Select M.cdFaixa From"
        varSQL = varSQL & "        MOVIMENTOFAIXATEMPO MF,"
        varSQL = varSQL & "        FaixaTempo F"
        varSQL = varSQL & "       Where MF.cdMatricula = M.cdMatricula"
        varSQL = varSQL & "         and MF.sqContrato = M.sqContrato"
        varSQL = varSQL & "         and MF.cdfaixa = M.cdFaixa"
        varSQL = varSQL & "         and (Select dtfolha from EMPRESA) between M.dtInicioMovto and COALESCE(M.dtFimApuracao,'12/31/2999')"
        varSQL = varSQL & "         and F.cdFaixa = M.cdFaixa"
        varSQL = varSQL & "         and F.cdFaixa NOT IN"
        varSQL = varSQL & "              (Select cdFaixa From HISTORICOFAIXATEMPO"
        varSQL = varSQL & "                Where (Select dtfolha from EMPRESA) between dtInicioPeriodo and COALESCE(dtFimPeriodo ,'12/31/2999')"
        varSQL = varSQL & "                  and cdMatricula = M.cdMatricula and sqContrato = M.sqContrato"
        varSQL = varSQL & "              )"
        varSQL = varSQL & "         and "
        varSQL = varSQL & "                    ("
        ' A band with no history rows gives a null MAX, so the comparison is not true and the band
        ' stays pending.
        varSQL = varSQL & "                       Select MAX(nrSequencia) From HistoricoFaixaTempo H"
        varSQL = varSQL & "                        Where H.cdMatricula = M.cdMatricula"
        varSQL = varSQL & "                          and H.sqContrato = M.sqContrato"
        varSQL = varSQL & "                          and H.cdfaixa = M.cdFaixa"
        varSQL = varSQL & "                    ) >= F.nrLimitePeriodos) "
        varSQL = varSQL & "     )"
        varSQL = varSQL & " and (Select dtfolha from EMPRESA) between dtInicioMovto and COALESCE(dtFimApuracao,'12/31/2999')"
        ' Matricula and contract are concatenated straight into the SQL as numbers.
        varSQL = varSQL & " and M.cdMatricula = " & parcdMatricula & " and M.sqContrato = " & parsqContrato
        ' A failed query gives the same False as a band that is not ready.
        If Not supConsultaSQL(varSQL, 0, glbDatabaseEmpresaODBC, viData) Then
            FaixaTempoVerificaProntaParaCalculo = False
            Exit Function
        End If
        ' An empty result means no pending band, so EOF is the answer.
        FaixaTempoVerificaProntaParaCalculo = viData.EOF
        viData.Close()
    End Function

    Public Function FaixaTempoAtualizaFuncionario(ByVal parcdMatricula As Double, ByVal parsqContrato As Short) As Boolean
        Dim varSQL As String

        ' Stamps dtAltFxaTpo with the payroll date read inside the same statement, not with a date
        ' held in memory.
        varSQL = "UPDATE FUNCIONARIO Set dtAltFxaTpo = (Select dtfolha From EMPRESA)"
        varSQL = varSQL & " Where cdMatricula = " & parcdMatricula & " and sqContrato = " & parsqContrato
        If Not supExecutaSQL(varSQL, 0, glbDatabaseEmpresaODBC) Then
            FaixaTempoAtualizaFuncionario = False
            Exit Function
        End If
        FaixaTempoAtualizaFuncionario = True
    End Function

    ''' <summary>
    ''' Recomputes prescription for every history row of band parcdFaixa. parMeses 0 clears
    ''' prescription; otherwise rows whose prescription date falls before parDataLimite have their
    ''' licence days moved into nrDiasPrescricaoLicenca. Returns False on any failed query and True
    ''' once all rows are done.
    ''' </summary>
    Function PrecreveLicencaPremio(ByVal parcdFaixa As Short, ByVal parMeses As Short, Optional ByRef parDataLimite As String = "", Optional parViradamensal As Boolean = False) As Boolean
        ' parDataLimite is ByRef, so a caller that omits it or passes it empty gets glbDtRef
        ' written back.
        If parDataLimite = "" Then
            parDataLimite = glbDtRef
        End If
        Dim strSQL As New System.Text.StringBuilder
        strSQL.AppendLine("SELECT HistoricoFaixaTempo.*,dtRescisao from HistoricoFaixaTempo inner join Funcionario ")
        strSQL.AppendLine(" on Funcionario.cdMatricula = HistoricoFaixaTempo.cdMatricula")
        strSQL.AppendLine(" and Funcionario.sqContrato = HistoricoFaixaTempo.sqContrato")
        strSQL.AppendLine(" WHERE cdFaixa = " & parcdFaixa)
        ' Keeps active employees and those whose rescission is on or after glbDtRef. The filter
        ' uses glbDtRef, not parDataLimite.
        strSQL.AppendLine(" AND (dtRescisao is null or dtRescisao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)")
        Dim viData As DAORecordset
        If Not supCreateRecordset(strSQL.ToString, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, viData) Then
            Exit Function
        End If
        While Not viData.EOF
            ' Shows progress as a one-based row position out of RecordCount.
            InstanciaProgressoAtualiza("", "Atualizando", "Prescrição de Licença Prêmio", "Matrícula=" & viData!cdMatricula.Value & "/" & viData!Sqcontrato.Value & " (" & viData.AbsolutePosition + 1 & " de " & viData.RecordCount & ")", 0)
            strSQL.Clear()
            strSQL.AppendLine("Update HistoricoFaixaTempo set")
            ' With no prescription term, dtPrescricao is cleared. Days held in prescription are
            ' restored only when the row's licence days are zero.
            If parMeses = 0 Then
                strSQL.AppendLine(" dtPrescricao = null")
                If viData!nrDiasLicenca.Value = 0 And viData!nrDiasPrescricaoLicenca.Value > 0 Then
                    strSQL.AppendLine(", nrDiasLicenca = nrDiasPrescricaoLicenca")
                    strSQL.AppendLine(", nr_saldo_dias = nrDiasPrescricaoLicenca")
                    strSQL.AppendLine(", nrDiasPrescricaoLicenca = 0")
                Else
                    strSQL.AppendLine(", nrDiasPrescricaoLicenca = 0")
                    ' For a rescinded employee, licence and balance are zeroed instead of being
                    ' kept.
                    If Not IsNull(viData!dtRescisao.Value) Then
                        strSQL.AppendLine(", nrDiasLicenca = 0")
                        strSQL.AppendLine(", nr_saldo_dias = 0")
                    End If
                End If
            Else
                Dim DatadeCredito As String
                ' The prescription date is the period end plus parMeses months; a period ending on
                ' the 15th with parMeses 24 prescribes on the 15th two years later.
                DatadeCredito = DateAdd6("m", parMeses, viData!dtFimPeriodo.Value)
                strSQL.AppendLine(" dtPrescricao = '" & Format6(DatadeCredito, "mm/dd/yyyy", 0, 0) & "'")
                ' Both dates are formatted as yyyymmdd, so comparing the strings follows calendar
                ' order.
                If Format6(DatadeCredito, "yyyymmdd", 0, 0) < Format6(parDataLimite, "yyyymmdd", 0, 0) Then
                    If parViradamensal Then
                        ' On a monthly run, each prescribing period is also logged as a line to
                        ' file number 1.
                        FilePrintLine6(1, "Funcionário " & viData!cdMatricula.Value & "/" & viData!Sqcontrato.Value & " " & Format6(viData!dtInicioPeriodo.Value, "dd/mm/yyyy", 0, 0) & " com Férias Prescrevendo em " & Format6(DatadeCredito, "dd/mm/yyyy", 0, 0))
                    End If
                    ' In standard SQL, right-hand sides read the row's values from before the
                    ' update, so the prescribed days get the licence days being zeroed on the next
                    ' line.
                    strSQL.AppendLine(", nrDiasPrescricaoLicenca = nrDiasLicenca")
                    strSQL.AppendLine(", nrDiasLicenca = 0")
                    strSQL.AppendLine(", nr_saldo_dias = 0")
                Else
                    strSQL.AppendLine(", nrDiasPrescricaoLicenca = 0")
                    If Not IsNull(viData!dtRescisao.Value) Then
                        strSQL.AppendLine(", nrDiasLicenca = 0")
                        strSQL.AppendLine(", nr_saldo_dias = 0")
                    End If
                End If
            End If
            ' A history row is identified by matricula, contract, band and period start date.
            strSQL.AppendLine(" where cdMatricula = " & viData!cdMatricula.Value)
            strSQL.AppendLine(" and sqContrato = " & viData!Sqcontrato.Value)
            strSQL.AppendLine(" and cdFaixa = " & parcdFaixa)
            strSQL.AppendLine(" and dtInicioPeriodo = '" & Format6(viData!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "'")
            ' The loop stops at the first failed update, and rows already updated stay changed.
            If Not supCreateRecordset(strSQL.ToString, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                PrecreveLicencaPremio = False
                viData.Close()
                Exit Function
            End If
            viData.MoveNext()
        End While
        viData.Close()
        PrecreveLicencaPremio = True
    End Function


    ''' <summary>
    ''' For each container row with a nonzero inSituacao, sets IN_SITUACAO to -1 on that reversal
    ''' record and on its band rows. The routine gives no result, and a failed update just ends the
    ''' loop.
    ''' </summary>
    Private Sub zzzAtualiza_HISTORICO_TEMPO_SERVICO_REVERSAO(ByVal PcdFaixaTempo As Short)

        ' Rewinds the container, so the walk always starts from the first row whatever position an
        ' earlier caller left.
        Call glfHistTempoServReversao.MoveFirst()

        While Not glfHistTempoServReversao.EOF
            If glfHistTempoServReversao.FieldByName("inSituacao").AsInteger <> 0 Then
                ' Builds its statements in the shared global glbSQL, overwriting whatever text it
                ' held.
                glbSQL = "Update HISTORICO_TEMPO_SERVICO_REVERSAO "
                glbSQL = glbSQL & " set IN_SITUACAO = -1"
                glbSQL = glbSQL & " where PKID =" & glfHistTempoServReversao.FieldByName("PKID").AsInteger
                If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    Exit While
                End If

                glbSQL = "Update HISTORICO_TEMPO_SERVICO_REV_FAIXA  "
                glbSQL = glbSQL & " set IN_SITUACAO = -1"
                glbSQL = glbSQL & " where FK_HISTORICO_TEMPO_SERVICO_REVERSAO =" & glfHistTempoServReversao.FieldByName("PKID").AsInteger
                ' Band rows with CD_FAIXA 0 are marked along with those of the given band.
                glbSQL = glbSQL & " and (CD_FAIXA =" & PcdFaixaTempo
                glbSQL = glbSQL & "  or CD_FAIXA = " & 0 & ")"
                If Not supCreateRecordset(glbSQL, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    Exit While
                End If
            End If
            glfHistTempoServReversao.MoveNext()
        End While

    End Sub

End Class
