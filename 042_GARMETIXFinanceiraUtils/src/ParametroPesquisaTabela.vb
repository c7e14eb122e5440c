''' <summary>
''' Parâmetros da tela de consulta (PesquisaTabela.fugExecutaTelaConsulta): a conexão, o SQL, o
''' título, a tabela, os campos mostrados, os campos devolvidos (nomes das propriedades do
''' retorno), os cabeçalhos, as larguras das colunas e a largura da tela.
''' </summary>
Public Class ParametroPesquisaTabela

    Public Sub New(parConnect As String, parSQL As String, parTitulacao As String, parNomeTabela As String, parOrdemSQL As String, parOrdemView As String, parCabecalhoView As String, parTamanhoColuna As String, parTamanhoTela As Single)
        Connect = parConnect
        SQL = parSQL
        TituloConsulta = parTitulacao
        NomeTabela = parNomeTabela
        Campo = parOrdemSQL
        Retorno = parOrdemView
        NomeColunas = parCabecalhoView
        TamanhoColunas = parTamanhoColuna
        Largura = parTamanhoTela
    End Sub

#Region "Propriedades"
    Public Property Connect As String
    Public Property SQL As String
    Public Property TituloConsulta As String
    Public Property NomeTabela As String
    ''' <summary>
    ''' Fields shown, separated by spaces; "@" marks the one the search starts on.
    ''' </summary>
    Public Property Campo As String
    ''' <summary>
    ''' Fields whose values come back, separated by spaces, in the order they are read.
    ''' </summary>
    Public Property Retorno As String
    ''' <summary>
    ''' Column headers, each in brackets: "[Código] [Nome]".
    ''' </summary>
    Public Property NomeColunas As String
    ''' <summary>
    ''' Column widths in characters, separated by spaces.
    ''' </summary>
    Public Property TamanhoColunas As String
    ''' <summary>
    ''' Width of the window, in twips.
    ''' </summary>
    Public Property Largura As Single
#End Region

End Class
