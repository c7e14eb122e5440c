' Query kinds: revenue nature, expense nature and chart of accounts take 1 to 3; the others take
' 16 to 19.
Imports GARMETIX.Financeira.Dominio.Core

Public Enum enuTipoConsulta
    NaturezaReceita = 1
    NaturezaDespesa = 2
    PlanoContas = 3
    GrupoAssunto = 16
    ContaCorrenteTCE = 17
    NaturezaInformacao = 18
    ElencoPadraoTC = 19
End Enum
