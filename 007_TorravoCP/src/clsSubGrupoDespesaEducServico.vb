''' <summary>
''' Loads every group, subgroup and teaching type of education spending in one query and keeps them
''' in memory as three collections. Each object links to its parent objects. Inicializar must run
''' before any lookup, because every lookup only walks those collections. Lookups return the
''' matching object or a filtered new collection. InsereNovaVigencia and CopiaRelacaoVigencia go
''' directly to the DAO to split a year range and copy the links of the previous range into the new
''' one.
''' </summary>
Public Class clsSubGrupoDespesaEducServico
    'PROPRIEDADES'
    Dim glfGruposDespesaEducacao As SULibrary.JalbeniaInfra.IColecao
    Dim glfSubGruposDespesa As SULibrary.JalbeniaInfra.IColecao
    Dim glfTiposEnsino As SULibrary.JalbeniaInfra.IColecao
    'METODOS'

    Public Function Inicializar() As Boolean
        ' The collections are created again on each call, so calling again reloads everything from
        ' the database.
        On Error GoTo Trata_Erro
        glfGruposDespesaEducacao = New SULibrary.JalbeniaInfra.Colecao
        glfSubGruposDespesa = New SULibrary.JalbeniaInfra.Colecao
        glfTiposEnsino = New SULibrary.JalbeniaInfra.Colecao
        ' Exit Function is needed because execution would otherwise fall into Trata_Erro and clear
        ' the collections it has just loaded.
        If funCarregarGruposEducacao() = True Then
            Inicializar = True
            Exit Function
        End If

Trata_Erro:
        ' After a failed load all three collections are Nothing, so later lookups fail inside
        ' their For Each and return False; ObterGrupoPorId raises the error instead.
        glfGruposDespesaEducacao = Nothing
        glfSubGruposDespesa = Nothing
        glfTiposEnsino = Nothing

    End Function

    Private Function funAdicionaTipoEnsinoDistinto(ByVal parTipoEnsino As clsTipoEnsino) As Boolean
        On Error GoTo trata_erro
        Dim locTipoEnsino As New clsTipoEnsino
        Dim locOk As Boolean
        locOk = True
        ' A teaching type counts as a duplicate only when its id, subgroup id and group id all
        ' match. The same teaching type under two subgroups is kept twice. The loop has no exit
        ' and scans the whole collection.
        If glfTiposEnsino.Total > 0 Then
            For Each locTipoEnsino In glfTiposEnsino
                If locTipoEnsino.TipoEnsinoId = parTipoEnsino.TipoEnsinoId And _
                   locTipoEnsino.SubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = parTipoEnsino.SubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId _
                   And locTipoEnsino.GrupoDespesaEducacao.GrupoId = parTipoEnsino.GrupoDespesaEducacao.GrupoId Then
                    locOk = False
                End If
            Next
        End If
        If locOk = True Then
            glfTiposEnsino.Adiciona(parTipoEnsino, Nothing)
        End If

        ' True means either added or skipped as a duplicate; False means only that an error was
        ' raised.
        funAdicionaTipoEnsinoDistinto = True

trata_erro:
        locTipoEnsino = Nothing

    End Function

    Private Function funAdicionaGrupoDespesaEducacaoDistinto(ByVal parGrupoDespesaEducacao As clsGrupoDespesaEducacao) As Boolean
        On Error GoTo trata_erro
        Dim locGrupo As New clsGrupoDespesaEducacao
        Dim locOk As Boolean
        locOk = True
        If glfGruposDespesaEducacao.Total > 0 Then
            For Each locGrupo In glfGruposDespesaEducacao
                ' Groups are deduplicated by GrupoId alone, so the first object loaded for an id
                ' is kept and later rows with that id are dropped.
                If locGrupo.GrupoId = parGrupoDespesaEducacao.GrupoId Then
                    locOk = False
                End If
            Next
        End If
        If locOk = True Then
            glfGruposDespesaEducacao.Adiciona(parGrupoDespesaEducacao, Nothing)
        End If

        funAdicionaGrupoDespesaEducacaoDistinto = True

trata_erro:

    End Function

    Private Function funAdicionaSubGrupoDespesaEducacaoDistinto(ByVal parSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao) As Boolean
        On Error GoTo trata_erro
        Dim locSubGrupo As New clsSubGrupoDespesaEducacao
        Dim locOk As Boolean
        locOk = True
        If glfSubGruposDespesa.Total > 0 Then
            For Each locSubGrupo In glfSubGruposDespesa
                ' Subgroups are deduplicated by id only, so a subgroup id seen under a second
                ' group keeps the first entry.
                If locSubGrupo.SubGrupoDespesaEducacaoId = parSubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId Then
                    locOk = False
                End If
            Next
        End If
        If locOk = True Then
            glfSubGruposDespesa.Adiciona(parSubGrupoDespesaEducacao, Nothing)
        End If

        funAdicionaSubGrupoDespesaEducacaoDistinto = True
trata_erro:

    End Function

    Private Function funCarregarGruposEducacao() As Boolean
        On Error GoTo trata_erro
        Dim locSubGrupoDespEducacaoDAO As New clsSubGrupoDespEducacaoDAO
        Dim locRecordSet As New SULibrary.clsContainer
        Dim locSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao
        Dim locGrupoDespesaEducacao As clsGrupoDespesaEducacao
        Dim locTipoEnsino As clsTipoEnsino
        ' Each row creates new group, subgroup and teaching-type objects, then offers each one to
        ' its dedup helper.
        If locSubGrupoDespEducacaoDAO.ObterTodos(locRecordSet) = True Then
            locRecordSet.MoveFirst()
            Do While Not locRecordSet.EOF
                locSubGrupoDespesaEducacao = New clsSubGrupoDespesaEducacao
                ' Inicializar gives the subgroup a default empty group; the row's group replaces
                ' it further down.
                If locSubGrupoDespesaEducacao.Inicializar() = False Then
                    GoTo trata_Erro
                End If
                locGrupoDespesaEducacao = New clsGrupoDespesaEducacao
                locTipoEnsino = New clsTipoEnsino
                If locTipoEnsino.Inicializar() = False Then
                    GoTo trata_Erro
                End If

                locGrupoDespesaEducacao.GrupoId = locRecordSet.FieldByName("ID_GRUPO").AsInteger
                locGrupoDespesaEducacao.Descricao = locRecordSet.FieldByName("DS_GRUPO").AsString
                locGrupoDespesaEducacao.OrdemExibicao = locRecordSet.FieldByName("ORDEM_GRUPO").AsInteger
                If funAdicionaGrupoDespesaEducacaoDistinto(locGrupoDespesaEducacao) = False Then
                    GoTo trata_Erro
                End If
                locSubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = locRecordSet.FieldByName("ID_SUBGRUPO").AsInteger
                locSubGrupoDespesaEducacao.Descricao = locRecordSet.FieldByName("DS_SUBGRUPO").AsString
                locSubGrupoDespesaEducacao.OrdemExibicao = locRecordSet.FieldByName("ORDEM_SUBGRUPO").AsInteger
                ' This links the group object created for this row. When that group id was already
                ' stored, this object is a separate instance with the same values.
                locSubGrupoDespesaEducacao.GrupoDespesaEducacao = locGrupoDespesaEducacao
                If funAdicionaSubGrupoDespesaEducacaoDistinto(locSubGrupoDespesaEducacao) = False Then
                    GoTo trata_Erro
                End If

                If locRecordSet.FieldByName("DS_TIPO_ENSINO").AsString <> "" Then 'Grupo e subgrupo sem tipo de ensino não são apresentados mas precisam ser carregados para a OPEXG05
                    locTipoEnsino.TipoEnsinoId = locRecordSet.FieldByName("ID_TIPO_ENSINO").AsInteger
                    locTipoEnsino.Descricao = locRecordSet.FieldByName("DS_TIPO_ENSINO").AsString
                    locTipoEnsino.OrdemExibicao = locRecordSet.FieldByName("ORDEM_TIPO_ENSINO").AsInteger
                    locTipoEnsino.GrupoDespesaEducacao = locGrupoDespesaEducacao
                    locTipoEnsino.SubGrupoDespesaEducacao = locSubGrupoDespesaEducacao
                    If funAdicionaTipoEnsinoDistinto(locTipoEnsino) = False Then
                        GoTo trata_Erro
                    End If
                End If
                locRecordSet.MoveNext()
            Loop
            ' This line is reached only after the loop ends; any GoTo out of the loop leaves the
            ' default False.
            funCarregarGruposEducacao = True
        End If
' Both success and failure pass through here; clearing the locals does not remove objects already
' added to the collections.
trata_Erro:
        locRecordSet = Nothing
        locSubGrupoDespesaEducacao = Nothing
        locTipoEnsino = Nothing
        locGrupoDespesaEducacao = Nothing
    End Function

    Public Function ObterGruposDespesaEducacao(ByRef parGruposDespesaEducacao As SULibrary.JalbeniaInfra.IColecao) As Boolean
        ' The caller receives the collection this service holds, not a filtered copy.
        parGruposDespesaEducacao = glfGruposDespesaEducacao
        ObterGruposDespesaEducacao = True
    End Function

    Public Function ObterGrupoPorId(parGrupoId As Short) As clsGrupoDespesaEducacao
        Dim locGrupo As clsGrupoDespesaEducacao

        Try
            ' The loop does not stop at a match, so the last matching group is returned, or
            ' Nothing when no group matches.
            For Each locGrupo In glfGruposDespesaEducacao
                If locGrupo.GrupoId = parGrupoId Then
                    ObterGrupoPorId = locGrupo
                End If
            Next
        Catch ex As Exception
            ' The error is raised again through Err so that callers using On Error handling
            ' receive it.
            Err.Raise(Err.Number, Err.Source, Err.Description)
        End Try

    End Function

    Public Function ObterSubGrupoPorID(parSubGrupoId As Short, ByRef parSubGrupoDespesaEducacao As clsSubGrupoDespesaEducacao) As Boolean
        On Error GoTo Trata_Erro
        Dim locSubGrupo As New clsSubGrupoDespesaEducacao

        ' When no subgroup matches, the ByRef argument is left unchanged and the function still
        ' returns True.
        For Each locSubGrupo In glfSubGruposDespesa
            If locSubGrupo.SubGrupoDespesaEducacaoId = parSubGrupoId Then
                parSubGrupoDespesaEducacao = locSubGrupo
            End If
        Next
        ObterSubGrupoPorID = True

trata_Erro:
        locSubGrupo = Nothing
    End Function

    'parGrupoDespesaEducacao: Recebe a coleção de grupos de despesa a ser pesquisado
    Public Function ObterSubGruposPorTipo(parGrupoDespesaEducacao As clsGrupoDespesaEducacao, ByRef parSubGrupoDespesaEducacaoRetorno As SULibrary.JalbeniaInfra.IColecao) As Boolean
        On Error GoTo trata_Erro
        ' A new collection is built on each call, so the caller can add to it or remove from it
        ' without touching the cached subgroups.
        Dim locSubGrupoDespesaEducacaoRet As SULibrary.JalbeniaInfra.IColecao = New SULibrary.JalbeniaInfra.Colecao
        Dim locSubGrupo As New clsSubGrupoDespesaEducacao

        For Each locSubGrupo In glfSubGruposDespesa
            If locSubGrupo.GrupoDespesaEducacao.GrupoId = parGrupoDespesaEducacao.GrupoId Then
                locSubGrupoDespesaEducacaoRet.Adiciona(locSubGrupo, Nothing)
            End If
        Next
        parSubGrupoDespesaEducacaoRetorno = locSubGrupoDespesaEducacaoRet
        ObterSubGruposPorTipo = True

trata_Erro:
        ' The ByRef argument already refers to the collection, so setting the local to Nothing
        ' here does not empty the result.
        locSubGrupoDespesaEducacaoRet = Nothing
        locSubGrupo = Nothing
    End Function

    Public Function ObterTiposEnsinoPorId(parTipoEnsinoId As Short, ByRef parTiposEnsinoRetorno As clsTipoEnsino) As Boolean
        On Error GoTo Trata_Erro
        Dim locTipoEnsino As New clsTipoEnsino

        ' When a teaching type is listed under several subgroups, the last match overwrites the
        ' earlier ones.
        For Each locTipoEnsino In glfTiposEnsino
            If locTipoEnsino.TipoEnsinoId = parTipoEnsinoId Then
                parTiposEnsinoRetorno = locTipoEnsino
            End If
        Next

        ObterTiposEnsinoPorId = True
Trata_Erro:
        locTipoEnsino = Nothing
    End Function

    'parGrupoDespesaEducacao: Recebe a coleção de grupos de despesa a ser pesquisado
    Public Function ObterTiposEnsinoPorTipo(parGrupoDespesaEducacao As clsGrupoDespesaEducacao, locSubtipoVinculo As clsSubGrupoDespesaEducacao, ByRef parTiposEnsinoRetorno As SULibrary.JalbeniaInfra.IColecao) As Boolean
        On Error GoTo Trata_Erro
        Dim locTipoEnsino As New clsTipoEnsino
        Dim locTipoEnsinoRetorno As SULibrary.JalbeniaInfra.IColecao = New SULibrary.JalbeniaInfra.Colecao

        For Each locTipoEnsino In glfTiposEnsino
            ' A teaching type must belong to both the given group and the given subgroup.
            If locTipoEnsino.GrupoDespesaEducacao.GrupoId = parGrupoDespesaEducacao.GrupoId AndAlso locTipoEnsino.SubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId = locSubtipoVinculo.SubGrupoDespesaEducacaoId Then
                locTipoEnsinoRetorno.Adiciona(locTipoEnsino, Nothing)
            End If
        Next
        parTiposEnsinoRetorno = locTipoEnsinoRetorno
        ObterTiposEnsinoPorTipo = True

Trata_Erro:
        locTipoEnsino = Nothing
        locTipoEnsinoRetorno = Nothing
    End Function

    Public Function ObterSubGruposRelacionadosReceitasERecursosAdicionais(ByRef parSubGrupoDespesaEducacaoRetorno As SULibrary.JalbeniaInfra.IColecao) As Boolean
        On Error GoTo Trata_Erro
        Dim locSubGrupoDespesaEducacaoRet As SULibrary.JalbeniaInfra.IColecao = New SULibrary.JalbeniaInfra.Colecao
        Dim locSubGrupo As New clsSubGrupoDespesaEducacao

        For Each locSubGrupo In glfSubGruposDespesa
            ' InStr does a substring test on the group id: group 2 finds "2" and is kept, while
            ' group 4 is not found and is skipped.
            If InStr("1,2,3", CStr(locSubGrupo.GrupoDespesaEducacao.GrupoId)) <> 0 Then
                locSubGrupoDespesaEducacaoRet.Adiciona(locSubGrupo, Nothing)
            End If
        Next
        parSubGrupoDespesaEducacaoRetorno = locSubGrupoDespesaEducacaoRet
        ObterSubGruposRelacionadosReceitasERecursosAdicionais = True

Trata_Erro:
        locSubGrupoDespesaEducacaoRet = Nothing
        locSubGrupo = Nothing
    End Function

    Public Function ObterSubGruposRelacionadosFundeb(ByRef parSubGrupoDespesaEducacaoRetorno As SULibrary.JalbeniaInfra.IColecao) As Boolean
        On Error GoTo Trata_Erro
        Dim locSubGrupoDespesaEducacaoRet As SULibrary.JalbeniaInfra.IColecao = New SULibrary.JalbeniaInfra.Colecao
        Dim locSubGrupo As New clsSubGrupoDespesaEducacao

        For Each locSubGrupo In glfSubGruposDespesa
            ' The same substring test keeps groups 3 to 7, so group 3 is in both this list and the
            ' one above.
            If InStr("3,4,5,6,7", CStr(locSubGrupo.GrupoDespesaEducacao.GrupoId)) <> 0 Then
                locSubGrupoDespesaEducacaoRet.Adiciona(locSubGrupo, Nothing)
            End If
        Next
        parSubGrupoDespesaEducacaoRetorno = locSubGrupoDespesaEducacaoRet
        ObterSubGruposRelacionadosFundeb = True

Trata_Erro:
        locSubGrupoDespesaEducacaoRet = Nothing
        locSubGrupo = Nothing
    End Function

    Public Function ObterListaSubgrupoEducacao(parSubGrupoDespesaEducacao As SULibrary.JalbeniaInfra.IColecao) As String
        Dim locSubGrupoDespesaEducacao As New clsSubGrupoDespesaEducacao

        ' Starting from "-1" means the result is never empty; subgroups 4 and 9 give "-1, 4, 9",
        ' which can be used as a SQL IN list.
        ObterListaSubgrupoEducacao = "-1"

        For Each locSubGrupoDespesaEducacao In parSubGrupoDespesaEducacao
            ObterListaSubgrupoEducacao = ObterListaSubgrupoEducacao & ", " & locSubGrupoDespesaEducacao.SubGrupoDespesaEducacaoId
        Next

    End Function

    Function EhPessoalEfetivoExercicioMagisterio(parIdSubGrupo As Short) As Boolean
        ' The commas around both strings stop a partial match: subgroup 17 finds ",17," and
        ' subgroup 1 finds ",1,", but subgroup 7 finds nothing.
        EhPessoalEfetivoExercicioMagisterio = InStr(",1,17,", "," & CStr(parIdSubGrupo) & ",") <> 0
    End Function

    Function existeDespesaDesdobradaRelacionada()
        On Error GoTo Trata_Erro
        Dim locGrupoDespesaDAO As New clsGrupoDespesaDAO

Trata_Erro:
        Exit Function
    End Function

    Function InsereNovaVigencia(parAnoReferencia As Integer) As Boolean
        Dim locDAO As New clsSubGrupoDespEducacaoDAO
        Dim locVigencia As TipoEnsinoSubgrupoDespesaVigenciaDTO
        ' There are three cases: no range covers the year, the year is already a range boundary,
        ' or the covering range is split at the year.
        locVigencia = locDAO.BuscaVigencia(parAnoReferencia)
        If locVigencia Is Nothing Then
            Return locDAO.InsereVigencia(1900, 9999)
        ElseIf locVigencia.AnoInicial = parAnoReferencia OrElse locVigencia.AnoFinal = parAnoReferencia Then
            Return True
        Else
            ' The insert must come before AnoFinal changes, because it reads the old end; with a
            ' range of 1900–9999 and the year 2021, it inserts 2021–9999 and the old row becomes
            ' 1900–2020.
            locDAO.InsereVigencia(parAnoReferencia, locVigencia.AnoFinal)
            locVigencia.AnoFinal = parAnoReferencia - 1
            locDAO.AlteraVigencia(locVigencia)
            Return True
        End If
    End Function

    Function CopiaRelacaoVigencia(parAnoReferencia As Integer) As Boolean
        Dim locDAO As New clsSubGrupoDespEducacaoDAO
        Dim locNovaVigencia As TipoEnsinoSubgrupoDespesaVigenciaDTO
        locNovaVigencia = locDAO.BuscaVigencia(parAnoReferencia)
        Dim locVigenciaAnterior As TipoEnsinoSubgrupoDespesaVigenciaDTO

        ' The range that ends the year before the new one starts is the one replaced; for a new
        ' range of 2021–9999 it looks up 2020 and finds 1900–2020. A range covering the year must
        ' already exist, as InsereNovaVigencia creates.
        locVigenciaAnterior = locDAO.BuscaVigencia(locNovaVigencia.AnoInicial - 1)
        If (locVigenciaAnterior Is Nothing) Then
            Return True
        Else
            Return locDAO.ReplicaRegestrosEntreVigencias(locVigenciaAnterior.Id, locNovaVigencia.Id)
        End If
    End Function
End Class
