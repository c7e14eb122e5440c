' Agency operations with Description labels; CONSULTA, 100, stands apart.
Imports System.ComponentModel

Public Enum OperacaoAgenciaEnum As Integer

    <Description("1 - Alteração")>
    ALTERACAO = 1

    <Description("2 - Exclusão")>
    EXCLUSAO = 2

    <Description("100 - Consulta")>
    CONSULTA = 100

End Enum
