' Uses FichaFinanceiraDecimoTerceiro's override, so the same exclusion rule applies. Its attribute
' makes TipoFolha select DecimoTerceiroSalarioAdiantamento rows.
Imports System.Collections.Generic
<TipoCalculo(TipoCalculo.DecimoTerceiroSalarioAdiantamento)>
Public Class FichaFinanceiraDecimoTerceiroAdiantamento
     Inherits FichaFinanceiraDecimoTerceiro
     Public Sub New(competencia As Date, sequenciaHabilitacao As Integer, verbas As IEnumerable (Of VerbaFichaFinanceiraTemp), regras As Regras, regrasAplicar As RegrasAplicar)
        MyBase.New (competencia, sequenciaHabilitacao, verbas, regras, regrasAplicar)
    End Sub
End Class
