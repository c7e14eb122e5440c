' Computes payroll charge entries from amounts stored by earlier calculations, decides whether
' items take part in averages, adjusts vacation proportional flags, sends terminations to the
' eSocial queue, closes the financial record file and picks the INSS rate for a complementary
' payroll. Every entry is reached the same way: an item code is turned into a slot by
' arrayVerbaApontador, and arrayVerbaFicha holds that slot's values. The routines share module
' state: the current employee row in sncFuncionario, the calculation type in GlcTipoCalculo and
' the payment dates in locDtPagtoFolha and locDtPagtoFerias. EncargosINSSFolha1260 writes
' GlcTipoCalculo back, so the caller must pass the type it wants to have in force afterwards.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial
Imports GARMETIX.eSocial.Library
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO
	
	
    ''' <summary>
    ''' Rebuilds entry 1260 from amounts that BuscaEncargosAnterior finds for earlier calculations.
    ''' It starts from the item 1213 amount, then adds item 1215 and in some cases item 1314,
    ''' choosing the date to look up from the employee's vacation fields.
    ''' </summary>
    Public Sub EncargosINSSFolha1260(ByVal PloctoCalculoAux As Short)

        With arrayVerbaFicha(arrayVerbaApontador(1260).Apontador)

            .qtIntegral = 0
            .QtMensal = 0

            'INSS GERADO NO CALCULO ANTERIOR 
            .vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1213, 0, 1260, False, False, True)
            ' The base is copied before the vacation and 1314 amounts are added, so it holds only
            ' the item 1213 amount.
            .vlBaseCalculo = .vlIntegral

            If sncFuncionario("TemMultiFerias").Value = 3 Then
                If IsNull(sncFuncionario("dtPagtoFeriasCI").Value) Then
                    ' The dates are formatted year first, so comparing the strings compares months
                    ' in calendar order. A vacation paid in an earlier month is looked up on its
                    ' own payment date.
                    If IsDate6(locDtPagtoFerias) And sncFuncionario("TemMultiFerias").Value = 2 And Format6(locDtPagtoFerias, "yyyy/mm") < Format6(locDtPagtoFolha, "yyyy/mm") Then
                        .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1215, 0, 1260, False, False, True)
                    Else
                        .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, 0, 1260, False, False, True)
                    End If
                Else
                    .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, sncFuncionario("dtPagtoFeriasCI").Value, 1215, 0, 1260, False, False, True)
                End If
            Else

                If IsDate6(locDtPagtoFerias) And sncFuncionario("TemMultiFerias").Value = 2 And Format6(locDtPagtoFerias, "yyyy/mm") < Format6(locDtPagtoFolha, "yyyy/mm") Then
                    .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1215, 0, 1260, False, False, True)

                ElseIf sncFuncionario("TemMultiFerias").Value = 2 And sncFuncionario("cdCI").Value = 0 And sncFuncionario("temOutroContrato").Value = 1 And .vlIntegral = 0 And sncFuncionario("TemFerias").Value = 1 Then
                    'INSS FÉRIAS PROPORCIONAIS PELO MÊS ANTERIOR
                    If BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3123, -1, 1344, False, False, True) > 0 Then
                        ' The extra lookup is one month before the payroll payment date. It only
                        ' runs when the 3123/1344 query returns a positive value.
                        .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, DateAdd6("m", -1, locDtPagtoFolha), 1215, 0, 1260, False, False, True)
                    End If
                    'INSS FÉRIAS PROPORCIONAIS PELO MÊS CORRENTE
                    .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, 0, 1260, False, False, True)

                    'CASO NESSE MES TENHA recalculo do 13
                Else
                    .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1215, 0, 1260, False, False, True)
                    .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1314, 0, 1260, False, False, True)
                End If

                ' On this branch the previous month's item 1314 amount is added whatever the
                ' vacation case was.
                .vlIntegral = .vlIntegral + BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, DateAdd6("m", -1, locDtPagtoFolha), 1314, 0, 1260, False, False, True)
            End If

            'Correcao do calculo de complementar
            If GlcTipoCalculo = 9 And Format6(glcPeriodoPontoAte, "yyyy/mm/dd") < Format6(glcPeriodoDtRefDe, "yyyy/mm/dd") Then
                'INSS FÉRIAS PROPORCIONAIS PELO MÊS ANTERIOR
                .vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, DateAdd6("m", -1, locDtPagtoFolha), 1213, 0, 1260, False, False, True)
            End If

            ' GlcTipoCalculo is set to PloctoCalculoAux on both paths. When the current type is 1,
            ' the caller's type is 9 and nothing was found, item 1213 is looked up again under
            ' type 9.
            If GlcTipoCalculo = 1 And PloctoCalculoAux = 9 And .vlIntegral = 0 Then
                GlcTipoCalculo = PloctoCalculoAux
                .vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1213, 0, 1260, False, False, True)
            Else
                GlcTipoCalculo = PloctoCalculoAux
            End If

            ' The flags mark the entry for writing to the record and for the movement step but not
            ' for the process step. The same four values are set on 1487 and 1488 for the person's
            ' last registration.
            .inGravaFicha.Value = "S"
            .InHabilitadoMovto.Value = "S"
            .inHabilitadoProcesso.Value = "N"
            .tpHabilitacao.Value = "B"

            If sncFuncionario("EhUltimaMatriculaPessoa").Value Then
                With arrayVerbaFicha(arrayVerbaApontador(1487).Apontador)
                    .inGravaFicha.Value = "S"
                    .InHabilitadoMovto.Value = "S"
                    .inHabilitadoProcesso.Value = "N"
                    .tpHabilitacao.Value = "B"
                End With
                With arrayVerbaFicha(arrayVerbaApontador(1488).Apontador)
                    .inGravaFicha.Value = "S"
                    .InHabilitadoMovto.Value = "S"
                    .inHabilitadoProcesso.Value = "N"
                    .tpHabilitacao.Value = "B"
                End With
            End If
        End With
    End Sub
	
    ''' <summary>
    ''' Returns 0 when the item is a variable movement item ("V") and its list of average types
    ''' contains PTipoMedia as two digits; otherwise it returns -1. For example, PTipoMedia 3 is
    ''' searched for as "03".
    ''' </summary>
    Public Function funDesprezaVerbaMediadeMovimento(ByVal PVerba As Integer, ByVal PTipoMedia As Integer) As Integer

        funDesprezaVerbaMediadeMovimento = -1
        If (arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inMovtoVarNormal = "V") And (InStr(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).dsVerbaMovtotpMedia, Format6(PTipoMedia, "00")) > 0) Then
            funDesprezaVerbaMediadeMovimento = 0
        End If

    End Function
	
    ''' <summary>
    ''' Adds to the existing integral value of entry 1187 instead of resetting it; only the monthly
    ''' value is cleared. Amounts are only added when the calculation type is 9 or 1.
    ''' </summary>
    Public Sub EncargosIRRFFolha1187()

        With arrayVerbaFicha(arrayVerbaApontador(1187).Apontador)

            .vlMensal = 0

            .inGravaFicha.Value = "S"
            .InHabilitadoMovto.Value = "S"
            .inHabilitadoProcesso.Value = "N"
            .tpHabilitacao.Value = "B"
            If GlcTipoCalculo = 9 Or GlcTipoCalculo = 1 Then

                ' The item 3120 amount from a type 2 calculation is always added first on this
                ' path.
                .vlIntegral = .vlIntegral + BuscaEncargosAnterior(2, glcDataCalculo, locDtPagtoFolha, 3120, 0, 1187, False, False, True)

                ' This branch needs other contracts and a complementary payroll month on or before
                ' the reference month, both formatted as year then month.
                If sncFuncionario("TemOutrosContratos").Value = 1 And (Not IsNull(sncFuncionario("dtFolhaCompl").Value) And Format6(sncFuncionario("dtFolhaCompl").Value, "YYYYMM") <= Format6(glbDtRef, "YYYYMM")) Then

                    If sncFuncionario("EhUltimaMatriculaPessoa").Value Then

                        ' On the person's last registration the type 10 amount is added and the
                        ' routine ends here, so the contract scan below is skipped.
                        .vlIntegral = .vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, -1, 1187, False, False, True)

                        Exit Sub
                    End If

                    sncFuncionarioCopia.Filter = " cdpessoa = " & sncFuncionario("cdPessoa").Value

                    ' The person's contracts are read from a filtered copy of the employee set.
                    ' The inner With makes the recordset the implicit object, so entry 1187 must
                    ' be written with its full index inside this block.
                    With sncFuncionarioCopia.OpenRecordset(, 4)

                        If Not .EOF Then
                            Do
                                If sncFuncionario("cdMatricula").Value = .Fields("cdMatricula").Value And sncFuncionario("Sqcontrato").Value = .Fields("Sqcontrato").Value Then
                                    If Not IsNull(sncFuncionario("dtFolhaCompl").Value) And Format6(sncFuncionario("dtFolhaCompl").Value, "YYYYMM") <= Format6(glbDtRef, "YYYYMM") Then

                                        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, -1, 1187, False, False, True)
                                    Else

                                        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, 0, 1187, False, False, True)

                                    End If
                                    ' The scan stops at the first matching contract that leaves a
                                    ' positive total. Rows for other contracts only move the
                                    ' cursor.
                                    If arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral > 0 Then
                                        Exit Do
                                    End If
                                End If
                                .MoveNext()
                            Loop While Not .EOF
                        Else

                            ' When the filter returns no rows, the type 10 amount is still added,
                            ' using a 0 in place of the -1.
                            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, 0, 1187, False, False, True)

                        End If
                        .Close()

                    End With
                Else
                    ' With a termination date, the type 10 amount is only added when that date
                    ' falls on or after locGlcDataCalculo. Without one it is always added.
                    If IsDate6(glcDtRescisao) Then
                        If Format6(glcDtRescisao, "yyyy/mm/dd") >= Format6(locGlcDataCalculo, "yyyy/mm/dd") Then
                            .vlIntegral = .vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, -1, 1187, False, False, True)
                        End If
                    Else
                        .vlIntegral = .vlIntegral + BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 3120, -1, 1187, False, False, True)
                    End If
                End If
            End If

        End With
    End Sub

    ''' <summary>
    ''' A calculation of type 1 queues a new original termination for the contract; any other type
    ''' queues a correction to it.
    ''' </summary>
    Public Sub EnviaParaFilaeSocial_Rescisoes(ByRef Dados As typColetaRescindidos)
        Dim eSocialLayoutS2299 As New clseSocialLayoutS2299
        If Dados.tpCalculo = 1 Then
            eSocialLayoutS2299.Incluir(Dados.cdMatricula, Dados.Sqcontrato, enuOperDesligamento.Original)
        Else
            eSocialLayoutS2299.Retificar(Dados.cdMatricula, Dados.Sqcontrato)
        End If
    End Sub

    ''' <summary>
    ''' Returns 0 when PcdVerbadeMedia is in locVerbasparaMedia, PcdVerbaFormula is 0, and some item
    ''' with average type PtpMedia has a formula that holds the code as four digits followed by
    ''' "00". Otherwise it returns -1. For example, code 150 is looked for as "015000".
    ''' </summary>
    Public Function funEhVerbaNaBase(ByVal PcdVerbaFormula As Integer, ByVal PtpMedia As Integer, ByVal PcdVerbadeMedia As Integer) As Integer
        funEhVerbaNaBase = -1

        If InStr(locVerbasparaMedia, Format6(PcdVerbadeMedia, "0000")) > 0 And PcdVerbaFormula = 0 Then

            If GlfVerbasMediaBase Is Nothing Then
                funEhVerbaNaBase = -1
            Else

                ' The cursor is rewound on each call, and it is left on the matching row or at
                ' EOF.
                GlfVerbasMediaBase.MoveFirst()

                Do While Not GlfVerbasMediaBase.EOF
                    If GlfVerbasMediaBase.Fields("CD_TIPO_MEDIA").AsInteger = PtpMedia Then
                        If InStr(arrayVerbaSequencia(arrayVerbaApontador(GlfVerbasMediaBase.Fields("CD_VERBA").AsInteger).ApontadorVerbaSequencia).dsFormula, Format6(PcdVerbadeMedia, "0000") & "00") > 0 Then
                            funEhVerbaNaBase = 0
                            Exit Do
                        End If
                    End If
                    GlfVerbasMediaBase.MoveNext()
                Loop
            End If
        End If
    End Function

    ''' <summary>
    ''' Resetting the file name after the close makes a later call skip the close.
    ''' </summary>
    Public Sub FechaArquivoImprimeFichaFinanceiraDuranteCalculo()
        'FECHA O ARQUIVO DA FICHA FINANCEIRAS 
        If glbImprimeFichaFinanceira Then
            If GlfArquivoFicha <> "" Then
                FileClose6(GlfArquivoFicha)
            End If
            GlfArquivoFicha = ""
        End If
    End Sub

    ''' <summary>
    ''' Counts the concession periods of the current contract that start in the same month and year
    ''' as the current vacation row and have the given flag column at -1, which is True as VB stores
    ''' it. The column name goes into the SQL text as it stands.
    ''' </summary>
    Public Function FeriasNormais1MesProporcionalDoisPeriodos(ByVal PCampoTabela As String) As Short

        glbSQL = "Select cdMatricula from PeriodoConcessao"


        glbSQL = glbSQL & " where cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato = " & sncFuncionario("Sqcontrato").Value

        glbSQL = glbSQL & " and month(dtInicioConcessao) = " & Month(snpWorkFerias("dtInicioConcessao").Value)
        glbSQL = glbSQL & " and year(dtInicioConcessao) = " & Year(snpWorkFerias("dtInicioConcessao").Value)

        glbSQL = glbSQL & " and " & PCampoTabela & " = -1"

        Dim snpPeriodoConcessao As New VBLibrary.DAORecordset

        supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, snpPeriodoConcessao)

        FeriasNormais1MesProporcionalDoisPeriodos = snpPeriodoConcessao.RecordCount

        snpPeriodoConcessao.Close()


    End Function

    ''' <summary>
    ''' Returns the stored proportional vacation flag. It returns 0 instead only when vacation is
    ''' split into two periods, more than one period with the flag starts in that month, the
    ''' concession starts and ends in the same month, and the calculation type is 1, 2, 9 or 10.
    ''' </summary>
    Public Function FeriasNormais1MesProporcionalFerias() As Short

        FeriasNormais1MesProporcionalFerias = snpWorkFerias("inFeriasProporcional").Value

        If Not locFerias2p Then
            Exit Function
        End If

        If FeriasNormais1MesProporcionalDoisPeriodos("inFeriasProporcional") <= 1 Then
            Exit Function
        End If


        If Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy") <> Format6(snpWorkFerias("dtFimConcessao").Value, "mm/yyyy") Then
            Exit Function
        End If


        Select Case GlcTipoCalculo
            'Rescisao
            Case 1, 2, 9, 10
                FeriasNormais1MesProporcionalFerias = 0
        End Select


    End Function

    ''' <summary>
    ''' Follows the same four tests as FeriasNormais1MesProporcionalFerias but reads and counts the
    ''' proportional average flag.
    ''' </summary>
    Public Function FeriasNormais1MesProporcionalMedia() As Short

        FeriasNormais1MesProporcionalMedia = snpWorkFerias("inMediaProporcional").Value

        If Not locFerias2p Then
            Exit Function
        End If

        If FeriasNormais1MesProporcionalDoisPeriodos("inMediaProporcional") <= 1 Then
            Exit Function
        End If


        If Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy") <> Format6(snpWorkFerias("dtFimConcessao").Value, "mm/yyyy") Then
            Exit Function
        End If


        Select Case GlcTipoCalculo
            'Rescisao
            Case 1, 2, 9, 10
                FeriasNormais1MesProporcionalMedia = 0
        End Select


    End Function




    ''' <summary>
    ''' Sets the INSS rate for a complementary payroll. When its ceiling rate equals the regular
    ''' ceiling rate, the ordinary calculation runs on locVlFinalIntervalo. Otherwise a rate may be
    ''' read from the multi-contract table, and the routine falls back to the previous step value.
    ''' </summary>
    Public Sub FormulaINSSFolhaComplementar(ByVal PTipo As String, ByVal PVerba As Short, ByVal PData As Object)

        Dim loclngFICHAINSSCal As Double


        loclngFICHAINSSCal = arrayVerbaFicha(arrayVerbaApontador(1039).Apontador).vlIntegral


        If (GlfAliquotaINSSTetoFolhaCompl = GlfAliquotaINSSTeto) Then
            Call FormulaINSSAliquota(locVlFinalIntervalo, PVerba, loclngFICHAINSSCal)
            Exit Sub
        End If


        ' The table is only consulted for multiple contracts or a reached ceiling, and only when
        ' the item code, as four digits, appears in ArrayVerbasII_IF.
        If (LocInMultiContrato Or loccdVerbaAtingiuAliquotaTetoInss > 0) And InStr(ArrayVerbasII_IF, Format6(PVerba, "0000")) > 0 Then


            glcSQLCalculo = "Select * from " & LocnmTabelaMultiContrato
            glcSQLCalculo = glcSQLCalculo & " where cdPessoa =" & sncFuncionario("cdPessoa").Value
            ' The competence date is written as a #month/day/year# literal, the order the
            ' database's date literal syntax expects.
            glcSQLCalculo = glcSQLCalculo & "   and dtCompetencia =#" & Format6(glcDataCalculo, "mm/dd/yyyy") & "#"
            glcSQLCalculo = glcSQLCalculo & "   and tpCalculo =" & GlcTipoCalculo
            ' Once a ceiling item is recorded, its row is read in place of the row for PVerba.
            If loccdVerbaAtingiuAliquotaTetoInss > 0 Then
                glcSQLCalculo = glcSQLCalculo & "   and cdVerba =" & loccdVerbaAtingiuAliquotaTetoInss
            Else
                glcSQLCalculo = glcSQLCalculo & "   and cdVerba =" & PVerba
            End If

            If Not supCreateRecordset(glcSQLCalculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                glcForm_ValorEtapa = glbSnapShot("VlPercentual").Value

                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAliquotaCompleta = glbSnapShot("VlPercentual").Value

                glcForm_ValorComplemento = glcForm_ValorEtapa

                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).MemoriaDeCalculo = glbSnapShot("MemoriaDeCalculo").Value
                ' The calculation trace is copied both to this item and to the item named as its
                ' destination.
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).cdverbaDestino).Apontador).MemoriaDeCalculo = glbSnapShot("MemoriaDeCalculo").Value

            End If

            glbSnapShot.Close()

        End If

        'O objetivo dessa rotina eh saber qual a aliquota utilizada no calculo.
        If glcForm_ValorEtapa = 0 Or glcForm_ValorEtapa < GlfAliquotaINSSTeto And LocInMultiContrato Then
            ' Because And binds tighter than Or, this runs when no rate was found, or when the
            ' rate is below the ceiling and there are multiple contracts.
            Call FormulaINSSAliquota(glcForm_ValorEtapaAnt, PVerba, loclngFICHAINSSCal)
        End If

    End Sub
End Module
