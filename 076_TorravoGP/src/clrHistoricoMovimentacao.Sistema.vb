Partial Public Class clrHistoricoMovimentacao

    ''' <summary>MontaGrid's switches: with utlVinculoSalario "S" (the salary link alone) the grids are left as
    ''' they are; the history is loaded for the GP system ("GP30"), which this program is.</summary>
    Private utlVinculoSalario As String = ""
    Private utlSistema As String = "GP30"

End Class
