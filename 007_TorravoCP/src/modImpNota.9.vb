' Builds one printable expense field for a payment note form. The field code in the current row of
' snpConfiguracaoFormulario chooses what to build. The result goes into the shared locvlCampo
' (numeric codes) or locDsConstante (descriptions), not into the return value. MontaDespesa reads
' the current rows of snpMovimento, snpDespesa, snpEmpenho, snpDespesaSecund and
' snpConfiguracaoFormulario, so all of them must already sit on the same movement before each
' call. Records whose emission year is positive and earlier than the movement year read
' carried-over Restos fields and prior-year tables, then return before the secondary-expense
' fields are considered. Database lookups go through supCreateRecordset, which leaves its rows in
' the shared glbSnapShot unless a recordset variable is passed.
Imports VBLibrary
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao

Imports Microsoft.VisualBasic.DateAndTime
Imports SULibrary

Partial Public Module modImpNota

    ''' <summary>
    ''' Produces the field for the current movement and returns True on normal completion, including
    ''' when no branch matches the field code. parConfigFormulario identifies the form whose
    ''' configuration is read, both through FunCodigoImpressaoConfigurado and through direct
    ''' ConfiguracaoFormulario queries. Each Exit Function after a failed supCreateRecordset leaves
    ''' the Boolean at its default False. The Catch block does the same. In both cases locvlCampo
    ''' and locDsConstante may still hold whatever they held before the call.
    ''' </summary>
    Public Function MontaDespesa(ByVal parConfigFormulario As Short) As Boolean

        ' Passed to supTiraMascara with each masked nature code that this function unmasks, in
        ' both the prior-year and the current-year paths.
        Dim locQuantidadeDecimais As Short
        ' Query text is rebuilt in each branch that reads the database. Every branch starts with a
        ' plain assignment, so no text from an earlier branch is carried into the next query.
        Dim loSQL As String
        ' Used only by the department description query. That query passes this variable to
        ' supCreateRecordset, so its rows do not go through the shared glbSnapShot.
        Dim locrecSnapShot As VBLibrary.DAORecordset
        ' Holds the container returned by fugRetornaNaturezaReceitaDespesaID for prior-year
        ' expense natures. It is read through FieldByName for ValorUsuario or Descricao and set to
        ' Nothing right after each use.
        Dim reCEconomica As SULibrary.clsContainer
        ' Starts empty so that, when the prior-year container is at EOF, the later checks see an
        ' empty code. The description branches that build on it then end with a single space.
        Dim locCatEconomica As String = ""

        ' The field code comes from the current configuration row and drives every branch below.
        ' It is a local copy, so the prior-year remapping that follows changes only what this call
        ' produces, not the configuration row itself.
        Dim locCdCampoTipoFormulario As GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario = snpConfiguracaoFormulario("cdCampoGerador").Value

        ' Any exception raised inside, such as a missing field name or a failed conversion of a
        ' field value, jumps to the Catch block. That block reports the error and leaves the
        ' result False.
        Try

            'ATENÇÃO: ESTE TRATAMENTO DIZ RESPEITO APENAS A EXERCÍCIO ANTERIOR
            If snpMovimento("idEmpenho").Value = 1 And snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                ' For a prior-year record with idEmpenho = 1, a zero cdDespesa ends the call with
                ' True and touches neither output. With a non-zero cdDespesa the record goes on.
                ' The remapping in the ElseIf below is still skipped, because only one arm of this
                ' If runs.
                If snpMovimento("cdDespesa").Value = 0 Then
                    ' Success is reported even though nothing was assigned, so the outputs keep
                    ' their previous contents for this field.
                    MontaDespesa = True
                    Exit Function
                End If

            ElseIf snpMovimento("dtAnoEmissao").Value > 0 AndAlso snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                ' Only prior-year records that are not idEmpenho = 1 reach here.
                ' Numericooitentaetres is handled only in the secondary-expense chain, which
                ' prior-year records never reach because of the early return further down. It is
                ' therefore redirected to Numericosessentaeseis, which the main dispatch does
                ' handle for prior-year records. When the form already has its own
                ' Numericosessentaeseis field the redirect is skipped, so the Numericooitentaetres
                ' field produces nothing for this record and the code is not printed twice.
                If locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaetres Then
                    ' The empty Then arm turns this If into a negation: the assignment in the Else
                    ' runs only when the form does not configure the target code.
                    If FunCodigoImpressaoConfigurado(parConfigFormulario, GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaeseis) Then
                    Else
                        locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaeseis
                    End If
                ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaequatro Then
                    ' Same rule as the branch above, pairing Numericooitentaequatro with
                    ' Numericosessentaesete. The description field is redirected only when the
                    ' form has no Numericosessentaesete field of its own.
                    If FunCodigoImpressaoConfigurado(parConfigFormulario, GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaesete) Then
                    Else
                        locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaesete
                    End If
                End If
            End If


            ' Main dispatch. Exactly one arm runs for the field code, and codes with no arm here
            ' drop through to the secondary-expense chain. Most arms repeat the prior-year test to
            ' choose between the Restos fields of snpEmpenho and the snpDespesa row. The test is
            ' an emission year above zero and below the year of glbDtMovimento. An emission year
            ' one below the movement year takes the Restos side. An emission year of zero, or one
            ' equal to the movement year, takes the snpDespesa side.
            If locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquenta Then
                ' The expense code is copied straight from the movement row, with no prior-year
                ' split.
                locvlCampo = snpMovimento("cdDespesa").Value
            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaeum Then 'c¢digo do ¢rgĩo
                ' Organ code: prior-year records read cdOrgaoRestos from snpEmpenho, and all
                ' others read cdOrgao from snpDespesa.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    locvlCampo = snpEmpenho("cdOrgaoRestos").Value
                Else
                    locvlCampo = snpDespesa("cdOrgao").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaedois Then  'c¢digo da unidade
                ' Unit code, with the same split as the organ code: cdUnidadeRestos from
                ' snpEmpenho for prior-year records, cdUnidade from snpDespesa otherwise.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    locvlCampo = snpEmpenho("cdUnidadeRestos").Value
                Else
                    locvlCampo = snpDespesa("cdUnidade").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaetres Then 'c¢digo da fun‡Ćo
                ' Function code, with the same split: cdFuncaoRestos for prior-year records,
                ' cdFuncao from snpDespesa for the rest.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    locvlCampo = snpEmpenho("cdFuncaoRestos").Value
                Else
                    locvlCampo = snpDespesa("cdFuncao").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaequatro Then 'c¢digo do programa
                ' Program code, with the same split: cdProgramaRestos for prior-year records,
                ' cdPrograma from snpDespesa otherwise.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    locvlCampo = snpEmpenho("cdProgramaRestos").Value
                Else
                    locvlCampo = snpDespesa("cdPrograma").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaecinco Then 'c¢digo subprograma
                ' Subprogram code, with the same split: cdSubProgramaRestos for prior-year
                ' records, cdSubprograma from snpDespesa otherwise.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    locvlCampo = snpEmpenho("cdSubProgramaRestos").Value
                Else
                    locvlCampo = snpDespesa("cdSubprograma").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaeseis Then 'destino PROJETO/ATIVIDADE
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    ' cdprojetoatividaderestos packs three codes into one value. Character 1 is
                    ' the destination, characters 2 to 4 the project or activity, and characters 5
                    ' to 7 the sub-project. For a value of 1234567, this branch yields 1, the next
                    ' yields 234 and the one after yields 567. Val turns an empty or short slice
                    ' into 0 instead of raising an error.
                    locvlCampo = Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 1, 1))
                Else
                    ' Current records keep the destination as a separate column, so no slicing is
                    ' needed on this side.
                    locvlCampo = snpDespesa("cdDestino").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaesete Then 'c¢digo PROJETO/ATIVIDA
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    ' Takes characters 2 to 4, giving 234 for 1234567. A one-character value gives
                    ' an empty slice, which Val turns into 0.
                    locvlCampo = Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 2, 3))
                Else
                    ' The current-year project or activity code is read whole from snpDespesa.
                    locvlCampo = snpDespesa("cdProjetoAtividade").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaeoito Then 'c¢digo subprojeto/subatividades
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    ' Takes characters 5 to 7, giving 567 for 1234567. A value of four characters
                    ' or fewer yields 0.
                    locvlCampo = Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 5, 3))
                Else
                    ' The current-year sub-project code is read whole from snpDespesa.
                    locvlCampo = snpDespesa("cdSubprojetoSubatividade").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericocinquentaenove Then 'descri‡Ćo do ¢rgĩo
                ' Organ description. Prior-year records query OrgaoUnidadeRestos for the emission
                ' year and the carried-over organ, with the unit fixed at 0. Current records call
                ' funBuscaOrgaoUnidade with that same unit value of 0.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    'verifica se ja existe no banco de arquivos anteriores
                    loSQL = "Select dsOrgaoUnidade From OrgaoUnidadeRestos Where dtExercicio = " & snpEmpenho("dtAnoEmissao").Value
                    ' The organ is taken from snpEmpenho's carried-over column, not from
                    ' snpDespesa, which matches the prior-year organ code branch above.
                    loSQL = loSQL & " And cdOrgao = " & snpEmpenho("cdOrgaoRestos").Value
                    loSQL = loSQL & " And cdUnidade = " & "0"
                    ' Without a recordset argument, supCreateRecordset leaves its rows in the
                    ' shared glbSnapShot, which the lines below read. If the query cannot be
                    ' opened, the function leaves with False and locDsConstante keeps its earlier
                    ' contents.
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' A missing row leaves locDsConstante as it was; nothing clears it first.
                    If Not glbSnapShot.EOF Then
                        locDsConstante = glbSnapShot("dsOrgaoUnidade").Value
                    End If
                    ' Closed before any later query reopens the shared glbSnapShot, so the next
                    ' lookup starts on its own result.
                    glbSnapShot.Close()
                Else
                    ' Current records pass the organ from snpDespesa with unit 0, matching the
                    ' unit filter of the prior-year query. The trailing 9999 and False are passed
                    ' as they stand.
                    locDsConstante = funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, 0, 9999, False)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessenta Then 'descri‡Ćo da unidade
                ' Unit description. It takes the same two paths as the organ description, but the
                ' unit filter is the carried-over cdUnidadeRestos instead of 0. The current path
                ' passes cdUnidade from snpDespesa.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    'verifica se ja existe no banco de arquivos anteriores
                    loSQL = "Select dsOrgaoUnidade From OrgaoUnidadeRestos Where dtExercicio = " & snpEmpenho("dtAnoEmissao").Value
                    loSQL = loSQL & " And cdOrgao = " & snpEmpenho("cdOrgaoRestos").Value
                    loSQL = loSQL & " And cdUnidade = " & snpEmpenho("cdUnidadeRestos").Value
                    ' Runs against the movement database (glbDatabaseMvto), as the organ query
                    ' does. The function and program lookups further down use glbDatabaseCP
                    ' instead.
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    If Not glbSnapShot.EOF Then
                        locDsConstante = glbSnapShot("dsOrgaoUnidade").Value
                    End If
                    ' Closed before the next branch or call can reuse glbSnapShot.
                    glbSnapShot.Close()
                Else
                    ' The current path passes both organ and unit, so the description belongs to
                    ' the unit rather than to the organ.
                    locDsConstante = funBuscaOrgaoUnidade(snpDespesa("cdOrgao").Value, snpDespesa("cdUnidade").Value, 9999, False)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessentaeum Then 'descri‡Ćo da funćŞo
                ' Function description. Prior-year records query Funcao in the CP database by the
                ' carried-over function code and the carried-over idPortaria42 value, with no
                ' exercise-year filter.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    loSQL = "Select dsFuncao FROM Funcao"
                    loSQL = loSQL & " WHERE cdFuncao = " & snpEmpenho("cdFuncaoRestos").Value
                    loSQL = loSQL & " And idPortaria42 = " & snpEmpenho("idPortaria42Restos").Value
                    ' Unlike the organ and unit lookups, this query runs on glbDatabaseCP, because
                    ' Funcao is read there rather than from a Restos table.
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No matching row leaves locDsConstante unchanged, and the empty check below
                    ' then supplies the default text.
                    If Not glbSnapShot.EOF Then
                        locDsConstante = glbSnapShot("dsFuncao").Value
                    End If
                    glbSnapShot.Close()

                    ' Both paths end with the same rule: an empty description becomes the text Não
                    ' Cadastrada instead of a blank.
                    If locDsConstante = "" Then
                        locDsConstante = "Não Cadastrada"
                    End If
                Else
                    ' Only the code and False are passed. Unlike the prior-year query, no
                    ' idPortaria42 value is used on the current side.
                    locDsConstante = funBuscaFuncao(snpDespesa("cdFuncao").Value, False)
                    If locDsConstante = "" Then
                        locDsConstante = "Não Cadastrada"
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessentaedois Then 'descri‡Ćo do programa
                ' Program description. It mirrors the function branch, but an empty result becomes
                ' a single space rather than Não Cadastrada.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    'verifica se ja existe no banco de arquivos anteriores
                    loSQL = "Select dsPrograma FROM Programa"
                    loSQL = loSQL & " WHERE cdPrograma = " & snpEmpenho("cdProgramaRestos").Value
                    loSQL = loSQL & " And idPortaria42 = " & snpEmpenho("idPortaria42Restos").Value
                    ' Queries Programa in the CP database, filtered by the carried-over program
                    ' code and idPortaria42.
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    If Not glbSnapShot.EOF Then
                        locDsConstante = glbSnapShot("dsPrograma").Value
                    End If
                    glbSnapShot.Close()

                    ' A missing or empty program description is printed as one space.
                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                Else
                    ' The current path calls funBuscaPrograma with two False flags, and its empty
                    ' result is also turned into a space.
                    locDsConstante = funBuscaPrograma(snpDespesa("cdPrograma").Value, False, False)
                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessentaetres Then 'descri‡Ćo do subprograma
                ' Subprogram description. The table is chosen by the carried-over idPortaria42
                ' value. With 1, the code reads Subprograma in the CP database with no year
                ' filter. With any other value, it reads SubprogramaRestos in the movement
                ' database for the emission year.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    If snpEmpenho("idPortaria42Restos").Value = 1 Then
                        'verifica se ja existe no banco de arquivos anteriores
                        loSQL = "Select dsSubPrograma From Subprograma Where idPortaria42 = " & snpEmpenho("idPortaria42Restos").Value
                        loSQL = loSQL & " And cdSubPrograma = " & snpEmpenho("cdSubProgramaRestos").Value
                        ' With idPortaria42 = 1 the database is glbDatabaseCP. The other arm
                        ' switches to glbDatabaseMvto, so each arm opens its own connection pair.
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                    Else
                        'verifica se ja existe no banco de arquivos anteriores
                        loSQL = "Select dsSubPrograma From SubprogramaRestos Where dtExercicio = " & snpEmpenho("dtAnoEmissao").Value
                        loSQL = loSQL & " And idPortaria42 = " & snpEmpenho("idPortaria42Restos").Value
                        loSQL = loSQL & " And cdSubPrograma = " & snpEmpenho("cdSubProgramaRestos").Value
                        ' Adds the emission year to the filter, which the Subprograma query above
                        ' does not use.
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                    End If

                    ' Both arms leave their rows in glbSnapShot, so this single read and close
                    ' serves either query. This prior-year path does not turn an empty description
                    ' into a space; only the current-year path below does.
                    If Not glbSnapShot.EOF Then
                        locDsConstante = glbSnapShot("dsSubprograma").Value
                    End If
                    glbSnapShot.Close()

                Else
                    ' The current path passes 0 as the third argument, instead of choosing by
                    ' idPortaria42 as the prior-year side does.
                    locDsConstante = funBuscaSubPrograma(snpDespesa("cdSubprograma").Value, False, 0)

                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessentaequatro Then 'descri‡Ćo do DESTINO projeto/atividade
                ' Destination description. Prior-year records need a positive packed
                ' cdprojetoatividaderestos. When that value is zero, no query runs and
                ' locDsConstante is left as it was, with no space substitution.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    If snpEmpenho("cdprojetoatividaderestos").Value > 0 Then
                        'verifica se ja existe no banco de arquivos anteriores
                        loSQL = "Select dsProjetoAtividade From ProjetoAtividadeRestos Where dtExercicio = " & snpEmpenho("dtAnoEmissao").Value
                        ' The packed value is split as in the code fields above. With 1234567, the
                        ' query filters destination 1 and project or activity 234, with the
                        ' sub-project fixed at 0.
                        loSQL = loSQL & " And cdDestino = " & Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 1, 1))
                        loSQL = loSQL & " And cdProjetoAtividade = " & Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 2, 3))
                        loSQL = loSQL & " And cdSubProjetoSubatividade = " & "0"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        ' No row leaves locDsConstante unchanged, so a stale value from an earlier
                        ' field could remain.
                        If Not glbSnapShot.EOF Then
                            locDsConstante = glbSnapShot("dsProjetoAtividade").Value
                        End If
                        glbSnapShot.Close()
                    End If
                Else
                    ' The current path passes destination and project or activity with sub-project
                    ' 0, matching the fixed 0 of the prior-year query. An empty result then
                    ' becomes a space.
                    locDsConstante = funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, 0, False)
                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbasessentaecinco Then 'descri‡Ćo do projeto/atividade
                ' Project or activity description. It works like the destination branch, but all
                ' three packed parts are used, so 1234567 queries destination 1, project or
                ' activity 234 and sub-project 567.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    If snpEmpenho("cdprojetoatividaderestos").Value > 0 Then
                        'verifica se ja existe no banco de arquivos anteriores
                        loSQL = "Select dsProjetoAtividade From ProjetoAtividadeRestos Where dtExercicio = " & snpEmpenho("dtAnoEmissao").Value
                        loSQL = loSQL & " And cdDestino = " & Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 1, 1))
                        loSQL = loSQL & " And cdProjetoAtividade = " & Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 2, 3))
                        ' The third slice replaces the fixed 0 used by the destination branch; a
                        ' value shorter than five characters filters sub-project 0.
                        loSQL = loSQL & " And cdSubProjetoSubatividade = " & Val(Mid(snpEmpenho("cdprojetoatividaderestos").Value, 5, 3))
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If Not glbSnapShot.EOF Then
                            locDsConstante = glbSnapShot("dsProjetoAtividade").Value
                        End If
                        glbSnapShot.Close()
                    End If
                Else
                    ' The current path passes the real sub-project code from snpDespesa, which
                    ' sets this field apart from the destination description.
                    locDsConstante = funBuscaProjetoAtiv(snpDespesa("cdDestino").Value, snpDespesa("cdProjetoAtividade").Value, snpDespesa("cdSubprojetoSubatividade").Value, False)
                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaeseis Then
                ' Unmasked expense nature. Prior-year records look the nature up by its
                ' carried-over id and the commitment's emission date, then strip the mask from the
                ' ValorUsuario text. Current records unmask cdNaturezaDespesa from snpDespesa
                ' directly.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    ' An EOF container leaves locvlCampo unassigned.
                    If reCEconomica.EOF = False Then
                        'tratamento para tirar a m scara
                        locvlCampo = supTiraMascara(reCEconomica.FieldByName("ValorUsuario").AsString, locQuantidadeDecimais)
                    End If
                    ' Released right after use. Each later branch calls
                    ' fugRetornaNaturezaReceitaDespesaID again rather than reusing a container.
                    reCEconomica = Nothing
                Else
                    ' A remapped Numericooitentaetres field also ends here for a prior-year
                    ' record. The current-year side of this branch serves records whose form
                    ' configures Numericosessentaeseis directly.
                    locvlCampo = supTiraMascara(snpDespesa("cdNaturezaDespesa").Value, locQuantidadeDecimais)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaesete Then
                ' Nature description. Prior-year records take the container's Descricao field.
                ' Current records ask funBuscaCatEconomicaCompleta with a fixed date literal
                ' instead of the emission date. Neither side turns an empty result into a space.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locDsConstante = reCEconomica.FieldByName("Descricao").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    ' A remapped Numericooitentaequatro field is served here as well, so the
                    ' secondary-expense chain is not needed for it.
                    locDsConstante = funBuscaCatEconomicaCompleta(snpDespesa("cdNaturezaDespesa").Value, 0, #1/1/1900#)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaeoito Then
                ' Numericosessentaeoito through Numericosetentaequatro each print one level of the
                ' nature code, levels 1 to 7 in that order. Each passes its level number to
                ' funRetornaNivel, with either the prior-year ValorUsuario text or snpDespesa's
                ' cdNaturezaDespesa.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 1)
                    End If
                    reCEconomica = Nothing
                Else
                    ' Level 1 for current records reads the masked code from snpDespesa unchanged.
                    ' Only the prior-year side goes through the container's ValorUsuario text.
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaenove Then
                ' Level 2, chosen the same way. An EOF container leaves locvlCampo unassigned.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 2)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2)
                End If


            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetenta Then
                ' Level 3 of the nature code, from the same two sources.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 3)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaeum Then
                ' Level 4 of the nature code, from the same two sources.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 4)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaedois Then
                ' Level 5 of the nature code, from the same two sources.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 5)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 5)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaetres Then
                ' Level 6 of the nature code, from the same two sources.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 6)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 6)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaequatro Then
                ' Level 7 of the nature code, the deepest level asked for in this dispatch.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locvlCampo = funRetornaNivel(reCEconomica.FieldByName("ValorUsuario").AsString, 7)
                    End If
                    reCEconomica = Nothing
                Else
                    locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 7)
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaecinco Then
                ' Full nature description, built from a code chosen the same way as the level
                ' fields. An empty code skips funBuscaCatEconomicaCompleta and ends as a single
                ' space. Both paths pass the emission date, converted through
                ' VB6SpecialMethods.ByVal6, unlike Numericosessentaesete, which uses a fixed date
                ' on its current side.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If

                ' locCatEconomica stays empty when the prior-year container was at EOF, so the
                ' lookup is skipped rather than called with no code.
                If locCatEconomica = "" Then
                    locDsConstante = ""
                Else
                    locDsConstante = funBuscaCatEconomicaCompleta(locCatEconomica, 0, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value))
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaeseis Then
                ' Numericosetentaeseis through Numericooitentaeum describe the nature at depths 2
                ' to 7. The first n levels of locCatEconomica are passed by position to
                ' funBuscaCatEconomica, with the remaining level arguments set to 0. The call runs
                ' only when level n is above zero. For a code whose level 3 is zero, the depth-3
                ' field skips the lookup and prints a single space.
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If

                ' Val is applied to the level here, while the deeper branches compare
                ' funRetornaNivel's result directly.
                If Val(funRetornaNivel(locCatEconomica, 2)) > 0 Then
                    ' Levels 1 and 2 fill the first two arguments and the other five level slots
                    ' are 0. The emission date is passed on both paths.
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), 0, 0, 0, 0, 0, 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaesete Then
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If
                ' Depth 3. Levels 1 to 3 are passed and the call is skipped when level 3 is zero.
                If funRetornaNivel(locCatEconomica, 3) > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), funRetornaNivel(locCatEconomica, 3), 0, 0, 0, 0, 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaeoito Then
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If
                ' Depth 4. Levels 1 to 4 are passed and the lookup is guarded by level 4.
                If funRetornaNivel(locCatEconomica, 4) > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), funRetornaNivel(locCatEconomica, 3), funRetornaNivel(locCatEconomica, 4), 0, 0, 0, 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosetentaenove Then
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If
                ' Depth 5. Levels 1 to 5 are passed and the lookup is guarded by level 5.
                If funRetornaNivel(locCatEconomica, 5) > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), funRetornaNivel(locCatEconomica, 3), funRetornaNivel(locCatEconomica, 4), funRetornaNivel(locCatEconomica, 5), 0, 0, 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitenta Then
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If
                ' Depth 6. Levels 1 to 6 are passed and the lookup is guarded by level 6.
                If funRetornaNivel(locCatEconomica, 6) > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), funRetornaNivel(locCatEconomica, 3), funRetornaNivel(locCatEconomica, 4), funRetornaNivel(locCatEconomica, 5), funRetornaNivel(locCatEconomica, 6), 0, 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaeum Then
                If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                    reCEconomica = fugRetornaNaturezaReceitaDespesaID(enuTipoConsulta.NaturezaDespesa, snpEmpenho("idNaturezaDespesaRestos").Value, snpEmpenho("dtEmissaoEmpenho").Value, True, False)
                    If reCEconomica.EOF = False Then
                        locCatEconomica = reCEconomica.FieldByName("ValorUsuario").AsString
                    End If
                    reCEconomica = Nothing
                Else
                    locCatEconomica = snpDespesa("cdNaturezaDespesa").Value
                End If
                ' Depth 7 fills every level argument, leaving only the eighth slot at 0.
                If funRetornaNivel(locCatEconomica, 7) > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(locCatEconomica, 1), funRetornaNivel(locCatEconomica, 2), funRetornaNivel(locCatEconomica, 3), funRetornaNivel(locCatEconomica, 4), funRetornaNivel(locCatEconomica, 5), funRetornaNivel(locCatEconomica, 6), funRetornaNivel(locCatEconomica, 7), 0, False, VB6SpecialMethods.ByVal6(snpEmpenho("dtEmissaoEmpenho").Value), 0, False)
                End If

                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbacentoeum Then
                ' Department code. It is filled for records whose emission year equals the
                ' movement year, or that carry a positive nrNotaReservaSaldo. A record with
                ' emission year 0 and no reserve note leaves locvlCampo untouched.
                If (snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento)) Or _
               snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                    locvlCampo = snpDespesa("cdDepartamento").Value
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Verbacentoedois Then
                ' Department description, under the same condition as the department code.
                If (snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value = Year(VariaveisGlobais.glbDtMovimento)) Or _
               snpMovimento("nrNotaReservaSaldo").Value > 0 Then
                    ' A zero department skips the query, so locDsConstante keeps its earlier
                    ' contents. When those contents are empty, the rule below turns them into a
                    ' space.
                    If snpDespesa("cdDepartamento").Value > 0 Then
                        ' Reads OrgaoUnidade by organ, unit and department together, all three
                        ' taken from the current snpDespesa row.
                        loSQL = "Select dsOrgaoUnidade FROM OrgaoUnidade"
                        loSQL = loSQL & " WHERE cdOrgao = " & snpDespesa("cdOrgao").Value
                        loSQL = loSQL & " And cdUnidade = " & snpDespesa("cdUnidade").Value
                        loSQL = loSQL & " And cdDepartamento = " & snpDespesa("cdDepartamento").Value
                        ' Passes locrecSnapShot and option 0 instead of 2048, so the rows arrive
                        ' in the local recordset. That is the recordset the next lines read and
                        ' close, and glbSnapShot is left alone.
                        If Not supCreateRecordset(loSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma, locrecSnapShot) Then
                            Exit Function
                        End If

                        If Not locrecSnapShot.EOF Then
                            locDsConstante = locrecSnapShot("dsOrgaoUnidade").Value
                        End If
                        locrecSnapShot.Close()
                    End If

                    If locDsConstante = "" Then
                        locDsConstante = " "
                    End If
                End If
            End If


            ' Every prior-year record returns here with True once the main dispatch has run. The
            ' secondary-expense arms below therefore apply only to records with emission year 0 or
            ' not earlier than the movement year.
            If snpMovimento("dtAnoEmissao").Value > 0 And snpMovimento("dtAnoEmissao").Value < Year(VariaveisGlobais.glbDtMovimento) Then
                'esta conferencia foi feita devido a limitaçŠo da quantidade of campos da tabela MovimentoRestos
                MontaDespesa = True
                Exit Function
            End If

            ' Secondary-expense chain. Numericooitentaedois prints the secondary expense code only
            ' when one exists. With cdDespesaSecundaria of 0 the combined condition fails, no
            ' other arm matches this code, and nothing is assigned.
            If (locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaedois And snpMovimento("cdDespesaSecundaria").Value > 0) Then 'natureza de DESPESA
                locvlCampo = snpMovimento("cdDespesaSecundaria").Value

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaetres Then
                ' With a secondary expense, the unmasked nature comes from snpDespesaSecund.
                ' Without one, the primary nature is printed here only if the form lacks a
                ' Numericosessentaeseis field, which would already print the primary code.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = supTiraMascara(snpDespesaSecund("cdNaturezaDespesa").Value, locQuantidadeDecimais)
                Else
                    If FunCodigoImpressaoConfigurado(parConfigFormulario, GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaeseis) Then
                    Else
                        locvlCampo = supTiraMascara(snpDespesa("cdNaturezaDespesa").Value, locQuantidadeDecimais)
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaequatro Then
                ' Same choice for the description. With no secondary expense, the primary
                ' description is printed only when the form has no Numericosessentaesete field. An
                ' empty result becomes a space in every case.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locDsConstante = funBuscaCatEconomicaCompleta(snpDespesaSecund("cdNaturezaDespesa").Value, 0, #1/1/1900#)
                Else
                    If FunCodigoImpressaoConfigurado(parConfigFormulario, GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericosessentaesete) Then
                    Else
                        locDsConstante = funBuscaCatEconomicaCompleta(snpDespesa("cdNaturezaDespesa").Value, 0, #1/1/1900#)
                    End If
                End If
                If locDsConstante = "" Then
                    locDsConstante = " "
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaecinco Then
                ' Numericooitentaecinco through Numericonoventaeum print levels 1 to 7 of the
                ' secondary nature when a secondary expense exists. Without one, each queries
                ' ConfiguracaoFormulario for its own cdCampoGerador literal on the same form and
                ' cdUnidadeGestora. The primary expense's level is printed only when that row is
                ' absent; otherwise nothing is assigned.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1)
                Else
                    'select para verificar se ja foi cadastrado anteriormente uma natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    ' locUGConfigFormulario is not assigned in this function. Its current value
                    ' narrows the configuration lookup to one cdUnidadeGestora.
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 68"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' Both arms close glbSnapShot, so it is closed whichever way the test goes
                    ' before any further lookup.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaeseis Then
                ' Level 2 of the secondary nature. Without a secondary expense, the companion
                ' literal checked is 69.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a moodalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 69"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' An empty result means the form has no companion field, so the primary level
                    ' 2 is printed instead.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2)
                    Else
                        glbSnapShot.Close()
                    End If
                End If


            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaesete Then
                ' Level 3 of the secondary nature, with companion literal 70.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 70"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No companion row found, so the primary level 3 is printed.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaeoito Then
                ' Level 4 of the secondary nature, with companion literal 71.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 4)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 71"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No companion row found, so the primary level 4 is printed.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericooitentaenove Then
                ' Level 5 of the secondary nature, with companion literal 72.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 5)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 72"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No companion row found, so the primary level 5 is printed.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 5)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventa Then
                ' Level 6 of the secondary nature, with companion literal 73.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 6)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 73"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No companion row found, so the primary level 6 is printed.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 6)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaeum Then
                ' Level 7 of the secondary nature, with companion literal 74.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locvlCampo = funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 7)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 74"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    ' No companion row found, so the primary level 7 is printed.
                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locvlCampo = funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 7)
                    Else
                        glbSnapShot.Close()
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaedois Then
                ' Level-1 description. It uses the secondary nature when there is one; otherwise
                ' it uses the primary nature, but only when the form has no row for literal 75.
                ' Both paths pass a fixed date literal, and an empty result becomes a space.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), 0, 0, 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                Else
                    'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                    loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                    loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                    loSQL = loSQL & " And cdCampoGerador = 75"
                    If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                        Exit Function
                    End If

                    If glbSnapShot.EOF = True Then
                        'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                        glbSnapShot.Close()
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), 0, 0, 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                    Else
                        glbSnapShot.Close()
                    End If
                End If
                ' Runs after both paths, so even a field left unassigned because a companion row
                ' exists ends as a space when locDsConstante was empty.
                If locDsConstante = "" Then locDsConstante = " "

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaetres Then
                ' Depths 2 to 6 check the level first. A zero level at that depth skips the lookup
                ' entirely, and the configuration query runs only after the primary nature passes
                ' the check. With a secondary expense whose level 2 is zero, locDsConstante is
                ' left as found and no space substitution happens.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    If funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2) > 0 Then
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2), 0, 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                        If locDsConstante = "" Then locDsConstante = " "
                    End If
                Else
                    ' Level 2 of the primary nature must be above zero before the literal 76
                    ' configuration is looked up.
                    If funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2) > 0 Then
                        'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                        loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                        loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                        loSQL = loSQL & " And cdCampoGerador = 76"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = True Then
                            'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                            glbSnapShot.Close()
                            locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2), 0, 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                            If locDsConstante = "" Then locDsConstante = " "
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaequatro Then
                ' Depth 3, following the same pattern with companion literal 77; levels 1 to 3 are
                ' passed on whichever side is chosen.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    If funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3) > 0 Then
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3), 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                        If locDsConstante = "" Then locDsConstante = " "
                    End If
                Else
                    ' The primary level 3 must be positive before the configuration query runs.
                    If funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3) > 0 Then
                        'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                        loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                        loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                        loSQL = loSQL & " And cdCampoGerador = 77"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = True Then
                            'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                            glbSnapShot.Close()
                            locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3), 0, 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                            If locDsConstante = "" Then locDsConstante = " "
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaecinco Then
                ' Depth 4, with companion literal 78; levels 1 to 4 fill the first four arguments.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    If funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 4) > 0 Then
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 4), 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                        If locDsConstante = "" Then locDsConstante = " "
                    End If
                Else
                    ' The primary level 4 must be positive before the configuration query runs.
                    If funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4) > 0 Then
                        'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                        loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                        loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                        loSQL = loSQL & " And cdCampoGerador = 78"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = True Then
                            'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                            glbSnapShot.Close()
                            locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4), 0, 0, 0, 0, False, #1/1/1900#, 0, False)
                            If locDsConstante = "" Then locDsConstante = " "
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If

            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaeseis Then
                ' Depth 5, with companion literal 79; levels 1 to 5 are passed.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    If funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 5) > 0 Then
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 4), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 5), 0, 0, 0, False, #1/1/1900#, 0, False)
                        If locDsConstante = "" Then locDsConstante = " "
                    End If
                Else
                    ' The primary level 5 must be positive before the configuration query runs.
                    If funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 5) > 0 Then
                        'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                        loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                        loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                        loSQL = loSQL & " And cdCampoGerador = 79"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = True Then
                            'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                            glbSnapShot.Close()
                            locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 5), 0, 0, 0, False, #1/1/1900#, 0, False)
                            If locDsConstante = "" Then locDsConstante = " "
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If


            ElseIf locCdCampoTipoFormulario = GARMETIX.Financeira.CP.Dominio.CodigoCampoFormatacaoFormulario.Numericonoventaesete Then
                ' Depth 6, with companion literal 80; levels 1 to 6 are passed, and this is the
                ' last arm of the chain.
                If snpMovimento("cdDespesaSecundaria").Value > 0 Then
                    If funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 6) > 0 Then
                        locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 4), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 5), funRetornaNivel(snpDespesaSecund("cdNaturezaDespesa").Value, 6), 0, 0, False, #1/1/1900#, 0, False)
                        If locDsConstante = "" Then locDsConstante = " "
                    End If
                Else
                    ' The primary level 6 must be positive before the configuration query runs.
                    If funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 6) > 0 Then
                        'select para verificar se ja foi cadastrado anteriormente a modalidade da natureza da despesa secundaria
                        loSQL = "Select cdCampoGerador From ConfiguracaoFormulario Where idFormularioGerador = " & CStr(parConfigFormulario)
                        loSQL = loSQL & " And cdUnidadeGestora = " & CStr(locUGConfigFormulario)
                        loSQL = loSQL & " And cdCampoGerador = 80"
                        If Not supCreateRecordset(loSQL, 2048, glbDatabaseCP, glbDataBaseCPODBC, SULibrary.TipoRecordset.ssOpenTypeForwardOnly, glbPlataforma) Then
                            Exit Function
                        End If

                        If glbSnapShot.EOF = True Then
                            'se nŠo existir nenhuma configuracao de modalidade da natureza da despesa secundaria, imprime a da principal
                            glbSnapShot.Close()
                            locDsConstante = funBuscaCatEconomica(funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 1), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 2), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 3), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 4), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 5), funRetornaNivel(snpDespesa("cdNaturezaDespesa").Value, 6), 0, 0, False, #1/1/1900#, 0, False)
                            If locDsConstante = "" Then locDsConstante = " "
                        Else
                            glbSnapShot.Close()
                        End If
                    End If
                End If

            End If

            ' Reached after any arm of the secondary chain, or after none, for records that are
            ' not prior-year. A field code that matches no arm at all still reports True with the
            ' outputs untouched.
            MontaDespesa = True
            Exit Function
        Catch ex As Exception

            ' The error is reported through supSMsgBox, using the translated text built from the
            ' Err object rather than from ex. MontaDespesa is never set on this path, so the
            ' function returns False.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

End Module
