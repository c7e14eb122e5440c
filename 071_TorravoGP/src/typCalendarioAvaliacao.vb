Option Strict Off
Option Explicit On

''' <summary>
''' Value type with public fields: assigning it or passing it ByVal copies every field, so
''' changes to the copy never reach the original entry.
''' </summary>
Public Structure typCalendarioAvaliacao

    Dim Tipo As Short '1 Desenvolvimento - 2 Competência
    Dim Cargo As Integer 'Cargo do participante no momento da abertura
    Dim Funcao As String  'Função  ocupada pelo participante na abertura
    Dim SituacaoContrato As Short
    ''' <summary>
    ''' Dates are stored as text; parse them before comparing or doing date arithmetic.
    ''' </summary>
    Dim DataInicio As String
    Dim DataFim As String
    Dim DataInicioValida As String  'Data inicial para validade dos conhecimentos da avaliação
    Dim DataFimValida As String 'Data final para validade dos conhecimentos da avaliação
    Dim inRevisao As Short '1-Sim 0-Não (Compara com o cargo e função do participante, para determinar se o funcionario pode ter suas competências revisadas, visivel na fase de mudanças de cargos e funções)
    Dim Obs As String

    Dim Status As Short
    Dim NGD As Double
    Dim Pontos As Double
    Dim inEnquadramento As String
    Dim Ciclo As Short

End Structure
