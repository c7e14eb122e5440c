' Module routines that look up and validate organs, management units (UGs) and bidding modality
' numbers against the database, applying the current user's UG permissions. They share global
' state: the SQL text goes into glbSQL or locSQL and runs through supCreateRecordset, and
' lookup-dialog settings go into the glbCampo family of globals. The picked row comes back through
' glbItemSelect, and the validated organ code is stored in glbOrgaoUG. The UG type from
' funRetornaTipoUG decides whether queries are limited to a single UG: type 1 sees every UG the
' user may access, and any other type is filtered to the given UG. Failures show a translated
' error box, and the function returns its default value.
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports VBLibrary

Partial Public Module modLCUG

    ''' <summary>
    ''' Shows a pick list of organs that have expenses in the given year and returns the chosen
    ''' reduced organ code, or 0 if nothing is picked or a step fails. It works by filling a
    ''' per-user scratch table from one big query, showing that table in the generic lookup form,
    ''' and then dropping the table.
    ''' </summary>
    Public Function funConsultaOrgaoPorUG(pardtAnoProcesso As String,
                                          parcdUnidadeGestora As Int16,
                                          parTpUG As Int16) As Integer

        Dim rsSQL As VBLibrary.DAORecordset
        Dim locTbl As String = ""
        Dim conTemp As New clsContainer

        Try

            ' Every Exit Function below leaves this 0 as the result.
            funConsultaOrgaoPorUG = 0

            'Campo resultante da consulta
            glbTituloConsulta = "Órgão"
            ' The lookup form reads these space-separated globals as parallel lists: four fields,
            ' four headers and four widths. glbRetorno names the field whose value comes back
            ' through glbItemSelect.
            glbCampo = "cdOrgao NrNivel cdOrgaoReduzido naOrgao"
            glbNomeColunas = "[Código] [Tipo] [Reduzido] [Órgão]"
            glbTamanhoColunas = "12 4 8 30"
            glbRetorno = "cdOrgaoReduzido"

            glbConnect = glbDataBaseODBC.Connect

            ' The user code is padded to three digits and followed by the current date and time as
            ' 14 digits, so user 7 gets "Tmp_007" plus that stamp. This keeps concurrent users
            ' apart, and also keeps one user's calls apart if they are a second or more apart.
            locTbl = "Tmp_" & VB6Methods.Format6(glbCdUsuario, "000", 0, 0) & VB6Methods.Format6(Now, "ddmmyyyyHHMMSS", 0, 0)

            glbSQL = "Create Table " & locTbl & "("
            glbSQL = glbSQL & "CdOrgao varchar(12) NULL,"
            glbSQL = glbSQL & "NrNivel varchar(1) NULL,"
            glbSQL = glbSQL & "CdOrgaoReduzido int NULL,"
            glbSQL = glbSQL & "NaOrgao varchar(50) NULL)"

            ' Append-only mode is used here only to execute DDL; no recordset is returned.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoAppendOnly, glbPlataforma) Then Exit Function

            'Preenche a tabela temporária
            glbSQL = ""
            glbSQL = glbSQL & "     "
            glbSQL = glbSQL & " SELECT DISTINCT cdOrgao "
            ' A row is marked 'S' when another organ of the same year has a code that starts with
            ' this organ's code, meaning it has descendants. It is marked 'A' otherwise. For
            ' example, "01" is 'S' if "0101" exists, and "0101" is 'A' if nothing extends it.
            glbSQL = glbSQL & " 	,CASE  "
            glbSQL = glbSQL & "              WHEN ( "
            glbSQL = glbSQL & "                            SELECT Count(*) "
            glbSQL = glbSQL & "                            FROM Orgao T1 "
            glbSQL = glbSQL & "                            WHERE T1.DtAno = Niveis.DtAno "
            glbSQL = glbSQL & "                                   AND T1.CdOrgao LIKE Niveis.CdOrgao + '%' "
            glbSQL = glbSQL & "                                   AND t1.cdorgao <> Niveis.cdorgao "
            glbSQL = glbSQL & "                            ) > 0 "
            glbSQL = glbSQL & "                     THEN 'S' "
            glbSQL = glbSQL & "              ELSE 'A' "
            glbSQL = glbSQL & "              END AS nrnivel "
            glbSQL = glbSQL & "        ,cdOrgaoReduzido "
            glbSQL = glbSQL & "        ,naOrgao "
            ' The derived table Niveis is a UNION ALL of two parts: the parents of the permitted
            ' organs (first branch, joined on CdOrgaoPai) and the permitted organs themselves
            ' (second branch). The outer DISTINCT removes organs that appear in both parts.
            glbSQL = glbSQL & " FROM (   "
            glbSQL = glbSQL & "    SELECT  OrgaoPai.CdOrgao "
            glbSQL = glbSQL & "              ,OrgaoPai.DtAno "
            glbSQL = glbSQL & "              ,OrgaoPai.NaOrgao "
            glbSQL = glbSQL & "              ,OrgaoPai.NmOrgao "
            glbSQL = glbSQL & "              ,OrgaoPai.CdOrgaoPai "
            glbSQL = glbSQL & "              ,OrgaoPai.SgOrgao "
            glbSQL = glbSQL & "              ,OrgaoPai.NrNivel "
            glbSQL = glbSQL & "              ,OrgaoPai.CdOrgaoReduzido "
            glbSQL = glbSQL & "     FROM Orgao AS OrgaoPai "
            glbSQL = glbSQL & " 	INNER JOIN ( "
            glbSQL = glbSQL & " 		SELECT DISTINCT Orgao.CdOrgao "
            glbSQL = glbSQL & "              ,Orgao.DtAno "
            glbSQL = glbSQL & "              ,Orgao.NaOrgao "
            glbSQL = glbSQL & "              ,Orgao.NmOrgao "
            glbSQL = glbSQL & "              ,Orgao.CdOrgaoPai "
            glbSQL = glbSQL & "              ,Orgao.SgOrgao "
            glbSQL = glbSQL & "              ,Orgao.NrNivel "
            glbSQL = glbSQL & "              ,Orgao.CdOrgaoReduzido		 "
            glbSQL = glbSQL & "        FROM Orgao	   "
            glbSQL = glbSQL & "        INNER JOIN DESPESA ON ORGAO.cdOrgaoReduzido = DESPESA.cdOrgaoReduzido "
            glbSQL = glbSQL & "              AND Orgao.dtAno = Despesa.dtAno "
            glbSQL = glbSQL & "              AND DESPESA.dtAno = " & Val(pardtAnoProcesso)
            ' When the UG type is not 1, only expenses of the given UG count; type 1 considers
            ' every UG.
            If parTpUG <> 1 Then
                glbSQL = glbSQL & " AND DESPESA.cdUnidadeGestora = " & parcdUnidadeGestora
            End If

            ' When the "InControlaUsuarioOrgao" parameter is nonzero, UsuarioOrgao is joined here.
            ' Its cdUsuario is then tied to the permission row in the next ON clause, which limits
            ' results to organs assigned to the current user.
            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                glbSQL = glbSQL & " LEFT JOIN UsuarioOrgao"
                glbSQL = glbSQL & " ON Orgao.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido"
                glbSQL = glbSQL & " AND Orgao.dtAno = UsuarioOrgao.dtAno"
            End If

            ' The permission join keeps only expenses whose UG is mapped to the current user in
            ' PERMISSAOUSUARIOxUG.
            glbSQL = glbSQL & "        INNER JOIN PERMISSAOUSUARIOxUG ON DESPESA.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora "
            glbSQL = glbSQL & "              AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario

            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                glbSQL = glbSQL & "                 AND UsuarioOrgao.cdUsuario = PERMISSAOUSUARIOxUG.cdUsuario"
            End If

            ' This line closes the first inner subquery T. Only permission rows flagged -1 (true)
            ' count here.
            glbSQL = glbSQL & "              AND PERMISSAOUSUARIOxUG.InPossuiPermissao = - 1) AS T "
            glbSQL = glbSQL & " 			 ON OrgaoPai.CdOrgao = T.CdOrgaoPai "
            glbSQL = glbSQL & "              AND OrgaoPai.DtAno = T.DtAno "
            ' The second branch repeats the same expense, UG and user-organ filters but returns
            ' the organs directly instead of their parents.
            glbSQL = glbSQL & " 		UNION ALL "
            glbSQL = glbSQL & " 		SELECT DISTINCT Orgao.CdOrgao "
            glbSQL = glbSQL & "              ,Orgao.DtAno "
            glbSQL = glbSQL & "              ,Orgao.NaOrgao "
            glbSQL = glbSQL & "              ,Orgao.NmOrgao "
            glbSQL = glbSQL & "              ,Orgao.CdOrgaoPai "
            glbSQL = glbSQL & "              ,Orgao.SgOrgao "
            glbSQL = glbSQL & "              ,Orgao.NrNivel "
            glbSQL = glbSQL & "              ,Orgao.CdOrgaoReduzido		 "
            glbSQL = glbSQL & "        FROM Orgao	   "
            glbSQL = glbSQL & "        INNER JOIN DESPESA ON ORGAO.cdOrgaoReduzido = DESPESA.cdOrgaoReduzido "
            glbSQL = glbSQL & "              AND Orgao.dtAno = Despesa.dtAno "
            glbSQL = glbSQL & "              AND DESPESA.dtAno = " & Val(pardtAnoProcesso)
            If parTpUG <> 1 Then
                glbSQL = glbSQL & " AND DESPESA.cdUnidadeGestora = " & parcdUnidadeGestora
            End If

            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                glbSQL = glbSQL & " LEFT JOIN UsuarioOrgao"
                glbSQL = glbSQL & " ON Orgao.cdOrgaoReduzido = UsuarioOrgao.cdOrgaoReduzido"
                glbSQL = glbSQL & " AND Orgao.dtAno = UsuarioOrgao.dtAno"
            End If
            glbSQL = glbSQL & "        INNER JOIN PERMISSAOUSUARIOxUG ON DESPESA.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora "

            If Val(funLeParametro("InControlaUsuarioOrgao")) <> 0 Then
                glbSQL = glbSQL & "                 AND UsuarioOrgao.cdUsuario = PERMISSAOUSUARIOxUG.cdUsuario"
            End If

            ' The result is ordered by full organ code so that parents come before their children.
            glbSQL = glbSQL & "              AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario & " ) AS Niveis Order by Niveis.cdOrgao "

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoSomenteLeitura, glbPlataforma, rsSQL) Then Exit Function

            ' Each row is copied into the scratch table. Text values have their quotes doubled and
            ' are wrapped in double quotes, while the reduced code is written unquoted as a
            ' number.
            If Not rsSQL.EOF Then
                Do While Not rsSQL.EOF

                    glbSQL = "Insert into " & locTbl & "("
                    glbSQL = glbSQL & "CdOrgaoReduzido,"
                    glbSQL = glbSQL & "CdOrgao,"
                    glbSQL = glbSQL & "NrNivel,"
                    glbSQL = glbSQL & "NaOrgao) Values ("
                    glbSQL = glbSQL & rsSQL("cdOrgaoReduzido").Value & ","
                    glbSQL = glbSQL & """" & supDuplicaAspas(rsSQL("cdOrgao").Value) & ""","
                    glbSQL = glbSQL & """" & supDuplicaAspas(rsSQL("NrNivel").Value) & ""","
                    glbSQL = glbSQL & """" & supDuplicaAspas(rsSQL("NaOrgao").Value) & """)"

                    ' If any insert fails, the loop stops and the function returns 0.
                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoAppendOnly, glbPlataforma) Then Exit Function

                    rsSQL.MoveNext()
                Loop
            End If

            rsSQL.Close()

            'Executa a Consulta
            glbSQL = "Select CdOrgaoReduzido,CdOrgao,NrNivel,NaOrgao from " & locTbl & " order by CdOrgao"
            ' The form is widened to 8000 only when the "ConsultaBancoDados" temporary property is
            ' unset.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 8000
            End If

            ' This call shows the scratch table in the lookup form. When the user confirms a row,
            ' glbItemSelect is expected to hold that row's glbRetorno value.
            supConsultaTabela2("", glbSQL, 0, Nothing)

            'Apaga a Tabela
            glbSQL = "Drop Table " & locTbl
            ' The table is dropped before the selection is read, so the lookup must finish first.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoAppendOnly, glbPlataforma) Then Exit Function


            ' The reduced organ code is converted to an integer, and glbItemSelect is reset to
            ' Null so the next lookup starts with no selection.
            If glbItemSelect <> "" Then
                funConsultaOrgaoPorUG = CInt(glbItemSelect)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Returns the idTipoInstituicao of a UG from its most recent row in a year no later than
    ''' pardtAno. It returns 0 when no such row exists or the query fails. Callers treat 1 as "no
    ''' per-UG filter".
    ''' </summary>
    Public Function funRetornaTipoUG(pardtAno As String, parcdUG As Int16) As Short

        Dim rsSQL As VBLibrary.DAORecordset

        Try

            funRetornaTipoUG = 0
            ' The correlated MAX picks the latest year up to the requested one. For example, if
            ' the UG has rows for the year before and the year after the requested one, the
            ' earlier row is used. locSQL is declared at module level.
            locSQL = "SELECT UG.idTipoInstituicao FROM UNIDADEGESTORA UG "
            locSQL = locSQL & " WHERE UG.DtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
            locSQL = locSQL & "                   WHERE UG2.cdunidadegestora =  UG.cdunidadegestora"
            locSQL = locSQL & "                   AND UG2.dtAno <= " & Val(pardtAno)
            locSQL = locSQL & "                  )"
            locSQL = locSQL & "   AND UG.CdUnidadeGestora = " & parcdUG
            If Not supCreateRecordset(locSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoSomenteLeitura, glbPlataforma, rsSQL) Then Exit Function
            If Not rsSQL.EOF Then
                funRetornaTipoUG = CShort(rsSQL("idTipoInstituicao").Value)
            End If
            rsSQL.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function


    ''' <summary>
    ''' Maps contract type codes 1 to 5 to their display names; any other code gives an empty
    ''' string.
    ''' </summary>
    Public Function funRetornadsTipoContrato(parTpContrato As Short) As String


        funRetornadsTipoContrato = ""

        Select Case parTpContrato

            Case 1 'Contrato
                funRetornadsTipoContrato = "Contrato"

            Case 2 'Carta Contrato
                funRetornadsTipoContrato = "Carta Contrato"

            Case 3 ' Autorização de Compras
                funRetornadsTipoContrato = "Autorização de Compras"

            Case 4 'Ordem de Execução
                funRetornadsTipoContrato = "Ordem de Execução"

            Case 5
                funRetornadsTipoContrato = "Contrato de Cessão de Uso"

        End Select


    End Function

    ''' <summary>
    ''' Checks that a reduced organ code can be used with the given UG and year. It returns the
    ''' organ name and stores the full organ code in glbOrgaoUG. On failure it shows a message and
    ''' returns an empty string.
    ''' </summary>
    Public Function funConsisteOrgaoPorUG(pardtAnoProcesso As String,
                                          parcdUnidadeGestora As Int16,
                                          parcdOrgao As Integer,
                                          Optional parRegistroPreco As Object = False) As String
        Dim rsSQL As VBLibrary.DAORecordset

        Try

            funConsisteOrgaoPorUG = ""

            ' The first pass checks only that the organ has any expense in the year, with no
            ' permission filter, so the user gets a separate message for a code that is unknown or
            ' has no expenses.
            glbSQL = "SELECT DISTINCT Orgao.cdOrgao, Orgao.cdOrgaoReduzido, Orgao.NaOrgao"
            glbSQL = glbSQL & " FROM Orgao INNER JOIN DESPESA"
            glbSQL = glbSQL & " ON ORGAO.cdOrgaoReduzido = DESPESA.cdOrgaoReduzido"
            glbSQL = glbSQL & " AND ORGAO.dtAno = DESPESA.dtAno"
            glbSQL = glbSQL & " AND DESPESA.dtAno = " & Val(pardtAnoProcesso)
            glbSQL = glbSQL & " AND Orgao.cdOrgaoReduzido = " & parcdOrgao


            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoSomenteLeitura, glbPlataforma, rsSQL) Then Exit Function

            'Verifica se órgão pertence ao órgão informado, retornando os dados da Unidade Gestora Selecionada
            If rsSQL.EOF Then
                ' In the price-registration case, an organ with no expenses is still accepted: the
                ' code and name come from funProcuracdOrgao and funProcuradsOrgao instead of from
                ' expenses.
                If parRegistroPreco Then
                    glbOrgaoUG = CStr(funProcuracdOrgao(parcdOrgao, CShort(Val(pardtAnoProcesso))))
                    funConsisteOrgaoPorUG = funProcuradsOrgao(pardtAnoProcesso, CStr(parcdOrgao))
                    Exit Function
                Else
                    supSMsgBox("Órgão não cadastrado ou este Órgão não possui Despesas vinculadas.", vbExclamation + vbOKOnly)
                    rsSQL.Close()
                    Exit Function
                End If
            End If

            rsSQL.Close()

            ' The second pass repeats the query and adds the user's permitted UGs, and also the
            ' given UG unless the UG type is 1.
            glbSQL = "SELECT DISTINCT Orgao.cdOrgao, Orgao.cdOrgaoReduzido, Orgao.NaOrgao"
            glbSQL = glbSQL & " FROM Orgao INNER JOIN DESPESA"
            glbSQL = glbSQL & " ON ORGAO.cdOrgaoReduzido = DESPESA.cdOrgaoReduzido"
            glbSQL = glbSQL & " AND ORGAO.dtAno = DESPESA.dtAno"
            glbSQL = glbSQL & " AND DESPESA.dtAno = " & Val(pardtAnoProcesso)

            glbSQL = glbSQL & " INNER JOIN PERMISSAOUSUARIOxUG"
            glbSQL = glbSQL & " ON DESPESA.cdUnidadeGestora = PERMISSAOUSUARIOxUG.cdUnidadeGestora"
            glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.InPossuiPermissao = -1"

            glbSQL = glbSQL & " AND Orgao.cdOrgaoReduzido = " & parcdOrgao

            If funRetornaTipoUG(pardtAnoProcesso, parcdUnidadeGestora) <> 1 Then
                glbSQL = glbSQL & " AND DESPESA.cdUnidadeGestora = " & parcdUnidadeGestora
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoSomenteLeitura, glbPlataforma, rsSQL) Then Exit Function

            'Seleciona o Otgão ou Verifica se único órgão pertence ao usuário.
            If rsSQL.RecordCount = 1 Then

                ' Exactly one distinct organ row must match. Zero rows, or any other count, leads
                ' to the "not permitted" message below and an empty result.
                glbOrgaoUG = CStr(rsSQL("cdOrgao").Value)

                funConsisteOrgaoPorUG = rsSQL("NaOrgao").Value

            Else

                supSMsgBox("Órgão não cadastrado ou este Órgão não possui Despesas vinculadas às Unidades Gestoras permitidas para este usuário.", vbExclamation + vbOKOnly)

            End If

            rsSQL.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

    ''' <summary>
    ''' Looks for bidding processes of the year that use the number parNrModalidade under any of the
    ''' given modality types. It returns the process number of a single match. For several matches
    ''' it warns and returns the result of funConsultaModalidade; for no match it warns and returns
    ''' 0.
    ''' </summary>
    Public Function funConsisteModalidadesPorUG(parNrModalidade As Integer,
                                                 parCdTipoModalidade() As Short,
                                                 parAnoProcesso As Short,
                                                 parcdTipoProcesso As Short,
                                                 Optional parinRegistroPreco As Short = 0,
                                                 Optional parDescricaoItem As String = "item",
                                                 Optional parContrato As Short = 0) As Integer

        Dim rsSQL As VBLibrary.DAORecordset

        '22/08/2014
        'SMS 8232
        'Todos os tipo de modalidade (definidos pelo parametro parCdTipoModalidade) podem receber o mesmo 'número da modalidade'
        'Tratar a mensagem de retorno para evitar confusão no usuário
        Try
            funConsisteModalidadesPorUG = 0
            glbSQL = "SELECT nrProcesso, cdTipoProcesso FROM ProcessoLicitatorio "
            If parContrato <> 1 Then
                glbSQL = glbSQL & " INNER JOIN PERMISSAOUSUARIOxUG ON"
                glbSQL = glbSQL & " PERMISSAOUSUARIOxUG.cdUnidadeGestora = ProcessoLicitatorio.cdUnidadeGestora"
            End If
            glbSQL = glbSQL & " WHERE dtAnoProcesso = " & parAnoProcesso

            ' The process-type filter is left out when the general parameters let dispensa limits
            ' share one sequence for this type and year, so the number is then checked across
            ' process types.
            If Not glbParametrosGerais.DispensasLimiteJustificativaMesmaSequencia(CType(parcdTipoProcesso, enuTipoProcesso), parAnoProcesso) Then
                glbSQL = glbSQL & " and cdTipoProcesso = " & parcdTipoProcesso
            End If

            glbSQL = glbSQL & " AND ("
            'Todo 'inTipoModalidade' pode receber o mesmo 'nrModalidade'
            'nrModalidade não pode se repetir em ProcessoLicitacao dentro do mesmo grupo de repetição 'inTipoModalidade'
            For i As Short = 1 To VB6ArrayMethods.UBound6(parCdTipoModalidade, 1)
                ' The types are read from index 1 up to the upper bound, so at least one type must
                ' sit at index 1 or above. Each type adds "cdTipoModalidade = n OR".
                glbSQL = glbSQL & " cdTipoModalidade = " & parCdTipoModalidade(i) & " OR"
            Next
            ' Removing the last three characters drops the trailing " OR". For example, types 2
            ' and 5 give "( cdTipoModalidade = 2 OR cdTipoModalidade = 5 )".
            glbSQL = Left(glbSQL, VB6Methods.Len6(glbSQL) - 3)
            glbSQL = glbSQL & " )"

            glbSQL = glbSQL & " AND nrModalidade = " & parNrModalidade
            ' Any nonzero parinRegistroPreco also filters on that exact value; 0 applies no
            ' price-registration filter.
            If parinRegistroPreco Then
                glbSQL = glbSQL & " AND inRegistroPreco = " & parinRegistroPreco
            End If

            If parContrato <> 1 Then
                glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.cdUsuario = " & glbCdUsuario
                glbSQL = glbSQL & " AND PERMISSAOUSUARIOxUG.InPossuiPermissao = -1"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuRsTipoSomenteLeitura, glbPlataforma, rsSQL) Then Exit Function

            ' RecordCount decides the outcome: 1 is a direct hit, more than 1 means several UGs or
            ' processes share the number, and 0 means not found or not accessible.
            If rsSQL.RecordCount = 1 Then
                funConsisteModalidadesPorUG = CInt(rsSQL("NrProcesso").Value)
            ElseIf rsSQL.RecordCount > 1 Then

                'Passando a ter a mesma regra de modalidade do SP - 07/12/2016
                If rsSQL("cdTipoProcesso").Value < enuTipoProcesso.ConveniosConcedidos Then

                    'SMS 33226 - 30/08/2016
                    If (glbUF.Value = "PR") Or (glbUF.Value = "SC" And glbExercicio > 2007) Or (glbUF.Value = "RS" And parAnoProcesso >= 2017) Or funNrserie("03081033037") Then
                        supSMsgBox("Este número de modalidade '" & parNrModalidade & "' está sendo utilizado por outro processo do tipo Dispensa.", vbInformation + vbOKOnly)
                    Else
                        supSMsgBox("Este número de modalidade '" & parNrModalidade & "' está sendo utilizado por " &
                               rsSQL.RecordCount & " Unidades Gestoras. " & vbCr &
                               "Selecione o " & parDescricaoItem & " da Unidade Gestora desejada.", vbInformation + vbOKOnly)
                    End If
                Else
                    supSMsgBox("Este número de modalidade '" & parNrModalidade & "' está sendo utilizado por " &
                           rsSQL.RecordCount & " Unidades Gestoras. " & vbCr &
                           "Selecione o " & parDescricaoItem & " da Unidade Gestora desejada.", vbInformation + vbOKOnly)
                End If

                ' The message only informs the user; the returned process number comes from
                ' funConsultaModalidade with the same filters.
                funConsisteModalidadesPorUG = funConsultaModalidade(parNrModalidade, parCdTipoModalidade, parAnoProcesso, parcdTipoProcesso, parinRegistroPreco)

            Else
                ' With no match the function returns 0 after this message.
                supSMsgBox("Item não cadastrado ou usuário não possui acesso a este Item.", vbExclamation + vbOKOnly)
            End If
            rsSQL.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

    End Function

End Module
