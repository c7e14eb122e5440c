''' <summary>
''' Holds one row of amounts per resource source and accounting account: revenue collected, and
''' expenses committed, liquidated and paid.
''' </summary>
Public Class AnexoXVIIIPEDTO


    Public Property cdFonteRecurso As Int32

    Public Property cdContaContabil As Int32

    Public Property vlArrecadacaoReceita As Double

    Public Property vlDespesasEmpenhadas As Double

    Public Property vlDespesasLiquidadas As Double

    Public Property vlDespesasPagas As Double

End Class
