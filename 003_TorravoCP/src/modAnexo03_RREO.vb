' Holds string lists used for revenue deductions and prepares revenue settings for the year in
' modConstantesGerais.glbExercicio.
Partial Public Module modAnexo03_RREO

#Region "ATRIBUTOS PARA PREENCHIMENTO DESTE MODULO"

#Region ":: Avaliações de 'ITENS' para JOINS com Tabelas 'RECEITA'"

    Public DeducoesReceita_ContribuicaoServidor As List(Of String)
    Public DeducoesReceita_Compensacao As List(Of String)
    Public DeducoesReceita_CondicaoSQL As List(Of String)

    Public DeducoesReceita_Rendimentos_Aplicacao_Financeira As List(Of String)

#End Region

#End Region

    ''' <summary>
    ''' A module's Sub New runs once, before first member access; CShort throws if the year value
    ''' doesn't convert to Short.
    ''' </summary>
    Sub New()
        InicializaConfiguracoesReceita(CShort(modConstantesGerais.glbExercicio))
    End Sub

End Module
