' Shared routines for the personnel module: rebuilding and dropping the permission work tables,
' validating a voter registration number, auditing field types, checking mandatory person fields,
' finding the next free code, listing formula filters and checking for dependent records before a
' delete. Every query goes through supCreateRecordset. Calls made without an output recordset
' leave their result in the shared glbSnapShot, which the caller reads and then closes. SQL text
' is built in the shared glbSQL, so each routine overwrites whatever the previous one left there.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports SU = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports VBRUN = VBLibrary.VBRUN
Imports SULibrary
Imports VBLibrary
Imports Torravo.GP.Utils
Imports GP.Comum

Partial Public Module modGPLIB


    ''' <summary>
    ''' Rebuilds PermissaoGravacaoExclusao from the work table named in locTabela. The table is
    ''' emptied first so the copied rows are not added on top of the old ones. It stops silently if
    ''' either the delete or the read of locTabela cannot be run.
    ''' </summary>
    Public Sub BackupTrataErro()
        ' ** Declaração de Variáveis **
        Dim snpTabela As DAORecordset

        ' ** Apaga todas as permissões de grav. e exc. que estejam como negadas **
        glbSQL = "DELETE from PermissaoGravacaoExclusao"
        ' The DELETE has no WHERE clause, so every row in the table is removed, not only the
        ' denied ones.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Sub
        End If

        glbSQL = "SELECT * from " & locTabela
        ' Opened as a dynaset into the local snpTabela so that the inserts below, which reuse
        ' glbSQL, do not disturb this cursor.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpTabela) Then
            Exit Sub
        End If
        Do While Not snpTabela.EOF
            glbSQL = "INSERT INTO PermissaoGravacaoExclusao (CdUsuario, tpAutorizador, tpPermissao, "
            glbSQL = glbSQL & "ChOpcao, InGravacaoNegada, InExclusaoNegada, InAutorizacao, CdUsuarioAutorizador, "
            glbSQL = glbSQL & "inAutorizacaoGravacao, tpAutorizadorGravacao, cdAutorizadorGravacao, inAutorizacaoExclusao, "
            glbSQL = glbSQL & "tpAutorizadorExclusao,cdAutorizadorExclusao) VALUES ("
            ' cdusuario is written as-is with no null guard, so a row with a null user code
            ' produces an INSERT with an empty value in that position.
            glbSQL = glbSQL & snpTabela!cdusuario.Value & ","
            ' Numeric columns that are null in the source are written as 0, so the insert never
            ' contains an empty value between commas.
            glbSQL = glbSQL & IIf(IsNull(snpTabela!tpAutorizador.Value), 0, snpTabela!tpAutorizador.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!tpPermissao.Value), 0, snpTabela!tpPermissao.Value) & ","
            ' Text flags are wrapped in double quotes after supDuplicaAspas processes the value,
            ' keeping the three text columns in the same order as the column list above.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpTabela!chOpcao.Value) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpTabela!InGravacaoNegada.Value) & Chr(34) & ", "
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(snpTabela!InExclusaoNegada.Value) & Chr(34) & ", "
            glbSQL = glbSQL & IIf(IsNull(snpTabela!inAutorizacao.Value), 0, snpTabela!inAutorizacao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!cdUsuarioAutorizador.Value), 0, snpTabela!cdUsuarioAutorizador.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!inAutorizacaoGravacao.Value), 0, snpTabela!inAutorizacaoGravacao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!tpAutorizadorGravacao.Value), 0, snpTabela!tpAutorizadorGravacao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!cdAutorizadorGravacao.Value), 0, snpTabela!cdAutorizadorGravacao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!inAutorizacaoExclusao.Value), 0, snpTabela!inAutorizacaoExclusao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!tpAutorizadorExclusao.Value), 0, snpTabela!tpAutorizadorExclusao.Value) & ","
            glbSQL = glbSQL & IIf(IsNull(snpTabela!cdAutorizadorExclusao.Value), 0, snpTabela!cdAutorizadorExclusao.Value)
            glbSQL = glbSQL & ")"
            ' The result of each INSERT is ignored, so a failing row is skipped and the copy
            ' continues with the next one.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            End If
            snpTabela.MoveNext()
        Loop
        snpTabela.Close()
    End Sub

    ''' <summary>
    ''' Drops the two temporary permission tables in order. The second drop is attempted only if the
    ''' first succeeds, and the mouse pointer is reset to default only when both succeed.
    ''' </summary>
    Public Sub DestroiTabelasTempPermissoesUsuarios()
        ' ** Destroi a tabela temporaria criada com os acessos as Opções de Menu/Programa e seus Permissionamentos **
        glbSQL = "Drop table " & locTabela
        ' Not applied to a successful Boolean result gives False, which compares equal to 0, so
        ' this branch runs only when the DROP succeeded; dbFailOnError is passed so that a failed
        ' drop reports failure.
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
            ' ** Destroi a tabela temporaria criada com as Empresas que o usuário tem permissão **
            glbSQL = "Drop table " & locTabela2
            If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = 0 Then
                VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        End If
    End Sub

    '----------------------------------------------------------------------------------------------------
    'Descricao: Validar Titulo de eleitor
    'Programa : TituloEleitor
    'Parametros:
    ' 01 Tituloeleitor      Titulo de eleitor a ser validado
    ' 02 Mensagem           Exibe ou nao Mensagem no final da validação
    '----------------------------------------------------------------------------------------------------

    '---------------------------------------------------------------------------------------
    ' Procedure : ValidaTituloEleitor
    ' DataCriação: 24/01/2001
    ' DataAlteração: 18/12/2003 ( atualização da validação do título de eleitor)
    ' Descrição : Rotina de validação do Título de Eleitor
    '---------------------------------------------------------------------------------------
    Public Function ValidaTituloEleitor(parTituloEleitor As Double, parMensagem As Boolean) As Short
        ' ** Declaração de Variáveis **
        Dim intRetorno As Short
        ' Holds the number zero-padded to 13 characters, so that digit positions 1 to 13 can be
        ' read with Mid regardless of leading zeros.
        Dim strTituloEleitor As String
        Dim intAux As Short
        Dim intDigito1 As Short

        ' Returns 0 for an invalid or zero number; assigning True to this Short later makes it -1
        ' for a valid one.
        intRetorno = 0

        ' se nao informado o titulo, não valida
        If Val(parTituloEleitor) <> 0 Then
            ' formata o titulo de eleitor para validacao
            strTituloEleitor = VB6.Format6(parTituloEleitor, "0000000000000", 0, 0)

            ' Weighted sum of digits 1 to 9 with weights 2, 9, 8, 7, 6, 5, 4, 3, 2. For example,
            ' digits 1,2,3,4,5,6,7,8,9 give 2+18+24+28+30+30+28+24+18 = 202.
            intAux = CShort(Mid(strTituloEleitor, 1, 1)) * 2 + CShort(Mid(strTituloEleitor, 2, 1)) * 9 + CShort(Mid(strTituloEleitor, 3, 1)) * 8 + CShort(Mid(strTituloEleitor, 4, 1)) * 7 + CShort(Mid(strTituloEleitor, 5, 1)) * 6 + CShort(Mid(strTituloEleitor, 6, 1)) * 5 + CShort(Mid(strTituloEleitor, 7, 1)) * 4 + CShort(Mid(strTituloEleitor, 8, 1)) * 3 + CShort(Mid(strTituloEleitor, 9, 1)) * 2
            ' efetua o calculo para descobrir qual identificar se
            ' é zero ou um, para a obtenção do primeiro dígito verificador
            Select Case intAux Mod ERROR_BAD_FORMAT
                ' A remainder of 1 maps to check digit 0.
                Case 1
                    intAux = 0
                Case 0
                    ' For a remainder of 0, the digit is 1 only when positions 10 and 11 read "01"
                    ' or "02"; otherwise it is 0.
                    If (Mid(strTituloEleitor, 10, 2) = "01") Or (Mid(strTituloEleitor, 10, 2) = "02") Then
                        intAux = 1
                    Else
                        intAux = 0
                    End If
                Case Else
                    ' Any other remainder becomes the modulus minus the remainder.
                    intAux = ERROR_BAD_FORMAT - intAux Mod ERROR_BAD_FORMAT
            End Select

            ' obtenção do primeiro digito verificador, onde :
            '   intAux = 0 é o primeiro digito verificador calculado
            '   intAux = 1 significa que o estado de nascimento é maior do
            '      que 28 (exemplo norte, centro-oeste, ect)
            intDigito1 = CShort(Mid(strTituloEleitor, 10, 1)) * 4 + CShort(Mid(strTituloEleitor, 11, 1)) * 3 + intAux * 2
            ' calculo do primeiro digito verificador
            Select Case intDigito1 Mod ERROR_BAD_FORMAT
                Case 1
                    intDigito1 = 0
                Case 0
                    If (Mid(strTituloEleitor, 10, 2) = "01") Or (Mid(strTituloEleitor, 10, 2) = "02") Then
                        intDigito1 = 1
                    Else
                        intDigito1 = 0
                    End If
                Case Else
                    intDigito1 = ERROR_BAD_FORMAT - intDigito1 Mod ERROR_BAD_FORMAT
            End Select

            ' Positions 12 and 13 must equal the two computed digits concatenated, for example "0"
            ' & "7" compared with "07".
            If Mid(strTituloEleitor, 12, 2) = CStr(intAux) & CStr(intDigito1) Then
                intRetorno = True
            End If
        End If

        ' The warning appears only for an invalid result and only when the caller asked for
        ' messages; a zero input also counts as invalid here.
        If intRetorno = 0 And parMensagem = True Then
            supSMsgBox("Título de eleitor inválido.", 48)
        End If

        Return intRetorno
    End Function

    ''' <summary>
    ''' Returns a one-letter type class for the column PCampo of PTabela: "N", "A", "B", "M" or "D".
    ''' It returns an empty string if the table cannot be opened, the column is absent, or its type
    ''' code is not one of those listed.
    ''' </summary>
    Function AuditaBaseDadosTipoCampo(PBanco As String, PTabela As String, PCampo As String) As String
        Dim intIndice As Short
        Dim strTipoCampo As String
        Dim strSQL As String

        ' Only the column metadata is needed, so one row is enough; the field list is the same
        ' even when the table is empty.
        strSQL = "Select top 1 * from " & PTabela
        strTipoCampo = ""

        ' Only the exact text "GPG" selects the main database; any other value, including "GP",
        ' reads from the company database.
        If PBanco = "GPG" Then
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return strTipoCampo
            End If
        Else
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                Return strTipoCampo
            End If
        End If

        ' Field names are compared case-insensitively. The loop stops at the first matching column
        ' whichever branch is taken, so an unlisted type code returns an empty string.
        For intIndice = 0 To glbSnapShot.Fields.Count - 1
            If UCase(glbSnapShot(intIndice).Name) = UCase(PCampo) Then
                Select Case glbSnapShot(intIndice).Type
                    Case 1, 2, 5, 6, 21
                        strTipoCampo = "N"
                        Exit For
                    Case 3
                        strTipoCampo = "N"
                        Exit For
                    Case 4
                        strTipoCampo = "N"
                        Exit For
                    Case 7
                        strTipoCampo = "N"
                        Exit For
                    Case 10
                        'AUDITA BASE DADOS - A - ALFANUMERICO; N - NUMERICO; B - BOOLEANO;
                        '                    M - MEMO        ; D - DATA
                        strTipoCampo = "A"
                        Exit For
                    Case 11
                        'AUDITA BASE DADOS - A - ALFANUMERICO; N - NUMERICO; B - BOOLEANO;
                        '                    M - MEMO        ; D - DATA
                        strTipoCampo = "B"
                        Exit For
                    Case 12
                        'AUDITA BASE DADOS - A - ALFANUMERICO; N - NUMERICO; B - BOOLEANO;
                        '                    M - MEMO        ; D - DATA
                        strTipoCampo = "M"
                        Exit For
                    Case 8, 23
                        'AUDITA BASE DADOS - A - ALFANUMERICO; N - NUMERICO; B - BOOLEANO;
                        '                    M - MEMO        ; D - DATA
                        strTipoCampo = "D"
                        Exit For
                    Case Else
                        Exit For
                End Select
            End If
        Next
        glbSnapShot.Close()

        Return strTipoCampo
    End Function

    ''' <summary>
    ''' True only when the first row of INSTALACAOCAMPOSCADASTROPESSOA stores -1 in
    ''' inPermiteInformacoesParciaisPessoa. A missing row, any other value or a failed query gives
    ''' False.
    ''' </summary>
    Public Function funPermiteInformacoesParciaisPessoa() As Boolean
        Dim lgPermiteInformacoesParciaisPessoa As Boolean

        lgPermiteInformacoesParciaisPessoa = False

        glbSQL = "SELECT * FROM INSTALACAOCAMPOSCADASTROPESSOA"
        ' Uses the shared snpWork recordset, which is closed again before returning.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then
            If Not snpWork.EOF Then
                lgPermiteInformacoesParciaisPessoa = (snpWork!inPermiteInformacoesParciaisPessoa.Value = -1)
            End If
            snpWork.Close()
        End If

        Return lgPermiteInformacoesParciaisPessoa
    End Function

    ''' <summary>
    ''' Returns True when every mandatory person field configured for the given form has a value for
    ''' parcdPessoa, and False at the first one found empty. Because the result starts as True, a
    ''' failed read of the configuration table also returns True.
    ''' </summary>
    Public Function funExisteCamposObrigatoriosNaoPreenchidos(parcdPessoa As String, pCadastro As String) As Boolean
        Dim vlCampoPesquisado As Object
        Dim rsCamposObrigatorios As DAORecordset
        Dim vgTipoCampo As String

        vlCampoPesquisado = Nothing
        vgTipoCampo = ""
        funExisteCamposObrigatoriosNaoPreenchidos = True

        glbSQL = "SELECT nmTabela, nmCampoTabela FROM INSTALACAOCAMPOSOBRIGATORIOSPESSOA"
        glbSQL = glbSQL & " WHERE "
        ' "Contrato" and "Dependente" each select their own mandatory-flag column; any other text
        ' uses the general inCampoObrigatorio flag.
        Select Case pCadastro
            Case "Contrato"
                glbSQL = glbSQL & " inCampoObrigatorioRegistroContrato = 'S'"
            Case "Dependente"
                glbSQL = glbSQL & " inCampoObrigatorioDependenteVerba = 'S'"
            Case Else
                glbSQL = glbSQL & " inCampoObrigatorio = 'S'"
        End Select

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsCamposObrigatorios) Then
            Exit Function
        End If
        ' For each configured table and column, the value is fetched by cdPessoa and then judged
        ' according to the type class reported by AuditaBaseDadosTipoCampo.
        Do While Not rsCamposObrigatorios.EOF
            ' ** Pesquisa se campo está preenchido ***
            vlCampoPesquisado = BuscaDescricao(rsCamposObrigatorios!nmTabela.Value, parcdPessoa, "cdPessoa", rsCamposObrigatorios!nmCampoTabela.Value, "")
            'Rotina que testa o tipo do campo nas tabelas Giro e Empresa associadas
            vgTipoCampo = AuditaBaseDadosTipoCampo("GP", rsCamposObrigatorios!nmTabela.Value, rsCamposObrigatorios!nmCampoTabela.Value)
            Select Case vgTipoCampo
                Case "N"
                    ' ** campo numerico **
                    If Trim(vlCampoPesquisado) = "" Or Val(vlCampoPesquisado) = 0 Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
                Case "A"
                    ' ** campo alfanumerico **
                    If Trim(vlCampoPesquisado) = "" Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
                Case "B"
                    ' ** campo cod.logico **
                    If Trim(vlCampoPesquisado) = "" Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
                Case "M"
                    ' ** campo memo **
                    If Trim(vlCampoPesquisado) = "" Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
                Case "D"
                    ' ** campo data **
                    If Trim(vlCampoPesquisado) = "" Or IsNull(vlCampoPesquisado) = True Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
                Case Else
                    ' ** campo nao faz parte das tabelas associadas **
                    If Trim(vlCampoPesquisado) = "" Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                        Exit Function
                    End If
            End Select
            ' A CPF or PIS made of eleven 9s is treated as not filled. Here the loop does not
            ' exit, but the result stays False because nothing later resets it to True.
            Select Case UCase(rsCamposObrigatorios!nmCampoTabela.Value)
                Case "NRCPF"
                    If vlCampoPesquisado = VB6.String6(11, "9") Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                    End If
                Case "NRPIS"
                    If vlCampoPesquisado = VB6.String6(11, "9") Then
                        funExisteCamposObrigatoriosNaoPreenchidos = False
                    End If
            End Select
            rsCamposObrigatorios.MoveNext()
        Loop
        rsCamposObrigatorios.Close()

        Return funExisteCamposObrigatoriosNaoPreenchidos
    End Function

    ''' <summary>
    ''' Gregorian leap-year rule on the year rounded to an integer. For example, 2024 gives True,
    ''' 1900 gives False (divisible by 100 but not by 400), and 2000 gives True.
    ''' </summary>
    Function AnoBisexto(ValAno As Single) As Boolean
        If CInt(ValAno) Mod 4 = 0 And (CInt(ValAno) Mod 100 <> 0 Or CInt(ValAno) Mod 400 = 0) Then
            AnoBisexto = True
        Else
            AnoBisexto = False
        End If
    End Function

    ''' <summary>
    ''' Returns the lowest unused code from 1 to 9999 in parCampo, not MAX plus one. With codes 1, 2
    ''' and 4 it returns 3; with 1, 2 and 3 it returns 4. It returns 1 for an empty set, and 0 if
    ''' all 9999 codes are taken or a query fails.
    ''' </summary>
    Function fugBuscaProximoCodigo(parDataBase As DAODatabase, parDatabaseODBC As DAODatabase, ByVal parTabela As String, ByVal parCampo As String, Optional ByVal parCondicaoComplementar As String = "") As Short
        Dim varProximoCodigo As Short
        Dim intCodigo As Short

        varProximoCodigo = 0
        Try
            ' parCondicaoComplementar is appended directly after "WHERE 1 = 1" and after the
            ' equality test, so it must start with AND (or be empty) to form valid SQL.
            glbSQL = "SELECT MAX(" & parCampo & ") ULTIMOCODIGO FROM " & parTabela & " WHERE 1 = 1 " & parCondicaoComplementar
            If (Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma)) = 0 Then
                If IsNull(glbSnapShot!ULTIMOCODIGO.Value) Then
                    varProximoCodigo = 1
                Else
                    ' Each candidate code is probed with its own query, so the cost grows with the
                    ' number of leading codes already in use.
                    For intCodigo = 1 To 9999
                        glbSQL = "SELECT " & parCampo & " FROM " & parTabela & " WHERE " & parCampo & " = " & intCodigo & " " & parCondicaoComplementar
                        If (Not supCreateRecordset(glbSQL, 0, parDataBase, parDatabaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork)) = 0 Then
                            If snpWork.EOF Then
                                varProximoCodigo = intCodigo
                                snpWork.Close()
                                Exit For
                            End If
                            snpWork.Close()
                        Else
                            ' A failed probe leaves the function without setting a return value,
                            ' so the result is 0.
                            Exit Function
                        End If
                    Next
                End If
                glbSnapShot.Close()
            Else
                Exit Function
            End If
        Catch expErro As Exception
            ' Any exception is reported to the user and the code found so far is returned, which
            ' is 0 if none was found.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try

        Return varProximoCodigo
    End Function

    ''' <summary>
    ''' Without a filter, returns distinct formula and verba pairs for formulas that use a filter on
    ''' FICHAFINANCEIRA with a verba greater than 0 and that also have a step-1 entry of a type
    ''' other than 'ZN'. With a filter, returns only the distinct verbas of that filter. The caller
    ''' receives an open recordset to read and close, or Nothing if the query fails.
    ''' </summary>
    Function funCriticaFormulaComFiltroVerba(Optional parcdFiltro As Short = 0) As DAORecordset
        If parcdFiltro = 0 Then
            glbSQL = " Select distinct bf.CdFormula,   FC.cdVerba  from BASEFORMULA BF"
            glbSQL = glbSQL & " inner join FILTROCONDICAO FC on  ( BF.cdconteudo = FC.cdFiltro )"
            glbSQL = glbSQL & " where    BF.TpLancamento = 'FI'"
            glbSQL = glbSQL & " and fc.cdVerba > 0"
            glbSQL = glbSQL & " and bf.cdformula in"
            glbSQL = glbSQL & " (Select cdformula  from BASEFORMULA"
            glbSQL = glbSQL & "       Where cdetapa = 1"
            glbSQL = glbSQL & "       and TpLancamento <> 'ZN'"
            glbSQL = glbSQL & "       and cdformula in"
            glbSQL = glbSQL & "       (Select CdFormula  from BASEFORMULA"
            glbSQL = glbSQL & "             where    TpLancamento = 'FI'"
            glbSQL = glbSQL & "             and cdconteudo in"
            glbSQL = glbSQL & "             ( Select cdfiltro from FILTROCONDICAO"
            glbSQL = glbSQL & "             where cdverba > 0  )))"
            glbSQL = glbSQL & " and ucase(fc.nmTabela) = 'FICHAFINANCEIRA'"
        Else
            glbSQL = " Select  distinct FC.cdVerba  from FILTROCONDICAO FC "
            glbSQL = glbSQL & " where    "
            glbSQL = glbSQL & " fc.cdVerba > 0"
            glbSQL = glbSQL & " and fc.cdfiltro = " & VB.Val(parcdFiltro)
            glbSQL = glbSQL & " and ucase(fc.nmTabela) = 'FICHAFINANCEIRA'"
        End If

        Dim rsFormula As DAORecordset
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rsFormula)) = 0 Then
            funCriticaFormulaComFiltroVerba = rsFormula
        End If
    End Function

    ''' <summary>
    ''' Returns False when the delete may go ahead. That happens either when no dependent rows exist
    ''' or when the user answers Yes to continue. True, meaning block, is the result for an unknown
    ''' table, a query error, or a No answer.
    ''' </summary>
    Function fugPossuiRegistroDependente(parTabela As String, parChavePrimaria1 As String, Optional parChavePrimaria2 As String = "") As Boolean
        On Error GoTo ERRO
        fugPossuiRegistroDependente = True

        Select Case UCase(parTabela)
            Case "ORGANOGRAMA"
                ' Only ORGANOGRAMA is checked, and dependents are looked for only in LOTACAO,
                ' matched on the numeric value of the first key.
                glbSQL = "SELECT CDORGANOGRAMA FROM LOTACAO WHERE CDORGANOGRAMA = " & Val(parChavePrimaria1)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
                    GoTo ERRO
                End If
                If Not glbSnapShot.EOF Then
                    GoTo COM_DEPENDENTE
                End If
                glbSnapShot.Close()
            Case Else
                ' A table with no check defined is reported to the user and keeps the True result,
                ' so the delete stays blocked.
                supSMsgBox(supRetornaErroTraduzido("Tabela " & Chr(34) & parTabela & Chr(34) & " não cadastrada na consistência.", True), vbCritical + vbOKOnly)
                Exit Function
        End Select
        fugPossuiRegistroDependente = False
        Exit Function
ERRO:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        Exit Function
' Dependents were found. The recordset is closed before the question so it is not left open
' whichever answer is given.
COM_DEPENDENTE:
        glbSnapShot.Close()
        If supFMsgBox("Existem registros dependentes. Continuar exclusão?", vbYesNo + vbQuestion, 0) = vbYes Then
            fugPossuiRegistroDependente = False
        End If
    End Function

End Module
