' Builds display text for budget periods and budget-classification keys. A start/end month pair
' becomes a month name, a named block (bimester up to the full year) or a month range, optionally
' followed by the year of glbDtMovimento. A classification key is walked level by level following
' GlbArrayTabelaCotaMeta. One '@'-separated code is consumed per active level and looked up in the
' movement or CP database, accumulating '@'-terminated description lines. Economic-category levels
' are gathered during the walk and resolved by one query at the end. Both routines read shared
' globals, and the key routine also overwrites glbItemSelect and glbSQL.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary.modSULIB
Imports SULibrary
Imports SULibrary.modSUFuncoesMsg
Imports SULibrary.modSUConstantes
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Utils
Partial Module modPROJCORP

    ''' <summary>
    ''' Returns the label for months parMesInicial..parMesFinal. parTipo picks the suffix: "/" gives
    ''' "/year", "DE" (any case, trimmed) gives " de year", and "" or "NRO" adds nothing. Any other
    ''' value is inserted between the label and the year. "NRO" also makes unnamed ranges use
    ''' two-digit month numbers.
    ''' </summary>
    Private Function funPeriodoExtenso(ByVal parMesInicial As Short, parMesFinal As Short, parTipo As String) As String
        'Descrição...: Retornar o período por extenso: "de ... a ..."

        Dim IntNroMes As Object
        Dim parMesFinalY As Short
        Dim varMeses As Object
        Dim strMes As String

        'Inicializar variáveis
        IntNroMes = parMesInicial
        parMesFinalY = parMesFinal
        ' Twelve 11-character fields with each month name right-aligned, so month m starts at
        ' (m-1)*11+1. For example, March starts at 2*11+1 = 23, and characters 23-33 are "
        ' Março".
        varMeses = "    Janeiro  Fevereiro      Março      Abril       Maio      Junho      Julho     Agosto   Setembro    Outubro   Novembro   Dezembro"
        strMes = ""

        'Periodo Mensais Cadastrados
        If IntNroMes = parMesFinalY And IntNroMes > 0 And parMesFinalY < 13 Then
            strMes = If(parTipo = "", "", "    ") & Mid(varMeses, ((IntNroMes - 1) * 11 + 1), 11)

        ElseIf IntNroMes = 1 And parMesFinalY = 2 Then
            strMes = "    1º Bimestre"
        ElseIf IntNroMes = 3 And parMesFinalY = 4 Then
            strMes = "    2º Bimestre"
        ElseIf IntNroMes = 5 And parMesFinalY = 6 Then
            strMes = "    3º Bimestre"
        ElseIf IntNroMes = 7 And parMesFinalY = 8 Then
            strMes = "    4º Bimestre"
        ElseIf IntNroMes = 9 And parMesFinalY = 10 Then
            strMes = "    5º Bimestre"
        ElseIf IntNroMes = 11 And parMesFinalY = 12 Then
            strMes = "    6º Bimestre"

        ElseIf IntNroMes = 1 And parMesFinalY = 3 Then
            strMes = "   1º Trimestre"
        ElseIf IntNroMes = 4 And parMesFinalY = 6 Then
            strMes = "   2º Trimestre"
        ElseIf IntNroMes = 7 And parMesFinalY = 9 Then
            strMes = "   3º Trimestre"
        ElseIf IntNroMes = 10 And parMesFinalY = 12 Then
            strMes = "   4º Trimestre"

        ElseIf IntNroMes = 1 And parMesFinalY = 4 Then
            strMes = "1º Quadrimestre"
        ElseIf IntNroMes = 5 And parMesFinalY = 8 Then
            strMes = "2º Quadrimestre"
        ElseIf IntNroMes = 9 And parMesFinalY = 12 Then
            strMes = "3º Quadrimestre"

        ElseIf IntNroMes = 1 And parMesFinalY = 6 Then
            strMes = "    1º Semestre"
        ElseIf IntNroMes = 7 And parMesFinalY = 12 Then
            strMes = "    2º Semestre"

        ElseIf IntNroMes = 1 And parMesFinalY = 12 Then
            strMes = "      Exercício"

        Else

            ' For any other pair, "NRO" gives "De: 03 a 05" for months 3..5, and otherwise trimmed
            ' names give "Março a Maio". Both months must be at least 1, since Mid rejects a start
            ' position below 1.
            If UCase(parTipo) = "NRO" Then
                strMes = "De: " & VB6Methods.Format6(IntNroMes, "00", 0, 0) & " a " & VB6Methods.Format6(parMesFinalY, "00", 0, 0)
            Else
                strMes = Trim(Mid(varMeses, ((IntNroMes - 1) * 11 + 1), 11)) & " a " & Trim(Mid(varMeses, ((parMesFinalY - 1) * 11 + 1), 11))
            End If

        End If

        'Acerto p/exibição
        If parTipo = "/" Then
            strMes = strMes & "/" & Year(glbDtMovimento)
        ElseIf UCase(Trim(parTipo)) = "DE" Then
            strMes = strMes & " de " & Year(glbDtMovimento)
        ElseIf parTipo = "" Or UCase(parTipo) = "NRO" Then
            strMes = strMes
        Else
            strMes = strMes & " " & Trim(parTipo) & " " & Year(glbDtMovimento)
        End If

        ' LTrim drops the alignment padding, so the returned text starts at its first visible
        ' character.
        funPeriodoExtenso = LTrim(strMes)

    End Function

    ''' <summary>
    ''' Expands an '@'-separated classification key into readable lines, one per level found, each
    ''' ending in '@'. Returns "" when a query cannot be opened and "Despesa não cadastrada" for an
    ''' unknown expense code. In both cases, lines gathered so far are discarded.
    ''' </summary>
    Function FunProcuraChCotaDescricao(ByVal parCdCotaMeta As String) As String

        Dim vardsFONTE As String
        Dim IX As Short
        Dim varCDDESTINO As Short
        Dim varCDPROJETOATIVIDADE As Short
        Dim varCDSUBPROJETOSUBATIVIDADE As Short
        Dim varcdElemento As Short
        Dim varCategoria1 As Short
        Dim varCategoria2 As Short
        Dim varCategoria3 As Short
        Dim varCategoria4 As Short
        Dim varCategoria5 As Short
        Dim varCategoria6 As Short
        Dim varCdJurosDivida As Short
        Dim rs As DAORecordset
        Dim vardsDESPESA As String
        Dim varcdOrgaoUnidade As Short
        Dim varCdOegrtoUnidadePO As Short
        Dim varAuxiliar As Object
        Dim vardsCOTAMETA As String
        Dim intAux As Short

        vardsCOTAMETA = ""
        FunProcuraChCotaDescricao = ""

        ' The working copy lives in the global glbItemSelect and is consumed token by token, so
        ' after the call it holds only the unconsumed tail.
        glbItemSelect = parCdCotaMeta

        ' Levels are processed in table order and tokens are taken positionally, so the key's
        ' codes must follow that order. Órgão, destino and projeto codes are stored for reuse by
        ' the unit and subproject levels, so those levels must come after them.
        For IX = 1 To UBound6(GlbArrayTabelaCotaMeta, 1)
            ' Only active levels (code > 0) consume a token. A token is taken only while an '@'
            ' remains, so every code must be followed by '@'; otherwise varAuxiliar keeps the
            ' previous level's value. For example, "01@02@" yields "01" and then "02".
            If GlbArrayTabelaCotaMeta(IX).cdTabelaCotaMeta > 0 Then
                If InStr(glbItemSelect, "@") > 0 Then
                    varAuxiliar = Left(glbItemSelect, InStr(glbItemSelect, "@") - 1)
                    glbItemSelect = Right(glbItemSelect, len6(glbItemSelect) - InStr(glbItemSelect, "@"))
                End If

                Select Case GlbArrayTabelaCotaMeta(IX).cdTabelaCotaMeta

                    Case 1
                        ' Kept for the unit lookup at level 2. Unit 0 in OrgaoUnidade is the
                        ' órgão's own row.
                        varcdOrgaoUnidade = varAuxiliar
                        glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where cdOrgao = " & Val(varAuxiliar) & " And cdUnidade = 0"

                        ' If the recordset cannot be opened, the function result stays "",
                        ' discarding earlier lines. An empty recordset just omits this level's
                        ' line.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "Órgão ................: " & VB6Methods.Format6(varAuxiliar, "00", 0, 0) & " - " & rs("dsOrgaoUnidade").Value & "@"
                        rs.Close()
                    Case 2
                        glbSQL = "Select DsOrgaoUnidade From OrgaoUnidade Where cdOrgao = " & varcdOrgaoUnidade & " And cdUnidade = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "Unidade ..............: " & VB6Methods.Format6(varAuxiliar, "00", 0, 0) & " - " & rs("dsOrgaoUnidade").Value & "@"
                        rs.Close()
                    Case 3
                        ' Function, program and subprogram descriptions come from the CP database,
                        ' filtered by glbPortaria42.
                        glbSQL = "Select Dsfuncao From funcao Where idPortaria42 = " & glbPortaria42 & " And cdfuncao = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "Função ...............: " & VB6Methods.Format6(varAuxiliar, "00", 0, 0) & " - " & rs("dsFuncao").Value & "@"
                        rs.Close()
                    Case 4
                        glbSQL = "Select dsPrograma From programa Where idPortaria42 = " & glbPortaria42 & " And cdPrograma = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "Programa .............: " & VB6Methods.Format6(varAuxiliar, "000", 0, 0) & " - " & rs("dsPrograma").Value & "@"
                        rs.Close()
                    Case 5
                        glbSQL = "Select dsSubprograma From Subprograma Where idPortaria42 = " & glbPortaria42 & " And cdSubprograma = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "SubPrograma ..........: " & VB6Methods.Format6(varAuxiliar, "00", 0, 0) & " - " & rs("dsSubprograma").Value & "@"
                        rs.Close()

                    ' Destino is shown as a kind, not a code: odd 1-9 gives Projeto, even 2-8
                    ' gives Atividade, and 0 gives Operação Especial. The code is stored for
                    ' levels 7 and 8.
                    Case 6
                        varcddestino = varAuxiliar

                        vardsCOTAMETA = vardsCOTAMETA + "Destino ..............: "

                        Select Case varAuxiliar
                            Case 1, 3, 5, 7, 9
                                'Projetos
                                vardsCOTAMETA = vardsCOTAMETA + "Projeto@"
                            Case 2, 4, 6, 8
                                'Atividades
                                vardsCOTAMETA = vardsCOTAMETA + "Atividade@"
                            Case 0
                                vardsCOTAMETA = vardsCOTAMETA + "Operação Especial@"
                        End Select

                    Case 7
                        varCDPROJETOATIVIDADE = varAuxiliar
                        ' Subproject 0 selects the project/activity row itself. The code is shown
                        ' as destino.code, so destino 2 with code 15 gives "2.015".
                        glbSQL = "Select dsProjetoAtividade From projetoAtividade Where cdDestino = " & varcddestino & " And cdProjetoAtividade = " & Val(varAuxiliar) & " And cdSubprojetoSubatividade = " & 0
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "Proj./Ativ ...........: " & varcddestino & "." & VB6Methods.Format6(varAuxiliar, "000", 0, 0) & " - " & rs("dsProjetoAtividade").Value & "@"
                        rs.Close()
                    Case 8
                        ' Uses the destino and project codes stored at levels 6 and 7.
                        glbSQL = "Select dsProjetoAtividade From projetoAtividade Where cdDestino = " & varcddestino & " And cdProjetoAtividade = " & varCDPROJETOATIVIDADE & " And cdSubprojetoSubatividade = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + "SubProj./SubAtiv .....: " & varcddestino & "." & VB6Methods.Format6(varAuxiliar, "000", 0, 0) & " - " & rs("dsProjetoAtividade").Value & "@"
                        rs.Close()

                    ' Category levels and the element are only stored here and are resolved
                    ' together after the loop.
                    Case 9
                        varCategoria1 = varAuxiliar
                    Case 10
                        varCategoria2 = varAuxiliar
                    Case 11
                        varCategoria3 = varAuxiliar
                    Case 12
                        varCategoria4 = varAuxiliar
                    Case 13
                        varCategoria5 = varAuxiliar
                    Case 14
                        varCategoria6 = varAuxiliar
                    Case 15
                        varCDELEMENTO = varAuxiliar

                    ' The expense level adds no text. It only checks that the code exists for unit
                    ' glbCdug, first in Despesa and then in DespesaSecundaria.
                    Case 16
                        glbSQL = "Select * From Despesa Where cdUnidadeGestora = " & glbCdug & " And CdDespesa = " & Val(varAuxiliar)
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                        If rs.EOF Then
                            rs.Close()
                            glbSQL = "Select * From DespesaSecundaria Where cdUnidadeGestora = " & glbCdug & " And CdDespesa = " & Val(varAuxiliar)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
                            If rs.EOF Then
                                FunProcuraChCotaDescricao = "Despesa não cadastrada"
                                rs.Close()
                                Exit Function
                            Else
                                rs.Close()
                            End If
                        End If
                        rs.Close()
                End Select
            End If
        Next

        'Categoria Econômica
        If varCategoria1 > 0 Then
            vardsCOTAMETA = vardsCOTAMETA + "Cat. Econômica .......: "
            glbSQL = "Select DsCatEconomica FROM CategoriaEconomica"

            glbSQL = glbSQL & " WHERE cdCategoriaNivel1 = " & varCategoria1
            ' The displayed code joins levels 1 and 2 as one digit each and levels 3-7 as two
            ' digits each, skipping zero levels. For example, 3, 3, 90, 30 gives "339030".
            vardsCOTAMETA = vardsCOTAMETA & VB6Methods.Format6(varCategoria1, "0", 0, 0)

            If varCategoria2 > 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & varCategoria2
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCategoria2, "0", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & 0
            End If
            If varCategoria3 > 0 Then
                glbSQL = glbSQL & " and cdCategoriaNivel3 = " & varCategoria3
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCategoria3, "00", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel3 = " & 0
            End If
            If varCategoria4 > 0 Then
                glbSQL = glbSQL & " and cdCategoriaNivel4 = " & varCategoria4
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCategoria4, "00", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & 0
            End If
            If varCategoria5 > 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & varCategoria5
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCategoria5, "00", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel5 = " & 0
            End If
            If varCategoria6 > 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & varCategoria6
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCategoria6, "00", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & 0
            End If
            If varCDELEMENTO > 0 Then
                glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & varCDELEMENTO
                vardsCOTAMETA = vardsCOTAMETA + VB6Methods.Format6(varCDELEMENTO, "00", 0, 0)
            Else
                glbSQL = glbSQL & " AND cdCategoriaNivel7 = " & 0
            End If

            ' If no category row matches, the label and code stay in the text without a
            ' description or closing '@'.
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Forward_only, glbPlataforma, rs) Then Exit Function
            If Not rs.EOF Then vardsCOTAMETA = vardsCOTAMETA + " - " & rs("dsCatEconomica").Value & "@"
            rs.Close()

        End If

        FunProcuraChCotaDescricao = vardsCOTAMETA

    End Function



End Module
