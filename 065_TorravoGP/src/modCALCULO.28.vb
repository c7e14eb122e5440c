' Moves values between payroll entries in the shared arrays, where arrayVerbaApontador maps an
' entry code to its slot in arrayVerbaFicha. Each routine reads and writes those slots directly
' and marks them with the InHabilitadoMovto, inGravaFicha and inHabilitadoProcesso flags. The
' routines handle vacations interrupted on their first day, the folding of entries into entry
' 1028, vacation advance entries copied from a paired entry and optionally prorated, and leave-day
' entries. HabilitaVerbaFormadoraTpoServico relies on the global index x already pointing at the
' entry being processed in arrayVerbaSequencia.
Imports GP.Dominio
Imports VBLibrary
Partial Public Module modCALCULO
    ''' <summary>
    ''' Acts only for calculation types 1 and 9, and only when the employee's interrupted-vacation
    ''' flag is 1. The concession must start in the same month and year as glcDataCalculo, and the
    ''' interruption date must be a valid date equal to the concession start date.
    ''' </summary>
    Public Sub subFeriasInterrompidasTotal()
        If GlcTipoCalculo = 9 Or GlcTipoCalculo = 1 Then
            If (sncFuncionario!TemFeriasInterr.Value = 1 And VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0) = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0)) _
                AndAlso IsDate(snpWorkFerias!DtInterrupcao.Value) = True AndAlso snpWorkFerias!dtInicioConcessao.Value = snpWorkFerias!DtInterrupcao.Value Then
                ' Loads entry 1097 for the first day of the concession month and marks it "I". Its
                ' vlComplemento is then copied onto the slot of its own cdverbaDestino, so the
                ' destination entry carries the complement.
                ValorFicha("G", 3, snpWorkFerias!sqhabilitacaoficha.Value, "C", "01/" & VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0), 1097, 1097, 0)
                arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).cdverbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1097).Apontador).vlComplemento.Value
                ' Does the same for entry 1098, in the same order: load it, mark it "I", then copy
                ' its complement to its destination.
                ValorFicha("G", 3, snpWorkFerias!sqhabilitacaoficha.Value, "C", "01/" & VB6Methods.Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy", 0, 0), 1098, 1098, 0)
                arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).InHabilitadoMovto.Value = "I"
                arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).cdverbaDestino).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(1098).Apontador).vlComplemento.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Folds the current sequence entry (arrayVerbaSequencia(x)) into entry 1028 and enables 1028
    ''' for recording and processing. Entry 1028's quantities are zeroed, while its values
    ''' accumulate across calls.
    ''' </summary>
    Public Sub HabilitaVerbaFormadoraTpoServico()
        ' An entry marked "P" is changed to "F". Its full value goes into 1028, but only a share
        ' of it goes into 1028's monthly value.
        If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "P" Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).InHabilitadoMovto.Value = "F"
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
            ' The monthly share uses entry 1294's monthly-to-full quantity ratio. For example,
            ' vlIntegral 300 with 1294 at qtIntegral 30 and QtMensal 10 gives 300/30*10 = 100. The
            ' result is held in the shared glcValorAux1.
            glcValorAux1 = (arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral / arrayVerbaFicha(arrayVerbaApontador(1294).Apontador).qtIntegral) * arrayVerbaFicha(arrayVerbaApontador(1294).Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlMensal += glcValorAux1
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlComplemento.Value = " "
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).inHabilitadoProcesso.Value = "S"
        Else
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlIntegral += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlComplemento.Value = " "
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).vlAuxiliar = 0
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1028).Apontador).inHabilitadoProcesso.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaSequencia(x).cdVerba).Apontador).vlIntegral = 0
        End If
    End Sub
    ''' <summary>
    ''' Fills a vacation advance entry from its paired entry. When the prorating entry named by
    ''' PVerbaRatear has a positive value, it also adds a prorated monthly amount.
    ''' FixOptionalParameter6 normalizes the optional default before it is compared.
    ''' </summary>
    Public Sub HabilitaVerbasAdtoFeriasAnaliticas(ByVal PVerba As Object, ByVal PValorLiquido As Object, Optional ByVal PVerbaRatear As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed)
        VB6VariantMethods.FixOptionalParameter6(PVerbaRatear)
        Dim vPVerba2 As Short
        Dim vRatear As Boolean = False

        ' Maps each advance code to the entry it copies from. For example, 1034 maps to 1097. A
        ' code outside this list leaves vPVerba2 at 0.
        Select Case PVerba
            Case Is = 1030
                vPVerba2 = 1093
            Case Is = 1031
                vPVerba2 = 1094
            Case Is = 1032
                vPVerba2 = 1095
            Case Is = 1033
                vPVerba2 = 1096
            Case Is = 1034
                vPVerba2 = 1097
            Case Is = 1036
                vPVerba2 = 1098
            Case Is = 1038
                vPVerba2 = 1136
            Case Is = 1308
                vPVerba2 = 1307
            Case Is = 1312
                vPVerba2 = 1026
        End Select
        ' Proceeds only when option 5 of PVerba is set and the paired entry has a positive full
        ' value. Otherwise nothing is changed, including the flags.
        If arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inOpcoesVerba(5) > 0 Then
            If arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).vlIntegral > 0.0 Then
                ' Both quantity fields and both hour fields take the pair's monthly figures. The
                ' full value takes the pair's monthly value.
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).QtMensal
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtHorasIntegral = arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).qtHorasMensal
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtHorasMensal = arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).qtHorasMensal
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).vlMensal
                ' Only 1208, 1115 and 1163 can set vRatear. Each passes a different fixed code (0,
                ' 3121 or 3162) to CalculaValorADeduzir. The last two also pass the pair's
                ' destination entry.
                Select Case PVerbaRatear
                    Case Is = 1208
                        ' With 1208, proration applies only when the pair is 1093, 1094, 1097 or
                        ' 1098.
                        If arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlIntegral > 0.0 And (vPVerba2 = 1093 Or vPVerba2 = 1094 Or vPVerba2 = 1097 Or vPVerba2 = 1098) Then
                            arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlTemporario = CalculaValorADeduzir(PValorLiquido, arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).vlIntegral, arrayVerbaFicha(arrayVerbaApontador(1208).Apontador).vlIntegral, 0, 0)
                            vRatear = True

                        End If
                    Case Is = 1115
                        If arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlIntegral > 0.0 Then
                            arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlTemporario = CalculaValorADeduzir(PValorLiquido, arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).vlIntegral, arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).vlIntegral, 3121, arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).cdverbaDestino)
                            vRatear = True
                        End If
                    Case Is = 1163
                        If arrayVerbaFicha(arrayVerbaApontador(1163).Apontador).vlIntegral > 0.0 Then
                            arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlTemporario = CalculaValorADeduzir(PValorLiquido, arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).vlIntegral, arrayVerbaFicha(arrayVerbaApontador(1163).Apontador).vlIntegral, 3162, arrayVerbaFicha(arrayVerbaApontador(vPVerba2).Apontador).cdverbaDestino)
                            vRatear = True
                        End If
                End Select
                ' The prorated amount is vlIntegral times the factor returned in vlTemporario,
                ' added to the existing vlMensal. For example, 1000 * 0.25 adds 250. The sum is
                ' then passed to TruncaDecimal with 2 decimal places, and vlAuxiliar = 1 records
                ' that proration happened.
                If vRatear Then
                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlAuxiliar = 1
                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal += arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral * arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlTemporario
                    arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal = TruncaDecimal(arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal, 2)
                End If
                ' These flags are set whether or not proration happened, as long as the two checks
                ' above passed.
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).InHabilitadoMovto.Value = "S"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Writes the same day count PDias into both values and both quantities of entry PVerba, then
    ''' marks it for recording, movement and processing. Any earlier amounts in that slot are
    ''' replaced, not added to.
    ''' </summary>
    Public Sub HabilitaVerbasAfastamentoAno(ByVal PVerba, ByVal PDias)
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlIntegral = PDias
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).vlMensal = PDias
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).qtIntegral = PDias
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).QtMensal = PDias
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(PVerba).Apontador).inHabilitadoProcesso.Value = "S"
    End Sub
End Module
