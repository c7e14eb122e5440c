' Implements IEstornoEmpenhoWebServiceDAO with literal values in place of database reads, and
' every method ignores its arguments. ObterDadosEstornoEmpenho returns one EstornoEmpenhoDTO
' filled field by field, and ObterDadosItensEstornoEmpenho returns a one-item list. The two
' history lookups return fixed text, and ObterNumeroEstorno always returns 1. No state is shared
' and no call order is required, so a caller can call these methods in any sequence and get
' identical results.
Imports VBLibrary
Imports System.Web.Script.Serialization
Imports JALTENOR.CP.Dominio

Public Class EstornoEmpenhoWebServiceDAOMock
    Implements IEstornoEmpenhoWebServiceDAO


    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IEstornoEmpenhoWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterDadosEstornoEmpenho(nrSequencia As Long, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As EstornoEmpenhoDTO Implements IEstornoEmpenhoWebServiceDAO.ObterDadosEstornoEmpenho

        ' The DTO is created with its parameterless constructor and then assigned field by field.
        ' Any property not set here keeps whatever default EstornoEmpenhoDTO gives it.
        Dim estornoEmpenhoDTO As New EstornoEmpenhoDTO

        estornoEmpenhoDTO.NUMERO_EMPENHO = "123456"
        estornoEmpenhoDTO.CODIGO_UNIDADE_GESTORA = 5
        estornoEmpenhoDTO.CODIGO_ORGAO = 1
        estornoEmpenhoDTO.CODIGO_UNIDADE = 0
        estornoEmpenhoDTO.CODIGO_HISTORICO_PADRAO = 2
        estornoEmpenhoDTO.NUMERO_COMPLEMENTO_HISTORICO = 3
        estornoEmpenhoDTO.ID_EMPENHO = 1
        estornoEmpenhoDTO.DATA_MOVIMENTO = New DateTime(2021, 1, 1)
        estornoEmpenhoDTO.DATA_ANO_EMISSAO = 2021
        estornoEmpenhoDTO.VALOR_MOVIMENTO = 12345.67

        Return estornoEmpenhoDTO

    End Function

    ''' <summary>
    ''' The sequence, empenho and id arguments have no effect here, so every estorno gets the same
    ''' single item.
    ''' </summary>
    Public Function ObterDadosItensEstornoEmpenho(ByVal nrSequencia As Long, ByVal nrEmpenho As String, ByVal dtAnoEmissao As Integer, ByVal cdunidadeGestora As Integer, ByVal idEmpenho As Integer, parDataBaseMvto As DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEstornoEmpenhoWebServiceDAO.ObterDadosItensEstornoEmpenho

        Dim itens As New List(Of ItemEmpenhoDTO)
        Dim item As New ItemEmpenhoDTO("Teste Item Empenho")

        itens.Add(item)

        Return itens

    End Function

    Public Function ObterDadosComplementoHistorico(ByVal nrComplHistorico As Integer, ByVal cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As String Implements IEstornoEmpenhoWebServiceDAO.ObterDadosComplementoHistorico

        Return "Teste Complemento Historico"

    End Function

    ''' <summary>
    ''' Returns the same text for any cdHistoricoPadrao, including the CODIGO_HISTORICO_PADRAO value
    ''' of 2 set above.
    ''' </summary>
    Public Function ObterDadosHistoricoPadrao(ByVal cdHistoricoPadrao As Short, parDataBaseMvto As DAODatabase) As String Implements IEstornoEmpenhoWebServiceDAO.ObterDadosHistoricoPadrao
        Return "Teste Historico Padrão"
    End Function

    ''' <summary>
    ''' Always returns 1, so a caller that numbers successive estornos from this value gets the same
    ''' number on every call.
    ''' </summary>
    Public Function ObterNumeroEstorno(nrSequencia As Long, nrEmpenho As String, dtAnoEmissao As Integer, dtMovimento As Date, cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As Integer Implements IEstornoEmpenhoWebServiceDAO.ObterNumeroEstorno
        Return 1
    End Function
End Class
