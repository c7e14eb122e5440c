' Prepares a group of payroll entries (verbas) in the shared arrayVerbaFicha table, each reached
' through arrayVerbaApontador by its numeric code. EncargosIRRFFerias reads module-wide
' calculation state: the calculation type and option, the calculation and payment dates, the
' snpWorkFerias vacation record, the employee record and an installation flag. It then loads
' earlier amounts through BuscaEncargosAnterior or BuscaValorMatriculaAnt and sets each entry's
' write and enable flags. The vacation record and the dates it reads must already be loaded before
' it is called.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.CWAcessoRegistro
Imports System.math
Imports GP.Dao
Imports GP.Dominio
Imports GP.Extensoes
Imports GP.Dominio.Enumeracoes
Imports GP.Integracao
Imports GP.Calculo
Imports GARMETIX.eSocial.eSocialFila
Imports GARMETIX.eSocial.Customizacao.Abstracoes
Imports GARMETIX.eSocial
Imports GP.Dominio.VO
Imports GARMETIX.eSocial.Model
Imports GP.eSocial


Partial Module modCALCULO

    ''' <summary>
    ''' PLeituraTabela is passed unchanged to every BuscaEncargosAnterior call. PFolhaComplementar
    ''' is a Short tested as a Boolean under Option Strict Off, so any nonzero value selects the
    ''' complementary-payroll branch for entry 1179.
    ''' </summary>
    Public Sub EncargosIRRFFerias(PLeituraTabela As Boolean, PFolhaComplementar As Short)
        Dim locInTransicaoVerba As Short

        ' Type 9 stops here when the period end falls before the reference start. Both dates are
        ' formatted yyyy/mm/dd, so the string comparison follows date order, e.g. "2024/01/31" <
        ' "2024/02/01".
        If GlcTipoCalculo = 9 And VB6Methods.Format6(glcPeriodoPontoAte, "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(glcPeriodoDtRefDe, "yyyy/mm/dd", 0, 0) Then
            Exit Sub
        End If
        ' Type 10 does nothing when the retroactive setting asks for no charges.
        If GlcTipoCalculo = 10 And glcCalculoRetroativoEncargos = enuCalculoRetroativoEncargos.semEncargos Then
            Exit Sub
        End If

        ' The quantities of entry 1192 are cleared before its value is reloaded, so no earlier
        ' quantity survives.
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).QtMensal = 0

        ' Type 1 fills 1192 from 3121 only when neither vacation-with-termination flag is set;
        ' otherwise vlIntegral keeps whatever it held. Other types below 9 query as type 3 with
        ' the vacation payment date, and types 9 and up use their own type and the payroll payment
        ' date.
        If GlcTipoCalculo = 1 Then
            If locFeriasComRescisao = 0 AndAlso locFeriasComRescisaoAntFinal = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 3121, -1, 1192, False, PLeituraTabela, True)
            End If
        ElseIf GlcTipoCalculo < 9 Then
            arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 3121, -1, 1192, False, PLeituraTabela, True)
        Else
            arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 3121, -1, 1192, False, PLeituraTabela, True)
        End If

        ' Marks 1192 to be written and enabled for the movement but not for processing; the same
        ' four flags recur for the entries below.
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1192).Apontador).tpHabilitacao.Value = "B"

        ' This combination skips the transition test and leaves locInTransicaoVerba at 0. The
        ' Encargos block also excludes this combination, so the flag goes unused in that case.
        If GlcOpcaoCalculo = 3 And GlcTipoCalculo = 2 Then GoTo Encargos

        If snpWorkFerias("InTransicaoVerbas").Value = "I" _
         And locMesTransitaFeriasFolha = Month(CDate(snpWorkFerias("dtInicioConcessao").Value)) _
         And locMesTransitaFeriasFolha = Month(CDate(glcDataCalculo)) Then
            locInTransicaoVerba = -1
        ElseIf snpWorkFerias("InTransicaoVerbas").Value = "P" _
         And locMesTransitaFeriasFolha = Month(CDate(locDtPagtoFerias)) _
         And locMesTransitaFeriasFolha = Month(CDate(glcDataCalculo)) Then
            locInTransicaoVerba = -1
        ElseIf VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
            locInTransicaoVerba = -1
        End If

Encargos:
        ' With locInDescIRRFeINSS at -1 the earlier 1115 amount goes to 1179; otherwise it goes to
        ' 1165.
        If locInDescIRRFeINSS = -1 Then
            If Not (GlcOpcaoCalculo = 3 And GlcTipoCalculo = 2) Then
                ' Complementary payroll always reloads 1179 with the current type and payroll
                ' payment date, without clearing its quantities.
                If PFolhaComplementar Then
                    arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1115, -1, 1179, False, PLeituraTabela, True)
                Else
                    ' locInTransicaoVerba holds only -1 or 0, so Or acts as a logical test here.
                    ' The type 1 and below-9 branches make the same call.
                    If snpWorkFerias("InTipoConcessao").Value = "R" _
                     Or locInTransicaoVerba Then

                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).QtMensal = 0
                        If GlcTipoCalculo = 1 Then
                            arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 1115, -1, 1179, False, PLeituraTabela, True)
                        ElseIf GlcTipoCalculo < 9 Then
                            arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 1115, -1, 1179, False, PLeituraTabela, True)
                        Else
                            arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1115, -1, 1179, False, PLeituraTabela, True)
                        End If
                    End If
                End If
                ' These flags are set whenever the outer exclusion passes, even if no value was
                ' loaded above.
                arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1179).Apontador).tpHabilitacao.Value = "B"
            End If
        Else
            ' This path has no I/P transition test; only concession type R or a concession
            ' starting in or after the calculation month loads 1165.
            If Not (GlcTipoCalculo = 2 And GlcOpcaoCalculo = 3) _
                AndAlso (snpWorkFerias("InTipoConcessao").Value = "R" _
                Or VB6Methods.Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm", 0, 0) >= VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0)) Then

                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).QtMensal = 0
                If GlcTipoCalculo = 1 Then
                    arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 1115, -1, 1165, False, PLeituraTabela, True)
                ElseIf GlcTipoCalculo < 9 Then
                    arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlIntegral = BuscaEncargosAnterior(3, glcDataCalculo, locDtPagtoFerias, 1115, -1, 1165, False, PLeituraTabela, True)
                Else
                    arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFolha, 1115, -1, 1165, False, PLeituraTabela, True)
                End If
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1165).Apontador).tpHabilitacao.Value = "B"
            End If
        End If

        ' 3121 is switched on only when it was off for the movement; its processing flag and
        ' habilitation type are left as they are.
        If arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3121).Apontador).InHabilitadoMovto.Value = "S"
        End If
        HabilitaVerba1377ou1449()

        ' 3149, 3273, 1115 and 1270 are flagged unconditionally for every call that reaches this
        ' point.
        arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3149).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(3273).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1115).Apontador).tpHabilitacao.Value = "B"

        arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1270).Apontador).tpHabilitacao.Value = "B"

        ' Both indicators must equal 1. Entry 1041 then takes the 1270 value that
        ' BuscaValorMatriculaAnt finds for the same person, and vlIntegral copies vlMensal.
        If sncFuncionario("TemBeneficiario").Value = 1 And sncFuncionario("temOutroContrato").Value = 1 Then
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).vlMensal = BuscaValorMatriculaAnt(sncFuncionario("cdPessoa").Value, glcDataCalculo, GlcTipoCalculo, 0, 1270)
            arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1041).Apontador).vlMensal
        End If

        ' When the installation flag is set, 1328 is enabled like the others, but its inGravaFicha
        ' is not touched.
        If snpInstalacaoGeral("inPensaoCLT").Value Then
            arrayVerbaFicha(arrayVerbaApontador(1328).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1328).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1328).Apontador).tpHabilitacao.Value = "B"
        End If
    End Sub

End Module
