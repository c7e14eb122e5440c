' Selects rows of the sheet's own calculation type and sequence. When
' ExcluirVerbaRetencaoDeLiquidoDoDecimoTerceiro is set, it drops each row whose Verba equals an
' entry of VerbasExcluirDecimoTerceiro. The Final and Adiantamento subclasses inherit this
' override unchanged.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.DecimoTerceiroSalarioAnual)>
Public Class FichaFinanceiraDecimoTerceiro
    Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(Me.TipoFolha, Me.SequenciaHabilitacao)
        If _regrasAplicar.ExcluirVerbaRetencaoDeLiquidoDoDecimoTerceiro Then
             verbas.RemoveAll(Function (vr) _regras.VerbasExcluirDecimoTerceiro.Exists(Function (r) r = vr.Verba))
        End If
        Return DefinirVerbas(verbas)
    End Function
End Class
