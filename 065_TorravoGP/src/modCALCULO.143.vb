' Sets up per-employee pay codes for the payroll calculation by filling entries of
' arrayVerbaFicha, which are located through arrayVerbaApontador, and prepares the module
' recordset snpFichaMedia from the employee's financial-record rows. subGeraFichaMedia may first
' copy those rows into a temporary work table, add derived rows and hours to it, open
' snpFichaMedia on it and then drop it. The routines depend on module state that must be loaded
' beforehand: sncFuncionario for the current employee, glcDataCalculo, GlcTipoCalculo and
' locUtilizaTabelasRetroativas. The remaining functions are lookups that classify a pay code or
' read the RPPS and vacation-period tables.
Option Explicit On

Imports GARMETIX.eSocial.eSocialFila
Imports GP.Extensoes
Imports GP.Dominio
Imports GP.DAO
Imports GP.Toast
Imports VBLibrary
Imports SULibrary
Imports GP.Calculo
Imports GARMETIX.eSocial.Model


Partial Public Module modCALCULO


    ''' <summary>
    ''' Resets pay code 1448 to zero and marks it to be written and enabled, then puts into code
    ''' 3370 how many months of the calculation year are flagged as deductions, out of 12.
    ''' </summary>
    Public Sub HabilitaVerba1448_3370_Decimo_Avos_Perdidos()
        'Carrega Verba com Avos do Decimo Perdidos
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).QtMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).InHabilitadoMovto.Value = "S"

        ' Only calculation types 1, 6 and 7 reload the earlier value of code 1448; every other
        ' type keeps the zero set just above.
        If GlcTipoCalculo = 1 Or GlcTipoCalculo = 6 Or GlcTipoCalculo = 7 Then
            arrayVerbaFicha(arrayVerbaApontador(1448).Apontador).vlIntegral = BuscaValorAnteriorVerba1448(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, glcDataCalculo)
        End If

        Dim objRecordset As DAORecordset

        ' Counts the employee's rows with stAvosDeducao = 'S' in the calendar year of
        ' glcDataCalculo, whatever the month.
        glbSQL = "Select stAvosDeducao from PERIODO13SAQUISICAOMESESTRAB"
        glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL = glbSQL & "    and year(dtCompetencia) = " & Year(glcDataCalculo)
        glbSQL = glbSQL & "    and stAvosDeducao = 'S'"
        Call supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, objRecordset)

        ' qtIntegral is fixed at 12 and QtMensal holds the row count; for example, 3 flagged
        ' months give 3 of 12.
        arrayVerbaFicha(arrayVerbaApontador(3370).Apontador).qtIntegral = 12
        arrayVerbaFicha(arrayVerbaApontador(3370).Apontador).QtMensal = objRecordset.RecordCount

        objRecordset.Close()

        ' With no flagged month the flags of code 3370 are left as they were, because only a
        ' positive count turns them on.
        If arrayVerbaFicha(arrayVerbaApontador(3370).Apontador).QtMensal > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(3370).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3370).Apontador).InHabilitadoMovto.Value = "S"
        End If
    End Sub


    ''' <summary>
    ''' Clears the three whole-value fields of one pay code. PVerba is a pay-code number that is
    ''' looked up through arrayVerbaApontador, not a direct index into arrayVerbaFicha.
    ''' </summary>
    Public Sub ZeraVerba(ByVal PVerba)
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC = 0
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD = 0
        ' vlMensal gets a tiny negative amount rather than 0, so it compares as below zero while
        ' still rounding to zero at any currency precision.
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal = -0.00000000001
    End Sub

    ''' <summary>
    ''' Clears the ten total pay codes listed below and the three module-level accumulators, so that
    ''' a new calculation can add to them from zero.
    ''' </summary>
    Public Sub ZeraVerbasTotais()
        ZeraVerba(1013)

        ZeraVerba(1155)
        ZeraVerba(1156)
        ZeraVerba(1157)
        ZeraVerba(1241)
        ZeraVerba(3242)
        ZeraVerba(3243)
        ZeraVerba(3244)
        ZeraVerba(1245)
        ZeraVerba(3239)

        ' These are module-level running sums, so they have to be reset together with the total
        ' codes.
        locVlrVantagem_D = 0
        locVlrVantagem_C = 0
        locVlrProvento_D = 0
    End Sub
    ''' <summary>
    ''' Loads snpFichaMedia with the employee's financial rows for the pay codes that feed averages,
    ''' plus code 1017, newest first. Employees flagged with TemVerbaVinculocomMediaFerias are read
    ''' from a temporary copy that has been enriched with rows and hours taken from code 1447.
    ''' </summary>
    Public Sub subGeraFichaMedia()
        Dim NomeFicha As String

        ' The main table is read directly unless the flag below creates a work table. The drop at
        ' the end relies on this name to tell the two cases apart.
        NomeFicha = "FichaFinanceira"
        If sncFuncionario("TemVerbaVinculocomMediaFerias").Value = 1 Then

            ' The work table name gets a suffix built from the current Timer value, so that the
            ' copy is kept apart from FichaFinanceira.
            NomeFicha = "WorkFichaMedia" & VB6Methods.Format6(VB6Methods.Timer6(), "HHMMSSHH", 0, 0)

            ' SELECT INTO creates the work table and fills it with this employee's rows for the
            ' incidence codes. The month and year history table is used when
            ' locUtilizaTabelasRetroativas is set; otherwise the current table is used.
            glbSQL = "Select * into " & NomeFicha
            glbSQL = glbSQL & " from FichaFinanceira"
            glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
            If locUtilizaTabelasRetroativas Then
                glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia_Historico"
                glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
                glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                glbSQL = glbSQL & ") or cdVerba = 1017)"
            Else
                glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia) or cdVerba = 1017)"
            End If
            ' A failed statement ends the routine here, so the later steps, including the final
            ' drop, do not run.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecucao, glbPlataforma) Then
                Exit Sub
            End If


            ' Copies each code 1447 row into the work table under the destination code of entry
            ' 2200, with both hour fields set to 0 and the last column set to NULL.
            glbSQL = "Insert into " & NomeFicha
            glbSQL = glbSQL & " Select "
            glbSQL = glbSQL & "           cdMatricula"
            glbSQL = glbSQL & "           ,sqContrato"
            glbSQL = glbSQL & "           ,dtCompetencia"
            glbSQL = glbSQL & "           ,tpCalculo"
            glbSQL = glbSQL & "           ,sqHabilitacao"

            glbSQL = glbSQL & "           , " & (arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino) & " as cdVerba"
            glbSQL = glbSQL & "           ,inRetificacao"
            glbSQL = glbSQL & "           ,dtPagamento"
            glbSQL = glbSQL & "           ,vlComplemento"
            glbSQL = glbSQL & "           ,vlBaseCalculo"
            glbSQL = glbSQL & "           ,vlIntegral"
            glbSQL = glbSQL & "           ,vlMensal"
            glbSQL = glbSQL & "           ,qtIntegral"
            glbSQL = glbSQL & "           ,qtMensal"
            glbSQL = glbSQL & "           ,inGerado"
            glbSQL = glbSQL & "           ,vlAuxiliar"
            glbSQL = glbSQL & "           ,0 as qtHorasIntegral"
            glbSQL = glbSQL & "           ,0 as qtHorasMensal"
            glbSQL = glbSQL & "           ,InHabilitadoMovto"
            glbSQL = glbSQL & "           ,vlMedia"

            glbSQL = glbSQL & "           ,NULL"
            glbSQL = glbSQL & " from dbo.FICHAFINANCEIRA F1"
            glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
            glbSQL = glbSQL & "   and cdVerba = 1447"
            glbSQL = glbSQL & "   and not exists(Select cdVerba from FichaFinanceira F2"
            glbSQL = glbSQL & "   where F2.cdMatricula = F1.cdMatricula"
            glbSQL = glbSQL & "   and F2.sqContrato = F1.sqContrato"
            glbSQL = glbSQL & "   and F2.dtCompetencia = F1.dtCompetencia"
            glbSQL = glbSQL & "   and F2.tpCalculo = F1.tpCalculo"
            glbSQL = glbSQL & "   and F2.sqHabilitacao = F1.sqHabilitacao"
            glbSQL = glbSQL & "   and F2.cdVerba = " & arrayVerbaFicha(arrayVerbaApontador(2200).Apontador).cdverbaDestino
            ' A row is skipped when FichaFinanceira already has the destination code for the same
            ' employee, contract, month, calculation type and enabling sequence, and that code is
            ' marked inConsideraHorasMesFerias = -1 in the current incidence table.
            glbSQL = glbSQL & "   and F2.cdVerba in(Select TipoMediaIncidencia.cdVerba from TipoMediaIncidencia where inConsideraHorasMesFerias = -1))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecucao, glbPlataforma) Then
                Exit Sub
            End If


            ' Adds the whole hours of the matching code 1447 row to each work row whose code
            ' counts vacation-month hours. Coalesce adds 0 when no 1447 row exists for that key.
            glbSQL = "Update " & NomeFicha & " set qtHorasIntegral =qtHorasIntegral + "
            glbSQL = glbSQL & " Coalesce((Select qtHorasIntegral from FichaFinanceira FF "
            glbSQL = glbSQL & " where FF.cdMatricula = " & NomeFicha & ".cdMatricula"
            glbSQL = glbSQL & " and FF.sqContrato = " & NomeFicha & ".sqContrato"
            glbSQL = glbSQL & " and FF.dtCompetencia = " & NomeFicha & ".dtCompetencia"
            glbSQL = glbSQL & " and FF.tpCalculo = " & NomeFicha & ".tpCalculo"
            glbSQL = glbSQL & " and FF.sqHabilitacao = " & NomeFicha & ".sqHabilitacao"
            glbSQL = glbSQL & " and FF.cdVerba = 1447),0)"

            glbSQL = glbSQL & " where cdVerba in ("
            If locUtilizaTabelasRetroativas Then
                glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia_Historico"
                glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
                glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                glbSQL = glbSQL & "   and inConsideraHorasMesFerias = -1)"
            Else
                glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia"
                glbSQL = glbSQL & " where inConsideraHorasMesFerias = -1)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecucao, glbPlataforma) Then
                Exit Sub
            End If

            ' Applies the same addition to the monthly hours, using the same key and the same
            ' choice of incidence table.
            glbSQL = "Update " & NomeFicha & " set qtHorasMensal =qtHorasMensal + "
            glbSQL = glbSQL & " Coalesce((Select qtHorasMensal from FichaFinanceira FF "
            glbSQL = glbSQL & " where FF.cdMatricula = " & NomeFicha & ".cdMatricula"
            glbSQL = glbSQL & " and FF.sqContrato = " & NomeFicha & ".sqContrato"
            glbSQL = glbSQL & " and FF.dtCompetencia = " & NomeFicha & ".dtCompetencia"
            glbSQL = glbSQL & " and FF.tpCalculo = " & NomeFicha & ".tpCalculo"
            glbSQL = glbSQL & " and FF.sqHabilitacao = " & NomeFicha & ".sqHabilitacao"
            glbSQL = glbSQL & " and FF.cdVerba = 1447),0)"

            glbSQL = glbSQL & " where cdVerba in ("
            If locUtilizaTabelasRetroativas Then
                glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia_Historico"
                glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
                glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                glbSQL = glbSQL & "   and inConsideraHorasMesFerias = -1)"
            Else
                glbSQL = glbSQL & " Select cdVerba from TipoMediaIncidencia"
                glbSQL = glbSQL & " where inConsideraHorasMesFerias = -1)"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecucao, glbPlataforma) Then
                Exit Sub
            End If

        End If


        ' snpFichaMedia is opened only while it is Nothing, so a recordset left open from an
        ' earlier call is kept as it is.
        If snpFichaMedia Is Nothing Then

            ' GRAVA VALOR NA FICHA MÉDIA 'TC 112
            If sncFuncionario("TemDecimo").Value > 0 _
            Or sncFuncionario("TemFerias").Value > 0 _
            Or sncFuncionario("TemMovAfast").Value > 0 _
            Or VB6Methods.IsDate6(sncFuncionario("dtcalcrescisao").Value) _
            Or sncFuncionario("TemMov14s").Value > 0 Then

                glbSQL = "SELECT * FROM " & NomeFicha
                glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
                If locUtilizaTabelasRetroativas Then
                    glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia_Historico"
                    glbSQL = glbSQL & "   where nrMes =" & Month(glcDataCalculo)
                    glbSQL = glbSQL & "   and nrAno =" & Year(glcDataCalculo)
                    glbSQL = glbSQL & ") or cdVerba = 1017)"
                Else
                    glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia) or cdVerba = 1017)"
                End If

                ' The newest competence comes first, and within one competence the row with the
                ' higher inRetificacao comes first.
                glbSQL = glbSQL & " ORDER BY dtCompetencia Desc, inRetificacao DESC"
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.snpDinamico, glbPlataforma, snpFichaMedia) Then
                    Exit Sub
                End If
            Else


                ' Without any of the five triggers above, the current incidence table is always
                ' used, even when locUtilizaTabelasRetroativas is set.
                glbSQL = "SELECT * FROM  " & NomeFicha
                glbSQL = glbSQL & " where cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL = glbSQL & "   and sqContrato =" & sncFuncionario("Sqcontrato").Value
                glbSQL = glbSQL & "   and (cdVerba in(Select cdVerba from TipoMediaIncidencia) or cdVerba = 1017)"

                glbSQL = glbSQL & " ORDER BY dtCompetencia Desc, inRetificacao DESC"
                If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.snpDinamico, glbPlataforma, snpFichaMedia) Then
                    Exit Sub
                End If
            End If
        End If

        ' The work table is dropped only when one was created; this step runs only if every
        ' earlier statement succeeded.
        If NomeFicha <> "FichaFinanceira" Then
            glbSQL = "Drop Table " & NomeFicha
            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecucao, glbPlataforma)
        End If

    End Sub

    ''' <summary>
    ''' Codes from 1000 to 3999 and from 6000 up are system codes. For example, 1448 and 6001 give
    ''' True, while 999 and 4500 give False.
    ''' </summary>
    Public Function EhVerbaSistema(ByVal cdVerba As Short) As Boolean
        EhVerbaSistema = ((cdVerba >= 1000 And cdVerba < 4000) Or (cdVerba >= 6000))
    End Function

    ''' <summary>
    ''' This is the exact negation of EhVerbaSistema, so codes below 1000 and from 4000 to 5999 are
    ''' user codes.
    ''' </summary>
    Private Function EhVerbaUsuario(ByVal cdVerba As Short) As Boolean
        EhVerbaUsuario = (Not EhVerbaSistema(cdVerba))
    End Function

    ''' <summary>
    ''' Reads the installation flag InRateioRPPS; the result is True when the flag is 0 and False
    ''' otherwise.
    ''' </summary>
    Public Function DeveCalcularRateioRPPS() As Boolean
        ' Função para verificação se o InstalacaoPrevidencia é RGPS ou RPPS, e caso esteja cadastrado corretamente se deve ou não fazer os cálculos
        ' de rateio de cota e contribuição. Caso sim RateioRPPS = True, caso não RateioRPPS = False.

        Dim objRecordset As DAORecordset
        Dim snpSQL = " SELECT * FROM GRPMINSTALACAO WITH(NOLOCK) "
        ' Stays True when the query does not open or returns no row.
        Dim RateioRPPS As Boolean = True


        ' A success result of True or -1 turns into 0 under Not, so this comparison holds only
        ' when the query opened.
        If (Not supCreateRecordset(snpSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, objRecordset)) = 0 Then
            If Not objRecordset.EOF() Then
                ' Only the first row of GRPMINSTALACAO is read.
                RateioRPPS = (objRecordset("InRateioRPPS").Value = 0)
            End If
            objRecordset.Close()
        End If
        objRecordset = Nothing

        DeveCalcularRateioRPPS = RateioRPPS

    End Function


    ''' <summary>
    ''' Returns True when the concession start comes after the period's deadline, which is the end
    ''' of the acquisition period plus the months allowed for concession in INSTALACAOFERIAS.
    ''' Returns False on invalid input or when no period row matches.
    ''' </summary>
    Public Function FuncionarioPossuiFeriasDobro(ByVal pcdMatricula As Integer, pSqContrato As Short, pNrPeriodo As Short, PdtInicioPeriodo As String, PdtInicioConcessao As String, Optional pSemVerificarSaldo As Short = 0) As Boolean
        '*********************************************
        '*  Função....: FuncionarioPossuiFeriasDobro *
        '*  Objetivo..: Verifica se funcionario está *
        '*              com férias desproporcional.  *
        '*********************************************
        Dim strSQL As String

        Dim dtVencPeriodo As Date
        Dim objRecordset As DAORecordset

        strSQL = ""
        FuncionarioPossuiFeriasDobro = False


        ' PdtInicioPeriodo must be a valid date and PdtInicioConcessao must not be blank;
        ' otherwise the result stays False.
        If VB6Methods.IsDate6(PdtInicioPeriodo) Then

            If Not Trim(PdtInicioConcessao) = "" Then


                If VB6Methods.IsDate6(PdtInicioPeriodo) Then


                    strSQL = strSQL & " SELECT "
                    strSQL = strSQL & "    IFE.QtMesesConcessao, "
                    strSQL = strSQL & "    PAQ.DtFimPeriodo "
                    strSQL = strSQL & " FROM PERIODOAQUISICAO AS PAQ "
                    strSQL = strSQL & "    INNER JOIN INSTALACAOFERIAS As IFE ON PAQ.cdTipoFerias=IFE.CdTipoFerias"
                    strSQL = strSQL & " WHERE "

                    ' Not works bitwise on a Short. A value of 0 gives -1 and adds the balance
                    ' filter, -1 gives 0 and skips it, and 1 gives -2, which still counts as true
                    ' and adds the filter.
                    If Not pSemVerificarSaldo Then
                        strSQL = strSQL & "    PAQ.NrDiasSaldoFeriasPeriodo > 0 "
                        strSQL = strSQL & "    AND NOT EXISTS( "
                        strSQL = strSQL & "                   SELECT CDMATRICULA "
                        strSQL = strSQL & "                   FROM "
                        strSQL = strSQL & "                      PERIODOCONCESSAO As PCO "
                        strSQL = strSQL & "                   WHERE "
                        strSQL = strSQL & "                      PAQ.cdMatricula = PCO.cdMatricula "
                        strSQL = strSQL & "                      AND PAQ.SqContrato = PCO.SqContrato "
                        strSQL = strSQL & "                      AND PAQ.NrPeriodo=PCO.NrPeriodo "
                        strSQL = strSQL & "                      AND PAQ.DtInicioPeriodo=PCO.DtInicioPeriodo "
                        ' With the filter, a period qualifies only when it has vacation days left
                        ' and no concession row for it has used up all the acquired days.
                        strSQL = strSQL & "                      AND (PAQ.NrDiasAdquiridos - PCO.NrDiasFeriasConcedidas) = 0) "
                        strSQL = strSQL & "                      AND "
                    End If

                    strSQL = strSQL & "     PAQ.CdMatricula = " & pcdMatricula
                    strSQL = strSQL & "    AND PAQ.SqContrato = " & pSqContrato
                    strSQL = strSQL & "    AND PAQ.NrPeriodo = " & pNrPeriodo
                    ' The start date is written month first between # marks, so the day and the
                    ' month are not swapped.
                    strSQL = strSQL & "    AND PAQ.DtInicioPeriodo = #" & VB6Methods.Format6(PdtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
                    strSQL = strSQL & " ORDER BY "
                    strSQL = strSQL & "    PAQ.dtInicioPeriodo "

                    ' Only the first row is used, which is the one with the earliest period start.
                    If (Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, objRecordset)) = 0 Then
                        If objRecordset.EOF() Then
                            objRecordset.Close()
                        Else
                            If VB6Methods.IsDate6(objRecordset("dtFimPeriodo").Value) Then
                                ' For example, a qtMesesConcessao of 12 puts the deadline one year
                                ' after dtFimPeriodo.
                                dtVencPeriodo = VB6VariantMethods.DateAdd6("m", CDbl(objRecordset("qtMesesConcessao").Value), objRecordset("dtFimPeriodo").Value)
                            End If
                            ' When dtFimPeriodo is not a date, dtVencPeriodo keeps the default
                            ' Date value, which comes before any concession date, so the result is
                            ' True.
                            FuncionarioPossuiFeriasDobro = (VB6Methods.CDate6(dtVencPeriodo) < VB6Methods.CDate6(PdtInicioConcessao))
                        End If
                    End If

                    objRecordset = Nothing
                End If
            End If
        End If
    End Function
End Module
