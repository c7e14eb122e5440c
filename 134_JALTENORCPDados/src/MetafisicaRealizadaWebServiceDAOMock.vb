' Returns fixed physical-goal data for IMetafisicaRealizadaWebServiceDAO. ObterMetaFisicaRealizada
' nests the list built by ObterMetasFisicas, and neither method reads its id, exercise or database
' arguments.
Imports Newtonsoft.Json
Imports JALTENOR.CP.Dominio
Imports VBLibrary


Public Class MetafisicaRealizadaWebServiceDAOMock
    Implements IMetafisicaRealizadaWebServiceDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function ObterMetaFisicaRealizada(id As Integer, exercicio As Integer, parDataBasePA As DAODatabase) As MetafisicaRealizadaDTO Implements IMetafisicaRealizadaWebServiceDAO.ObterMetaFisicaRealizada
        Dim objMeta = New MetafisicaRealizadaDTO

        ' The upper bound of Random.Next is exclusive, so the year ranges from 0 to 9998 and
        ' differs between calls.
        objMeta.anoInicioPPA = New Random().Next(0, 9999) ' retorna um inteiro aleatório 
        objMeta.anoRealizacao = "2022"

        ' Calls with id 0 and 2022 instead of forwarding id and exercicio; the result is the same
        ' either way, since ObterMetasFisicas ignores them.
        objMeta.metasFisicas = ObterMetasFisicas(0, 2022, Nothing)

        Return objMeta

    End Function

    Public Function ObterMetasFisicas(id As Integer, dtExercicio As Integer, parDataBasePA As DAODatabase) As List(Of MetaFisicaDTO) Implements IMetafisicaRealizadaWebServiceDAO.ObterMetasFisicas
        Dim lista As List(Of MetaFisicaDTO) = New List(Of MetaFisicaDTO)

        Dim objeto = New MetaFisicaDTO
        objeto.codigoAcao = 1
        objeto.descricaoUnidadeMedida = "Teste"
        objeto.quantidadeUnidadeMedida = 1000.49D
        objeto.tipoAcao = 1
        lista.Add(objeto)

        Return lista
    End Function

End Class
