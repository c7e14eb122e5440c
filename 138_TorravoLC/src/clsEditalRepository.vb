' Declares the edital names as an enum nested in the repository class, with each member's display
' text held in an EnumValue attribute.
Imports [AS].Comum

Public Class clsEditalRepository

    ''' <summary>
    ''' Members have no explicit values, so they are numbered from 0 in declaration order, from
    ''' DispensaPorLimiteSimples = 0 to PregaoRegistroPreco = 15; reordering or inserting members
    ''' changes the number of every member after that point.
    ''' </summary>
    Public Enum enuNomeEdital
        <EnumValue("Dispensa por Limite - Processo Simples")> DispensaPorLimiteSimples
        <EnumValue("Dispensa por Limite - Processo Completo")> DispensaPorLimiteCompleto
        <EnumValue("Dispensa por Justificativa")> DispensaPorJustificativa
        <EnumValue("Justificativa de Inexigibilidade")> JustificativaInexigibilidade
        <EnumValue("Chamamento Público/Credenciamento")> ChamamentoPublicoCredenciamento
        <EnumValue("Edital de Concorrência")> Concorrencia
        <EnumValue("Edital de Concorrência - Registro de Preço")> ConcorrenciaRegistroPreco
        <EnumValue("Edital de Concorrência - Concessão")> ConcorrenciaConcessao
        <EnumValue("Edital de Concorrência - Alienação de Bens")> ConcorrenciaAlienacaoBens
        <EnumValue("Edital de Tomada de Preço")> TomadaPreco
        <EnumValue("Edital de Tomada de Preço - Alienação de Bens")> TomadaPrecoAlienacaoBens
        <EnumValue("Edital de Convite")> Convite
        <EnumValue("Edital de Concurso")> Concurso
        <EnumValue("Edital de Leilão")> Leilao
        <EnumValue("Edital de Pregão")> Pregao
        <EnumValue("Edital de Pregão - Registro de Preço")> PregaoRegistroPreco
    End Enum

End Class
