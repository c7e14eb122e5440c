' Declares a value-type record inside a partial module, visible only within this assembly.
Imports GARMETIX.Financeira

Imports System.Data.SqlTypes

Partial Public Module modRecuperacaoSaldos

    ''' <summary>
    ''' Being a Structure, assignment copies all three fields rather than sharing one instance.
    ''' </summary>
    Friend Structure glbContaContabil
        Public cdContaContabil As Integer
        Public idContaCorrente As Short
        Public cdNivelContabil As String
    End Structure

End Module
