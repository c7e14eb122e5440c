' Returns fixed liquidation-reversal records and lookup texts through
' IEstornoLiquidacaoWebServiceDAO, ignoring every filter and database argument.
' ObterDadosEstornoLiquidacao yields two records whose NUMERO_COMPLEMENTO_HISTORICO values are 1
' and 2. Passing those numbers to ObterDadosComplementoHistorico returns two different
' descriptions, so callers that combine records with their texts see distinct results.
' ObterDadosHistoricoPadrao returns one text for any code.
Imports JALTENOR.CP.Dados.Interfaces
Imports JALTENOR.CP.Dominio
Imports VBLibrary

Public Class EstornoLiquidacaoWebServiceDAOMock
    Implements IEstornoLiquidacaoWebServiceDAO

#Region "Destrutores"
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region 'Destrutores

    ''' <summary>
    ''' All six arguments are ignored. Each call builds two new records that differ only in VALOR
    ''' and in the two history numbers.
    ''' </summary>
    Function ObterDadosEstornoLiquidacao(nrEmpenho As String, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, dtMovimento As Date, parDataBaseMvto As DAODatabase) As List(Of EstornoLiquidacaoDTO) Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosEstornoLiquidacao
        Dim estornoLiquidacaoDTOInstance As EstornoLiquidacaoDTO
        Dim estornoLiquidacaoList As New List(Of EstornoLiquidacaoDTO)

        estornoLiquidacaoDTOInstance = New EstornoLiquidacaoDTO
        estornoLiquidacaoDTOInstance.CODIGO_HISTORICO_PADRAO = 1
        estornoLiquidacaoDTOInstance.CODIGO_UNIDADE = 1
        estornoLiquidacaoDTOInstance.NUMERO_EMPENHO = "000002"
        estornoLiquidacaoDTOInstance.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        estornoLiquidacaoDTOInstance.DATA_MOVIMENTO = New Date(2021, 1, 2)
        estornoLiquidacaoDTOInstance.DATA_LIQUIDACAO = New Date(2021, 1, 1)
        estornoLiquidacaoDTOInstance.VALOR = 12345.12
        ' CODIGO_HISTORICO_PADRAO was already set above. This later assignment wins, so the first
        ' record keeps 1.
        estornoLiquidacaoDTOInstance.CODIGO_HISTORICO_PADRAO = 1
        estornoLiquidacaoDTOInstance.NUMERO_COMPLEMENTO_HISTORICO = 1

        estornoLiquidacaoList.Add(estornoLiquidacaoDTOInstance)

        estornoLiquidacaoDTOInstance = New EstornoLiquidacaoDTO
        estornoLiquidacaoDTOInstance.CODIGO_HISTORICO_PADRAO = 1
        estornoLiquidacaoDTOInstance.CODIGO_UNIDADE = 1
        estornoLiquidacaoDTOInstance.NUMERO_EMPENHO = "000002"
        estornoLiquidacaoDTOInstance.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        estornoLiquidacaoDTOInstance.DATA_MOVIMENTO = New Date(2021, 1, 2)
        estornoLiquidacaoDTOInstance.DATA_LIQUIDACAO = New Date(2021, 1, 1)
        estornoLiquidacaoDTOInstance.VALOR = 98765.43
        ' Overrides the value assigned at the top of this block, so the second record ends with
        ' CODIGO_HISTORICO_PADRAO 2. The two VALOR amounts total 111110.55.
        estornoLiquidacaoDTOInstance.CODIGO_HISTORICO_PADRAO = 2
        estornoLiquidacaoDTOInstance.NUMERO_COMPLEMENTO_HISTORICO = 2
        estornoLiquidacaoList.Add(estornoLiquidacaoDTOInstance)

        Return estornoLiquidacaoList
    End Function

    ''' <summary>
    ''' Only nrComplHistorico = 1 selects the first text. Every other value, including 0, negatives
    ''' or 2, returns the second. cdunidadeGestora and the database are unused.
    ''' </summary>
    Function ObterDadosComplementoHistorico(nrComplHistorico As Integer, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As String Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosComplementoHistorico
        Dim strDescricao As String

        If (nrComplHistorico = 1) Then
            strDescricao = "teste complemento 1"
        Else
            strDescricao = "comp 2 teste"
        End If
        Return strDescricao
    End Function

    ''' <summary>
    ''' Gives the same description for every cdHistoricoPadrao, so records with codes 1 and 2 show
    ''' identical history text.
    ''' </summary>
    Function ObterDadosHistoricoPadrao(cdHistoricoPadrao As Short, parDataBaseMvto As DAODatabase) As String Implements IEstornoLiquidacaoWebServiceDAO.ObterDadosHistoricoPadrao
        Dim strDescricao As String

        strDescricao = "teste hist padrao"

        Return strDescricao
    End Function
End Class
