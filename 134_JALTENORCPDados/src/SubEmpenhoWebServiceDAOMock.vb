' Returns fixed sample subempenho data in place of a database-backed DAO: ObterDadosSubempenho
' yields one record and ObterDadosItensSubempenho yields two items, and both ignore every
' argument.
Imports JALTENOR.CP.Dominio

Public Class SubEmpenhoWebServiceDAOMock
    Implements ISubEmpenhoWebServiceDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns the same record for any nrSequencia or unit, including zero. Its NUMERO_EMPENHO 010,
    ''' year 2021 and sequence 1 can be passed back to ObterDadosItensSubempenho, which accepts any
    ''' values.
    ''' </summary>
    Public Function ObterDadosSubempenho(nrSequencia As Long, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As SubEmpenhoDTO Implements ISubEmpenhoWebServiceDAO.ObterDadosSubempenho
        Return New SubEmpenhoDTO With {
            .CODIGO_ORGAO = 1,
            .CODIGO_UNIDADE = 1,
            .CODIGO_UNIDADE_GESTORA = 1,
            .DATA_ANO_EMISSAO = 2021,
            .DATA_EMISSAO_SUBEMPENHO = #2/1/2021#,
            .NUMERO_EMPENHO = "010",
            .NUMERO_SEQUENCIA_SUBEMPENHO = 1,
            .VALOR_EMPENHADO = 12345.66
        }
    End Function

    Public Function ObterDadosItensSubempenho(nrEmpenho As String, nrSequenciaSubempenho As Integer, dtAnoEmissao As Integer, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO) Implements ISubEmpenhoWebServiceDAO.ObterDadosItensSubempenho
        Dim parListaItemSubempenho As New List(Of ItemEmpenhoDTO)

        ' Items are built with the ItemEmpenhoDTO constructor that takes a single string; the list
        ' always has exactly two entries, in this order.
        Dim vItemEmpenho As New ItemEmpenhoDTO("item1 teste")
        parListaItemSubempenho.Add(vItemEmpenho)

        vItemEmpenho = New ItemEmpenhoDTO("teste 2")
        parListaItemSubempenho.Add(vItemEmpenho)

        Return parListaItemSubempenho

    End Function
End Class
