' Wraps an enum of field-formatting options whose implicit values run 0 to 3, with Nenhum as 0.
Option Strict On
Option Explicit On

Public Class clsPC_Enumeradores

    Public Enum enuFormataCampo

        Nenhum
        InsereZerosEsquerda
        InsereEspacosDireita
        NaoRemoveCaracteresEspeciais

    End Enum

End Class
