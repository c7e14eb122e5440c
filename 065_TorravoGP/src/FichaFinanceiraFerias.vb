' Selects Ferias rows for this sequence. When ExcluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias
' is set, it removes rows whose Verba appears in VerbasExcluirDasFerias before conversion.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.Ferias)>
Public Class FichaFinanceiraFerias
    Inherits FichaFinanceira
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

    Protected Overrides Function SepararVerbas() As List(Of VerbaFichaFinanceira)
        Dim verbas As List (Of VerbaFichaFinanceiraTemp) = ObterVerbasDoTipoDeCalculo(TipoFolha, Me.SequenciaHabilitacao)
        If _regrasAplicar.ExcluirVerbasInssERetencaoDeLiquidoDasFichasDeFerias Then
             ' A row is removed as soon as any entry of the list equals its Verba code, so
             ' duplicates in the list change nothing.
             verbas.RemoveAll(Function (vr) _regras.VerbasExcluirDasFerias.Exists(Function (r) r = vr.Verba))
        End If
        Return DefinirVerbas(verbas)
    End Function
End Class
