' Defines the row and option types for the alteration screen's grids: the actions a user can pick,
' per-field differences between transmitted and altered values, and subjects recorded afterwards.
' Column attributes on the properties give each grid column its header, Tamanho and, where set,
' Ordem, so the grid layout follows these declarations. The list classes only subclass List to
' give typed collections.
Imports [AS].Comum
Imports [AS].GridPaginada
Imports SULibrary
Imports Torravo.AS
Public Class clsEsfingeAlteracaoViewModel

    Enum enuAcao As Short
        ''' <summary>
        ''' Numbering starts at 1, and the EnumValue text is the label used, which for
        ''' ConfirmaSemTransmissao reads differently from its member name.
        ''' </summary>
        <EnumValue("Confirma")> Confirma = 1
        <EnumValue("Confirma sem prestar contas")> ConfirmaSemTransmissao = 2
        <EnumValue("Cancela")> Cancela = 3
    End Enum

    Class clsAcao
        Sub New(acao As enuAcao, nome As String, descricao As String)
            Me.Acao = acao
            Me.Nome = nome
            Me.Descricao = descricao
        End Sub
        <clsASColuna("", Imagem:=True, Tamanho:=5)> Public Property Acao As enuAcao
        <clsASColuna("Ação", Tamanho:=27)> Public Property Nome As String
        <clsASColuna("Descrição", Tamanho:=100)> Public Property Descricao As String
    End Class

    Class clsDif
        Sub New(assunto As String, arquivo As String, campo As String, dadoEnviado As String, dadoAlterado As String)
            Me.Assunto = assunto
            ' The arquivo argument is stored in Tabela, so callers pass the table name under that
            ' parameter.
            Me.Tabela = arquivo
            Me.Campo = campo
            Me.DadoEnviado = dadoEnviado
            Me.DadoAlterado = dadoAlterado
        End Sub
        Property Assunto As String
        <clsASColuna("Tabela", Tamanho:=42)> Public Property Tabela As String
        <clsASColuna("Campo", Tamanho:=37)> Public Property Campo As String
        <clsASColuna("Valor Transmitido", Tamanho:=40)> Public Property DadoEnviado As String
        <clsASColuna("Valor Alterado", Tamanho:=40)> Public Property DadoAlterado As String
    End Class

    Class clsListaDif
        Inherits List(Of clsDif)
    End Class

#Region "Assuntos Posteriores"

    Public Class clsAssuntoPosterior
        <clsASColuna("Assunto", Tamanho:=35, Ordem:=1)> Public Property Assunto As String
        <clsASColuna("Usuário", Tamanho:=20, Ordem:=2)> Public Property Usuario As String
        <clsASColuna("Data/Hora Transmissão", Tamanho:=20, Ordem:=3, Alinhamento:=enuAlinhamentoGridPaginada.Centro)> Public Property DataHoraTransmissao As String
        <clsASColuna("Informações Complementares", Tamanho:=50, Ordem:=4)> Public Property InfoComplementar As String

        ''' <summary>
        ''' Unlike the four fields above, these two identifiers carry no column attribute.
        ''' </summary>
        Public Property IdRegistroEsfinge As Integer
        Public Property CodigoRegistroInfo As String
    End Class

    Public Class clsListaAssuntoPosterior
        Inherits List(Of clsAssuntoPosterior)
    End Class

#End Region


End Class
