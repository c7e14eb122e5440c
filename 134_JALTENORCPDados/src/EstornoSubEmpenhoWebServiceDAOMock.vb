' Implements IEstornoSubEmpenhoWebServiceDAO by returning literals, and every method ignores its
' arguments. It mirrors EstornoEmpenhoWebServiceDAOMock field for field. The one addition is
' NUMERO_SEQUENCIA_SUBEMPENHO on the returned DTO, and the items method also takes
' nrSequenciaSubEmpenho. The history lookups return fixed strings and ObterNumeroEstorno always
' returns 1. The class holds no state between calls, and each call creates new objects.
Imports VBLibrary
Imports System.Web.Script.Serialization
Imports JALTENOR.CP.Dominio

Public Class EstornoSubEmpenhoWebServiceDAOMock
    Implements IEstornoSubEmpenhoWebServiceDAO


    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IEstornoSubEmpenhoWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterDadosEstornoSubEmpenho(nrSequencia As Long, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As EstornoSubEmpenhoDTO Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosEstornoSubEmpenho

        ' Fields are assigned one by one after the parameterless constructor, and unassigned
        ' properties keep the DTO's defaults. NUMERO_SEQUENCIA_SUBEMPENHO is set to 1, the only
        ' field the empenho version lacks.
        Dim estornoSubEmpenhoDTO As New EstornoSubEmpenhoDTO

        estornoSubEmpenhoDTO.NUMERO_EMPENHO = "123456"
        estornoSubEmpenhoDTO.CODIGO_UNIDADE_GESTORA = 5
        estornoSubEmpenhoDTO.CODIGO_ORGAO = 1
        estornoSubEmpenhoDTO.CODIGO_UNIDADE = 0
        estornoSubEmpenhoDTO.CODIGO_HISTORICO_PADRAO = 2
        estornoSubEmpenhoDTO.NUMERO_COMPLEMENTO_HISTORICO = 3
        estornoSubEmpenhoDTO.ID_EMPENHO = 1
        estornoSubEmpenhoDTO.DATA_MOVIMENTO = New DateTime(2021, 1, 1)
        estornoSubEmpenhoDTO.DATA_ANO_EMISSAO = 2021
        estornoSubEmpenhoDTO.NUMERO_SEQUENCIA_SUBEMPENHO = 1
        estornoSubEmpenhoDTO.VALOR_MOVIMENTO = 12345.67

        Return estornoSubEmpenhoDTO

    End Function

    ''' <summary>
    ''' Returns the same single ItemEmpenhoDTO whatever nrSequenciaSubEmpenho or idEmpenho the
    ''' caller passes.
    ''' </summary>
    Public Function ObterDadosItensEstornoSubEmpenho(ByVal nrSequencia As Long, ByVal nrEmpenho As String, ByVal nrSequenciaSubEmpenho As Integer, ByVal dtAnoEmissao As Integer, ByVal cdunidadeGestora As Integer, ByVal idEmpenho As Integer, parDataBaseMvto As DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosItensEstornoSubEmpenho

        Dim itens As New List(Of ItemEmpenhoDTO)
        Dim item As New ItemEmpenhoDTO("Teste Item Empenho")

        itens.Add(item)

        Return itens

    End Function

    Public Function ObterDadosComplementoHistorico(ByVal nrComplHistorico As Integer, ByVal cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As String Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosComplementoHistorico

        Return "Teste Complemento Historico"

    End Function

    ''' <summary>
    ''' Returns a fixed string regardless of cdHistoricoPadrao.
    ''' </summary>
    Public Function ObterDadosHistoricoPadrao(ByVal cdHistoricoPadrao As Short, parDataBaseMvto As DAODatabase) As String Implements IEstornoSubEmpenhoWebServiceDAO.ObterDadosHistoricoPadrao
        Return "Teste Historico Padrão"
    End Function

    ''' <summary>
    ''' The constant 1 is returned for every combination of sequence, empenho, date and unidade
    ''' gestora.
    ''' </summary>
    Public Function ObterNumeroEstorno(nrSequencia As Long, nrEmpenho As String, dtAnoEmissao As Integer, dtMovimento As Date, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As Integer Implements IEstornoSubEmpenhoWebServiceDAO.ObterNumeroEstorno
        Return 1
    End Function
End Class
