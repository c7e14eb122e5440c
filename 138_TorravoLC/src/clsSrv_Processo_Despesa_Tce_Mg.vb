''' <summary>
''' Service layer for the process expense allocations: reads and the rollover import pass straight
''' to clsRep_Processo_Despesa_Tce_Mg, while saving and deleting go through one
''' clsDAO_Processo_Despesa_Tce_Mg per item, with pMenu passed on unchanged.
''' </summary>
Public Class clsSrv_Processo_Despesa_Tce_Mg

    Public Shared Function ImportaDespesasViradaAnual(ByVal pIdProcessoLicitatorio As Integer,
                                                      ByVal pAnoHomologacaoProcesso As Short,
                                                      ByVal pAnoGeracao As Short) As List(Of clsObj_Processo_Despesa_Tce_Mg)

        Return clsRep_Processo_Despesa_Tce_Mg.ImportaDespesasViradaAnual(pIdProcessoLicitatorio,
                                                                         pAnoHomologacaoProcesso,
                                                                         pAnoGeracao)
    End Function

    Public Shared Function RetornaLista(ByVal pIdProcessoLicitatorio As Integer) As List(Of clsObj_Processo_Despesa_Tce_Mg)
        Return clsRep_Processo_Despesa_Tce_Mg.RetornaLista(pIdProcessoLicitatorio)
    End Function

    ''' <summary>
    ''' Saves each item separately, in list order, passing its Id so the DAO receives the identity
    ''' built by the repository; imported items carry Id 0.
    ''' </summary>
    Public Shared Sub Grava(ByVal pMenu As Object,
                            ByVal pListaDespesas As List(Of clsObj_Processo_Despesa_Tce_Mg))

        For Each item In pListaDespesas
            With New clsDAO_Processo_Despesa_Tce_Mg(item.Id,
                                                    item.IdProcessoLicitatorio,
                                                    item.IdDespesa,
                                                    item.IdFonteRecurso,
                                                    item.IdCodigoAplicacao,
                                                    item.Valor)
                .Grava(pMenu, False, "")
            End With
        Next
    End Sub

    Public Shared Sub ExcluiPorDespesa(ByVal pMenu As Object,
                                       ByVal pId As Integer)

        With New clsDAO_Processo_Despesa_Tce_Mg(pId)
            .Exclui(pMenu, "")
        End With

    End Sub

    ''' <summary>
    ''' Reloads the stored allocations first, then deletes them one by one by Id, so only rows
    ''' present at load time are removed.
    ''' </summary>
    Public Shared Sub ExcluiTodasDespesas(ByVal pMenu As Object,
                                          ByVal pIdProcessoLicitatorio As Integer)

        Dim listaDespesas As List(Of clsObj_Processo_Despesa_Tce_Mg) = RetornaLista(pIdProcessoLicitatorio)

        For Each item In listaDespesas
            ExcluiPorDespesa(pMenu, item.Id)
        Next
    End Sub

End Class
