' Selects Rescisao rows for this sequence and applies three independent exclusions. Each exclusion
' removes rows whose Verba is in a Regras list, but only when its RegrasAplicar flag is true. The
' rows that survive every enabled filter are converted.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.Rescisao)>
Public Class FichaFinanceiraRescisao
     Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(TipoFolha, Me.SequenciaHabilitacao)
        ' Each flag is checked on its own, so with all three false every selected row is kept.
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
