''' <summary>
''' Critério da caixa de estorno (a posição da opção escolhida) com que se consultam os
''' documentos da liquidação; um valor negativo não escolhe critério.
''' </summary>
Public Enum OpcoesEstorno As Integer
    ConsultaLiquidacao = 0
    ConsultaEstorno = 1
    LiquidaContaCriancaJovem = 2
    EstornaContaCriancaJovem = 3
End Enum
