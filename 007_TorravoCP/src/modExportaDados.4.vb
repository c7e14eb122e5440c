' Deactivates expense natures (Naturezas da Despesa) that the TCE rejects, and replicates the
' entity's own natures into the current exercise. Each routine loads rows with one SQL query into
' a clsContainer and walks them in order. Per-row outcomes go into the caller's parTabMsgErro
' array through subAlimentaTabelaErro. When a clsAtualizaInformacoes is passed, its partial
' progress bar is sized from the row count and advanced once per row. Both routines read
' glbExercicio, and the deactivation also reads glbPrefixoPPA and the shared transaction flag
' glbInTransacao.
#Region "Imports"
Imports CP.Cripto
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.FM.Dominio
Imports SULibrary

#End Region

Partial Public Module modExportaDados

#Region "NATUREZA DA DESPESA"

#Region "Função M_Principal"

    ''' <summary>
    ''' Returns True only when the whole loop finishes; a failed query or a runtime error returns
    ''' False. A row whose save fails is logged as an error and does not stop the loop.
    ''' </summary>
    Public Function funDesativaNaturezaDespesaInvalidaTCE(ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                    Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing) As Boolean

        ' Descrição......: Ajusta o cadastro de Naturezas da Despesa da Entidade que usam um pai desse na CONAC, mas que
        '                : no TCE essas estão relacionadas à outros pais, inviabilizando a definição de ND CONAC x Pai tradicional
        '                : de acordo com a STN. Neste caso, criou-se uma ocorrência para o TCE (data de 01 de Janeiro do exercício a ser gerado)
        '                : para de-ativar essas ND's.

        Dim strSQL As String = ""
        Dim cntND As clsContainer = New clsContainer
        ' objNatureza and objNduncio are tied together by Inicializar on the first row, so each
        ' save writes the nature and its occurrence record together.
        Dim objNatureza As clsObjBancoDados = New clsObjBancoDados
        Dim objNduncio As New clsNaturezaDespesa
        Dim strTextoErro As String = ""
        Dim blnTrans As Boolean

        On Error GoTo trata_erro

        ' The first UNION branch picks three kinds of nature. The first is a TC-less nature
        ' (idTipoTC = -1) with a sibling that has a TC type, origin 1 and a change in this
        ' exercise. The second, from 2015 on, is any nature changed in another year. The third is
        ' a nature whose parent id points to no existing nature.
        strSQL = ""
        strSQL &= "SELECT DISTINCT " & vbCrLf
        strSQL &= "       NDO.* " & vbCrLf
        strSQL &= "       ,ND.* " & vbCrLf
        strSQL &= "  FROM (SELECT ND.idNaturezaDespesa " & vbCrLf
        strSQL &= "          FROM DATAVIEW_NATUREZA_DESPESA ND " & vbCrLf
        strSQL &= "         WHERE (ND.idTipoTC = -1 " & vbCrLf
        strSQL &= "                AND EXISTS (SELECT TOP 1 1 " & vbCrLf
        strSQL &= "                              FROM DATAVIEW_NATUREZA_DESPESA ND2 " & vbCrLf
        strSQL &= "                             WHERE ND2.idNaturezaDespesaPai = ND.idNaturezaDespesaPai " & vbCrLf
        strSQL &= "                               AND YEAR(ND2.dtAlteracao) = " & glbExercicio & vbCrLf
        strSQL &= "                               AND ND2.idOrigemNatureza = 1 " & vbCrLf
        strSQL &= "                               AND ND2.idTipoTC <> -1)) " & vbCrLf

        If glbExercicio >= 2015 Then
            strSQL &= "        OR YEAR(dtAlteracao) <> " & glbExercicio & vbCrLf
        End If

        strSQL &= "            OR (ND.idNaturezaDespesaPai <> 0 " & vbCrLf
        strSQL &= "                AND NOT EXISTS (SELECT TOP 1 1 " & vbCrLf
        strSQL &= "                                  FROM DATAVIEW_NATUREZA_DESPESA PAI " & vbCrLf
        strSQL &= "                                 WHERE PAI.idNaturezaDespesa = ND.idNaturezaDespesaPai))) T " & vbCrLf
        ' The PPA hierarchy turns each chosen id into the natures listed under it. Unlike the
        ' second branch, a hierarchy row pairing an id with itself is not filtered out.
        strSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HND " & vbCrLf
        strSQL &= "    ON HND.idNaturezaDespesaPai = T.idNaturezaDespesa " & vbCrLf
        strSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND " & vbCrLf
        strSQL &= "    ON ND.idNaturezaDespesa = HND.idNaturezaDespesa " & vbCrLf
        strSQL &= "  JOIN DATAVIEW_NATUREZA_DESPESA NDO " & vbCrLf
        strSQL &= "    ON NDO.idNaturezaDespesa = ND.idNaturezaDespesa " & vbCrLf
        ' The second branch takes idTipo 0 natures that have idTipo 0 children, but joins only
        ' their descendants and excludes the parent itself.
        strSQL &= "UNION " & vbCrLf
        strSQL &= "SELECT DISTINCT " & vbCrLf
        strSQL &= "       NDO.* " & vbCrLf
        strSQL &= "       ,ND.* " & vbCrLf
        strSQL &= "  FROM (SELECT ND.idNaturezaDespesa " & vbCrLf
        strSQL &= "          FROM DATAVIEW_NATUREZA_DESPESA ND " & vbCrLf
        strSQL &= "         WHERE ND.idTipo = 0 " & vbCrLf
        strSQL &= "           AND EXISTS (SELECT TOP 1 1 " & vbCrLf
        strSQL &= "                         FROM DATAVIEW_NATUREZA_DESPESA FILHA " & vbCrLf
        strSQL &= "                        WHERE FILHA.idTipo = 0 " & vbCrLf
        strSQL &= "                          AND FILHA.idNaturezaDespesaPai = ND.idNaturezaDespesa)) T " & vbCrLf
        strSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPAHierarquiaNaturezaDespesa HND " & vbCrLf
        strSQL &= "    ON HND.idNaturezaDespesaPai = T.idNaturezaDespesa " & vbCrLf
        strSQL &= "   AND HND.idNaturezaDespesa <> T.idNaturezaDespesa " & vbCrLf
        strSQL &= "  JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaDespesa ND " & vbCrLf
        strSQL &= "    ON ND.idNaturezaDespesa = HND.idNaturezaDespesa " & vbCrLf
        strSQL &= "  JOIN DATAVIEW_NATUREZA_DESPESA NDO " & vbCrLf
        strSQL &= "    ON NDO.idNaturezaDespesa = ND.idNaturezaDespesa " & vbCrLf

        ' A failed load jumps to trata_erro while blnTrans is still False, so nothing is rolled
        ' back and the result stays False.
        If Not cntND.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
            GoTo trata_erro
        End If

        ' A transaction is opened only when none is active, and blnTrans records that this
        ' function owns it and must commit or roll it back.
        If Not glbInTransacao Then
            blnTrans = True
            sugBeginTrans()
        End If

        Do Until cntND.EOF

            ' Index counts from 1, because the last row is detected by Index = Count. Setup
            ' therefore runs once, and an empty result skips both the setup and the loop.
            If cntND.Index = 1 Then
                Call objNatureza.Inicializar(objNduncio, enuBancoFinanceira.ContabilidadePublica)
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(cntND.Count, "Desativando Naturezas da Despesa inválidas para o TCE")
                End If
            End If

            ' The same container row feeds both the nature buffer and its occurrence buffer, since
            ' the query returns the DATAVIEW and PPA columns together.
            objNatureza.Dados.LoadRecordFromContainer(cntND)
            objNduncio.OcorrenciaObjBD.Dados.LoadRecordFromContainer(cntND)

            ' An occurrence already dated 1 January of the exercise keeps its id and is updated.
            ' Any other gets id 0. For example, with exercise 2016, a row dated 10/03/2016 gets id
            ' 0 while 01/01/2016 keeps its id. "01/01/" reads the same under day-first or
            ' month-first dates.
            If objNduncio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate <> CDate("01/01/" & glbExercicio) Then
                objNduncio.OcorrenciaObjBD.Dados.FieldByName("idNaturezaDespesaOcorrencia").AsInteger = 0
            End If

            objNduncio.OcorrenciaObjBD.Dados.FieldByName("dtAlteracao").AsDate = CDate("01/01/" & glbExercicio)
            objNduncio.OcorrenciaObjBD.Dados.FieldByName("idSituacao").AsInteger = enuSituacao.Inativo
            objNduncio.OcorrenciaObjBD.Dados.FieldByName("idOrigemNatureza").AsInteger = enuOrigemNaturezaDespesa.Entidade

            ' The error text is cleared so a message from an earlier row cannot be attached to
            ' this one.
            strTextoErro = ""
            If objNatureza.Grava(False, strTextoErro) Then
                Call subAlimentaTabelaErro("A Natureza da Despesa " & objNatureza.Dados.FieldByName("cdNaturezaDespesa").AsString & " é inválida para o TCE e foi desativada.", enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, enuMsgErroAtualiza.Sucesso)
            Else
                Call subAlimentaTabelaErro("Não foi possível desativar a Natureza da Despesa " & objNatureza.Dados.FieldByName("cdNaturezaDespesa").AsString & " inválida para o TCE. " & strTextoErro, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, enuMsgErroAtualiza.Erro)
            End If

            If Not parAtualizaInformacoes Is Nothing Then
                parAtualizaInformacoes.subIncrementaProgressBarParcial()
            End If

            ' Delete and then Insert clear the current buffers and open empty ones, so the next
            ' row loads into fresh records.
            objNatureza.Dados.Delete()
            objNduncio.OcorrenciaObjBD.Dados.Delete()

            objNatureza.Dados.Insert()
            objNduncio.OcorrenciaObjBD.Dados.Insert()

            ' The reminder to review the database through CPADM is added once, after the last row,
            ' and only when at least one row was processed.
            If cntND.Index = cntND.Count Then
                Call subAlimentaTabelaErro("Em decorrência das alterações promovidas pela Atualização de Informações das Naturezas da Despesa, é necessário acessar a funcionalidade disponível em CPADM \ Ajustes \ Manutenção das Alterações Realizadas pelo TCE/STN, para verificação de possíveis ajustes necessários na Base de Dados.",
                                          enuFuncionalidade.enuFunNaturezaDespesa,
                                          parTabMsgErro,
                                          enuMsgErroAtualiza.Sucesso)
            End If

            cntND.MoveNext()
        Loop

        If blnTrans Then
            Call sugCommitTrans()
        End If

        funDesativaNaturezaDespesaInvalidaTCE = True

        Exit Function

' This path falls through into S_Fim. The function result is never set here, so it returns False.
trata_erro:
        If blnTrans Then
            Call sugRollback()
        End If

S_Fim:
        cntND = Nothing
        objNatureza = Nothing
        objNduncio = Nothing
    End Function

#End Region

#Region "Funções"

    ''' <summary>
    ''' Returns True whenever the query loads, even if some rows fail to replicate. It returns False
    ''' only when the load fails or a runtime error occurs. No transaction is opened here.
    ''' </summary>
    Private Function funReplicaNaturezaDespesaEntidade(ByRef parTabMsgErro() As typMsgErroAtualiza,
                                                       ByVal parAtualizaInformacoes As clsAtualizaInformacoes) As Boolean

        ' Descrição......: Replica as Naturezas da Despesa da Entidade para todos os exercícios.

        Dim strSQL As String = ""
        Dim cntND As clsContainer = Nothing
        Dim strTextoErro As String = ""
        Dim strTextoDescricao As String = ""
        Dim blnCriaOcorrencia As Boolean

        On Error GoTo trata_erro

        cntND = New clsContainer

        strSQL = ""
        ' The query selects natures last changed before the exercise, plus this exercise's TC-less
        ' natures of origin 1.
        strSQL &= "SELECT NDO.idNaturezaDespesa, YEAR(NDO.dtAlteracao) AnoVigencia " & vbCrLf
        strSQL &= "  FROM DATAVIEW_NATUREZA_DESPESA NDO " & vbCrLf
        strSQL &= " WHERE YEAR(NDO.dtAlteracao) < " & glbExercicio & vbCrLf
        strSQL &= "    OR (YEAR(NDO.dtAlteracao) = " & glbExercicio & " AND NDO.idOrigemNatureza = 1 AND NDO.idTipoTC = -1)"

        If cntND.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False) Then
            If Not cntND.EOF Then
                If Not parAtualizaInformacoes Is Nothing Then
                    parAtualizaInformacoes.subSetMaxProgressBarParcial(cntND.Count, "Replicando Naturezas da Despesa da entidade")
                End If

                Do Until cntND.EOF
                    ' An occurrence is created only for rows from the exercise itself. With
                    ' exercise 2017, a row from 2015 passes False and a row from 2017 passes True.
                    blnCriaOcorrencia = (cntND.FieldByName("AnoVigencia").AsInteger = glbExercicio)

                    ' fugReplicaNaturezaDespesaEntidadeExercicio fills strTextoDescricao, which is
                    ' logged as the error text when it returns False.
                    If Not fugReplicaNaturezaDespesaEntidadeExercicio(cntND.FieldByName("idNaturezaDespesa").AsInteger, glbExercicio, blnCriaOcorrencia, False, strTextoDescricao) Then
                        Call subAlimentaTabelaErro(strTextoDescricao, enuFuncionalidade.enuFunNaturezaDespesa, parTabMsgErro, enuMsgErroAtualiza.Erro)
                    End If

                    If Not parAtualizaInformacoes Is Nothing Then
                        parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    cntND.MoveNext()
                Loop
            End If

            funReplicaNaturezaDespesaEntidade = True
        End If

S_Fim:
        cntND = Nothing

        Exit Function

' The error path only releases the container, so the function returns False.
trata_erro:
        cntND = Nothing

    End Function

#End Region

#End Region

End Module
