' Adds to a partial controller class an enum of inscription types.
Imports GP.Comum
Imports SUConTROLS
Imports SULibrary


Partial Public Class clrEntidadeExternaPagto
    Inherits SUControlador

    ''' <summary>
    ''' Values start at 1, so the default zero matches no member.
    ''' </summary>
    Friend Enum tpInscricao
        CNPJ = 1
        CPF = 2
        CEI = 3
    End Enum

End Class
