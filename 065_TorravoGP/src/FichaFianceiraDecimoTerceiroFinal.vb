' Sheet for the DecimoTerceiroSalarioFinal calculation type. It reuses
' FichaFinanceiraDecimoTerceiro's selection and exclusion rules, and its own attribute decides
' which rows are picked.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.DecimoTerceiroSalarioFinal)>
Public Class FichaFianceiraDecimoTerceiroFinal
    Inherits FichaFinanceiraDecimoTerceiro
    Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New(competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub

   
End Class
