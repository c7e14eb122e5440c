''' <summary>
''' Writes rows of SUBFUNCAO_SIOPE through clsContainerDB. Each method sets up the container with
''' table, database and per-exercise scope, and then runs the chosen service.
''' </summary>
Public Class SubFuncaoSiopeDAO

    Public Function GravarSubFuncao(ByVal parSubfuncao As SubfuncaoSiope) As Boolean

        Dim conSubFuncao As New clsContainerDB

        conSubFuncao.Inicializar("SUBFUNCAO_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Contabilidade, SULibrary.TipoParametro.PorExercicio)
        conSubFuncao.CampoID = "ID"
        ' ID is the id field, while both ID and DESCRICAO make up the key. The update-insert
        ' service therefore matches rows on the pair.
        conSubFuncao.CamposChave = "ID,DESCRICAO"
        conSubFuncao.Servico = enumContainerDBServico.enuUpdateInsert

        conSubFuncao.Fields("ID").AsInteger = parSubfuncao.Id
        conSubFuncao.Fields("DESCRICAO").AsString = parSubfuncao.Descricao

        Return conSubFuncao.Executar
    End Function

    Public Function RemoverTodosRegistros() As Boolean

        Dim conSubFuncao As New clsContainerDB


        conSubFuncao.Inicializar("SUBFUNCAO_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.Contabilidade, SULibrary.TipoParametro.PorExercicio)
        ' No key or field values are set before Executar, so the delete is not narrowed by any
        ' value given here.
        conSubFuncao.Servico = enumContainerDBServico.enuDelete


        Return conSubFuncao.Executar
    End Function
End Class
