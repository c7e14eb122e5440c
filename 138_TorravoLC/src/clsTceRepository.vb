' True only when the configured municipality's UF is one of seven states (PR, SC, ES, RO, MA, CE
' or AC); any other UF gives False.
Imports [AS].Comum

Public Class clsTceRepository
    Public Shared Function UnidadeFederativaPrestaContas() As Boolean
        Return glbPrefeitura.UF = enuUF.PR OrElse glbPrefeitura.UF = enuUF.SC OrElse glbPrefeitura.UF = enuUF.ES OrElse
               glbPrefeitura.UF = enuUF.RO OrElse glbPrefeitura.UF = enuUF.MA OrElse glbPrefeitura.UF = enuUF.CE OrElse glbPrefeitura.UF = enuUF.AC
    End Function
End Class
