' Adjusts the vacation INSS charge entries held in the in-memory arrayVerbaFicha for the current
' employee and vacation record, then passes control to the routine for normal or other vacations.
' EncargosINSSFerias reads the vacation recordset snpWorkFerias and the employee recordset
' sncFuncionario. Each verba code reaches its entry through arrayVerbaApontador(code).Apontador,
' which gives the slot in arrayVerbaFicha. The method first asks
' RecuperaInssFeriasNormaisnaRescisao whether to stop, then resets verbas 1161, 1019 or 1345, 1208
' and 1211 according to TpInss and GlcTipoCalculo, and finally calls EncargosINSSFeriasOutras or
' EncargosINSSFeriasNormais.
Option Strict Off
Option Explicit On

Imports GP.Extensoes
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports System.Windows.Forms
Imports GP.DAO
Partial Public Module modCALCULO
    ''' <summary>
    ''' True whenever GlfinRecolheuINSSEmpresa13 is False or GlcTipoCalculo is 2; it is False only
    ''' when the flag is True and the type is anything other than 2. Or evaluates both sides.
    ''' </summary>
    Private Function GerarVerbas1354E1355() As Short
        'RETORNA TRUE
        GerarVerbas1354E1355 = ((Not GlfinRecolheuINSSEmpresa13) Or (GlcTipoCalculo = 2))
    End Function

    ''' <summary>
    ''' PLeituraTabela is never read here; it is only passed on to BuscaEncargosAnterior and to the
    ''' two routines called at the end.
    ''' </summary>
    Public Sub EncargosINSSFerias(PLeituraTabela As Boolean)
        Dim inDiasBasePrimeiraFolha As Short, inDiasBaseSegundaFolha As Short
        ' Day bases come from calendar entries 4 and 5. A zero in either one can be replaced below
        ' by verba days.
        inDiasBasePrimeiraFolha = MatrizInstalacaoCalendario(4).nrDias_1
        inDiasBaseSegundaFolha = MatrizInstalacaoCalendario(5).nrDias_1

        ' Returning here happens before any verba is touched, so the ficha keeps its current
        ' values whenever the helper answers True.
        If RecuperaInssFeriasNormaisnaRescisao() = True Then Exit Sub

        If snpWorkFerias.Fields("InTipoConcessao").Value = "A" Or snpWorkFerias.Fields("InTipoConcessao").Value = "F" Or snpWorkFerias.Fields("InTipoConcessao").Value = "I" Then
            'CALENDÁRIO QUINZENAL
            If inDiasBasePrimeiraFolha = 0 And arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal > 0 Then
                inDiasBasePrimeiraFolha = arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal 'DIAS REFERENTE A PROPORCIONALIDADE DE FERIAS ADIANTADO NA FOLHA(1354)
            End If
            If inDiasBaseSegundaFolha = 0 And arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal > 0 Then
                inDiasBaseSegundaFolha = arrayVerbaFicha(arrayVerbaApontador(1207).Apontador).QtMensal 'DIAS REFERENTE A PROPORCIONALIDADE DE FERIAS SOMENTE O SALARIO MES  (1355)
            End If
        End If
        'GERANDO POR SEPARADO OS 13º.
        If sncFuncionario.Fields("TpInss").Value = "C" Or sncFuncionario.Fields("TpInss").Value = "T" Then
            ' Verba 1161 is reset only while its movement flag is "N". The reset sets the flag to
            ' "S", so a later pass over the same ficha leaves it alone.
            If arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "N" Then
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).tpHabilitacao.Value = "B"
                ' For calc type 9, the complement is read from the ficha for verba 1161, for the
                ' first day of the concession start month and the record's NrPeriodo.
                If GlcTipoCalculo = 9 Then arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlComplemento.Value = CStr(BuscaValorFicha("B", "VX", sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, "01/" & Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "MM/YYYY", 0, 0), 3, snpWorkFerias.Fields("NrPeriodo").Value, 1161, "W"))
            End If

            If GlcTipoCalculo = 3 And locinPgtoSalarioMesFerias = "N" Then
                ' The empty Then branch means nothing changes when either proportional flag is
                ' true. The 1208 value is moved only when both flags are false.
                If (snpWorkFerias.Fields("inFeriasProporcional").Value) Or (snpWorkFerias.Fields("inMediaProporcional").Value) Then
                Else
                    'acertando CONSTANTE 1208 MAIS 1345
                    'PASSANDO DA FOLHA PARA FERIAS
                    If locInDescIRRFeINSS = True Then
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1208, -1, 1019, False, PLeituraTabela, True)
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1019).Apontador).tpHabilitacao.Value = "B"
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1208, -1, 1345, False, PLeituraTabela, True)
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1345).Apontador).tpHabilitacao.Value = "B"
                    End If

                    ' 1208 is cleared after its amount has been copied into 1019 or 1345, so that
                    ' amount is not carried in both verbas.
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).tpHabilitacao.Value = "B"
                End If
            End If
            'acertando erro do 1354 duplicado apresentado no holerite
            If snpWorkFerias.Fields("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value Then
                ' When this record flag is set, calc type 3 with the recordset's
                ' inPgtoSalarioMesFerias equal to "N" also clears 1208, whatever the proportional
                ' flags are.
                If GlcTipoCalculo = 3 And snpWorkFerias.Fields("inPgtoSalarioMesFerias").Value = "N" Then
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).qtIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).QtMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlIntegral = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlMensal = 0
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).inGravaFicha.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).InHabilitadoMovto.Value = "S"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).inHabilitadoProcesso.Value = "N"
                    arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).tpHabilitacao.Value = "B"
                ElseIf GlcTipoCalculo = 9 Then

                End If
            End If
        Else
            ' For any other TpInss, 1161 takes the earlier 1161 charges as its integral value and
            ' is marked "I" in movement instead of "S".
            If arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "N" Then
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1161, -1, 1161, False, PLeituraTabela, True)
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).tpHabilitacao.Value = "B"
                If GlcTipoCalculo = 9 Then arrayVerbaFicha(arrayVerbaApontador(1161).Apontador).vlComplemento.Value = CStr(BuscaValorFicha("B", "VX", sncFuncionario.Fields("cdMatricula").Value, sncFuncionario.Fields("Sqcontrato").Value, "01/" & Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "MM/YYYY", 0, 0), 3, snpWorkFerias.Fields("NrPeriodo").Value, 1161, "W"))
            End If
            ' Only TpInss "1" or "2" go on. As a result, the 1211 block below is reached only for
            ' C, T, 1 and 2.
            If Not (sncFuncionario.Fields("TpInss").Value = "1" Or sncFuncionario.Fields("TpInss").Value = "2") Then Exit Sub
        End If

        ' Verba 1211 takes its value and calculation base from the module fields
        ' locVlFinalIntervalo and locVlLimite. Because QtMensal is zeroed first, the complement
        ' text built from it reads "0 Dias" and vlAuxiliar becomes 0.
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlIntegral = locVlFinalIntervalo
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlBaseCalculo = locVlLimite
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlComplemento.Value = CStr(arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal) & " Dias"
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).vlAuxiliar = arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).QtMensal
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1211).Apontador).tpHabilitacao.Value = "B"

        ' Calc type 10 with semEncargos stops after 1211 is filled, so neither vacation routine
        ' runs.
        If (GlcTipoCalculo = 10 And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos) Then Exit Sub

        '---------------------------
        'EncargosINSSFerias (Parte 2)
        '---------------------------
        If GlfinPagaSomenteMediaProporcionalnaFolha2Mes = 0 Then
            ' Stops in calc type 1 when locMesTransitaFeriasFolha is before the calculation month
            ' and an "I" concession starts in that same month.
            If (GlcTipoCalculo = 1 And locMesTransitaFeriasFolha < Month(CDate(glcDataCalculo))) And (snpWorkFerias.Fields("InTipoConcessao").Value = "I" And Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "yyyy/mm", 0, 0) = Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then Exit Sub
            'IN RESCISAO VER SE PAGOU RESCISO NA FOLHA
            If snpWorkFerias.Fields("InTipoConcessao").Value = "R" Or snpWorkFerias.Fields("InTipoConcessao").Value = "A" Or snpWorkFerias.Fields("InTipoConcessao").Value = "F" Or ((snpWorkFerias.Fields("InTipoConcessao").Value = "I" And Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Or (snpWorkFerias.Fields("InPagtoFolha").Value = "S" AndAlso Format6(snpWorkFerias.Fields("DtPgtoFolha").Value, "yyyy/mm", 0, 0) > Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "yyyy/mm", 0, 0))) Or (Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then
                EncargosINSSFeriasOutras(PLeituraTabela)
            Else
                EncargosINSSFeriasNormais(PLeituraTabela)
            End If
        End If
    End Sub

    ''' <summary>
    ''' True only for concession type "R" with period type "A" when verba 1206 already has a
    ''' positive QtMensal. Any other combination returns False.
    ''' </summary>
    Private Function RecuperaInssFeriasNormaisnaRescisao() As Boolean
        If (snpWorkFerias.Fields("InTipoConcessao").Value = "R" And snpWorkFerias.Fields("inTipoPeriodo").Value = "A") And (arrayVerbaFicha(arrayVerbaApontador(1206).Apontador).QtMensal > 0) Then
            RecuperaInssFeriasNormaisnaRescisao = True
        Else
            RecuperaInssFeriasNormaisnaRescisao = False
        End If
    End Function


End Module
