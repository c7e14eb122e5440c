' Fills payroll entry rows for a run with charge amounts already recorded elsewhere, all inside
' one procedure that works only through shared module state. That state is the arrayVerbaFicha
' rows located via arrayVerbaApontador, the current employee record sncFuncionario, and globals
' such as GlcTipoCalculo and locDtPagtoFolha. Each figure comes from BuscaEncargosAnterior,
' BuscaEncargosEntidadeExterna or BuscaValorMatriculaAnt and is stored mostly in vlIntegral, while
' quantities and usually vlMensal are cleared and the row's flags are set. GlcTipoCalculo is
' changed only around two lookups and must be restored before the branch tests that follow.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports VBLibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' PTipoCalculo is passed unchanged to every BuscaEncargosAnterior call and is used for nothing
    ''' else.
    ''' </summary>
    Public Sub EncargosIRRFFolhaComplementar(ByVal PTipoCalculo As Integer)

        ' Holds the caller's GlcTipoCalculo so each temporary override can be undone; it is reused
        ' for the second override further down.
        Dim locTpCalculoAtual As Short

        locTpCalculoAtual = GlcTipoCalculo

        ' iene 2.3
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).QtMensal = 0

        ' When TemRescisaoOutras is 1, locinNaoTransitaRescFolha is set and the type is 10, the
        ' type becomes 1 if dtRescisao holds a date and otherwise stays 10. In every other case,
        ' type 2 switches to 9 only when locFL_PAGTO_MOVIMENTACAO_V3 is set. Example: type 2 with
        ' that flag on gives 9 during the lookup below.
        If CBool(sncFuncionario("TemRescisaoOutras").Value = 1 And locinNaoTransitaRescFolha And GlcTipoCalculo = 10) Then

            If VB6Methods.IsDate6(modComum.sncFuncionario("dtRescisao").Value) Then
                GlcTipoCalculo = 1
            Else
                GlcTipoCalculo = 10
            End If
        Else

            ' 12/04/2017 - story #115113
            If GlcTipoCalculo = 2 And locFL_PAGTO_MOVIMENTACAO_V3 Then
                GlcTipoCalculo = 9
            End If
        End If

        If (locFL_PAGTO_MOVIMENTACAO_V3) Then

            ' Both branches fetch entry 3120's amount into 1187's vlIntegral; only the eighth
            ' argument differs, True when locFL_PAGTO_MOVIMENTACAO_V3 is set.
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 3120, -1, 1187, False, True, True)

        Else

            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 3120, -1, 1187, False, False, True)

        End If

        ' The restore must come before the GlcTipoCalculo < 9 test below, which must see the
        ' caller's type; an override from 2 to 9 would otherwise skip the subtraction.
        GlcTipoCalculo = locTpCalculoAtual

        ' For employees with TemPagtoEntExterna, entry 1046 takes the value that
        ' BuscaEncargosEntidadeExterna returns for vlBrutoIRRF at the payment date.
        If sncFuncionario("TemPagtoEntExterna").Value = 1 Then

            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).QtMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).tpHabilitacao.Value = "B"
            arrayVerbaFicha(arrayVerbaApontador(1046).Apontador).vlIntegral = BuscaEncargosEntidadeExterna(sncFuncionario("cdPessoa").Value, locDtPagtoFolha, "vlBrutoIRRF")

        End If

        ' And binds tighter than Or, so this runs when the type is below 9, or when
        ' GlcOpcaoCalculo is 5 with locTpCalculoComplementar 1, and in either case only if
        ' TemMultiFerias is not 2.
        If (GlcTipoCalculo < 9 Or GlcOpcaoCalculo = 5 And locTpCalculoComplementar = 1) AndAlso sncFuncionario("TemMultiFerias").Value <> 2 Then

            ' vlMensal serves as scratch here: it sums the 1127 and 1199 lookups, both with 0 as
            ' fifth argument, so they can be taken off vlIntegral. Example: 1000 from 3120 minus
            ' 300 and 50 leaves 650.
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 1127, 0, 1187, False, False, True)
            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal + BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 1199, 0, 1187, False, False, True)

            arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlIntegral - arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal

        End If

        ' vlMensal is cleared after the subtraction so only vlIntegral carries the amount; the
        ' four flags that follow (S, S, N, B) are the pattern repeated for the rows below.
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).vlMensal = 0
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1187).Apontador).tpHabilitacao.Value = "B"

        ' When locInDescIRRFeINSS is -1, entry 1114's amount goes to 1182 under the same temporary
        ' type override as above. Otherwise it goes to 1188 with no override, and the eighth
        ' argument is always False.
        If locInDescIRRFeINSS = -1 Then

            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).QtMensal = 0

            ' iene 2.3
            locTpCalculoAtual = GlcTipoCalculo

            ' Unlike the first override, an invalid dtRescisao leaves the type unchanged here, and
            ' in that case it is already 10.
            If CBool(sncFuncionario("TemRescisaoOutras").Value = 1 And locinNaoTransitaRescFolha And GlcTipoCalculo = 10) Then

                If VB6Methods.IsDate6(sncFuncionario("dtRescisao").Value) Then
                    GlcTipoCalculo = 1
                End If
            Else

                ' 12/04/2017 - story #115113
                If GlcTipoCalculo = 2 And locFL_PAGTO_MOVIMENTACAO_V3 Then
                    GlcTipoCalculo = 9
                End If
            End If

            If (locFL_PAGTO_MOVIMENTACAO_V3) Then

                arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 1114, -1, 1182, False, True, True)

            Else

                arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 1114, -1, 1182, False, False, True)

            End If

            ' Restored before the external-entity check and the code after it.
            GlcTipoCalculo = locTpCalculoAtual

            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1182).Apontador).tpHabilitacao.Value = "B"

            ' Entry 1044 receives the external entity's vlIRRF figure the same way 1046 does
            ' above, but only in this branch.
            If sncFuncionario("TemPagtoEntExterna").Value = 1 Then

                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).qtIntegral = 0
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).QtMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlIntegral = BuscaEncargosEntidadeExterna(sncFuncionario("cdPessoa").Value, locDtPagtoFolha, "vlIRRF")
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).vlMensal = 0
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inGravaFicha.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).InHabilitadoMovto.Value = "S"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).inHabilitadoProcesso.Value = "N"
                arrayVerbaFicha(arrayVerbaApontador(1044).Apontador).tpHabilitacao.Value = "B"

            End If

        Else

            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).qtIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).QtMensal = 0

            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, locDtPagtoFolha, locDtPagtoFolha, 1114, -1, 1188, False, False, True)
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1188).Apontador).tpHabilitacao.Value = "B"

        End If

        ' Entry 3120, the source of the first lookup, gets its write and movement flags set only
        ' when movement is currently off; its other flags are left as they are.
        If arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).InHabilitadoMovto.Value = "N" Then
            arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(3120).Apontador).InHabilitadoMovto.Value = "S"
        End If

        HabilitaVerba1377ou1449()

        ' Entries 3150, 3272, 1114 and 1269 get the standard flags every time, with no change to
        ' their values here.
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

        ' Only when TemBeneficiario and temOutroContrato are both 1 does entry 1040 take the
        ' amount of entry 1269 that BuscaValorMatriculaAnt finds for the person and payment date;
        ' that amount is copied to both vlMensal and vlIntegral.
        If CBool(sncFuncionario("TemBeneficiario").Value = 1 And sncFuncionario("temOutroContrato").Value = 1) Then

            ' pegar valor de PA e guardar dentro da 1040
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).tpHabilitacao.Value = "B"

            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlMensal = BuscaValorMatriculaAnt(sncFuncionario("cdPessoa").Value, locDtPagtoFolha, 9, 1, 1269)
            arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1040).Apontador).vlMensal

        End If

        '======================================================================================================================================================
        ' Adicionando alterações das rubricas curso e exames em caso de pensão CLT - 23/10/2014
        ' ======================================================================================================================================================
        If CBool(snpInstalacaoGeral("inPensaoCLT").Value) Then

            ' Entry 1327 has its movement flag set, but its inGravaFicha flag is not touched,
            ' unlike the other rows.
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).InHabilitadoMovto.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).inHabilitadoProcesso.Value = "N"
            arrayVerbaFicha(arrayVerbaApontador(1327).Apontador).tpHabilitacao.Value = "B"
        End If

        ' This lookup alone passes glcDataCalculo as the first date instead of locDtPagtoFolha.
        ' Entry 1110's amount lands in 1411, and its quantities are cleared after the flags are
        ' set.
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).vlIntegral = BuscaEncargosAnterior(PTipoCalculo, modComum.glcDataCalculo, locDtPagtoFolha, 1110, -1, 1411, False, False, True)
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).inGravaFicha.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).InHabilitadoMovto.Value = "S"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).inHabilitadoProcesso.Value = "N"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).tpHabilitacao.Value = "B"
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).qtIntegral = 0
        arrayVerbaFicha(arrayVerbaApontador(1411).Apontador).QtMensal = 0
    End Sub

End Module
