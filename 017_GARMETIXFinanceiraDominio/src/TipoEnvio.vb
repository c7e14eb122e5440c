Imports System.ComponentModel

''' <summary>
''' No member is 0, so an unset field matches none of the three operations.
''' </summary>
Public Enum TipoEnvio
    <Description("Inclusão")>
    Inclusao = 1
    <Description("Alteração")>
    Alteracao = 2
    <Description("Exclusão")>
    Exclusao = 3
    ' Names used by the REINF transmission history.
    Exclusao_Ultimo = Exclusao
    Retificacao = Alteracao
End Enum
