''' <summary>
''' Months by their calendar number, as FuncoesCalendario takes them.
''' </summary>
Public Enum TipoMes As Short
    DEZEMBRO = 12
End Enum

Namespace Enumeradores

    ''' <summary>
    ''' Months by their calendar number, as FuncoesCalendario takes them.
    ''' </summary>
    Public Enum Mes As Short
        Dezembro = TipoMes.DEZEMBRO
    End Enum

End Namespace
