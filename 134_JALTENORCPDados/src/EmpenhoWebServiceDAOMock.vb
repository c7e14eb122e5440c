' Implements IEmpenhoWebServiceDAO with fixed data and ignores the empenho number, year, unidade
' gestora and database arguments. Each call builds a new EmpenhoDTO and a new one-item list, and
' the class keeps no state between calls.
Imports VBLibrary
Imports JALTENOR.CP.Dominio

Public Class EmpenhoWebServiceDAOMock
    Implements IEmpenhoWebServiceDAO

    Public Sub New()

    End Sub

    Public Sub Dispose() Implements IEmpenhoWebServiceDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterDadosEmpenho(ByVal nrEmpenho As String, ByVal dtAnoEmissao As Integer, ByVal cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As EmpenhoDTO Implements IEmpenhoWebServiceDAO.ObterDadosEmpenho

        ' The EmpenhoDTO is built through its positional constructor, so each literal's meaning
        ' depends only on that constructor's parameter order. Reordering the constructor's
        ' parameters would shift these values without a compile error wherever the types still
        ' match.
        Dim empenhoDTO As New EmpenhoDTO(4, 1, "000001", "3.3.90.39.43.00.00", 100, 2, 6, 110000, 3, New DateTime(2021, 1, 4), "", 1, 0, 0, "", 0, 0, 0, False, "", 0, "", 2, "255.266.626", 8336783000193, "CELESC", 1, "", "")
        Return empenhoDTO

    End Function

    Public Function ObterDadosItensEmpenho(ByVal nrEmpenho As String, ByVal dtAnoEmissao As Integer, ByVal cdunidadeGestora As Integer, parDataBaseMvto As DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEmpenhoWebServiceDAO.ObterDadosItensEmpenho

        ' The list always holds exactly one item, so callers never receive an empty list.
        Dim itens As New List(Of ItemEmpenhoDTO)
        Dim item As New ItemEmpenhoDTO("Teste Item Empenho")

        itens.Add(item)

        Return itens

    End Function


End Class
