' Gathers lookup helpers for budget data: fixed texts for allocation types and entry-value kinds,
' membership tests on comma lists, checks on dotted mask levels, and description lookups for
' management units, government actions, programs and bidding types. Year-aware lookups send the
' current exercise (glbExercicio, also used when 0 is passed) to the current tables and any other
' year to the matching Restos table or function. The fugConsulta functions share global state:
' they fill glbConnect, glbSQL, glbWhere, glbCampo, glbNomeColunas and related globals, open a
' consultation, read glbItemSelect and reset it to Null6. Each fugRetorna lookup reports success
' as a non-empty description.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Module modConsultas

    ''' <summary>
    ''' Maps an allocation category (1 to 5) and a wording form (1 to 5) to a fixed text; an unknown
    ''' form falls back to the form 1 wording of that category. Category 4 also depends on the year
    ''' of glbDtMovimento: (4, 2) gives "R.Esp" when the movement date is in 2011 and "Esp.R" when
    ''' it is in 2012.
    ''' </summary>
    Function fugBuscaTipoDotacao(parcdTipoDotacao As Int16, paridTipoDescricao As Int16) As String

        ' Stays empty for any category outside 1 to 5, because the outer Select has no Case Else.
        fugBuscaTipoDotacao = ""

        Select Case parcdTipoDotacao

            Case 1

                Select Case paridTipoDescricao

                    Case 1
                        fugBuscaTipoDotacao = "Orçamentária"
                    Case 2
                        fugBuscaTipoDotacao = "Orçam"
                    Case 3
                        fugBuscaTipoDotacao = "Crédito Orçamentário"
                    Case 4
                        fugBuscaTipoDotacao = "Orçamentário"
                    Case 5
                        fugBuscaTipoDotacao = "Créditos Orçamentários"
                    Case Else
                        fugBuscaTipoDotacao = "Orçamentária"
                End Select

            Case 2

                Select Case paridTipoDescricao

                    Case 1
                        fugBuscaTipoDotacao = "Especial"
                    Case 2
                        fugBuscaTipoDotacao = "Espec"
                    Case 3
                        fugBuscaTipoDotacao = "Crédito Especial"
                    Case 4
                        fugBuscaTipoDotacao = "Especial"
                    Case 5
                        fugBuscaTipoDotacao = "Créditos Especiais"
                    Case Else
                        fugBuscaTipoDotacao = "Especial"
                End Select
            Case 3

                Select Case paridTipoDescricao

                    Case 1
                        fugBuscaTipoDotacao = "Extraordinária"
                    Case 2
                        fugBuscaTipoDotacao = "Extra"
                    Case 3
                        fugBuscaTipoDotacao = "Crédito Extraordinário"
                    Case 4
                        fugBuscaTipoDotacao = "Extraordinário"
                    Case 5
                        fugBuscaTipoDotacao = "Créditos Extraordinários"
                    Case Else
                        fugBuscaTipoDotacao = "Extraordinária"
                End Select
            Case 4

                Select Case paridTipoDescricao

                    Case 1

                        ' In category 4, movement years from 2012 on get the full wording; earlier
                        ' years get an abbreviation, which is the same text for every form except
                        ' 2.
                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Especial Reaberta"
                        Else
                            fugBuscaTipoDotacao = "Reab.Créd.Esp"
                        End If

                    Case 2

                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Esp.R"
                        Else
                            fugBuscaTipoDotacao = "R.Esp"
                        End If

                    Case 3

                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Crédito Especial Reaberto"
                        Else
                            fugBuscaTipoDotacao = "Reab.Créd.Esp"
                        End If

                    Case 4

                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Especial Reaberto"
                        Else
                            fugBuscaTipoDotacao = "Reab.Créd.Esp"
                        End If

                    Case 5

                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Créditos Especiais Reabertos"
                        Else
                            fugBuscaTipoDotacao = "Reab.Créd.Esp"
                        End If
                    Case Else

                        If Year(glbDtMovimento) >= 2012 Then
                            fugBuscaTipoDotacao = "Especial Reaberta"
                        Else
                            fugBuscaTipoDotacao = "Reab.Créd.Esp"
                        End If
                End Select
            Case 5

                Select Case paridTipoDescricao

                    Case 1
                        fugBuscaTipoDotacao = "Extraordinária Reaberta"
                    Case 2
                        fugBuscaTipoDotacao = "Ext.R"
                    Case 3
                        fugBuscaTipoDotacao = "Crédito Extraordinário Reaberto"
                    Case 4
                        fugBuscaTipoDotacao = "Extraordinário Reaberto"
                    Case 5
                        fugBuscaTipoDotacao = "Créditos Extraordinários Reabertos"
                    Case Else
                        fugBuscaTipoDotacao = "Extraordinária Reaberta"
                End Select
        End Select

    End Function

    ''' <summary>
    ''' Returns True at the first comma-separated entry whose CInt value equals parValor. For
    ''' example, InLng(3, "1,3,5") matches at the second entry. An empty list yields one empty
    ''' entry, and CInt("") throws; other non-numeric entries throw as well.
    ''' </summary>
    Public Function InLng(ByVal parValor As Integer, _
                            ByVal parValores As String) As Boolean

        Dim arrValores() As String
        Dim i As Integer

        arrValores = parValores.Split(","c)

        For i = 0 To arrValores.Length - 1

            If CInt(arrValores(i)) = parValor Then
                InLng = True
                Exit Function
            End If

        Next

        InLng = False

    End Function

    ''' <summary>
    ''' Int16 counterpart of InLng: CShort converts each entry, so an entry outside the Int16 range
    ''' throws an overflow instead of comparing as False.
    ''' </summary>
    Public Function InInt(ByVal parValor As Int16, _
                            ByVal parValores As String) As Boolean

        Dim arrValores() As String
        Dim i As Integer

        arrValores = parValores.Split(","c)

        For i = 0 To arrValores.Length - 1

            If CShort(arrValores(i)) = parValor Then
                InInt = True
                Exit Function
            End If

        Next

        InInt = False

    End Function


    Public Function funRetornaSN(parValue As Boolean) As String

        If parValue Then
            funRetornaSN = "S"
        Else
            funRetornaSN = "N"
        End If

    End Function

    ''' <summary>
    ''' Tells whether a level value counts as empty. For a numeric mask level, any value that Val
    ''' reads as 0 is empty, such as "000", "" or "0A". For other levels, only blank text is empty.
    ''' When funEhNumericoMascara shows a message and returns False (empty mask or level too high),
    ''' the blank-text test is used.
    ''' </summary>
    Public Function nivelVazio(parMascara As String, parNivel As Integer, parMascaraNatureza As String) As Boolean

        If funEhNumericoMascara(parMascaraNatureza, parNivel) Then
            nivelVazio = (Val(parMascara) = 0)
        Else
            nivelVazio = Trim(UCase(parMascara)) = ""
        End If

    End Function

    ''' <summary>
    ''' A mask level is numeric when its segment holds a '9'. '#' is first replaced by '9' so both
    ''' digit markers count: a segment "##" becomes "99" and returns True, while "XX" returns False.
    ''' An empty mask, or a level above the segment count, shows a message and returns False.
    ''' </summary>
    Public Function funEhNumericoMascara(parMascara As String, parNivel As Integer) As Boolean

        Dim objContainer As New clsContainer
        Dim strMascara As String = ""

        funEhNumericoMascara = False

        If Trim(parMascara) = "" Then
            supSMsgBox("Máscara informada está vazia!", vbInformation + vbOKOnly)
        Else
            ' Without this replacement, a segment written only with '#' would never match the '9'
            ' search below.
            strMascara = Replace(parMascara, "#", "9")

            Call objContainer.AddField("MascaraNivel", enuContainerDataType.ctString)
            Call objContainer.SplitS("MascaraNivel", ".", strMascara)

            ' Levels equal to the segment count pass this check; only larger ones are rejected.
            If parNivel > objContainer.Count Then
                supSMsgBox("Nível informado é maior do que a máscara atual! " & vbCrLf & _
                           "Quantidade de níveis atual: " & CStr(objContainer.Count) & vbCrLf & _
                           "Nível informado: " & CStr(parNivel), vbInformation + vbOKOnly)
            Else

                objContainer.Index = parNivel

                funEhNumericoMascara = _
                    (InStr(1, objContainer.FieldByName("MascaraNivel").AsString, "9", vbTextCompare) > 0)

                objContainer = Nothing

            End If

        End If


    End Function

    ''' <summary>
    ''' Builds the parent code of a dotted account code. Segments are deleted from the end until the
    ''' container index reaches parNivelAtual, and that segment is deleted too. The remaining
    ''' segments are joined with '.', so the result keeps only the segments before the given level.
    ''' A blank code returns "".
    ''' </summary>
    Function funRetornaCodigoPai(ByVal parNivelAtual As Integer, _
                                       ByVal parCdNatureza As String) As String

        Dim objContainer As New clsContainer
        Dim strCodigo As String = ""

        'Retorna o código da natureza (Conta Contábil)

        Call objContainer.AddField("MascaraNivel", enuContainerDataType.ctString)

        If Trim(parCdNatureza) <> "" Then

            Call objContainer.SplitS("MascaraNivel", ".", parCdNatureza)
            Call objContainer.MoveLast()

            Do While objContainer.Index <> parNivelAtual
                Call objContainer.Delete()
                Call objContainer.MoveLast()
            Loop

            ' Removes the segment at the current level itself. Without this, the result would
            ' still end with it.
            Call objContainer.Delete()

            strCodigo = objContainer.FieldByName("MascaraNivel").Join(".")

        End If

        funRetornaCodigoPai = strCodigo

    End Function


    ''' <summary>
    ''' Returns, as an integer, the segment of the dotted code at position parNivel, read through a
    ''' container field typed ctInteger.
    ''' </summary>
    Function fugRetornaValorNivel(parCdMascara As String, parNivel As Short) As Int16

        Dim objContainer As New clsContainer

        Call objContainer.AddField("Nivel", enuContainerDataType.ctInteger)
        Call objContainer.SplitS("Nivel", ".", parCdMascara)

        objContainer.Index = parNivel

        fugRetornaValorNivel = objContainer.FieldByName("Nivel").AsInteger

    End Function

    Function ObterDescricaoUnidadeGestora(ByVal parUnidadeGestora As Short) As String

        'Parâmetros:
        '   parUnidadeGestora:      Código da unidade gestora
        Dim strSQL As String
        Dim rdoUG As DAORecordset
        '   Objetivo: Retorna a descrição da unidade gestora
        '   Retorno:  Texto contendo a descrição da unidade gestora informada
        strSQL = "SELECT dsUnidadeGestora FROM UnidadeGestora WHERE cdUnidadeGestora = " & CStr(parUnidadeGestora)

        ' Stays empty when the query fails or finds no row. The recordset is closed only after a
        ' successful query, the only case where it was filled.
        ObterDescricaoUnidadeGestora = ""

        If supConsultaSQL(strSQL, 0, glbDatabaseMvtoODBC, rdoUG) Then
            If Not rdoUG.EOF() Then
                ObterDescricaoUnidadeGestora = rdoUG("dsUnidadeGestora").Value
            End If
            rdoUG.Close()
        End If

    End Function


    ''' <summary>
    ''' Organ and unit lookup with the department fixed at 0; all other arguments are passed through
    ''' unchanged.
    ''' </summary>
    Function funBuscaOrgaoUnidade(parCdOrgao As Integer, _
                                  parcdUnidade As Integer, _
                                  parCdUG As Integer, _
                                  Optional parMensagem As Boolean = False) As String

        funBuscaOrgaoUnidade = funBuscaOrgaoUnidadeDepartamento(parCdOrgao, parcdUnidade, 0, parCdUG, parMensagem)

    End Function

    ''' <summary>
    ''' Reads the description of one action from the current-year table. The result arrives in the
    ''' shared glbSnapShot, which is closed on both the found and the not-found path. Returns ""
    ''' when the query fails or finds no row; the message appears only for a missing row when
    ''' parMensagem is True.
    ''' </summary>
    Function funBuscaProjetoAtiv(parcdDestino As Short, _
                                 parcdProjetoAtividade As Short, _
                                 parcdSubProjetoSubAtividade As Short, _
                                 parMensagem As Boolean) As String

        Dim strSQL As String = ""

        funBuscaProjetoAtiv = ""

        strSQL = "SELECT dsProjetoAtividade" & _
                 " FROM ProjetoAtividade " & _
                 " WHERE cdProjetoAtividade = " & CStr(parcdProjetoAtividade) & _
                 " AND cdSubprojetoSubatividade = " & CStr(parcdSubProjetoSubAtividade) & _
                 " AND cdDestino = " & CStr(parcdDestino)

        ' The comparison holds when supCreateRecordset returns True (or -1), so the branch runs
        ' only after a successful query.
        If (Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, LECTURA_ADELANTE, glbPlataforma)) = 0 Then
            If glbSnapShot.EOF() Then
                If parMensagem = True Then
                    Call supSMsgBox("Projeto/Atividade não cadastrado!", vbExclamation + vbOKOnly)
                End If
                glbSnapShot.Close()
            Else

                funBuscaProjetoAtiv = glbSnapShot("dsProjetoAtividade").Value

                glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Reads an action description from the prior-year table. A positive exercise filters that
    ''' year; with 0 or less, rows are ordered newest year first, so the value read comes from the
    ''' latest year. A miss gives "" and, if parMensagem is True, a message.
    ''' </summary>
    Function funBuscaProjetoAtivRestos(parDtExercicio As Short, _
                                       parcdDestino As Short, _
                                       parcdProjetoAtividade As Integer, _
                                       parcdSubProjetoSubAtividade As Integer, _
                                       parMensagem As Boolean) As String


        Dim strSQL As String

        strSQL = "SELECT dsProjetoAtividade FROM ProjetoAtividadeRestos "
        strSQL &= " WHERE cdProjetoAtividade = " & CStr(Val(parcdProjetoAtividade))
        strSQL &= " AND cdSubprojetoSubatividade = " & CStr(Val(parcdSubProjetoSubAtividade))
        strSQL &= " AND cdDestino = " & CStr(Val(parcdDestino))

        If parDtExercicio > 0 Then
            strSQL &= " AND dtExercicio = " & CStr(parDtExercicio)
        Else
            strSQL += " ORDER BY dtExercicio DESC"
        End If

        funBuscaProjetoAtivRestos = CStr(supValorSQL(strSQL, _
                                                     512, _
                                                     glbDatabaseMvtoODBC, _
                                                     "dsProjetoAtividade", _
                                                     ""))

        If funBuscaProjetoAtivRestos.Length = 0 And parMensagem Then
            supSMsgBox("Projeto/Atividade não cadastrado!", vbExclamation + vbOKOnly)
        End If

    End Function


    ''' <summary>
    ''' Builds one constant SELECT per entry-value kind, joined by UNION. For the kinds 0, 2 and 3
    ''' this gives three SELECTs with columns Valor and Descricao. The list is shown through
    ''' subConsultaPadrao. Only when an item is chosen are parRetorno and True set; otherwise
    ''' parRetorno is untouched and False is returned.
    ''' </summary>
    Function fugConsultaTipoLancamentoValor(ByRef parRetorno As Integer) As Boolean

        Dim strSQL As String = ""
        Dim objContainer As clsContainer

        strSQL = ""

        objContainer = fugRetornaTipoLancamentoValor(0, True)

        objContainer.MoveFirst()

        Do While Not objContainer.EOF

            ' UNION is placed only between SELECTs, never before the first.
            If Trim(strSQL) <> "" Then
                strSQL &= " UNION "
            End If

            strSQL &= "SELECT " & objContainer.FieldByName("Valor").AsString & " Valor, " & _
                       funSQLAjustaString(objContainer.FieldByName("Descricao").AsString) & " Descricao "

            objContainer.MoveNext()

        Loop

        objContainer = Nothing

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbNomeTabela = "SOMENTEPADRAO"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Lançamento pelo Valor"

        glbSQL = strSQL

        glbNomeColunas = "[Valor] [Descrição]"
        glbTamanhoColunas = "7 40"

        subConsultaPadrao(glbSQL)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaTipoLancamentoValor = True
            ' Clearing the selection keeps a later consultation from reading this choice.
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Fills a container with (Valor, Descricao) rows for the known entry-value kinds 0 Bruto, 2
    ''' Utilizado and 3 Devolvido. Without parTodosRegistros, at most the one row for parValor is
    ''' added. With it, the walk starts at parValor: from 0 it adds 0, skips 1 as a known gap, adds
    ''' 2 and 3, and stops at 4. Starting at 4 or above gives an empty container.
    ''' </summary>
    Function fugRetornaTipoLancamentoValor(parValor As Int32, Optional parTodosRegistros As Boolean = False) As clsContainer

        Dim strDescricao As String = ""
        Dim objContainer As New clsContainer

        Call objContainer.AddField("Valor", enuContainerDataType.ctInteger)
        Call objContainer.AddField("Descricao", enuContainerDataType.ctString)

        fugRetornaTipoLancamentoValor = Nothing

        Do

            strDescricao = ""

            Select Case parValor

                Case 0
                    strDescricao = "Bruto"
                Case 2
                    strDescricao = "Utilizado"
                Case 3
                    strDescricao = "Devolvido"

            End Select

            If Trim(strDescricao) <> "" Then

                Call objContainer.Insert()
                objContainer.FieldByName("Valor").AsInteger = parValor
                objContainer.FieldByName("Descricao").AsString = strDescricao
            End If

            If Not parTodosRegistros Then
                Exit Do
            End If

            ' Only the value 1 is stepped over when it has no text; any other unknown value ends
            ' the walk, so the gap at 1 does not end the list early.
            If strDescricao = "" Then

                If parValor = 1 And parTodosRegistros Then
                    parValor = parValor + 1
                Else
                    Exit Do
                End If

            Else
                parValor = parValor + 1
            End If

        Loop

        fugRetornaTipoLancamentoValor = objContainer

    End Function

    ''' <summary>
    ''' Fills parDescricao for an organ, unit and department. The current exercise (also used for 0)
    ''' uses the current-year lookup; any other year uses the prior-year lookup. Returns True only
    ''' when a description was found.
    ''' </summary>
    Function fugRetornaOrgaoUnidadeDepartamento(ByVal parExercicio As Short, _
                                            ByVal parUG As Short, _
                                            ByVal parcdOrgao As Short, _
                                            ByVal parcdUnidade As Short, _
                                            ByVal parcdDepartamento As Short, _
                                            ByRef parDescricao As String) As Boolean

        If parExercicio = 0 Then parExercicio = glbExercicio

        If parExercicio = glbExercicio Then
            parDescricao = funBuscaDadosOrgaoUnidade(parcdOrgao, parcdUnidade, parcdDepartamento, "", parUG)
        Else
            parDescricao = funBuscaOrgaoUnidadeRestos(parExercicio, parcdOrgao, parcdUnidade, parcdDepartamento, parUG)
        End If

        fugRetornaOrgaoUnidadeDepartamento = (parDescricao.Length > 0)

    End Function

    ''' <summary>
    ''' Opens a consultation whose level follows the codes given: organ and unit give departments of
    ''' that unit, organ alone gives units, and neither gives organs. For a year before
    ''' glbExercicio, "Restos" is added to the consultation name, column prefixes move to
    ''' OrgaoUnidadeRestos, and a dtExercicio filter is added. The chosen code is returned through
    ''' parRetorno as a number.
    ''' </summary>
    Function fugConsultaOrgaoUnidadeDepartamento(ByVal parExercicio As Short, _
                                             ByVal parUG As Short, _
                                             ByVal parcdOrgao As Short, _
                                             ByVal parcdUnidade As Short, _
                                             ByVal parcdDepartamento As Short, _
                                             ByRef parRetorno As Short) As Boolean


        Dim strTipoConsulta As String
        Dim strWhere As String = ""

        If parExercicio = 0 Then parExercicio = glbExercicio

        If parcdOrgao > 0 And parcdUnidade > 0 Then
            strTipoConsulta = "Departamento"
            strWhere = "  AND OrgaoUnidade.cdOrgao = " & CStr(parcdOrgao)
            strWhere &= " AND OrgaoUnidade.cdUnidade = " & CStr(parcdUnidade)

        ElseIf parcdOrgao > 0 Then
            strTipoConsulta = "Unidade"
            strWhere = "(" & CStr(parcdOrgao) & ")"
        Else
            strTipoConsulta = "Orgao"
            If parExercicio < glbExercicio Then
                ' In earlier years the organ filter starts with "1 = 1", so the AND clauses
                ' appended below have a left operand. In the current year the organ filter starts
                ' with " AND".
                strWhere = " 1 = 1 "
            End If
        End If

        ' UG 9999 accepts any management unit from UnidadeGestora; when glbTipoInstituicao is 1,
        ' only those with idFormaContabilizacao = 1 count.
        If parUG = 9999 Then
            strWhere &= " AND OrgaoUnidade.cdUnidadeGestora in (SELECT cdUnidadeGestora FROM UnidadeGestora"

            If glbTipoInstituicao = 1 Then
                strWhere &= " WHERE idFormaContabilizacao = 1" 'Não considera o Executor
            End If
            strWhere &= ")"
        Else

            strWhere &= " AND (OrgaoUnidade.cdUnidadeGestora = " & CStr(parUG)

            ' Without a unit, rows of another UG are also accepted when a department row with a
            ' unit above 0 for the same organ and unit belongs to the requested UG.
            If parcdUnidade = 0 Then
                strWhere &= " OR EXISTS (SELECT 1 FROM OrgaoUnidade Departamento"
                strWhere &= "             WHERE Departamento.cdUnidadeGestora = " & CStr(parUG)
                strWhere &= "               AND Departamento.cdOrgao = OrgaoUnidade.cdOrgao"
                strWhere &= "               AND Departamento.cdUnidade = OrgaoUnidade.cdUnidade"
                strWhere &= "               AND Departamento.cdUnidade > 0"
                strWhere &= "           )"
            End If

            strWhere &= ")"

        End If

        'Selecionando as Unidades Gestoras da Unidade Gestora Origem ou se for Executora que for Orgão

        If parExercicio < glbExercicio Then
            strTipoConsulta = strTipoConsulta & "Restos"
            strWhere = Replace(strWhere, "OrgaoUnidade.", "OrgaoUnidadeRestos.")

            ' Example: exercise 2020 with glbExercicio 2022, no codes and UG 3 gives consultation
            ' "OrgaoRestos". Its filter is " 1 = 1  AND (OrgaoUnidadeRestos.cdUnidadeGestora = 3)
            ' AND  OrgaoUnidadeRestos.dtExercicio = 2020".
            strWhere = strWhere & (IIf(strWhere.Length > 0, " AND ", "") & " OrgaoUnidadeRestos.dtExercicio = " & parExercicio)

        End If

        glbWhere = strWhere
        Call funConsultaTabela(strTipoConsulta, True)

        ' The filter is cleared after the consultation, so it does not carry over to the next one
        ' that reads glbWhere.
        glbWhere = ""

        If glbItemSelect <> "" Then

            parRetorno = Val(CStr(glbItemSelect))
            fugConsultaOrgaoUnidadeDepartamento = True
            glbItemSelect = VB6VariantMethods.Null6

        Else
            fugConsultaOrgaoUnidadeDepartamento = False
        End If

    End Function

    ''' <summary>
    ''' Lists government actions with a display code built in SQL: a 1-digit destination, then a
    ''' 3-digit zero-padded project and, when subprojects are used, a 3-digit subproject, separated
    ''' by dots and cut to 9 characters. Destination 1, project 25 and subproject 3 give
    ''' "1.025.003"; without subprojects they give "1.025". The chosen code text is returned in
    ''' parRetorno.
    ''' </summary>
    Function fugConsultaAcaoGoverno(ByVal parExercicio As Short, ByRef parRetorno As String) As Boolean

        Dim strColunaCodigoAcao As String
        Dim strSQL As String
        Dim blnUsaSubProjeto As Boolean = funUsaSubProjeto("", "", "", "", "")

        fugConsultaAcaoGoverno = False

        If parExercicio = 0 Then parExercicio = glbExercicio

        strColunaCodigoAcao = "    LEFT (RIGHT ('0' + CAST (PA.cdDestino AS VARCHAR (1)), 1) + '.'"

        If blnUsaSubProjeto Then

            strColunaCodigoAcao &= "       + RIGHT ('000' + CAST (PA.cdProjetoAtividade AS VARCHAR (3)), 3) + '.'"
            strColunaCodigoAcao &= "       + RIGHT ('000' + CAST (PA.cdSubprojetoSubatividade AS VARCHAR (3)), 3), 9)"

        Else

            strColunaCodigoAcao &= "       + RIGHT ('000' + CAST (PA.cdProjetoAtividade AS VARCHAR (3)), 3) , 9)"

        End If

        strColunaCodigoAcao &= " AS cdAcao, "

        ' With -1, each action appears once, with the description from the latest year in which it
        ' exists in the prior-year table.
        If parExercicio = -1 Then 'Todos os exercícios

            strSQL = "SELECT "
            strSQL &= strColunaCodigoAcao
            strSQL &= "      PA.dsProjetoAtividade"
            strSQL &= " FROM"
            strSQL &= " (SELECT MAX(dtExercicio) dtExercicio,"
            strSQL &= "         cdDestino,"
            strSQL &= "         cdProjetoAtividade,"
            strSQL &= "         cdSubprojetoSubatividade"
            strSQL &= "    FROM ProjetoAtividadeRestos"
            strSQL &= "   GROUP BY cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade"
            strSQL &= " ) AcoesGoverno INNER JOIN ProjetoAtividadeRestos PA"
            strSQL &= "  ON AcoesGoverno.dtExercicio = PA.dtExercicio"
            strSQL &= " AND AcoesGoverno.cdDestino = PA.cdDestino"
            strSQL &= " AND AcoesGoverno.cdProjetoAtividade = PA.cdProjetoAtividade"
            strSQL &= " AND AcoesGoverno.cdSubprojetoSubatividade = PA.cdSubprojetoSubatividade"
            strSQL &= " ORDER BY AcoesGoverno.cdDestino, AcoesGoverno.cdProjetoAtividade, AcoesGoverno.cdSubprojetoSubatividade"

        Else

            ' DISTINCT drops repeated code and description pairs, which can come from several
            ' years when the prior-year table is read without a year filter.
            strSQL = " SELECT DISTINCT"
            strSQL &= "       LEFT(cdAcao, 15) AS cdAcao,"
            strSQL &= "       dsProjetoAtividade"
            strSQL &= "  FROM"
            strSQL &= "   (SELECT"

            strSQL &= strColunaCodigoAcao

            strSQL &= "          PA.dsProjetoAtividade,"
            strSQL &= "          PA.cdDestino"
            strSQL &= "     FROM"

            If parExercicio = glbExercicio Then
                strSQL &= "      ProjetoAtividade PA"
            Else
                strSQL &= "      ProjetoAtividadeRestos PA"

                ' An exercise below 0 other than -1 reaches this point with no year filter, so
                ' every prior year is listed.
                If parExercicio > 0 Then
                    strSQL &= " WHERE PA.dtExercicio = " & parExercicio
                End If
            End If

            strSQL &= " ) AcoesGoverno"
            strSQL &= " ORDER BY cdAcao"

        End If

        glbConnect = glbDatabaseMvtoODBC.Connect
        glbTituloConsulta = "Ações de Governo"
        glbNomeTabela = "cdAcao"
        glbRetorno = "cdAcao"
        glbCampo = "cdAcao @dsProjetoAtividade"

        glbNomeColunas = "[Código] [Nome]"
        glbTamanhoColunas = "10 40"

        supConsultaTabela2(String.Empty, strSQL, 0, Nothing)

        If glbItemSelect <> "" Then

            parRetorno = CStr(glbItemSelect)
            fugConsultaAcaoGoverno = True
            glbItemSelect = VB6VariantMethods.Null6

        End If

    End Function

    ''' <summary>
    ''' Turns a display code into its three numeric parts. The dots are removed and the text is
    ''' padded with zeros on the right to 8 characters. Then character 1 is the destination,
    ''' characters 2 to 4 the project and 5 to 7 the subproject. "1.025.003" becomes "10250030",
    ''' giving 1, 25 and 3. "1.025" becomes "10250000", giving 1, 25 and 0.
    ''' </summary>
    Function fugRetornaAcaoGoverno(ByVal parExercicio As Short, _
                                   ByVal parcdAcao As String, _
                                   ByVal parMostraMensagem As Boolean, _
                                   ByRef parDescricao As String) As Boolean

        parcdAcao = parcdAcao.Replace(".", "")

        If parcdAcao.Length < 8 Then
            parcdAcao = parcdAcao & VB6Methods.String6(8 - Len(parcdAcao), "0")
        End If

        Return fugRetornaAcaoGoverno(parExercicio, CShort(Mid(parcdAcao, 1, 1)), CShort(Mid(parcdAcao, 2, 3)), CShort(Mid(parcdAcao, 5, 3)), parMostraMensagem, parDescricao)

    End Function

    ''' <summary>
    ''' Routes the description lookup by year: the current exercise (also used for 0) reads the
    ''' current table; any other year reads the prior-year table, where 0 or less means the latest
    ''' year. Returns True when parDescricao is non-empty.
    ''' </summary>
    Function fugRetornaAcaoGoverno(ByVal parExercicio As Short, _
                                  ByVal parcdDestino As Short, _
                                  ByVal parcdProjetoAtividade As Short, _
                                  ByVal parcdSubProjetoSubAtividade As Short, _
                                  ByVal parMostraMensagem As Boolean, _
                                  ByRef parDescricao As String) As Boolean

        If parExercicio = 0 Then parExercicio = glbExercicio

        If parExercicio = glbExercicio Then
            parDescricao = funBuscaProjetoAtiv(parcdDestino, parcdProjetoAtividade, parcdSubProjetoSubAtividade, parMostraMensagem)
        Else
            parDescricao = funBuscaProjetoAtivRestos(parExercicio, parcdDestino, parcdProjetoAtividade, parcdSubProjetoSubAtividade, parMostraMensagem)
        End If


        fugRetornaAcaoGoverno = (parDescricao.Length > 0)

    End Function

    ''' <summary>
    ''' Sets up the program consultation for a given exercise. Years from 2002 on, or negative
    ''' years, list distinct programs from SubprogramaRestos with idPortaria42 = 2, filtered by year
    ''' only when the year is positive. Earlier years set the title, table and glbSQL for
    ''' Subprograma with idPortaria42 = 1.
    ''' </summary>
    Private Sub subConsultaProgramaRestos(ByVal parExercicio As Short)

        Dim strSQL As String

        Dim intPortaria42 As Short = 1

        If parExercicio >= 2002 Or parExercicio < 0 Then
            intPortaria42 = 2
        End If


        glbConnect = glbDatabaseMvtoODBC.Connect
        glbCampo = "@cdSubprograma dsSubprograma"

        glbNomeColunas = "[Código] [Nome]"
        glbTamanhoColunas = "7 50"
        glbRetorno = "cdSubprograma"
        If intPortaria42 = 2 Then

            glbTituloConsulta = "Programa"

            glbNomeTabela = "SubprogramaRestos"

            strSQL = "SELECT DISTINCT cdSubPrograma, dsSubPrograma FROM SubprogramaRestos "
            strSQL = strSQL & " WHERE idPortaria42 = " & CStr(intPortaria42)

            If parExercicio > 0 Then
                strSQL = strSQL & " AND dtExercicio = " & parExercicio
            End If
            strSQL = strSQL & " Order By cdSubprograma"

        Else

            glbTituloConsulta = "Subprograma"

            glbNomeTabela = "Subprograma"

            glbSQL = "SELECT cdSubPrograma, dsSubPrograma FROM Subprograma "
            glbSQL = glbSQL & "WHERE idPortaria42 = " & CStr(intPortaria42)
            glbSQL = glbSQL & " Order By cdSubprograma"
        End If

        supConsultaTabela2("", strSQL, 10000, Nothing)


    End Sub

    ''' <summary>
    ''' Same year routing as the action lookup: the current year reads funBuscaSubPrograma, other
    ''' years the prior-year function. Success means a non-empty description.
    ''' </summary>
    Function fugRetornaPrograma(ByVal parExercicio As Short, _
                                ByVal parPrograma As Integer, _
                                ByVal parMostraMensagem As Boolean, _
                                ByRef parDescricao As String) As Boolean

        If parExercicio = 0 Then parExercicio = glbExercicio

        If parExercicio = glbExercicio Then
            parDescricao = funBuscaSubPrograma(parPrograma, parMostraMensagem, 0)
        Else
            parDescricao = fugBuscaSubProgramaRestos(parExercicio, parPrograma, parMostraMensagem)
        End If

        fugRetornaPrograma = (parDescricao.Length > 0)

    End Function

    Function fugConsultaPrograma(ByVal parExercicio As Short, ByRef parRetorno As Integer) As Boolean

        Dim strTipoConsulta As String

        ' Clearing glbWhere keeps a filter left by an earlier consultation from narrowing this
        ' one.
        glbWhere = ""

        If parExercicio = 0 Then parExercicio = glbExercicio

        If parExercicio = glbExercicio Then
            strTipoConsulta = "Subprograma"
            Call funConsultaTabela(strTipoConsulta, True)
        Else
            Call subConsultaProgramaRestos(parExercicio)
        End If

        If glbItemSelect <> "" Then
            ' Val turns the chosen item into a number; a non-numeric selection becomes 0.
            parRetorno = Val(CStr(glbItemSelect))
            glbItemSelect = VB6VariantMethods.Null6
            fugConsultaPrograma = True
        Else
            fugConsultaPrograma = False
        End If

    End Function

    ''' <summary>
    ''' Reads bidding types through the glbDataBaseCPODBC connection, not the movement database used
    ''' by the other consultations here, ordered by code.
    ''' </summary>
    Function fugConsultaTipoLicitacao(ByRef parRetorno As Integer) As Boolean

        glbConnect = glbDataBaseCPODBC.Connect
        glbNomeTabela = "TipoLicitacao"
        glbCampo = "@Valor Descricao"
        glbRetorno = "Valor"
        glbTituloConsulta = "Tipo de Licitação"

        glbSQL = "Select cdTipoLicitacao Valor, dsTipoLicitacao Descricao From TipoLicitacao Order by cdTipoLicitacao"

        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "7 40"

        supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        If glbItemSelect <> "" Then
            parRetorno = Val(supRetiraRetorno())
            fugConsultaTipoLicitacao = True
            glbItemSelect = VB6VariantMethods.Null6
        End If

    End Function

    ''' <summary>
    ''' Builds a container of bidding types with code 1 always placed first, followed by the other
    ''' codes ordered by description. Both queries fill the same container, the second with True as
    ''' the last argument. With a single value, only the query that can match it returns rows: 1
    ''' comes from the first query and any other code from the second.
    ''' </summary>
    Function fugRetornaTipoLicitacao(ByVal parValor As Integer, Optional ByVal parTodosRegistros As Boolean = False) As clsContainer

        Dim strSQL As String = "Select cdTipoLicitacao Valor, dsTipoLicitacao Descricao From TipoLicitacao "
        Dim objContainer As New clsContainer

        strSQL = strSQL & " WHERE cdTipoLicitacao = 1"

        If Not parTodosRegistros Then
            strSQL = strSQL & " AND cdTipoLicitacao = " & CStr(parValor)
        End If

        Call CarregaSQL_CP(strSQL, objContainer, False)

        strSQL = "Select cdTipoLicitacao Valor, dsTipoLicitacao Descricao From TipoLicitacao "

        strSQL = strSQL & " WHERE cdTipoLicitacao <> 1"

        If Not parTodosRegistros Then
            strSQL = strSQL & " AND cdTipoLicitacao = " & CStr(parValor)
        End If

        strSQL = strSQL & " ORDER BY dsTipoLicitacao"

        Call CarregaSQL_CP(strSQL, objContainer, True)

        fugRetornaTipoLicitacao = objContainer

    End Function

End Module
