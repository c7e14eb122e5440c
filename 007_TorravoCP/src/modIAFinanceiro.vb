' Holds shared helpers for the financial screens: access checks by organ and unit, description
' lookups by code, mod-11 check-digit validation, and month or period labels. The lookups build
' SQL by concatenation and open a snapshot through supCreateRecordset. They read the result from
' the shared glbSnapShot and close it before returning, so a caller must not rely on glbSnapShot
' staying open across these calls. The access checks open their own recordset, build their query
' in the shared glbSQL string, and call sugRollback when the query cannot be opened. Lookups
' return an empty string when nothing is found, and show a message only when parMensagem is True.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUMSG
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio

Module modIAFinanceiro

    ''' <summary>
    ''' Returns True, after showing a warning, when the current user may not use the given organ and
    ''' unit. False means access is allowed or the permission query could not be opened. A
    ''' glbAcessaUnicaUnidade of 99 lets every branch pass.
    ''' </summary>
    Public Function funVerificaPermissaoNegadaUnidade(parOrgao As Short, parUnidade As Short) As Boolean
        Dim vrEstado As Boolean
        Dim vrSnapPermissao As DAORecordset

        vrEstado = False

        ' Organ code 99 is refused without consulting the denial table, unless the single-unit
        ' setting is 99.
        If parOrgao = 99 Then
            If glbAcessaUnicaUnidade <> 99 Then
                supSMsgBox("M1313 - Usuário não tem acesso a todos as Unidades.", 64)
                vrEstado = True
            End If
        ElseIf parUnidade <> 99 Then
            ' With a setting of 0, denial is read from the table: any row for this user, organ and
            ' unit refuses access, and an empty result allows it.
            If glbAcessaUnicaUnidade = 0 Then
                glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " WHERE cdUsuario = " & CStr(glbCdUsuario)
                glbSQL = glbSQL & " AND cdOrgao = " & CStr(parOrgao)
                glbSQL = glbSQL & " AND cdunidade = " & CStr(parUnidade)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vrSnapPermissao) Then
                    ' When the recordset cannot be opened, the result stays False, so this path
                    ' never denies access.
                    sugRollback()
                ElseIf Not vrSnapPermissao.EOF Then
                    supSMsgBox("M1315 - Usuário sem acesso a esta Unidade deste Órgão!", 48)
                    vrSnapPermissao.Close()
                    vrEstado = True
                Else
                    vrSnapPermissao.Close()
                End If
            Else
                ' Any other setting is treated as the one permitted unit. Access is refused only
                ' when the organ equals glbAcessaUnicoOrgao and the unit differs. For example,
                ' setting 3 with a matching organ denies unit 5 and passes unit 3, and a different
                ' organ passes.
                If glbAcessaUnicaUnidade <> 99 Then
                    If glbAcessaUnicoOrgao = parOrgao And glbAcessaUnicaUnidade <> parUnidade Then
                        supSMsgBox("M1315 - Usuário sem acesso a esta Unidade deste Órgão!", 48)
                        vrEstado = True
                    End If
                End If
            End If
        Else
            ' Unit 99 covers every unit of the organ, so any denial row for this organ with a unit
            ' above 0 refuses it. Rows with cdUnidade 0 are the ones
            ' funVerificaPermissaoNegadaOrgao checks.
            If glbAcessaUnicaUnidade <> 99 Then
                glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " WHERE cdUsuario = " & CStr(glbCdUsuario)
                glbSQL = glbSQL & " AND cdOrgao = " & CStr(parOrgao)
                glbSQL = glbSQL & " AND cdUnidade > 0 "

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vrSnapPermissao) Then
                    sugRollback()
                ElseIf Not vrSnapPermissao.EOF Then
                    supSMsgBox("M1316 - Usuário sem acesso a todas as Unidades!", 48)
                    vrSnapPermissao.Close()
                    vrEstado = True
                Else
                    vrSnapPermissao.Close()
                End If
            End If
        End If

        funVerificaPermissaoNegadaUnidade = vrEstado

    End Function

    ''' <summary>
    ''' Returns the supplier name for a code within a managing-unit code, or an empty string when
    ''' the query fails or nothing matches. When several rows match and parMensagem is False, it
    ''' returns that warning text instead of a name.
    ''' </summary>
    Public Function funBuscaFornecedor(parcdFornecedor As Integer,
                                       ByVal parCdUG As Integer,
                                       parMensagem As Boolean) As String
        Dim vrSql As String
        Dim vrUG As String

        funBuscaFornecedor = ""

        '-----------------------------------------------------------------
        ' Alterar a codificação da Unidade Gestora para 
        ' a Codificação de Criação
        '-----------------------------------------------------------------
        vrUG = VB6Methods.Format6(parCdUG, "0000", 0, 0)
        vrSql = ""

        ' Codes 9998 and 9999 are kept as they are. Any other code whose four-digit text differs
        ' from glbCdUgCriacao is replaced by glbCdUgCriacao when fugBuscaIdFormaContabilizacaoUG
        ' reports CorporativoEmUso. The comparison is textual, so 12 is compared in its formatted
        ' four-digit form.
        If (Val(vrUG) <> 9999 And Val(vrUG) <> 9998) And vrUG <> glbCdUgCriacao Then
            If fugBuscaIdFormaContabilizacaoUG(parCdUG) = enuTipoBaseDados.CorporativoEmUso Then
                vrUG = glbCdUgCriacao
            End If
        End If

        ' Alterado por conta de migração de tabelas para banco corporativo Homologação 19/08/2013
        vrSql = "SELECT nmFornecedor FROM Fornecedor "
        ' For 9998, QueryUnidadeGestora is added to the FROM list. The join and the
        ' idTipoInstituicao filter are then written as WHERE conditions below.
        If Val(vrUG) = 9998 Then
            vrSql = vrSql & ", QueryUnidadeGestora "
        End If

        vrSql = vrSql & " WHERE cdFornecedor = " & Val(parcdFornecedor)

        If Val(vrUG) = 9998 Then
            vrSql = vrSql & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            vrSql = vrSql & " AND idTipoInstituicao IN (1,2,7) "
        ElseIf Val(vrUG) <> 9999 Then
            vrSql = vrSql & " AND Fornecedor.cdUnidadeGestora = " & Val(vrUG)
        End If

        ' A failed query returns the empty string set above, with no message.
        If Not supCreateRecordset(vrSql, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("Credor não cadastrado!", 48)
            glbSnapShot.Close()
        Else
            ' A code that matches more than one row is reported as ambiguous instead of returning
            ' the first name.
            If glbSnapShot.RecordCount > 1 Then
                If parMensagem Then
                    supSMsgBox("Existe mais de um credor com esta codificação!", 48)
                Else
                    funBuscaFornecedor = "Existe mais de um credor com esta codificação"
                End If
            Else
                funBuscaFornecedor = glbSnapShot("nmFornecedor").Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Checks the two trailing mod-11 check digits of the input after trimming and zero-padding it
    ''' to 11 characters. It returns -1 (True converted to Short) when both match and 0 otherwise.
    ''' Every character must be a digit, since each one goes through CDec.
    ''' </summary>
    Public Function fugValidaCpf(parCPF As String) As Short
        Dim I As Short
        Dim vrCont As Short
        Dim vrResul As Decimal
        Dim modulo As Decimal
        Dim vrM1 As Decimal
        Dim digito1 As Short
        vrCont = 1 '// Contador
        vrResul = 0
        I = 2
        Dim newCpf As String
        newCpf = parCPF

        fugValidaCpf = False

        '// retira espaco em branco
        newCpf = Trim(newCpf)

        '// formata a string para caber 11 digitos
        newCpf = VB6Methods.Format6(newCpf, "00000000000", 0, 0)

        Do While vrCont <= 9 '//percorre os 9 primeiros campos
            vrResul = vrResul + (CDec(Mid("11100908070605040302", (I - 1) * 2 + 1, 2)) * CDec(Mid(newCpf, vrCont, 1)))
            vrCont = vrCont + 1
            I = I + 1 '//vai para o proximo campo a acertar
        Loop

        modulo = Fix(vrResul / 11)
        vrM1 = vrResul - (modulo * 11)

        ' Remainders 0 and 1 give digit 0, and any other remainder r gives 11 - r. For example, a
        ' sum of 210 leaves 210 - 19*11 = 1, so the digit is 0. A sum of 215 leaves 6, so the
        ' digit is 5.
        If vrM1 = 0 Or vrM1 = 1 Then
            digito1 = 0
        Else
            digito1 = 11 - vrM1
        End If

        ' The second digit is computed only when the first matches, so a wrong tenth character
        ' returns 0 at once.
        If digito1 = CShort(Mid(newCpf, 10, 1)) Then
            vrCont = 1 '// Contador
            vrResul = 0
            I = 1
            Do While vrCont <= 10 '//percorre os 10 primeiros campos
                vrResul = vrResul + (CDec(Mid("11100908070605040302", (I - 1) * 2 + 1, 2)) * CDec(Mid(newCpf, vrCont, 1)))
                vrCont = vrCont + 1
                I = I + 1 '//vai para o proximo campo a acertar
            Loop

            modulo = Fix(vrResul / 11)
            vrM1 = vrResul - (modulo * 11)

            If vrM1 = 0 Or vrM1 = 1 Then
                digito1 = 0
            Else
                digito1 = 11 - vrM1
            End If

            If digito1 = CShort(Mid(newCpf, 11, 1)) Then
                fugValidaCpf = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs the same two-step mod-11 check as fugValidaCpf over a 14-character zero-padded number,
    ''' with check digits at positions 13 and 14. The input is not trimmed first. It returns -1 on a
    ''' match and 0 otherwise.
    ''' </summary>
    Public Function fugValidaCgc(parCGC As String) As Short
        Dim vrCont As Short
        Dim vrResul As Decimal
        Dim vrM1 As Decimal
        Dim digito1 As Short
        Dim I As Short
        Dim modulo As Decimal
        Dim newCgc As String
        vrCont = 1
        I = 2
        vrResul = 0
        newCgc = VB6Methods.Format6(parCGC, "00000000000000", 0, 0)

        fugValidaCgc = False

        Do While vrCont <= 12
            vrResul = vrResul + (CDec(Mid("6543298765432", I, 1)) * CDec(Mid(newCgc, vrCont, 1)))
            vrCont = vrCont + 1
            I = I + 1
        Loop

        modulo = Fix(vrResul / 11)
        vrM1 = vrResul - (modulo * 11)

        If vrM1 = 0 Or vrM1 = 1 Then
            digito1 = 0
        Else
            digito1 = 11 - vrM1
        End If

        If digito1 = CShort(Mid(newCgc, 13, 1)) Then
            vrCont = 1
            vrResul = 0
            I = 1

            Do While vrCont <= 13
                vrResul = vrResul + (CDec(Mid("6543298765432", I, 1)) * CDec(Mid(newCgc, vrCont, 1)))
                vrCont = vrCont + 1
                I = I + 1
            Loop

            modulo = Fix(vrResul / 11)
            vrM1 = vrResul - (modulo * 11)

            If vrM1 = 0 Or vrM1 = 1 Then
                digito1 = 0
            Else
                digito1 = 11 - vrM1
            End If

            If digito1 = CShort(Mid(newCgc, 14, 1)) Then
                fugValidaCgc = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Maps 1 to 12 to Portuguese month names. Any other number leaves the result as Nothing.
    ''' </summary>
    Public Function fugNomeMes(NrMes As Short) As String
        Select Case NrMes
            Case 1
                fugNomeMes = "Janeiro"
            Case 2
                fugNomeMes = "Fevereiro"
            Case 3
                fugNomeMes = "Março"
            Case 4
                fugNomeMes = "Abril"
            Case 5
                fugNomeMes = "Maio"
            Case 6
                fugNomeMes = "Junho"
            Case 7
                fugNomeMes = "Julho"
            Case 8
                fugNomeMes = "Agosto"
            Case 9
                fugNomeMes = "Setembro"
            Case 10
                fugNomeMes = "Outubro"
            Case 11
                fugNomeMes = "Novembro"
            Case 12
                fugNomeMes = "Dezembro"
        End Select

    End Function

    Public Function fugBuscaIdFormaContabilizacaoUG(parCdUnidadeGestora As Integer) As Short

        Dim vrSQL As String

        '---------------------------------------------------------------------------------------------------
        ' Essa função pega o id da Forma de Contabilização da Unidade Gestora na base gerencial do SIAFEM
        '---------------------------------------------------------------------------------------------------

        vrSQL = "SELECT idFormaContabilizacao FROM UnidadeGestora "

        ' Returns 0 when the query cannot be opened or no row matches. This lookup passes Nothing
        ' as the database and relies on glbDatabaseMvtoODBC.
        fugBuscaIdFormaContabilizacaoUG = 0
        If Not supCreateRecordset(vrSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora, 0, Nothing, glbDatabaseMvtoODBC, _
                              TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function
        If Not glbSnapShot.EOF Then fugBuscaIdFormaContabilizacaoUG = glbSnapShot("idFormaContabilizacao").Value
        glbSnapShot.Close()

    End Function

    ''' <summary>
    ''' Both arguments are ignored, so every caller gets True.
    ''' </summary>
    Public Function funIncluiLogCompleto(parFuncao As String, ParServico As String) As Boolean

        Return True ''--------------- Essa função está desabilitada
    End Function


    ''' <summary>
    ''' Returns the program description for a code, filtered by glbPortaria42. parBuscaTodos reads
    ''' from ProgramaTodos instead of Programa. It returns an empty string when the query fails or
    ''' nothing matches.
    ''' </summary>
    Public Function funBuscaPrograma(parCdPrograma As Short,
                                     parMensagem As Boolean, Optional parBuscaTodos As Boolean = False) As String


        Dim vrSQL As String
        vrSQL = "SELECT dsPrograma FROM "
        If (parBuscaTodos) Then
            vrSQL = vrSQL & "ProgramaTodos "
        Else
            vrSQL = vrSQL & "Programa "
        End If
        funBuscaPrograma = ""

        vrSQL = vrSQL & " WHERE cdPrograma = " & parCdPrograma
        vrSQL = vrSQL & " AND idPortaria42 = " & glbPortaria42

        If Not supCreateRecordset(vrSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M1501 - Programa não cadastrado!", 48)
            glbSnapShot.Close()
        Else
            funBuscaPrograma = glbSnapShot("dsPrograma").Value
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Follows the funBuscaPrograma pattern for function descriptions, also filtered by
    ''' glbPortaria42. A missing code shows a message only when parMensagem is True.
    ''' </summary>
    Public Function funBuscaFuncao(parcdFuncao As Short, parMensagem As Boolean) As String
        Dim vrSql As String
        vrSql = "SELECT dsFuncao FROM Funcao "
        funBuscaFuncao = ""

        vrSql = vrSql & " WHERE cdFuncao = " & CStr(parcdFuncao)
        vrSql = vrSql & " AND idPortaria42 = " & CStr(glbPortaria42)


        If Not supCreateRecordset(vrSql, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M2623 - Função não cadastrada!", 48)
            glbSnapShot.Close()
        Else
            funBuscaFuncao = glbSnapShot("dsFuncao").Value
            glbSnapShot.Close()
        End If

    End Function

    Public Function funRetornaNivel(parCategoria As String, parnrNivel As Short) As Double

        ' Delegates entirely to the library routine with the same arguments.
        Return GARMETIX.Financeira.Utils.FuncoesMascaraNaturezas.fugRetornaValorNivelNatureza(parCategoria, parnrNivel)

    End Function

    ''' <summary>
    ''' Returns True, after a warning, when the user may not use the organ. The result follows
    ''' glbAcessaUnicoOrgao: 0 means denial rows decide, 99 lifts the check, and any other value is
    ''' the only organ allowed. A failed query calls sugRollback and returns False.
    ''' </summary>
    Public Function funVerificaPermissaoNegadaOrgao(parOrgao As Short
                                                    ) As Boolean
        Dim vrEstado As Boolean
        Dim vrSnapPermissao As DAORecordset

        vrEstado = False

        If glbAcessaUnicoOrgao = 0 Then
            ' With a setting of 0, organ 99 is refused without querying.
            If parOrgao = 99 Then
                supSMsgBox(" M1313 - Usuário não tem acesso a todos os Órgãos!", 64)
                vrEstado = True
            Else
                glbSQL = "SELECT * FROM " & glbNomePermissaoNegadaOrgao
                glbSQL = glbSQL & " WHERE cdUsuario = " & CStr(glbCdUsuario)
                glbSQL = glbSQL & " AND cdOrgao = " & CStr(parOrgao)
                ' Only organ-wide rows, recorded with cdunidade 0, count here. Rows for single
                ' units are left to funVerificaPermissaoNegadaUnidade.
                glbSQL = glbSQL & " AND cdunidade = 0 "

                If Not supCreateRecordset(glbSQL, 0,
                                      glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, vrSnapPermissao) Then
                    sugRollback()
                ElseIf Not vrSnapPermissao.EOF Then
                    supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", 48)
                    vrSnapPermissao.Close()
                    vrEstado = True
                Else
                    vrSnapPermissao.Close()
                End If
            End If
        Else
            If glbAcessaUnicoOrgao <> 99 Then
                If parOrgao <> glbAcessaUnicoOrgao Then
                    supSMsgBox("M1314 - Usuário sem acesso ao Órgão!", 48)
                    vrEstado = True
                End If
            End If
        End If

        funVerificaPermissaoNegadaOrgao = vrEstado
    End Function

    ''' <summary>
    ''' Returns a managing-unit description, or an empty string when the query fails or nothing
    ''' matches. parRestricaoSQL is appended verbatim after AND, so it must be a complete SQL
    ''' condition.
    ''' </summary>
    Public Function funBuscaUG(parCdUnidadeGestora As Integer, Optional parMensagem As Boolean = False, Optional parRestricaoSQL As String = "") As String

        Dim vrSQL As String

        vrSQL = "SELECT dsUnidadeGestora FROM UnidadeGestora "
        funBuscaUG = ""

        vrSQL = vrSQL & " WHERE cdUnidadeGestora = " & parCdUnidadeGestora
        If parRestricaoSQL.Length > 0 Then
            vrSQL = vrSQL & "   AND " & parRestricaoSQL
        End If

        If Not supCreateRecordset(vrSQL, 0,
                              glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M1210 - Unidade Gestora não cadastrada!", 48)
            glbSnapShot.Close()
        Else
            funBuscaUG = glbSnapShot("dsUnidadeGestora").Value
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Builds a label for a month range. A single month gives its name; a known pair gives a
    ''' bimester, trimester, quadrimester, semester or full-year label. Other ranges give "De: 02 a
    ''' 05" when parTipo is NRO, or "Fevereiro a Maio" otherwise. parTipo then decides the year
    ''' suffix taken from glbDtMovimento.
    ''' </summary>
    Public Function funPeriodoExtenso(parMesInicial As Short,
                                      parMesFinal As Short,
                                      parTipo As String) As String

        Dim Mesinicio As Short, MesFinal As Short
        Dim NomeMes As String

        Mesinicio = parMesInicial
        MesFinal = parMesFinal
        ' The string holds twelve fields of exactly 11 characters with names right-aligned, so
        ' month m starts at (m - 1) * 11 + 1. For m = 3 that is position 23, giving "      Março".
        NomeMes = "    Janeiro  Fevereiro      Março      Abril       Maio      Junho" _
                  & "      Julho     Agosto   Setembro    Outubro   Novembro   Dezembro"

        funPeriodoExtenso = ""
        ' The single-month test runs first, so a range such as 4 to 4 always yields a month name
        ' and never a period label.
        If (Mesinicio = MesFinal) And (Mesinicio > 0 And MesFinal < 13) Then
            funPeriodoExtenso = If(parTipo = "", "", "    ") & Mid(NomeMes, (Mesinicio - 1) * 11 + 1, 11)
        ElseIf Mesinicio = 1 And MesFinal = 2 Then
            funPeriodoExtenso = "    1º Bimestre"
        ElseIf Mesinicio = 3 And MesFinal = 4 Then
            funPeriodoExtenso = "    2º Bimestre"
        ElseIf Mesinicio = 5 And MesFinal = 6 Then
            funPeriodoExtenso = "    3º Bimestre"
        ElseIf Mesinicio = 7 And MesFinal = 8 Then
            funPeriodoExtenso = "    4º Bimestre"
        ElseIf Mesinicio = 9 And MesFinal = 10 Then
            funPeriodoExtenso = "    5º Bimestre"
        ElseIf Mesinicio = 11 And MesFinal = 12 Then
            funPeriodoExtenso = "    6º Bimestre"
        ElseIf Mesinicio = 1 And MesFinal = 3 Then
            funPeriodoExtenso = "   1º Trimestre"
        ElseIf Mesinicio = 4 And MesFinal = 6 Then
            funPeriodoExtenso = "   2º Trimestre"
        ElseIf Mesinicio = 7 And MesFinal = 9 Then
            funPeriodoExtenso = "   3º Trimestre"
        ElseIf Mesinicio = 10 And MesFinal = 12 Then
            funPeriodoExtenso = "   4º Trimestre"
        ElseIf Mesinicio = 1 And MesFinal = 4 Then
            funPeriodoExtenso = "1º Quadrimestre"
        ElseIf Mesinicio = 5 And MesFinal = 8 Then
            funPeriodoExtenso = "2º Quadrimestre"
        ElseIf Mesinicio = 9 And MesFinal = 12 Then
            funPeriodoExtenso = "3º Quadrimestre"
        ElseIf Mesinicio = 1 And MesFinal = 6 Then
            funPeriodoExtenso = "    1º Semestre"
        ElseIf Mesinicio = 7 And MesFinal = 12 Then
            funPeriodoExtenso = "    2º Semestre"
        ElseIf Mesinicio = 1 And MesFinal = 12 Then
            funPeriodoExtenso = "      Exercício"
        ElseIf UCase(parTipo) = "NRO" Then
            funPeriodoExtenso = "De: " & VB6Methods.Format6(Mesinicio, "00", 0, 0) & " a " & VB6Methods.Format6(MesFinal, "00", 0, 0)
        Else
            funPeriodoExtenso = Trim(Mid(NomeMes, (Mesinicio - 1) * 11 + 1, 11)) + " a " & Trim(Mid(NomeMes, (MesFinal - 1) * 11 + 1, 11))
        End If

        ' "/" appends "/" and the year, and "DE" (any case, surrounding spaces ignored) appends "
        ' de " and the year. "" and NRO add nothing. Any other text is placed between spaces
        ' before the year, e.g. "1º Trimestre X" followed by the year for parTipo "X".
        If parTipo = "/" Then
            funPeriodoExtenso = funPeriodoExtenso & "/" & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf UCase(Trim(parTipo)) = "DE" Then
            funPeriodoExtenso = funPeriodoExtenso & " de " & Year(VariaveisGlobais.glbDtMovimento)
        ElseIf parTipo = "" Or UCase(parTipo) = "NRO" Then
            funPeriodoExtenso = funPeriodoExtenso
        Else
            funPeriodoExtenso = funPeriodoExtenso & " " & Trim(parTipo) & " " & Year(VariaveisGlobais.glbDtMovimento)
        End If

        ' Labels are padded to 15 characters, and single months may get four leading spaces, but
        ' this LTrim strips all leading padding.
        funPeriodoExtenso = LTrim(funPeriodoExtenso)
    End Function

    ''' <summary>
    ''' Looks up a managing-unit group description in the same base as funBuscaUG. It returns an
    ''' empty string when the query fails or nothing matches.
    ''' </summary>
    Public Function funBuscaGrupoUG(parcdGrupoUnidadeGestora As Integer, parMensagem As Boolean) As String
        Dim vrSql As String

        vrSql = "SELECT dsGrupoUnidadeGestora FROM GrupoUnidadeGestora "

        funBuscaGrupoUG = ""

        If Not supCreateRecordset(vrSql & " WHERE cdGrupoUnidadeGestora = " & Val(parcdGrupoUnidadeGestora), 0,
                              glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Function

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M1210 - Grupo de Unidade Gestora não cadastrado!", 48)
            glbSnapShot.Close()
        Else
            funBuscaGrupoUG = glbSnapShot("dsGrupoUnidadeGestora").Value
            glbSnapShot.Close()
        End If
    End Function

End Module
