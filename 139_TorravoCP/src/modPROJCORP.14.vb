' Validates a typed budget code (quota or goal) against the configured layout and the lookup
' tables, and turns '@'-separated field lists into fixed-width codes. FunCriticaCotaMeta formats
' the code with the revenue or expense mask and cuts it at each "-". The global layout array
' decides what each piece means and which table must contain it. Several methods share
' glbItemSelect and glbSQL, and the mask globals are rewritten in place. A lookup result is read
' either from a local recordset or from the shared glbSnapShot.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUTELA
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Module modPROJCORP
    ''' <summary>
    ''' Any parRD of 1 takes the revenue path and every other value takes the expense path. The
    ''' result is "" when every checked segment passes. Otherwise it is the message of the first
    ''' failing check, because each failure jumps straight to finaliza. Segments are checked in the
    ''' order of the layout array, so a failure in an early segment hides any problem in the later
    ''' ones.
    ''' </summary>
    Public Function FunCriticaCotaMeta(ByVal parCdCotaMeta As String, ByVal parRD As Short) As String
        Dim wCdOrgao As Short
        Dim wCdDestino As Short
        Dim xProjetoAtividade As Short
        Dim xCdCategoriaNivel1 As Short
        Dim xCdCategoriaNivel2 As Short
        Dim xCdCategoriaNivel3 As Short
        Dim xCdCategoriaNivel4 As Short
        Dim xCdCategoriaNivel5 As Short
        Dim xCdCategoriaNivel6 As Short
        Dim xCdCategoriaNivel7 As Short
        Dim xCdCategoriaNivel8 As Short
        Dim xNrMeta As Short
        Dim xRecordset As DAORecordset
        Dim xConteudo As Object
        Dim xRetorno As String

        ' The empty string is the success value that callers test for.
        xRetorno = ""
        'Critica programação física das metas quando existir
        If parRD = 1 Then
            '======================
            'Supõe que é uma receita
            '======================
            'Analisa a consistencia da máscara

            glbMascaraCotaReceita = Replace(glbMascaraCotaReceita, "#", "@")
            ' The conversion writes back into the shared mask global, so every later caller sees
            ' the '@' form. A mask position the input does not fill then shows up as a segment
            ' with a leading blank, which the check below treats as incomplete typing.
            glbMascaraCotaReceita = Replace(glbMascaraCotaReceita, "0", "@")

            ' The trailing "-" ends the last segment too, so the split below finds a separator for
            ' every piece. For example, a formatted "1-2-03" becomes "1-2-03-" and yields "1", "2"
            ' and "03" in turn.
            glbItemSelect = Format6(parCdCotaMeta, glbMascaraCotaReceita) & "-"
            ' This holds the whole formatted code and is used only if no "-" is left when a layout
            ' entry asks for another segment.
            xConteudo = Format6(parCdCotaMeta, glbMascaraCotaReceita)

            'Extrai os campos que compõe as metas com seu devido separador
            For xNrMeta = 1 To UBound6(glbArrayTabelaCotareceita)
                ' Only layout entries with a positive code use up a segment, and that code, not
                ' the loop index, decides what the segment means.
                If glbArrayTabelaCotareceita(xNrMeta).CdTabelaCotareceita > 0 Then
                    If InStr(glbItemSelect, "-") > 0 Then
                        ' Takes the text before the first "-" and then removes it and the
                        ' separator from glbItemSelect. For example, "1-2-03-" gives "1" and
                        ' leaves "2-03-".
                        xConteudo = Left(glbItemSelect, InStr(glbItemSelect, "-") - 1)
                        glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "-"))
                    End If

                    ' A piece that is empty or starts with a blank means the code was typed
                    ' incompletely, and validation stops at the first such piece.
                    If xConteudo = "" Or Left(xConteudo, 1) = " " Then
                        xRetorno = "Digitação da natureza de receita"
                        GoTo finaliza
                    Else
                        Select Case glbArrayTabelaCotareceita(xNrMeta).CdTabelaCotareceita
                            ' xConteudo holds text, so assigning it to a Short converts it at run
                            ' time, and a non-numeric piece raises a conversion error instead of
                            ' returning a message.
                            Case 1 : xCdCategoriaNivel1 = xConteudo
                            Case 2 : xCdCategoriaNivel2 = xConteudo
                            Case 3 : xCdCategoriaNivel3 = xConteudo
                            Case 4 : xCdCategoriaNivel4 = xConteudo
                            Case 5 : xCdCategoriaNivel5 = xConteudo
                            Case 6 : xCdCategoriaNivel6 = xConteudo 'Tipo Receita
                            Case 7 : xCdCategoriaNivel6 = xConteudo 'Fonte Recurso
                            Case 8 : xCdCategoriaNivel6 = xConteudo 'Fundo
                            Case 9
                                '===========================
                                'Analisa a existencia da receita
                                '===========================
                                glbSQL = "Select * From Receita Where cdUnidadeGestora = " & glbCdug & " And CdReceita = " & Val(xConteudo)
                                ' The revenue must exist for the current management unit glbCdug.
                                ' If the recordset cannot be created, the function leaves at once.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                ' EOF right after opening means no row matched.
                                If xRecordset.EOF Then
                                    xRetorno = "Receita não cadastrada"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                        End Select
                    End If
                End If
            Next

            '===========================
            'Analisa a consistencia da valor
            '===========================
            If xCdCategoriaNivel1 > 0 Then
                ' Level 1 is always part of the filter and each later level is added only when
                ' positive, so a zero level matches any value. For example, levels 4, 1 and 0 give
                ' "cdCategoriaNivel1 = 4 and cdCategoriaNivel2 = 1".
                glbSQL = "Select DsCatEconomica From CategoriaEconomica Where cdCategoriaNivel1 = " & xCdCategoriaNivel1
                If xCdCategoriaNivel2 > 0 Then glbSQL &= " and cdCategoriaNivel2 = " & xCdCategoriaNivel2
                If xCdCategoriaNivel3 > 0 Then glbSQL &= " and cdCategoriaNivel3 = " & xCdCategoriaNivel3
                If xCdCategoriaNivel4 > 0 Then glbSQL &= " and cdCategoriaNivel4 = " & xCdCategoriaNivel4
                If xCdCategoriaNivel5 > 0 Then glbSQL &= " and cdCategoriaNivel5 = " & xCdCategoriaNivel5
                If xCdCategoriaNivel6 > 0 Then glbSQL &= " and cdCategoriaNivel6 = " & xCdCategoriaNivel6
                If xCdCategoriaNivel7 > 0 Then glbSQL &= " and cdCategoriaNivel7 = " & xCdCategoriaNivel7
                If xCdCategoriaNivel8 > 0 Then glbSQL &= " and cdCategoriaNivel8 = " & xCdCategoriaNivel8

                ' Economic categories are read from the CP database, not from the movement
                ' database that holds the revenue and expense tables.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                    GoTo finaliza
                End If

                ' This is the last check on this path, so a missing category sets the message and
                ' flows into finaliza without a jump.
                If xRecordset.EOF Then
                    xRetorno = "Categoria Econômica da receita não cadastrada"
                    xRecordset.Close()
                Else
                    xRecordset.Close()
                End If
            End If 'Fim da consistencia

        Else
            '======================
            'Supõe que é uma Despesa, despesa paga ou a pagar
            '======================
            'Analisa a consistencia da máscara

            glbMascaraCotaDespesa = Replace(glbMascaraCotaDespesa, "#", "@")
            ' The same in-place conversion as on the revenue path, applied to the shared expense
            ' mask.
            glbMascaraCotaDespesa = Replace(glbMascaraCotaDespesa, "0", "@")

            ' The trailing "-" serves the same purpose here: each segment, including the last, is
            ' cut off at a separator.
            glbItemSelect = Format6(parCdCotaMeta, glbMascaraCotaDespesa) & "-"
            xConteudo = Format6(parCdCotaMeta, glbMascaraCotaDespesa)

            'Extrai os campos que compõe as metas com seu devido separador
            For xNrMeta = 1 To UBound6(GlbArrayTabelaCotaMeta)
                ' Segment order follows GlbArrayTabelaCotaMeta, and its codes select which lookup
                ' runs for each piece.
                If GlbArrayTabelaCotaMeta(xNrMeta).cdTabelaCotameta > 0 Then
                    If InStr(glbItemSelect, "-") > 0 Then
                        xConteudo = Left(glbItemSelect, InStr(glbItemSelect, "-") - 1)
                        glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "-"))
                    End If

                    ' Any blank or missing piece of the work programme stops validation with this
                    ' message.
                    If xConteudo = "" Or Left(xConteudo, 1) = " " Then
                        xRetorno = "Digitação do programa de trabalho incompleta"
                        GoTo finaliza
                    Else
                        ' Some pieces depend on earlier ones, so the layout must list the
                        ' dependency before the piece that uses it. Code 2 uses the organ from
                        ' code 1. Code 7 uses the destination from code 6. Code 8 uses both of
                        ' those plus the project from code 7.
                        Select Case GlbArrayTabelaCotaMeta(xNrMeta).cdTabelaCotameta
                            Case 1
                                ' The organ is kept for the unit check in code 2. The row with
                                ' cdUnidade = 0 stands for the organ itself.
                                wCdOrgao = xConteudo
                                glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where cdOrgao = " & Val(xConteudo) & " And cdUnidade = 0"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "Órgão não cadastrado"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 2
                                ' If no code 1 piece came earlier, wCdOrgao is still 0 and the
                                ' unit is looked up under organ 0.
                                glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where cdOrgao = " & wCdOrgao & " And cdUnidade = " & Val(xConteudo)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "Unidade não cadastrada"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 3
                                '===========================
                                'Analisa a existencia da função
                                '===========================
                                glbSQL = "Select Dsfuncao From funcao Where idPortaria42 = " & glbPortaria42 & " And cdfuncao = " & Val(xConteudo)
                                ' Function, programme and subprogramme are looked up in the CP
                                ' database and filtered by glbPortaria42, so the same code can
                                ' differ under another glbPortaria42.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "Função não cadastrada"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 4
                                '===========================
                                'Analisa a existencia do programa
                                '===========================
                                glbSQL = "Select dsPrograma From programa Where idPortaria42 = " & glbPortaria42 & " And cdPrograma = " & Val(xConteudo)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "Programa não cadastrado"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 5
                                '===========================
                                'Analisa a existencia do sub programa
                                '===========================
                                glbSQL = "Select dsSubprograma From Subprograma Where idPortaria42 = " & glbPortaria42 & " And cdSubprograma = " & Val(xConteudo)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "SubPrograma não cadastrado"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 6
                                ' The destination is only stored here and checked later as part of
                                ' the project lookups in codes 7 and 8.
                                wCdDestino = xConteudo
                            Case 7 'Projeto/Atividade
                                ' The project number is kept so code 8 can look up its subproject
                                ' under it.
                                xProjetoAtividade = xConteudo
                                '===========================
                                'Analisa a existencia do Projeto/Atividade
                                '===========================
                                glbSQL = "Select dsProjetoAtividade From projetoAtividade Where cdDestino = " & wCdDestino & " And cdProjetoAtividade = " & Val(xConteudo) & " And cdSubprojetoSubatividade = " & 0
                                ' A row with cdSubprojetoSubatividade = 0 represents the project
                                ' or activity itself.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "Projeto/Atividade não cadastrado"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            Case 8 'SubProjeto/SubAtividade
                                '===========================
                                'Analisa a existencia do SubProjeto/SubAtividade
                                '===========================
                                glbSQL = "Select dsProjetoAtividade From projetoAtividade Where cdDestino = " & wCdDestino & " And cdProjetoAtividade = " & xProjetoAtividade & " And cdSubprojetoSubatividade = " & Val(xConteudo)

                                ' The subproject exists only under the destination and project
                                ' read from earlier pieces, so it is checked against all three
                                ' values.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    xRetorno = "SubProjeto/SubAtividade não cadastrado"
                                    xRecordset.Close()
                                    GoTo finaliza
                                End If

                                xRecordset.Close()
                            ' Codes 9 to 15 only store category levels, which are checked together
                            ' after the loop.
                            Case 9
                                xCdCategoriaNivel1 = xConteudo
                            Case 10
                                xCdCategoriaNivel2 = xConteudo
                            Case 11
                                xCdCategoriaNivel3 = xConteudo
                            Case 12
                                xCdCategoriaNivel4 = xConteudo
                            Case 13
                                xCdCategoriaNivel5 = xConteudo
                            Case 14
                                xCdCategoriaNivel6 = xConteudo 'Grupo
                            Case 15
                                xCdCategoriaNivel6 = xConteudo 'Modalidade
                            Case 16
                                '===========================
                                'Analisa a existencia do Natureza
                                '===========================
                                glbSQL = "Select * From Despesa Where cdUnidadeGestora = " & glbCdug & " And CdDespesa = " & Val(xConteudo)

                                ' The nature code passes if it is found in Despesa for the current
                                ' unit. Only when that table has no match is DespesaSecundaria
                                ' tried.
                                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                    GoTo finaliza
                                End If

                                If xRecordset.EOF Then
                                    ' The first recordset is closed before xRecordset is reused
                                    ' for the second table.
                                    xRecordset.Close()

                                    glbSQL = "Select * From DespesaSecundaria Where cdUnidadeGestora = " & glbCdug & " And CdDespesa = " & Val(xConteudo)

                                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                                        GoTo finaliza
                                    End If

                                    If xRecordset.EOF Then
                                        ' The code fails only when neither table has the row.
                                        xRetorno = "Despesa não cadastrada"
                                        xRecordset.Close()
                                        GoTo finaliza
                                    Else
                                        xRecordset.Close()
                                    End If
                                End If

                                xRecordset.Close()
                        End Select
                    End If
                End If
            Next

            ' The same combined category check as on the revenue path, but it filters by levels 1
            ' to 7.
            If xCdCategoriaNivel1 > 0 Then
                glbSQL = "Select DsCatEconomica From CategoriaEconomica" & " Where cdCategoriaNivel1 = " & xCdCategoriaNivel1
                If xCdCategoriaNivel2 > 0 Then glbSQL &= " and cdCategoriaNivel2 = " & xCdCategoriaNivel2
                If xCdCategoriaNivel3 > 0 Then glbSQL &= " and cdCategoriaNivel3 = " & xCdCategoriaNivel3
                If xCdCategoriaNivel4 > 0 Then glbSQL &= " and cdCategoriaNivel4 = " & xCdCategoriaNivel4
                If xCdCategoriaNivel5 > 0 Then glbSQL &= " and cdCategoriaNivel5 = " & xCdCategoriaNivel5
                If xCdCategoriaNivel6 > 0 Then glbSQL &= " and cdCategoriaNivel6 = " & xCdCategoriaNivel6
                If xCdCategoriaNivel7 > 0 Then glbSQL &= " and cdCategoriaNivel7 = " & xCdCategoriaNivel7
                ' This query also runs on the CP database.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.PARAMETROS, glbPlataforma, xRecordset) Then
                    GoTo finaliza
                End If

                If xRecordset.EOF Then
                    xRetorno = "Categoria Econômica não cadastrada"
                    xRecordset.Close()
                Else
                    xRecordset.Close()
                End If
            End If 'Fim da consistencia
        End If

' Every exit from the validation passes through this label, so xRetorno is the only result.
finaliza:

        Return xRetorno
    End Function

    ''' <summary>
    ''' Always returns True and does nothing else.
    ''' </summary>
    Function funExcluiRegistroUsuario() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Splits parCampos at '@' and numbers the pieces from 1. A piece is kept only when its number
    ''' appears as a cdTabelaCotameta in the layout. Kept pieces are padded to the width for that
    ''' position and joined with no separator. For example, "1@5@10" with layout codes 1, 2 and 3
    ''' gives "01" &amp; "05" &amp; "10" = "010510".
    ''' </summary>
    Function FunExtraiCamposconsultaDespesa(ByVal parCampos As String) As String
        Dim NumeroCampos As Short
        Dim Conteudo As String = ""
        Dim I As Short
        Dim Mascara As String = ""

        ' The added "@" ends the last piece. This reuses the shared glbItemSelect, so any value a
        ' caller left there is lost.
        glbItemSelect = parCampos & "@"
        NumeroCampos = 0
        ' The loop stops when no "@" is left. Empty input still yields one empty piece, numbered
        ' 1.
        Do While InStr(glbItemSelect, "@") > 0
            NumeroCampos = NumeroCampos + 1
            Conteudo = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
            glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "@"))

            ' Exit For appends each piece at most once, even if its number appears more than once
            ' in the layout.
            For I = 1 To UBound6(GlbArrayTabelaCotaMeta)
                If GlbArrayTabelaCotaMeta(I).cdTabelaCotameta = NumeroCampos Then
                    ' Pieces at a listed position that is not covered below are appended
                    ' unchanged.
                    Select Case NumeroCampos
                        Case 1 : Conteudo = Format6(Conteudo, "00")
                        Case 2 : Conteudo = Format6(Conteudo, "00")
                        Case 3 : Conteudo = Format6(Conteudo, "00")
                        Case 4 : Conteudo = Format6(Conteudo, "000")
                        Case 5 : Conteudo = Format6(Conteudo, "0000")
                        Case 6 : Conteudo = Format6(Conteudo, "0")
                        Case 7 : Conteudo = Format6(Conteudo, "000")
                        Case 8 : Conteudo = Format6(Conteudo, "000")
                        Case 9 : Conteudo = Format6(Conteudo, "0")
                        Case 10 : Conteudo = Format6(Conteudo, "0")
                        Case 11 : Conteudo = Format6(Conteudo, "00")
                        Case 12 : Conteudo = Format6(Conteudo, "00")
                        Case 13 : Conteudo = Format6(Conteudo, "00")
                        Case 14 : Conteudo = Format6(Conteudo, "00")
                        Case 15 : Conteudo = Format6(Conteudo, "00")
                    End Select
                    ' Pieces whose number is not in the layout are dropped, and the numbering of
                    ' the remaining pieces does not shift.
                    Mascara &= Conteudo
                    Exit For
                End If
            Next
        Loop

        Return Mascara
    End Function

    ''' <summary>
    ''' The revenue version of the split and pad: pieces 1 to 4 are padded to one digit and pieces 5
    ''' to 8 to two, but only when their number appears in glbArrayTabelaCotareceita.
    ''' </summary>
    Function FunExtraiCamposconsultaReceita(ByVal parCampos As String) As String
        Dim NumeroCampos As Short
        Dim Conteudo As String = ""
        Dim I As Short
        Dim Mascara As String = ""

        glbItemSelect = parCampos & "@"
        NumeroCampos = 0
        ' The loop works like the expense version, using the shared glbItemSelect and the "@"
        ' appended above.
        Do While InStr(glbItemSelect, "@") > 0
            NumeroCampos = NumeroCampos + 1
            Conteudo = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
            glbItemSelect = Right(glbItemSelect, Len6(glbItemSelect) - InStr(glbItemSelect, "@"))

            For I = 1 To UBound6(glbArrayTabelaCotareceita)
                ' Only the first matching layout entry counts, because of the Exit For below.
                If glbArrayTabelaCotareceita(I).CdTabelaCotareceita = NumeroCampos Then
                    Select Case NumeroCampos
                        Case 1 : Conteudo = Format6(Conteudo, "0")
                        Case 2 : Conteudo = Format6(Conteudo, "0")
                        Case 3 : Conteudo = Format6(Conteudo, "0")
                        Case 4 : Conteudo = Format6(Conteudo, "0")
                        Case 5 : Conteudo = Format6(Conteudo, "00")
                        Case 6 : Conteudo = Format6(Conteudo, "00")
                        Case 7 : Conteudo = Format6(Conteudo, "00")
                        Case 8 : Conteudo = Format6(Conteudo, "00")
                    End Select
                    Mascara &= Conteudo
                    Exit For
                End If
            Next
        Loop

        Return Mascara
    End Function

    ''' <summary>
    ''' Always returns True without writing anything.
    ''' </summary>
    Private Function funIncluiLogCompleto(ByVal parFuncao As String, _
                                  ByVal ParServico As String) As Boolean
        Return (True)
    End Function

#Region "Tipos de Acesso ao Programa"

    ''' <summary>
    ''' Returns the description of the management-unit group, or "" when the query cannot run or the
    ''' group is not found. parMensagem only controls whether a warning box is shown when the group
    ''' is missing.
    ''' </summary>
    Private Function funBuscaGrupoUG(ByVal parcdGrupoUnidadeGestora As Integer, _
                             ByVal parMensagem As Boolean) As String
        Dim xRetorno As String = ""

        'Seleciona descrição do item
        If Not supCreateRecordset( _
                "SELECT dsGrupoUnidadeGestora FROM GrupoUnidadeGestora " & _
                " WHERE cdGrupoUnidadeGestora = " & Val(parcdGrupoUnidadeGestora), _
                0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.PARAMETROS, glbPlataforma) Then
            ' If the query cannot be created, the function leaves with the empty description.
            GoTo Sair
        End If

        ' The result is read from the shared glbSnapShot, because this call passes no recordset of
        ' its own.
        If glbSnapShot.EOF() Then
            If parMensagem Then
                ' 48 is the exclamation-icon message box style.
                SULibrary.modSULIB.supSMsgBox("M1210 - Grupo de Unidade Gestora não cadastrado!", 48)
            End If
            glbSnapShot.Close()
            GoTo Sair
        End If

        'Guarda a descrição
        xRetorno = glbSnapShot("dsGrupoUnidadeGestora").Value

        ' The shared snapshot is closed on both the found and the not-found paths before the
        ' function returns.
        glbSnapShot.Close()

Sair:
        Return xRetorno

    End Function

#End Region

End Module
