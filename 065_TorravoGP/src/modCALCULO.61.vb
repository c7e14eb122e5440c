' Fills the income-tax payroll items of the current employee and trims vacation periods after a
' given date. EncargosIRRFFolha reaches each item through arrayVerbaApontador by item code and
' writes into arrayVerbaFicha. Amounts come from BuscaEncargosAnterior,
' BuscaEncargosEntidadeExterna and BuscaValorMatriculaAnt, and the items are flagged as they are
' filled. The shared global GlcTipoCalculo is briefly overwritten and restored around some
' lookups, and sncFuncionario supplies the employee's data throughout. ExcluiPeriodoFerias stands
' apart: it uses glbSQL and glbSnapShot to check for a period, then deletes acquisition and
' concession periods.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary

Partial Public Module modCALCULO

    'Parâmetros GCD
    '0: Normal
    '1: Tablita desapropriada
    '2: Tablita complementar
    '3: Tablita primeira faixa
    '4: Tablita desapropriada de férias
    '5: Tablita de férias

    Public Sub EncargosIRRFFolha()

        ' Under regime M, a type-8 calculation leaves the procedure at once, so no item below is
        ' touched. Under any other regime, types above 8 load 1189 from the type-8 values of item
        ' 3120. Under M with a type above 8, neither branch runs, and 1189 keeps whatever it
        ' already held.
        If snpInstalacaoGeral("tpRegimeIR").Value = "M" Then
            If GlcTipoCalculo = 8 Then
                Exit Sub
            End If
        ElseIf GlcTipoCalculo > 8 Then
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).vlIntegral = BuscaEncargosAnterior(8, glcDataCalculo, locDtPagtoFolha, 3120, 0, 1189, False, False, True)
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).vlMensal = 0
            ' These four flags (write S, movement S, process N, habilitation B) are the
            ' combination this procedure gives most items it fills. 1187 and item 0 get none here,
            ' and 3120 and 1327 get only part of it.
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1189).Apontador).tpHabilitacao.Value = "B"
        End If

        ' Only the quantities of 1187 are zeroed. Its vlIntegral is added to rather than replaced,
        ' so whatever it held before this call is kept.
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).QtMensal = 0

        ' GlcTipoCalculo is saved here. It is forced to 1 for a type-9 run when the employee has
        ' another rescission with a valid rescission date and locinNaoTransitaRescFolha is set. It
        ' is restored right after the lookup, so every later test in this procedure sees the
        ' original type.
        Dim glc1 As Short = GlcTipoCalculo
        If ((sncFuncionario("TemRescisaoOutras").Value = 1) And locinNaoTransitaRescFolha And GlcTipoCalculo = 9) _
            AndAlso IsDate6(sncFuncionario("dtRescisao").Value) Then _
        GlcTipoCalculo = 1
        ' Adds the type-9 amount of item 3120 returned by BuscaEncargosAnterior, passing -1 where
        ' the 1189 lookup passes 0.
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral + BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha, 3120, -1, 1187, False, False, True)
        GlcTipoCalculo = glc1

        If sncFuncionario("TemPagtoEntExterna").Value = 1 Then
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).tpHabilitacao.Value = "B"

            ' The external-entity gross value replaces 1046's integral value outright, unlike
            ' 1187, which is accumulated.
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).vlIntegral = BuscaEncargosEntidadeExterna(sncFuncionario("cdPessoa").Value, glcDataCalculo, "vlBrutoIRRF")
        End If

        'Ficha Rendimentos
        If ((GlcTipoCalculo < 9) Or ((GlcOpcaoCalculo = 5) And (locTpCalculoComplementar = 1))) AndAlso _
        ((sncFuncionario("TemMultiFerias").Value <> 2) And (sncFuncionario("TemFeriasOutras").Value = 1)) Then
            ' Runs for types below 9, or for option 5 with complementar type 1. It also requires
            ' TemFeriasOutras to be 1 and TemMultiFerias not to be 2. Item 0's monthly value is
            ' cleared first.
            arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha,
                                                                                                   1127, 0,
                                                                                                   1187, False, False, True)
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal += BuscaEncargosAnterior(
                9, glcDataCalculo, locDtPagtoFolha,
                1199, 0,
                1187, False, False, True)
            ' Moves the monthly part out of the integral, so the two together still equal the
            ' earlier integral. Example: an integral of 1000 with lookups of 300 (1127) and 200
            ' (1199) ends as monthly 500 and integral 500.
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal
        End If

        ' Called only after 1187's integral and monthly values are settled for this pass,
        ' including the split above.
        EncargosIRRFFolha1187()

        ' A value of -1 (True in VB) sends the item-1114 amounts to 1182 and 1044. Otherwise the
        ' same type-9 lookup lands in 1188 and 1048 instead.
        If locInDescIRRFeINSS = -1 Then

            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).QtMensal = 0

            ' Same save, override and restore of GlcTipoCalculo as for 1187, here around the
            ' lookup of item 1114.
            glc1 = GlcTipoCalculo
            If ((sncFuncionario("TemRescisaoOutras").Value = 1) And locinNaoTransitaRescFolha And GlcTipoCalculo = 9) _
                AndAlso IsDate6(sncFuncionario("dtRescisao").Value) Then _
            GlcTipoCalculo = 1
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral + BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha,
                                                                                                                                                                      1114, -1,
                                                                                                                                                                      1182, False, False, True)
            GlcTipoCalculo = glc1

            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).tpHabilitacao.Value = "B"

            ' Tested after the restore, so a type-9 run that was briefly treated as type 1 still
            ' adds the type-2 and type-10 amounts.
            If GlcTipoCalculo = 9 Then
                'quando a INSS Empresa não é calculada no Mês, vamos no mês anterior buscar o valor Calculado
                arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral += BuscaEncargosAnterior(2, glcDataCalculo, locDtPagtoFolha, 1114, 0, 1182, False, False, True)
                'Inclui o complementar, caso haja
                arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral += BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 1114, -1, 1182, False, False, True)

            End If

            If sncFuncionario("TemPagtoEntExterna").Value = 1 Then
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).QtMensal = 0

                ' The external IRRF value replaces 1044's integral rather than adding to it.
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlIntegral = BuscaEncargosEntidadeExterna(sncFuncionario("cdPessoa").Value, _
                                                                                                               glcDataCalculo, "vlIRRF")

                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).tpHabilitacao.Value = "B"

            End If

        Else
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).QtMensal = 0

            ' Unlike 1182, 1188's integral is overwritten, not accumulated. No type-2 or type-10
            ' amounts are added, and no GlcTipoCalculo override is applied.
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlIntegral = BuscaEncargosAnterior(9, glcDataCalculo, locDtPagtoFolha,
                                                                                                   1114, -1,
                                                                                                   1188, False, False, True)

            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).tpHabilitacao.Value = "B"

            If sncFuncionario("TemPagtoEntExterna").Value = 1 Then
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).QtMensal = 0

                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).vlIntegral = BuscaEncargosEntidadeExterna(sncFuncionario("cdPessoa").Value, _
                                                                                                               glcDataCalculo, "vlIRRF")

                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1048).Apontador).tpHabilitacao.Value = "B"

            End If

        End If

        ' Writing and movement are forced on only when 3120 is not already enabled for movement.
        ' Its process and habilitation flags are left as they are.
        If arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).InHabilitadoMovto.Value = "N" Then 'Simulação
            arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).InHabilitadoMovto.Value = "S"
        End If

        'Em relação a verba 1377 e 1449 na fórmula dela está onde se deve ser habilitada
        HabilitaVerba1377ou1449()

        ' Items 3150, 3272, 1114 and 1269 receive the flag combination unconditionally, and their
        ' values are not changed here.
        arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3150).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(3272).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3272).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3272).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3272).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1114).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1269).Apontador).tpHabilitacao.Value = "B"

        ' Both settings must equal 1. 1040 copies the value BuscaValorMatriculaAnt returns for
        ' item 1269 into both monthly and integral, so the two are equal after this block.
        If sncFuncionario("TemBeneficiario").Value = 1 And sncFuncionario("temOutroContrato").Value = 1 Then
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlMensal = BuscaValorMatriculaAnt(sncFuncionario("cdPessoa").Value, glcDataCalculo, 9, 1, 1269)
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlMensal
        End If

        ' The setting is tested as a Boolean. 1327 is enabled without setting inGravaFicha.
        If snpInstalacaoGeral("inPensaoCLT").Value Then 'pensão ou secretária do EEP9000201600016
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).tpHabilitacao.Value = "B"
        End If

        ' With a valid rescission date, 1411 is loaded only when that date is on or after
        ' locGlcDataCalculo. The yyyy/mm/dd strings compare in date order because each field is
        ' fixed-width and most significant first. An earlier rescission leaves 1411's value
        ' untouched, yet the flags and zeroed quantities below still apply. Without a rescission
        ' date, the value is always loaded.
        If IsDate6(glcDtRescisao) Then
            If Format6(glcDtRescisao, "yyyy/mm/dd", 0, 0) >= Format6(locGlcDataCalculo, "yyyy/mm/dd", 0, 0) Then
                arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).vlIntegral = BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 1110, -1, 1411, False, False, True)
            End If
        Else
            arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).vlIntegral = BuscaEncargosAnterior(10, glcDataCalculo, locDtPagtoFolha, 1110, -1, 1411, False, False, True)
        End If

        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).tpHabilitacao.Value = "B"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).QtMensal = 0

    End Sub

    ''' <summary>
    ''' Returns 0 only when an acquisition period already starts on the day after PDataAfastamento.
    ''' It returns -1 in every other case: a failed lookup, a run where deletion happened, and a run
    ''' where deletion failed.
    ''' </summary>
    Public Function ExcluiPeriodoFerias(ByVal PData As Object, ByVal PDataAfastamento As Object) As Short

        Dim t As String = ""
        ExcluiPeriodoFerias = -1
        ' A PDataAfastamento that is not a date skips the check and goes straight to deletion.
        If IsDate6(PDataAfastamento) Then
            ' Example: an afastamento on the last day of a month makes t the first of the next
            ' month. A period starting on that day blocks the deletion.
            t = DateAdd6("d", 1, PDataAfastamento)
            glbSQL = "Select * from PeriodoAquisicao"
            glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL &= "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
            ' Date literals go between # in mm/dd/yyyy form, as Access/Jet SQL expects. The
            ' employee is matched by matricula and contract taken from sncFuncionario.
            glbSQL &= "   and dtInicioPeriodo = #" & Format6(t, "mm/dd/yyyy", 0, 0) & "#"

            ' If the lookup query fails, the function returns -1 without deleting anything.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoSnapShot, glbPlataforma) Then
                Exit Function
            End If
            ' An existing period means nothing is deleted and 0 is returned. The snapshot is
            ' closed on both paths.
            If Not glbSnapShot.EOF Then
                glbSnapShot.Close()
                ExcluiPeriodoFerias = 0
                Exit Function
            End If
            glbSnapShot.Close()

        End If

        ' Removes acquisition periods starting strictly after PData, so a period starting on PData
        ' itself stays.
        glbSQL = "Delete * from PeriodoAquisicao"
        glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
        glbSQL &= "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
        glbSQL &= "   and dtInicioPeriodo > #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

        ' The delete runs through supCreateRecordset with vbTipoAddNew. Concession periods are
        ' deleted only if this call reports success, and neither outcome changes the return value.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoAddNew, glbPlataforma) Then

        Else
            ' Uses the same strictly-after-PData filter for concession periods, so both tables are
            ' cut at the same date.
            glbSQL = "Delete * from PeriodoConcessao"
            glbSQL &= " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
            glbSQL &= "    and sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL &= "   and dtInicioPeriodo > #" & Format6(PData, "mm/dd/yyyy", 0, 0) & "#"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbTipoAddNew, glbPlataforma) Then

            End If
        End If
    End Function


End Module
