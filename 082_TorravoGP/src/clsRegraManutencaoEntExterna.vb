' Validates eSocial-related fields of external entities, but only those matched to an
' INSTALACAOFPAS row with the same inscription number and type. A first query collects the IDs of
' those entities into an "ID in (...)" filter. If that query does not yield True or returns no
' rows, the function leaves without any checks. For each matched entity it checks CNAE and three
' indicator fields. It also follows the apprentice indicator to a judicial-process reference and
' to the education-entity link table. Messages are labelled with a "code/name" string, and each
' failure adds one to itemValidacao's error count.
Imports VBLibrary
Imports SULibrary

Class clsRegraManutencaoEntExterna
    Implements clsRegra

    Private Function clsRegra_Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim regrasUtils As New clsRegrasUtils()

        Dim TabEntExt As DAORecordset = Nothing
        Dim TabProcJud As DAORecordset
        Dim i As Short
        Dim wNmCampoTMP(0 To 2) As String
        Dim wNmCampoESocialTMP(0 To 2) As String
        Dim wNmCampoDescricao(0 To 2) As String
        Dim wContApr As Integer
        Dim wNomeEntidade As String = ""
        Dim StrSQL As String = "Select ENT.ID from ENTIDADEEXTERNA AS ENT "
        Dim strWhere As String = ""

        ' Because of the parentheses, Not is applied to the call's result before the comparison
        ' with 0. The block therefore runs only when the call returns True (-1); any other result
        ' skips every check.
        If (Not supCreateRecordset(StrSQL & " INNER JOIN INSTALACAOFPAS FPAS ON (FPAS.NrInscricao = ENT.NrInscricao AND FPAS.TpInscricao = ENT.tpInscricao) ", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.TpRst_FORWARD_ONLY, glbPlataforma, TabEntExt)) = 0 Then

            strWhere = ""
            ' With no matched entity, strWhere stays empty, and exiting here keeps that empty
            ' filter from reaching GetTabela.
            If TabEntExt.EOF Then
                Exit Function
            End If
            ' The separator is chosen after MoveNext: a comma if more rows follow, or a closing
            ' parenthesis on the last row. IDs 3, 7 and 12 thus become "ID in (3, 7, 12) ". An
            ' entity with several FPAS rows appears more than once, which IN tolerates.
            Do Until TabEntExt.EOF

                If strWhere = "" Then
                    strWhere = "ID in ("
                End If
                strWhere = strWhere & TabEntExt("ID").Value

                TabEntExt.MoveNext()
                If Not TabEntExt.EOF Then
                    strWhere = strWhere & ", "
                Else
                    strWhere = strWhere & ") " ' finalizando a condição IN
                End If
            Loop

            ' The order of the arrays matters. contApr at index 1 sets wContApr before contEntEd
            ' at index 2 reads it within the same entity.
            wNmCampoTMP(0) = "regPt"
            wNmCampoESocialTMP(0) = "regPt"
            wNmCampoDescricao(0) = "Registro Ponto"

            wNmCampoTMP(1) = "contApr"
            wNmCampoESocialTMP(1) = "contApr"
            wNmCampoDescricao(1) = "Contratação de Aprendiz"

            wNmCampoTMP(2) = "contEntEd"
            wNmCampoESocialTMP(2) = "contEntEd"
            wNmCampoDescricao(2) = "Contratação de Aprendiz por Entidade Educativa"

            ' TabEntExt is reassigned from the ID-only recordset to the detail rows, restricted by
            ' the IN filter built above.
            TabEntExt = regrasUtils.GetTabela("EntidadeExterna", "cdEntidade, nmEntidade, ID, CD_CNAE, " & Join(wNmCampoTMP, ", "), strWhere, False)

            Do Until TabEntExt.EOF

                ' Names shorter than 30 characters are padded with spaces to exactly 30, and
                ' longer names are kept whole. For example, name "ABC" with cdEntidade 7 becomes
                ' "0007/ABC" followed by 27 spaces.
                If VB6Methods.Len6(Trim(CStr(TabEntExt("nmEntidade").Value))) < 30 Then
                    wNomeEntidade = Mid(Trim(CStr(TabEntExt("nmEntidade").Value)) & Space(30 - VB6Methods.Len6(Trim(CStr(TabEntExt("nmEntidade").Value)))), 1, 30)
                Else
                    wNomeEntidade = Trim(CStr(TabEntExt("nmEntidade").Value))
                End If

                wNomeEntidade = VB6Methods.Format6(TabEntExt("cdEntidade").Value, "0000", 0, 0) & "/" & wNomeEntidade

                If IsNull(TabEntExt("CD_CNAE").Value) Then
                    Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("CD_CNAE", "EntidadeExterna", " CNAE") & " está nulo.", wNomeEntidade)
                    itemValidacao.AumentaQuantidadeErros(1)
                ElseIf regrasUtils.IsInvalidValue(TabEntExt, "CD_CNAE") Then
                    Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("CD_CNAE", "EntidadeExterna", " CNAE") & " sem informação cadastrada.", wNomeEntidade)
                    itemValidacao.AumentaQuantidadeErros(1)
                End If

                ' The value is reset for each entity so that one entity's contApr value cannot
                ' enable the contEntEd checks of the next.
                wContApr = 0
                ' Verificando os Campos
                i = 0
                For i = 0 To VB6ArrayMethods.UBound6(wNmCampoTMP, 1)
                    ' contEntEd is examined only when the eSocial value mapped from contApr, read
                    ' through Val, is 1 or 2. Otherwise the field is silently skipped.
                    If wNmCampoESocialTMP(i) = "contEntEd" And (Not wContApr = 1 And Not wContApr = 2) Then
                        ' Nada
                    Else

                        If IsNull(TabEntExt(wNmCampoTMP(i)).Value) Then
                            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "EntidadeExterna", wNmCampoDescricao(i)) & " está nulo.", wNomeEntidade)
                            itemValidacao.AumentaQuantidadeErros(1)
                        ElseIf Not regrasUtils.ValorValidoEsocialCampoItem(TabEntExt(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "") Then
                            Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo(wNmCampoTMP(i), "EntidadeExterna", wNmCampoDescricao(i)) & " sem informação cadastrada.", wNomeEntidade)
                            itemValidacao.AumentaQuantidadeErros(1)
                        End If

                        If wNmCampoESocialTMP(i) = "contApr" Then
                            ' Val turns the mapped eSocial value into a number, and non-numeric
                            ' text gives 0, which later leaves contEntEd unchecked.
                            wContApr = Val(regrasUtils.RetornaValorEsocialCampoItem(TabEntExt(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), ""))
                            If Val(regrasUtils.RetornaValorEsocialCampoItem(TabEntExt(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "")) = 1 Then
                                ' A value of 1 requires a judicial-process reference. The row is
                                ' re-read by ID to get nrProcJudAprendiz, which must then exist as
                                ' an ID in ProcessoAdmJud.
                                TabProcJud = regrasUtils.GetTabela("EntidadeExterna", "nrProcJudAprendiz", "ID = " & TabEntExt("ID").Value, False)

                                If IsNull(TabProcJud("nrProcJudAprendiz").Value) Then
                                    Relatorio.AdicionarMensagemRelatorio(regrasUtils.GetDescricaoCampo("nrProcJudAprendiz", "EntidadeExterna", "Processo Judicial Contratação de Aprendiz ") & " está nulo.", wNomeEntidade)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                ElseIf Not regrasUtils.SQLExists(" SELECT 1 FROM ProcessoAdmJud WHERE ID=" & TabProcJud("nrProcJudAprendiz").Value, True) Then
                                    Relatorio.AdicionarMensagemRelatorio("Campo " & regrasUtils.GetDescricaoCampo("nrProcJudAprendiz", "EntidadeExterna", "Processo Judicial Contratação de Aprendiz") & " sem informação cadastrada.", wNomeEntidade)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            End If
                        End If

                        If wNmCampoESocialTMP(i) = "contEntEd" Then
                            ' When the mapped value is "S", the entity must have at least one row
                            ' in the education-entity link table.
                            If regrasUtils.RetornaValorEsocialCampoItem(TabEntExt(wNmCampoTMP(i)).Value, wNmCampoESocialTMP(i), "") = "S" Then
                                If Not regrasUtils.SQLExists(" Select  1 from ENTIDADEEXTERNA_ENTIDADEEDUCATIVA where ID_ENTIDADE_EXTERNA =" & TabEntExt("ID").Value, False) Then
                                    Relatorio.AdicionarMensagemRelatorio(" Entidade Educativa, sem informação cadastrada.", wNomeEntidade)
                                    itemValidacao.AumentaQuantidadeErros(1)
                                End If
                            End If
                        End If
                    End If
                Next i

                TabEntExt.MoveNext()
            Loop
        End If


    End Function
End Class
