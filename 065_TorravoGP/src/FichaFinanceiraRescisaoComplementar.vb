' Applies the same three flag-guarded exclusions as FichaFinanceiraRescisao, using the same Regras
' lists and flags. Its attribute makes TipoFolha pick RescisaoComplementar rows. The code is
' duplicated, so a rule change made in one class does not reach the other.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.RescisaoComplementar)>
Public Class FichaFinanceiraRescisaoComplementar
    Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(Me.TipoFolha, Me.SequenciaHabilitacao)
        ' These are the Rescisao flags, so toggling them affects this sheet and
        ' FichaFinanceiraRescisao together.
        If _regrasAplicar.ExcluirVerbaRetencaoLiquidoDaRescisao Then
             verbas.RemoveAll(Function (vr) _regras.VerbasExcluirRescisao.Exists(Function (r) r = vr.Verba))
        End If
        If _regrasAplicar.ExcluirVerbaDecimoNaRescisao Then
            verbas.RemoveAll(Function (vr) _regras.VerbasExcluirDecimoRecisao.Exists(Function (r) r = vr.Verba))
       End If
       If _regrasAplicar.ExcluirVerbaFeriasNaRescisao Then
           verbas.RemoveAll(Function (vr) _regras.VerbasExcluirFeriasRecisao.Exists (Function (r) r = vr.Verba))
      End If

        Return DefinirVerbas(verbas)
    End Function
End Class
