' Selects FolhaMensal rows for this sequence and removes up to three groups of Verba codes. The
' Ferias group and the DecimoTerceiro group each depend on their own RegrasAplicar flag, while
' VerbasComplementarExcluirFolhaMensal is always removed. Removals commute, so their order does
' not change the result.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.FolhaMensal)>
Public Class FichaFinanceiraFolhaMensal
    Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(TipoFolha, Me.SequenciaHabilitacao)
        If _regrasAplicar.ExcluirVerbasDeFeriasQueTransitamNaFolhaMensal Then
             verbas.RemoveAll(Function (v) _regras.VerbasDeFeriasExcluirFolhaMensal.Exists(Function (r) r = v.Verba))
        End If
        If _regrasAplicar.ExcluirVerbasFundoPrevEIrDoDecimoTerceiroDaFolhaMensal Then
             verbas.RemoveAll(Function (v) _regras.VerbasDecimoTerceiroExcluirFolhaMensal.Exists(Function (r) r = v.Verba))
        End If
        ' No flag guards this step, so it runs for every FolhaMensal sheet.
        verbas.RemoveAll(Function (v) _regras.VerbasComplementarExcluirFolhaMensal.Exists(Function (r) r = v.Verba))
        Return DefinirVerbas(verbas)
    End Function
End Class
