' Balance nature, with debit 1 and credit 2 plus alias names; accounting value kind 1 to 5; and
' account type, where 0 takes both debit and credit.
Imports GARMETIX.Financeira.Dominio.Core

Public Enum enuNaturezaSaldo
    enuNaturezaSaldoDevedora = 1
    enuNaturezaSaldoCredora = 2
    ' Other names callers give these members
    enuNaturezaDebito = enuNaturezaSaldoDevedora
    enuNaturezaCredito = enuNaturezaSaldoCredora
End Enum

Public Enum enuTipoContabil
    enuContabilSaldoAnterior = 1
    enuContabilMovimento = 2
    enuContabilSaldoAtual = 3
    enuContabilSaldoAtualMes13 = 4
    enuContabilSaldoAtualMes13Mes14 = 5
End Enum

''' <summary>
''' Debit 1 and credit 2 match enuNaturezaSaldo's values.
''' </summary>
Public Enum enuTipoConta
    enuTipoContaTodas = 0
    enuTipoContaDebito = 1
    enuTipoContaCredito = 2
End Enum
