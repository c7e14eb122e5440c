' Reads average values from HistoricoMedia and writes per-verba amounts into BaseEncargos for the
' current employee and calculation, working from the module-wide state that holds the current
' employee, dates and calculation type. Amounts come from arrayVerbaFicha, found through
' arrayVerbaApontador by verba code, and are shared by all the routines. GravaBaseEncargos updates
' a verba's BaseEncargos row at once if its code is already in locVerbasEncargos; otherwise it
' queues an EXEC sp_InsereBaseEncargos in LocSqlBaseEncargos and registers the code.
' GravaEncargosRetroativo calls GravaBaseEncargos for a fixed set of verbas, and
' GravaBaseEncargoSqlServer must run afterwards to send the queued inserts.
#Region "Option"
Option Explicit On
#End Region

#Region "Imports"
Imports SULibrary
Imports VBLibrary
#End Region

Partial Public Module modCALCULO

    ''' <summary>
    ''' Sums HistoricoMedia rows for the current matricula and contract, one media type and one
    ''' verba (or the verbas linked to 2200), and returns the total truncated to two decimals;
    ''' pInValor picks the part returned. If the query cannot be opened, it leaves without assigning
    ''' a result, and a pInValor outside 0 to 2 also leaves the result unassigned.
    ''' </summary>
    Public Function FormulaVerbaVlrMedia(PTipoMedia As Short, PVerba As Short, pInValor As Short) As Object 'pInValor - 0 = Media Base ; 1 = Incidencia ; 2 = Soma

        Dim locvlmedia As Double
        Dim locVlMedia760 As Double
        Dim locVlMediaAsPref As Double

        ' The query is rebuilt in the shared glbSQL, so any text a caller left there is lost.
        glbSQL = "SELECT * FROM HistoricoMedia"
        glbSQL = glbSQL & " WHERE (cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " AND sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"

        ' For media types 1 and 2 the competence is the first day of the month of
        ' locdtInicioConcessao when it holds a date, e.g. 17/03/2024 becomes 03/01/2024 in the
        ' mm/dd/yyyy literal; other types, or a missing date, use glcDataCalculo as it is.
        If PTipoMedia = 1 Or PTipoMedia = 2 Then
            If IsDate(locdtInicioConcessao) Then
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(locdtInicioConcessao, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# "
            Else
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "
            End If
        Else
            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "# "
        End If

        glbSQL = glbSQL & " AND cdTipoMedia = " & CStr(PTipoMedia)
        ' For 2200 the match is on any cdVerbaIncidencia listed as a destination of origin 2200 in
        ' VinculoEmpregaticioVerba, so several verbas can add to one total.
        If PVerba = 2200 Then
            glbSQL += " and exists (Select cdVerbaDestino From VinculoEmpregaticioVerba Where cdVerbaOrigem = 2200 and cdVerbaDestino = HistoricoMedia.cdVerbaIncidencia)"
        Else
            glbSQL = glbSQL & " and cdVerbaIncidencia =" & CStr(PVerba)
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then Exit Function
        Do Until glbSnapShot.EOF
            If Not IsNull(glbSnapShot("VlMediaInformado").Value) Then
                If glbSnapShot("VlMediaInformado").Value > 0 Then
                    locvlmedia = glbSnapShot("VlMediaInformado").Value
                End If
            End If
            If locvlmedia = 0 Or glbSnapShot("vlMedia").Value > 0 Then
                locvlmedia = glbSnapShot("vlMedia").Value
                ' In calculation type 3 with a habilitation sequence above 1, the running base
                ' total is cleared at each row taken from vlMedia, so only that row and the ones
                ' after it count toward the base.
                If GlcTipoCalculo = 3 And glcSqHabilitacao > 1 Then
                    locVlMedia760 = 0
                End If
            End If
            Dim locVlEncargoMedia As Double = 0
            ' Proportional scaling and the charge part are only worked out when pInValor asks for
            ' them; with 0 the base is summed unscaled.
            If pInValor > 0 Then
                If PTipoMedia = 1 Then
                    ' When the integral and monthly quantities of verba 1077 differ, the media is
                    ' prorated: 3000 with qtIntegral 30 and QtMensal 20 gives 3000 / 30 * 20 =
                    ' 2000.
                    If arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal Then
                        locvlmedia = locvlmedia / arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(1077).Apontador).QtMensal
                    End If
                    ' The charge part uses the quantities of verba 1078 and is skipped when its
                    ' qtIntegral is zero, so no division by zero happens here: 2000 * 10 / 30
                    ' gives 666.666…, truncated to 666.66 at the end.
                    If arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).qtIntegral > 0 Then
                        locVlEncargoMedia = (locvlmedia * arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).QtMensal) / arrayVerbaFicha(arrayVerbaApontador(1078).Apontador).qtIntegral
                    End If
                ElseIf PTipoMedia = 2 Then
                    If arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal Then
                        locvlmedia = locvlmedia / arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(1060).Apontador).QtMensal
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).qtIntegral > 0 Then
                        locVlEncargoMedia = (locvlmedia * arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).QtMensal) / arrayVerbaFicha(arrayVerbaApontador(1061).Apontador).qtIntegral
                    End If
                ElseIf PTipoMedia = 3 Then
                    ' Type 3 prorates by verba 1172 but has no charge part, so its
                    ' locVlEncargoMedia stays 0.
                    If arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral <> arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).QtMensal Then
                        locvlmedia = locvlmedia / arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).qtIntegral * arrayVerbaFicha(arrayVerbaApontador(1172).Apontador).QtMensal
                    End If
                End If
            End If
            ' The prorated media goes into the base total and the charge into a separate total;
            ' both are kept so that pInValor 2 can return their sum.
            locVlMedia760 = locVlMedia760 + locvlmedia
            locVlMediaAsPref = locVlMediaAsPref + locVlEncargoMedia
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        'Terminou o somatorio
        If pInValor = 0 Then
            ' TruncaDecimal is applied to the final sum, not to each row.
            FormulaVerbaVlrMedia = TruncaDecimal(locVlMedia760, 2)
        ElseIf pInValor = 1 Then
            FormulaVerbaVlrMedia = TruncaDecimal(locVlMediaAsPref, 2)
        ElseIf pInValor = 2 Then
            FormulaVerbaVlrMedia = TruncaDecimal(locVlMedia760 + locVlMediaAsPref, 2)
        End If

    End Function

    ''' <summary>
    ''' Records the adjusted value of one verba in BaseEncargos for the month of PData, or of
    ''' locDtPagtoFolha when PData is not a date. It does nothing when GlfProcessaFeriasVencidasResc
    ''' is set, when RecuperaBaseEncargosComplementarEncargos returns False, or when the verba's
    ''' vlMensal is zero.
    ''' </summary>
    Public Sub GravaBaseEncargos(PData As String, PVerba As Short, Optional PcdTipoPlano As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed)
        Dim locData2 As String
        Dim locVlEncargoCalculado As Double
        Dim locTpCalculo As Short
        Dim locSqHabilitacao As Short
        Dim loccdTipoPlanoB As Short

        ' Only a plan type that was really passed is copied into loccdTipoPlanoB; otherwise it
        ' stays 0 and 0 is sent to the procedure.
        VB6VariantMethods.FixOptionalParameter6(PcdTipoPlano)
        locData2 = ""
        If GlfProcessaFeriasVencidasResc = 0 Then
            If RecuperaBaseEncargosComplementarEncargos(GlcTipoCalculo, GlcOpcaoCalculo, PVerba) Then
                If Not VB6VariantMethods.IsMissing6(PcdTipoPlano) Then
                    loccdTipoPlanoB = PcdTipoPlano
                End If
                ' Dates are compared as yyyy/mm/dd strings so that text order matches date order;
                ' a type 9 run whose point period ends before the reference period starts is
                ' stored as type 10 with the retroactive sequence.
                If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
                    locTpCalculo = 10
                    locSqHabilitacao = glcSqRetroativa
                Else
                    locTpCalculo = GlcTipoCalculo
                    locSqHabilitacao = glcSqHabilitacao
                End If

                If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal <> 0 Then
                    If VB6Methods.IsDate6(PData) Then
                        locData2 = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)
                    Else
                        locData2 = "01/" & VB6Methods.Format6(locDtPagtoFolha, "mm/yyyy", 0, 0)
                    End If
                    ' On a dismissal in calculation type 1 or 9, a PData month later than the
                    ' calculation month falls back to glcDataCalculo itself, not to the first of a
                    ' month.
                    If VB6Methods.IsDate6(glcDtRescisao) And (GlcTipoCalculo = 1 Or GlcTipoCalculo = 9) And VB6Methods.Format6(PData, "yyyy/mm", 0, 0) > VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                        locData2 = glcDataCalculo
                    End If

                    ' locVerbasEncargos holds four-digit codes joined by "@", for example
                    ' "1114@3120@". A code found there was already queued for insert in this run,
                    ' so this call updates the row instead.
                    If InStr(locVerbasEncargos, VB6Methods.Format6(PVerba, "0000", 0, 0)) > 0 Then
                        glbSQL = "Update BaseEncargos "
                        ' The value depends on the verba: 3205 and 3190 use vlIntegral, and 1215
                        ' in type 3 uses vlBaseCalculo or vlIntegral according to
                        ' locinPgtoSalarioMesFerias. Every other case uses vlMensal.
                        If PVerba = 3205 Or PVerba = 3190 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        ElseIf PVerba = 1215 And locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 3 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlBaseCalculo
                        ElseIf PVerba = 1215 And locinPgtoSalarioMesFerias = "S" And GlcTipoCalculo = 3 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        Else
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal
                        End If
                        ' The chosen amount is then adjusted by the debit and credit integrals:
                        ' 1000 + 50 - 20 stores 1030.
                        locVlEncargoCalculado = (locVlEncargoCalculado _
                                        + arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD) _
                                        - arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC

                        glbSQL = glbSQL &
                            " set vlEncargo = " & supConverteNumeroFormatoAmericano(locVlEncargoCalculado) &
                            " where cdPessoa = " & supConverteNumeroFormatoAmericano(sncFuncionario("cdPessoa").Value) &
                            " and dtEncargo = #" & VB6Methods.Format6(locData2, "mm/dd/yyyy", 0, 0) & "#" &
                            " and tpCalculo = " & CStr(locTpCalculo) &
                            " and sqHabilitacao = " & CStr(locSqHabilitacao) &
                            " and cdMatricula = " & CStr(LoccdMatricula) &
                            " and sqContrato = " & CStr(locSqcontrato) &
                            " and cdVerba = " & CStr(PVerba) &
                            " and dtCompetencia = #" & locDtCompetFichaDe & "#"

                        ' The update runs at once, unlike inserts, which wait in
                        ' LocSqlBaseEncargos until GravaBaseEncargoSqlServer.
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbAppendonly, glbPlataforma) Then
                            Exit Sub
                        End If
                    Else
                        ' Each EXEC begins with a space so that calls appended one after another
                        ' stay separate statements in the batch.
                        LocSqlBaseEncargos &= " EXEC sp_InsereBaseEncargos "
                        LocSqlBaseEncargos &= supConverteNumeroFormatoAmericano(sncFuncionario("cdPessoa").Value)
                        LocSqlBaseEncargos &= ", '" & VB6Methods.Format6(locData2, "mm/dd/yyyy", 0, 0) & "'"
                        LocSqlBaseEncargos &= ", " & CStr(locTpCalculo)
                        LocSqlBaseEncargos &= ", " & CStr(locSqHabilitacao)
                        LocSqlBaseEncargos &= ", " & CStr(LoccdMatricula)
                        LocSqlBaseEncargos &= ", " & CStr(locSqcontrato)
                        LocSqlBaseEncargos &= ", " & CStr(PVerba)
                        LocSqlBaseEncargos &= ", '" & locDtCompetFichaDe & "'"
                        If PVerba = 3205 Or PVerba = 3190 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        ElseIf PVerba = 1215 And locinPgtoSalarioMesFerias = "N" And GlcTipoCalculo = 3 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlBaseCalculo
                        ElseIf PVerba = 1215 And locinPgtoSalarioMesFerias = "S" And GlcTipoCalculo = 3 Then
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral
                        Else
                            locVlEncargoCalculado = arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal
                        End If
                        locVlEncargoCalculado = (locVlEncargoCalculado _
                                        + arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralD) _
                                        - arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegralC
                        LocSqlBaseEncargos &= ", " & supConverteNumeroFormatoAmericano(locVlEncargoCalculado)
                        ' The plan type is the last procedure argument, after the value; only the
                        ' fund verbas in GravaEncargosRetroativo pass one.
                        LocSqlBaseEncargos &= ", " & CStr(loccdTipoPlanoB)
                        ' Registering the code here makes any later call for the same verba take
                        ' the update branch.
                        locVerbasEncargos &= VB6Methods.Format6(PVerba, "0000", 0, 0) & "@"
                    End If
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sends the whole queued insert batch inside one transaction and commits whether or not
    ''' supCreateRecordset succeeds. The queue is emptied in every case, but locVerbasEncargos is
    ''' left as it is.
    ''' </summary>
    Public Sub GravaBaseEncargoSqlServer()
        If Trim(LocSqlBaseEncargos) <> "" Then
            supBeginTrans()
            If Not supCreateRecordset(LocSqlBaseEncargos, &H200, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            TipoRecordset.dbAppendonly, glbPlataforma) Then
            End If
            supCommitTrans()
        End If
        LocSqlBaseEncargos = ""
    End Sub

    ''' <summary>
    ''' Writes the charge bases for the payment month only when BaseEncargos has no row with a
    ''' positive verba for this person, month, calculation type, habilitation, matricula, contract
    ''' and competence, so repeat runs do not add rows a second time.
    ''' </summary>
    Public Sub GravaEncargosRetroativo()
        Dim loccdVinculoEmpregaticio As Short
        Dim locTpInss As String = ""

        glbSQL = "Select * From BaseEncargos with (nolock) "
        glbSQL = glbSQL & " Where cdPessoa = " & sncFuncionario("cdPessoa").Value
        glbSQL = glbSQL & "   and dtEncargo = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(locDtPagtoFolha, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & "   and tpCalculo = " & CStr(GlcTipoCalculo)
        glbSQL = glbSQL & "   and sqHabilitacao =" & CStr(glcSqHabilitacao)
        glbSQL = glbSQL & "   and cdMatricula = " & CStr(LoccdMatricula)
        glbSQL = glbSQL & "   and sqContrato = " & CStr(locSqcontrato)
        glbSQL = glbSQL & "   and dtCompetencia = #" & locDtCompetFichaDe & "#"
        glbSQL += "   and cdVerba > 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        ' The 13th-salary group always records 1114 and 3120, while the 3121 and 3122 pairs are
        ' only recorded when their monthly value is positive.
        If glbSnapShot.EOF = True Then
            GravaBaseEncargos(locDtPagtoFolha, 1114)
            '13º Salario 
            GravaBaseEncargos(locDtPagtoFolha, 3120)
            If arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).vlMensal > 0 Then
                GravaBaseEncargos(locDtPagtoFolha, 1115)
                GravaBaseEncargos(locDtPagtoFolha, 3121)
            End If
            If arrayVerbaFicha(arrayVerbaApontador(3122).Apontador).vlMensal > 0 Then
                GravaBaseEncargos(locDtPagtoFolha, 1116)
                GravaBaseEncargos(locDtPagtoFolha, 3122)
            End If
            loccdVinculoEmpregaticio = BuscaInformacaoFuncionario(CStr(LoccdMatricula), CStr(locSqcontrato), "CdVinculoEmpregaticio")
            locTpInss = " "
            glbSQL = "Select * From VinculoEmpregaticio"
            glbSQL = glbSQL & " Where cdVinculoEmpregaticio = " & CStr(loccdVinculoEmpregaticio)
            ' supCreateRecordset returns True on success; Not turns that into False, which equals
            ' 0, so this block runs only when the VinculoEmpregaticio query opened.
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma)) = 0 Then
                If glbSnapShot.EOF = False Then
                    locTpInss = glbSnapShot("TpInss").Value
                End If
                glbSnapShot.Close()
                If locTpInss = "T" Or locTpInss = "1" Or locTpInss = "C" Then
                    If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0 Then
                        'Pensão Alimentar 
                        GravaBaseEncargos(locDtPagtoFolha, 3123)
                        GravaBaseEncargos(locDtPagtoFolha, 1110)
                        GravaBaseEncargos(locDtPagtoFolha, 1127)
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0 Then
                        'Adto Salário
                        GravaBaseEncargos(locDtPagtoFolha, 3205)
                        ' Verba 1471 receives the monthly value of 3205 just before it is
                        ' recorded, and it is dated by the vacation payment date rather than the
                        ' payroll date.
                        arrayVerbaFicha(arrayVerbaApontador(1471).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(3205).Apontador).vlMensal
                        GravaBaseEncargos(locDtPagtoFerias, 1471)
                        GravaBaseEncargos(locDtPagtoFolha, 3190)
                        'FimTr
                        GravaBaseEncargos(locDtPagtoFolha, 3159)
                        'Salário
                        GravaBaseEncargos(locDtPagtoFolha, 1215)
                        'Férias
                        GravaBaseEncargos(locDtPagtoFolha, 1314)
                        'FimTi
                        GravaBaseEncargos(locDtPagtoFolha, 1160)
                        'Depósito FGTS do Salário
                        GravaBaseEncargos(locDtPagtoFolha, 1199)
                        'Depósito FGTS da Provisão de Férias
                        GravaBaseEncargos(locDtPagtoFolha, 1309)
                        GravaBaseEncargos(locDtPagtoFolha, 1310)
                        If GlcTipoCalculo = 3 Then
                            'gerando para todos, caso nao haja a verba, nao ira dar erro.
                            'remuneracão paga em excesso (ferias)
                            GravaBaseEncargos(locDtPagtoFolha, 1208)
                        End If
                        'Abono  Pecuniário
                        GravaBaseEncargos(locDtPagtoFolha, 1161)
                    End If
                    ' 1213 is recorded when either the 3123 or the 3159 value is positive, so it
                    ' can appear without the full salary group.
                    If arrayVerbaFicha(arrayVerbaApontador(3123).Apontador).vlMensal > 0 Or _
                                arrayVerbaFicha(arrayVerbaApontador(3159).Apontador).vlMensal > 0 Then
                        'Adiantamento de 13o Salário 
                        GravaBaseEncargos(locDtPagtoFolha, 1213)
                    End If

                    If arrayVerbaFicha(arrayVerbaApontador(3124).Apontador).vlMensal > 0 Then
                        'INSS Sobre Pensão Alimentar 
                        GravaBaseEncargos(locDtPagtoFolha, 3124)
                        'Autônomo 
                        GravaBaseEncargos(locDtPagtoFolha, 1111)
                        'Contribuição para outros Órgãos 
                        GravaBaseEncargos(locDtPagtoFolha, 1128)
                    End If
                End If
                If locTpInss = "T" Or locTpInss = "2" Or locTpInss = "E" Then
                    ' AcumulaVerbasTotalFundoPrevidencia runs before the three value checks, so
                    ' any values it sets on those verbas are seen by them; each qualifying verba
                    ' is recorded with the plan type in loccdTipoPlano.
                    AcumulaVerbasTotalFundoPrevidencia()
                    If arrayVerbaFicha(arrayVerbaApontador(1178).Apontador).vlMensal > 0 Then
                        GravaBaseEncargos(locDtPagtoFolha, 1178, loccdTipoPlano)
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(1177).Apontador).vlMensal > 0 Then
                        GravaBaseEncargos(locDtPagtoFolha, 1177, loccdTipoPlano)
                    End If
                    If arrayVerbaFicha(arrayVerbaApontador(1176).Apontador).vlMensal > 0 Then
                        GravaBaseEncargos(locDtPagtoFolha, 1176, loccdTipoPlano)
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends glbSQL to a shared batch, ending it with "; ", and counts it; the caller keeps the
    ''' batch and the count between calls and must send whatever is left below the limit itself.
    ''' </summary>
    Private Sub TrataComandosSQL(ByRef pComandosSQL As String, ByRef pTotalComandos As Short)
        pComandosSQL = pComandosSQL & glbSQL & "; "
        pTotalComandos = pTotalComandos + 1
        ' The batch is sent when the count goes above 40, so it runs on the 41st statement and
        ' then starts again empty.
        If pTotalComandos > 40 Then
            supExecutaSQL(pComandosSQL, 0, glbDatabaseEmpresaODBC)
            pTotalComandos = 0
            pComandosSQL = ""
        End If
    End Sub

End Module
