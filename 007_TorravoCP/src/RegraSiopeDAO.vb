Imports SULibrary
Imports VBLibrary

''' <summary>Classe que implementa utilidades de acesso a dados de parâmetros do SIOPE.</summary>
''' <remarks>
''' <list type="bullet">
''' <listheader>Métodos públicos:</listheader>
''' <item>GravarRegraSiope()</item>
''' <item>GravarRegraSubfuncao()</item>
''' <item>AtualizarSubfuncaoPadraoPlanilha()</item>
''' <item>GravarTabelas()</item>
''' <item>RemoverTodosRegistros()</item>
''' </list>
''' </remarks>
Public Class RegraSiopeDAO

#Region " MÉTODOS PRIVADOS "

    ''' <summary>
    ''' Inserts one PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA row per parameter, then writes
    ''' each generated ID back into that parameter's IdRelacao. Returns False without raising if
    ''' a generated row cannot be found again.
    ''' </summary>
    Private Function GravarRelacaoPlanilhaTipoEnsino(ByVal parParametrosSiope As Collection) As Boolean

        Dim objParametroSiope As ParametroSiope
        Dim objContainerDB As New clsContainerDB
        Dim objContainer As New clsContainer

        On Error GoTo PROC_ERR

        ' Container da tabela PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA.
        objContainer.AddField("ID_PLANILHA_SIOPE", enuContainerDataType.CDT_Integer)
        objContainer.addField("ID_TIPO_ENSINO_SUBGRUPO_DESPESA", enuContainerDataType.CDT_Integer)

        ' Carrego o Container com informações dos parâmetros do SIOPE.
        For Each objParametroSiope In parParametrosSiope

            ' Rows are added for every parameter, including several with the same spreadsheet.
            ' This must run on the full collection, before GravarRegraSiope reduces it to one
            ' item per spreadsheet.
            objContainer.Insert()
            objContainer.FieldByName("ID_PLANILHA_SIOPE").AsInteger = objParametroSiope.IdPlanilha
            objContainer.FieldByName("ID_TIPO_ENSINO_SUBGRUPO_DESPESA").AsInteger = objParametroSiope.IdTipoEnsinoSistema

        Next

        ' Gravo o Container.
        With objContainerDB
            .inicializar("PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .CampoId = "ID"
            .GeraId = True
            .Servico = enumContainerDBServico.enuInsert
            .data.loadFromContainer(objContainer)
            If Not .executar Then Err.Raise(9111, "RegraSiopeDAO", "Não foi possível inserir relacionamento da Planilha com Tipo Ensino")
        End With

        ' Relies on the container's Data holding the inserted rows with their generated ID
        ' after executar, since GeraId is True.
        For Each objParametroSiope In parParametrosSiope
            With objContainerDB.Data
                ' The match uses ID_PLANILHA_SIOPE only, not the teaching type, so parameters
                ' sharing a spreadsheet are matched by spreadsheet alone.
                If .Locate("ID_PLANILHA_SIOPE", objParametroSiope.IdPlanilha) Then
                    objParametroSiope.IdRelacao = objContainerDB("ID").AsInteger
                Else
                    ' Leaving here returns False, not an error. GravarTabelas then falls
                    ' through to its rollback.
                    Exit Function
                End If
            End With
        Next

        GravarRelacaoPlanilhaTipoEnsino = True

        Exit Function

PROC_ERR:

        ' Re-raises with the original number, source and description so the caller's handler
        ' sees the real error.
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Função que adiciona as planilhas distintas do siope no dicionário e no container.</summary>
    ''' <param name="parParametrosSiope">Colleciton com informações de parâmetros do SIOPE.</param>
    ''' <param name="parDicionario">Dicionário vazio.</param>
    ''' <param name="parContainer">Clascontainer que carrega as planilhas que serão gravadas.</param>
    Private Function funAdicionarPlanilhasDistintamenteEmDicionario(ByVal parParametrosSiope As Collection, ByVal parDicionario As VB6Dictionary, ByVal parContainer As clsContainer) As Boolean

        Dim objParametroSiope As ParametroSiope

        On Error GoTo PROC_ERR

        For Each objParametroSiope In parParametrosSiope
            ' The key is the trimmed text of IdPlanilha, and only the first parameter for each
            ' spreadsheet is kept. For spreadsheets 3, 3 and 5, the keys are "3" and "5", and
            ' two rows are added to the container.
            If Not parDicionario.Exists(Trim(objParametroSiope.IdPlanilha)) Then

                parDicionario.Add(Trim(objParametroSiope.IdPlanilha), objParametroSiope)

                parContainer.Insert()
                parContainer.FieldByName("ID_PLANILHA_SIOPE").AsInteger = objParametroSiope.IdPlanilha
            End If
        Next
        funAdicionarPlanilhasDistintamenteEmDicionario = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>Função que deleta todos os objetos da coleção.</summary>
    ''' <param name="parcolecao">Coleção de objetos.</param>
    Private Function funRemoverTodosObjetosColecao(ByVal parcolecao As Collection) As Boolean

        Dim intIndex As Integer

        On Error GoTo PROC_ERR

        ' Items are removed from the end because Collection is 1-based and shifts later items
        ' down on each Remove. A forward loop would skip items or pass the end. With Count =
        ' 3, indexes 3, 2 and 1 are removed.
        For intIndex = parcolecao.Count To 1 Step -1
            parcolecao.Remove(intIndex)
        Next

        funRemoverTodosObjetosColecao = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Função que retorna a coleção varrida por dicionário preenchida.</summary>
    ''' <param name="parDicionario">Dicionário preenchido.</param>
    ''' <param name="parcolecao">Coleção vazia.</param>
    Private Function funAdicionarParametrosDistintosEmColecao(ByVal parDicionario As VB6Dictionary, ByVal parcolecao As Collection, ByVal parContainerdb As clsContainerDB) As Boolean

        Dim objParametroSiope As ParametroSiope
        Dim objItem
        On Error GoTo PROC_ERR

        ' Iterates the dictionary keys, which are the trimmed spreadsheet IDs, and reads each
        ' stored parameter by key.
        For Each objItem In parDicionario

            objParametroSiope = parDicionario(objItem)

            ' Finds the REGRA_SIOPE row just inserted for this spreadsheet so that its
            ' generated ID becomes IdRegra.
            If parContainerdb.data.Locate("ID_PLANILHA_SIOPE", objParametroSiope.IdPlanilha) Then
                objParametroSiope.IdRegra = parContainerdb("ID").AsInteger

                parcolecao.Add(objParametroSiope)
            Else
                ' Returns False with the collection only partly refilled.
                Exit Function
            End If

        Next
        funAdicionarParametrosDistintosEmColecao = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

#End Region

#Region " MÉTODOS PÚBLICOS "

    ''' <summary>Grava uma Regra do SIOPE na tabela REGRA_SIOPE.</summary>
    ''' <param name="parParametrosSiope">Collection com parâmetros do SIOPE.</param>
    ''' <remarks>
    ''' Tabelas acessadas:
    ''' <list type="bullet">
    ''' <item>REGRA_SIOPE</item>
    ''' </list>
    ''' </remarks>
    Public Function GravarRegraSiope(ByVal parParametrosSiope As Collection) As Boolean

        ' Side effect: after a successful call, the caller's collection is emptied and
        ' refilled with one parameter per distinct spreadsheet, each carrying IdRegra. Four
        ' parameters over two spreadsheets leave two items.
        Dim objDicionarioPlanilha As New VB6Dictionary
        Dim objContainerDB As New clsContainerDB
        Dim objContainer As New SULibrary.clsContainer

        On Error GoTo PROC_ERR

        ' Container da tabela REGRA_SIOPE.
        objContainer.AddField("ID_PLANILHA_SIOPE", enuContainerDataType.CDT_Integer)
        ' Função que carrega as planilhas.
        If Not funAdicionarPlanilhasDistintamenteEmDicionario(parParametrosSiope, objDicionarioPlanilha, objContainer) Then Exit Function

        ' Gravo o Container.
        With objContainerDB
            .inicializar("REGRA_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .CampoId = "ID"
            .GeraId = True
            .Servico = enumContainerDBServico.enuInsert
            .data.loadFromContainer(objContainer)
            If Not .executar Then Err.Raise(9112, "RegraSiopeDAO", "Não foi possível inserir regra da planilha do SIOPE")
        End With

        ' The collection is cleared only after the insert succeeded, because the dictionary
        ' still holds the parameters needed to refill it.
        If Not funRemoverTodosObjetosColecao(parParametrosSiope) Then Exit Function

        If Not funAdicionarParametrosDistintosEmColecao(objDicionarioPlanilha, parParametrosSiope, objContainerDB) Then Exit Function

        GravarRegraSiope = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Grava uma Regra da subfunção do SIOPE na tabela REGRA_SUBFUNCAO_SIOPE.</summary>
    ''' <param name="parParametrosSiope">Collection com parâmetros do SIOPE.</param>
    ''' <remarks>
    ''' Tabelas acessadas:
    ''' <list type="bullet">
    ''' <item>REGRA_SUBFUNCAO_SIOPE</item>
    ''' </list>
    ''' </remarks>
    Public Function GravarRegraSubfuncao(ByVal parParametrosSiope As Collection) As Boolean

        ' Precondition: IdRegra must already be set on each parameter, as GravarRegraSiope
        ' does. One row is written per item in the collection as it stands, which after
        ' GravarRegraSiope means one per spreadsheet.
        Dim objParametroSiope As ParametroSiope
        Dim objContainerDB As New clsContainerDB
        Dim objContainer As New clsContainer

        On Error GoTo PROC_ERR

        ' Container da tabela REGRA_SUBFUNCAO_SIOPE.
        objContainer.AddField("ID_REGRA_SIOPE", enuContainerDataType.CDT_Integer)
        objContainer.addField("CD_SUBFUNCAO", enuContainerDataType.CDT_Integer)

        ' Carrego o Container com informações dos parâmetros do SIOPE.
        For Each objParametroSiope In parParametrosSiope

            objContainer.Insert()
            objContainer.FieldByName("ID_REGRA_SIOPE").AsInteger = objParametroSiope.IdRegra
            objContainer.FieldByName("CD_SUBFUNCAO").AsInteger = objParametroSiope.IdSubFuncao

        Next

        ' Gravo o Container.
        With objContainerDB
            .inicializar("REGRA_SUBFUNCAO_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .CampoId = "ID"
            .GeraId = True
            .Servico = enumContainerDBServico.enuInsert
            .data.loadFromContainer(objContainer)
            If Not .executar Then Err.Raise(9113, "RegraSiopeDAO", "Não foi possível inserir regra de subfunção da planilha do SIOPE")
        End With

        GravarRegraSubfuncao = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Atualiza a subfuncao padrao da planilha do SIOPE caso exista alguma alteração na planilha</summary>
    ''' <history>01/03/2021 - tarefa: 30135</history>
    Public Function AtualizarSubfuncaoPadraoPlanilha(ByVal parParametrosSiope As Collection) As Boolean

        ' Updates PLANILHA_SIOPE by ID for each parameter. In GravarTabelas this runs on the
        ' collection already reduced to one item per spreadsheet, so each spreadsheet is
        ' updated once.
        Dim objParametroSiope As ParametroSiope
        Dim objContainerDB As New clsContainerDB
        Dim objContainer As New clsContainer

        On Error GoTo PROC_ERR

        ' Container da tabela PLANILHA_SIOPE.
        objContainer.AddField("ID", enuContainerDataType.CDT_Integer)
        objContainer.AddField("SUBFUNCAO_PADRAO", enuContainerDataType.CDT_String)

        ' Carrego o Container com informações dos parâmetros do SIOPE.
        For Each objParametroSiope In parParametrosSiope

            objContainer.Insert()
            objContainer.FieldByName("ID").AsString = objParametroSiope.IdPlanilha
            objContainer.FieldByName("SUBFUNCAO_PADRAO").AsString = objParametroSiope.CampoPadrao

        Next

        ' Gravo o Container.
        With objContainerDB
            .inicializar("PLANILHA_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .CampoId = "ID"
            .CamposChave = "ID"
            .Servico = enumContainerDBServico.enuUpdate
            .data.loadFromContainer(objContainer)

            ' Only SUBFUNCAO_PADRAO is written, so other PLANILHA_SIOPE columns are left as
            ' they are.
            .CamposUpdate = "SUBFUNCAO_PADRAO"
            If Not .executar Then Err.Raise(9114, "RegraSiopeDAO", "Não foi possível atualizar subfunção padrão na planilha do SIOPE")
        End With

        AtualizarSubfuncaoPadraoPlanilha = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Grava a Regra do Siope e as sub-funções. Todas as gravações são feitas em uma única transação.</summary>
    ''' <param name="parParametrosSiope">Collection com Parâmetros do SIOPE.</param>
    ''' <history> 
    ''' 01/03/2021 - tarefa: 30135
    ''' </history>
    Public Function GravarTabelas(ByVal parParametrosSiope As Collection) As Boolean

        On Error GoTo PROC_ERR

        ' Clearing and all inserts share one transaction, so the old rules are not lost if a
        ' later step fails.
        sugBeginTrans()

        ' The order matters. The old rows are cleared first. The relation rows need the full
        ' collection. GravarRegraSiope reduces the collection and sets IdRegra, which the
        ' subfunction rows need. AndAlso stops at the first False.
        If RemoverTodosRegistros() _
            AndAlso GravarRelacaoPlanilhaTipoEnsino(parParametrosSiope) _
            AndAlso GravarRegraSiope(parParametrosSiope) _
            AndAlso GravarRegraSubfuncao(parParametrosSiope) _
            AndAlso AtualizarSubfuncaoPadraoPlanilha(parParametrosSiope) Then

            sugCommitTrans()
            GravarTabelas = True

            Exit Function
        End If

' There is no Exit Function between the If and this label. A False from any step therefore also
' reaches the rollback, not only a raised error.
PROC_ERR:

        sugRollback()
        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Remove todos os registros das tabelas REGRA_SUBFUNCAO_SIOPE, REGRA_SIOPE e PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA.</summary>
    ''' <history> 
    ''' 01/10/2015 - tarefa: 26253
    ''' </history>
    Public Function RemoverTodosRegistros() As Boolean

        On Error GoTo PROC_ERR

        ' Rows in REGRA_SUBFUNCAO_SIOPE point at REGRA_SIOPE through ID_REGRA_SIOPE, so they
        ' are removed before REGRA_SIOPE. No transaction is opened here. Called on its own, a
        ' partial delete stays in place.
        If funRemoverTodosRegistrosRelacaoPlanilhaTipoEnsino() _
            AndAlso funRemoverTodosRegistrosRegraSubfuncaoSiope() _
            AndAlso funRemoverTodosRegistrosRegraSiope() Then
            RemoverTodosRegistros = True
        End If

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Remove todos os registros da tabelas PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA.</summary>
    ''' <history> 
    ''' 01/10/2015 - tarefa: 26253
    ''' </history>
    Private Function funRemoverTodosRegistrosRelacaoPlanilhaTipoEnsino() As Boolean

        Dim objContainerDB As New clsContainerDB

        On Error GoTo PROC_ERR

        With objContainerDB
            .inicializar("PLANILHA_SIOPE_TIPO_ENSINO_SUBGRUPO_DESPESA", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            ' No key or data is loaded, so per the summary this delete clears the whole table.
            .Servico = enumContainerDBServico.enuDelete
            If Not .executar Then Exit Function
        End With

        funRemoverTodosRegistrosRelacaoPlanilhaTipoEnsino = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)

    End Function

    ''' <summary>Remove todos os registros do Response da tabela REGRA_SUBFUNCAO_SIOPE.</summary>
    Private Function funRemoverTodosRegistrosRegraSubfuncaoSiope() As Boolean

        Dim objContainerDB As New clsContainerDB

        On Error GoTo PROC_ERR

        With objContainerDB
            .inicializar("REGRA_SUBFUNCAO_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .Servico = enumContainerDBServico.enuDelete

            If Not .executar Then

                Exit Function

            End If
        End With

        funRemoverTodosRegistrosRegraSubfuncaoSiope = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

    ''' <summary>Remove todos os registros do Response da tabela REGRA_SIOPE.</summary>
    Private Function funRemoverTodosRegistrosRegraSiope() As Boolean

        Dim objContainerDB As New clsContainerDB

        On Error GoTo PROC_ERR

        With objContainerDB
            .inicializar("REGRA_SIOPE", GARMETIX.Financeira.Dominio.enuBancoFinanceira.FINANCEIRO_CP_GERAL, TipoParametro.PARAMETRO_512)
            .Servico = enumContainerDBServico.enuDelete

            If Not .executar Then
                Exit Function
            End If
        End With

        funRemoverTodosRegistrosRegraSiope = True

        Exit Function

PROC_ERR:

        Err.Raise(Err.Number, Err.Source, Err.Description)
    End Function

#End Region

End Class
