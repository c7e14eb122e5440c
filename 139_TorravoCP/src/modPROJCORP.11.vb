' Holds helpers for budget quota masks, month-to-bimester mapping and code-to-description lookups
' across the CP, movement and PA databases. The lookups build SQL text, run it through
' supCreateRecordset and read the shared glbSnapShot, or a local recordset when one is passed.
' Each lookup returns a description, or an empty or zero result, and shows a message box only when
' asked to. The mask functions share glbItemSelect and glbMascaraCotaDespesa.
' funAlteraMascaraVisualizacao rewrites the expense mask that FunAlteraMascaraCotaMeta later
' applies, so the order of those two calls matters.
Imports FluentValidation.Internal
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao.Comum
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Cadastros
Imports GARMETIX.Financeira.Dominio.CP
Imports GARMETIX.Financeira.Dominio.Comum
Imports GARMETIX.Financeira.PL.Aplicacao
Imports SUConstantes
Imports SULibrary
Imports SUSQL
Imports VBLibrary.VB6
Imports SUConstCP

Partial Module modPROJCORP



    ''' <summary>
    ''' Applies the revenue mask when parRD is 1 and the expense mask otherwise. It then splits the
    ''' masked text on "-" and reformats each piece with "####0", ending each piece with "@". For
    ''' example, masked text "1-02-3" gives "1@2@3@", since the numeric pattern drops leading zeros.
    ''' The masked text is also left in glbItemSelect as a side effect.
    ''' </summary>
    Function FunAlteraMascaraCotaMeta(ByVal parCampo As String, ByVal parRD As Short) As String

        Dim wAux As String = ""
        Dim wLinha As Short
        Dim wCampoMascarado As String = ""

        glbItemSelect = Format6(parCampo, If(parRD = 1, glbMascaraCotaReceita, glbMascaraCotaDespesa))

        ' The loop bound comes from the trimmed length, but Mid reads the untrimmed text, so the
        ' mask is expected to have no leading blanks.
        For wLinha = 1 To Len6(Trim(glbItemSelect))
            If Mid(glbItemSelect, wLinha, 1) = "-" Then
                wCampoMascarado = wCampoMascarado & Format6(wAux, "####0") & "@"
                wAux = ""
            Else
                wAux = wAux & Mid(glbItemSelect, wLinha, 1)
            End If
        Next

        ' A trailing piece that has no closing "-" is still emitted. A mask that ends in "-"
        ' leaves wAux empty, so nothing more is added.
        If wAux <> "" Then
            FunAlteraMascaraCotaMeta = wCampoMascarado & Format6(wAux, "####0") & "@"
        Else
            FunAlteraMascaraCotaMeta = wCampoMascarado
        End If

    End Function


    ''' <summary>
    ''' Returns a display form of parMask, with "-" separators turned into "." and "#" turned into
    ''' "&amp;". It also rebuilds glbMascaraCotaDespesa from the same pieces, which changes what
    ''' FunAlteraMascaraCotaMeta applies to expense codes from then on.
    ''' </summary>
    Function funAlteraMascaraVisualizacao(ByVal parMascara As String) As String

        Dim wAux As String = ""
        Dim wLinha As Short
        Dim wCampoMascarado As String = ""

        glbItemSelect = parMascara
        ' The expense mask is cleared first, so it is rebuilt only from this call's pieces.
        glbMascaraCotaDespesa = ""

        For wLinha = 1 To Len6(Trim(glbItemSelect))
            If Mid(glbItemSelect, wLinha, 1) = "-" Then
                wCampoMascarado = wCampoMascarado & Format6(wAux, "#####") & ","
                ' Each piece loses its last character and gains "0-". For example, "#-##-###"
                ' yields "0-#0-##0-". Every piece therefore needs at least one character.
                glbMascaraCotaDespesa = glbMascaraCotaDespesa & Mid(wAux, 1, Len6(wAux) - 1) & "0-"
                wAux = ""
            Else
                wAux = wAux & Mid(glbItemSelect, wLinha, 1)
            End If
        Next

        If wAux <> "" Then glbMascaraCotaDespesa = glbMascaraCotaDespesa & Mid(wAux, 1, Len6(wAux) - 1) & "0-"

        ' Pieces are first joined with commas, and the commas are then swapped for dots. This swap
        ' happens after Format6 has run, so the dots cannot be read by Format6 as part of the
        ' pattern.
        funAlteraMascaraVisualizacao = Replace(Replace(wCampoMascarado & Format6(wAux, "#####"), ",", "."), "#", "&")

    End Function

    ''' <summary>
    ''' Maps a month to its two-month period, so 7 gives 4. A month outside 1 to 12 matches no case
    ''' and returns 0, the Short default.
    ''' </summary>
    Function funIdentificaBimestre(ByVal parMes As Short) As Short

        Select Case parMes
            Case 1, 2
                funIdentificaBimestre = 1
            Case 3, 4
                funIdentificaBimestre = 2
            Case 5, 6
                funIdentificaBimestre = 3
            Case 7, 8
                funIdentificaBimestre = 4
            Case 9, 10
                funIdentificaBimestre = 5
            Case 11, 12
                funIdentificaBimestre = 6
        End Select

    End Function


    ''' <summary>
    ''' Returns the supplier name for a code, filtered by the managing-unit value held in vAux. It
    ''' returns "" when the query condition fails or no row is found.
    ''' </summary>
    Private Function funBuscaFornecedor(ByVal parcdFornecedor As Integer, ByVal parCdUG As Integer, ByVal parMensagem As Boolean) As String

        Dim vAux1 As String = ""
        Dim vAux As Object = Format6(parCdUG, "0000")
        Dim wSQL As String = ""
        Dim wSnapUG As DAORecordset

        funBuscaFornecedor = ""

        ' For an ordinary unit (not 9999 or 9998, and not the creation unit) whose accounting form
        ' is MULTI, the search uses the creation unit instead of the one passed in.
        If (Val(vAux) <> 9999) And (Val(vAux) <> 9998) And (vAux <> glbCdUgCriacao) _
            AndAlso funBuscaIdFormaContabilizacaoUG(parCdUG) = enuTipoBaseDados.MULTI Then
            vAux = glbCdUgCriacao
        End If

        wSQL = "SELECT nmFornecedor FROM Fornecedor "
        If Val(vAux) = 9998 Then wSQL = wSQL & ", QueryUnidadeGestora "

        wSQL = wSQL & " WHERE cdFornecedor = " & CStr(Val(parcdFornecedor))
        ' 9998 restricts by joining the unit query and filtering by institution type. 9999 adds no
        ' unit filter at all. Codes below 9000 filter by one unit. Other codes of 9000 and above
        ' are treated as group codes.
        If Val(vAux) = 9998 Then
            wSQL = wSQL & " AND Fornecedor.cdUnidadeGestora = QueryUnidadeGestora.cdUnidadeGestora "
            wSQL = wSQL & " AND idTipoInstituicao IN (1,2,7) "
        ElseIf Val(vAux) <> 9999 Then
            If Val(vAux) < 9000 Then
                wSQL = wSQL & " AND Fornecedor.cdUnidadeGestora = " & CStr(Val(vAux))

            Else
                vAux1 = "SELECT inGrupoUnidadeGestora FROM GrupoUnidadeGestora WHERE cdGrupoUnidadeGestora = " & CStr(Val(vAux))

                ' The group's unit list is appended as the IN clause. If that lookup fails or
                ' finds no group, the supplier is searched with no unit filter.
                If supConsultaSQL(vAux1, 0, glbDatabaseMvtoODBC, wSnapUG) Then
                    If Not wSnapUG.EOF Then wSQL = wSQL & " AND Fornecedor.cdUnidadeGestora IN " & wSnapUG("inGrupoUnidadeGestora").Value
                End If
            End If
        End If

        ' The search stops with "" when this call returns True, whereas several other functions
        ' here stop when the call returns False.
        If supCreateRecordset(wSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("Credor não cadastrado!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

        ' With parMensagem True, the duplicate warning is shown and the result stays "". Without
        ' it, the warning text itself becomes the return value, so callers get a non-empty string
        ' that is not a name.
        If glbSnapShot.RecordCount > 1 Then
            If parMensagem Then
                supSMsgBox("Existe mais de um credor com esta codificação!", vbExclamation)
            Else
                funBuscaFornecedor = "Existe mais de um credor com esta codificação"
                Exit Function
            End If
        Else
            funBuscaFornecedor = glbSnapShot("nmFornecedor").Value
        End If

        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Looks up a function description under the current glbPortaria42 setting. It returns "" when
    ''' the query is not created or no row matches.
    ''' </summary>
    Private Function funBuscaFuncao(ByVal parcdFuncao As Short, ByVal parMensagem As Boolean) As String


        funBuscaFuncao = ""

        If Not supCreateRecordset("SELECT dsFuncao FROM Funcao " _
         & " WHERE cdFuncao = " & CStr(Val(parcdFuncao)) _
         & " AND idPortaria42 = " & CStr(glbPortaria42), 0, _
         glbDatabaseCP, glbDataBaseCPODBC, dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF _
        Then
            If parMensagem Then supSMsgBox("M2623 - Função não cadastrada!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

Valido:

        funBuscaFuncao = glbSnapShot("dsFuncao").Value
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Returns the expense-object description, or "" when the code is not allowed or not found.
    ''' </summary>
    Private Function funBuscaObjetoDespesa(ByVal parcdObjetoDespesa As Integer, ByVal parMensagem As Boolean) As String

        Dim wSnapObj As DAORecordset
        Dim wCdUG As String

        funBuscaObjetoDespesa = ""

        ' When the creation unit is not UNI_MONO, codes that fall inside a range reserved for some
        ' unit in CadastroCentralizadoUG are rejected before the normal lookup runs.
        If Not funBuscaIdFormaContabilizacaoUG(CInt(glbCdUgCriacao)) = enuTipoBaseDados.UNI_MONO Then

            If supCreateRecordset("SELECT nrInicial, nrFinal, cdUnidadeGestora FROM CadastroCentralizadoUG" _
                    & " WHERE nmTabela = 'ObjetoDespesa'", 0, glbDatabaseMvto, glbDatabaseMvtoODBC, _
                    dbsReadOnly, glbPlataforma, wSnapObj) Then GoTo Final

            Do While Not wSnapObj.EOF

                ' The bounds are inclusive. For example, with a range of 1000 to 1999, the code
                ' 1500 is rejected, and so is 1999.
                If Val(parcdObjetoDespesa) >= wSnapObj("nrInicial").Value _
                 And Val(parcdObjetoDespesa) <= wSnapObj("nrFinal").Value Then

                    If parMensagem Then
                        supSMsgBox("O número digitado para o Objeto da Despesa está dentro do " _
                            & "intervalo disponibilizado para a UG: " _
                            & Format6(wSnapObj("cdUnidadeGestora").Value, "0000") & " - " _
                            & funBuscaUG(wSnapObj("cdUnidadeGestora").Value, False, False) & "." & vbCr & vbCr _
                            & "Números disponibilizados:" & vbCr & vbCr _
                            & "Inicial - " & wSnapObj("nrInicial").Value & Chr(13) & Chr(13) _
                            & "Final - " & wSnapObj("nrFinal").Value, vbExclamation + vbOKOnly)
                    End If

                    wSnapObj.Close()
                    ' Leaves through Final rather than Exit, so the result stays "" and the normal
                    ' lookup is skipped.
                    GoTo Final

                End If

                wSnapObj.MoveNext()

            Loop

            wSnapObj.Close()

        End If

        If supCreateRecordset("SELECT dsObjetoDespesa FROM ObjetoDespesa " _
         & " WHERE cdObjetoDespesa = " & CStr(Val(parcdObjetoDespesa)), 0, _
         glbDatabaseCP, glbDataBaseCPODBC, dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M2624 - Objeto da despesa não cadastrado!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

Valido:

        funBuscaObjetoDespesa = glbSnapShot("dsObjetoDespesa").Value
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Returns the TCE code for an organ, unit and department triple, or 0.
    ''' </summary>
    Public Function funBuscaEntidadeExecutoraTCEPPA(ByVal parcdChavePrimaria As Integer, ByVal parVersao As Object, ByVal parCdOrgao As Short, ByVal parcdUnidade As Short, ByVal parCdDepartamento As Short, ByVal parMensagem As Boolean, Optional ByVal parEntidade As Short = -1, Optional ByVal pardtAlteracao As Date = #12/30/1899#) As Short

        Dim wSQL As String = ""

        funBuscaEntidadeExecutoraTCEPPA = 0

        ' parEntidade 1, 2 or 3 requires a non-zero organ, unit or department respectively.
        ' Otherwise the function returns 0 without running a query.
        If parEntidade > -1 Then
            Select Case parEntidade
                Case 1
                    If parCdOrgao = 0 Then GoTo Final
                Case 2
                    If parcdUnidade = 0 Then GoTo Final
                Case 3
                    If parCdDepartamento = 0 Then GoTo Final
            End Select
        End If

        wSQL = "SELECT cdTCE FROM PPAOrgaoUnidade"
        wSQL = wSQL & " WHERE cdChavePrimaria = 0"
        wSQL = wSQL & " AND cdOrgao = " & CStr(Val(parCdOrgao))
        wSQL = wSQL & " AND cdUnidade =" & CStr(Val(parcdUnidade))
        wSQL = wSQL & " AND cdDepartamento =" & CStr(Val(parCdDepartamento))

        ' The change date filters the query only when a date later than the default #12/30/1899#
        ' is given.
        If pardtAlteracao > #12/30/1899# Then
            wSQL = wSQL & " AND dtAlteracao = " & funSQLAjustaData(pardtAlteracao)
        End If

        If Not supCreateRecordset(wSQL, 0, glbDataBasePA, glbDataBasePAODBC, dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("Departamento não cadastrado!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

        ' Val turns the stored code into a number, which is then narrowed to Short.
        funBuscaEntidadeExecutoraTCEPPA = Val(glbSnapShot("cdTCE").Value)
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Picks the PPA program version whose dtAlteracao is the latest one not after glbDtMovimento.
    ''' For example, with versions from January and June and a movement date in March, the January
    ''' description is returned.
    ''' </summary>
    Public Function funBuscaProgramaPPA(ByVal parCdPrograma As Integer, ByVal parMensagem As Boolean) As String


        funBuscaProgramaPPA = ""

        If Not supCreateRecordset("SELECT dsPrograma FROM PPAPrograma " _
         & " WHERE cdPrograma = " & CStr(Val(parCdPrograma)) _
         & " AND DTALTERACAO = (SELECT MAX(PRG.DTALTERACAO) FROM PPAPROGRAMA PRG WHERE PRG.CDPROGRAMA = PPAPrograma.CDPROGRAMA AND PRG.DTALTERACAO <= " & funSQLAjustaData(glbDtMovimento) & " )", 0, glbDataBasePA, glbDataBasePAODBC, dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF _
        Then
            If parMensagem Then supSMsgBox("M1501 - Programa não cadastrado!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

Valido:

        funBuscaProgramaPPA = glbSnapShot("dsPrograma").Value
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' A parPortaria42 of 0 means that the global glbPortaria42 setting is used instead.
    ''' </summary>
    Private Function funBuscaPrograma(ByVal parCdPrograma As Short, ByVal parMensagem As Boolean, Optional ByVal parPortaria42 As Integer = 0) As String

        Dim lngPortaria42 As Integer

        lngPortaria42 = If(parPortaria42 = 0, glbPortaria42, parPortaria42)
        funBuscaPrograma = ""

        If Not supCreateRecordset("SELECT dsPrograma FROM Programa " _
         & " WHERE cdPrograma = " & CStr(Val(parCdPrograma)) _
         & " AND idPortaria42 = " & CStr(lngPortaria42), 0, glbDatabaseCP, glbDataBaseCPODBC, dbsReadOnly, glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF _
        Then
            If parMensagem Then supSMsgBox("M1501 - Programa não cadastrado!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

Valido:

        funBuscaPrograma = glbSnapShot("dsPrograma").Value
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Sets parCodigoAPagar to 1 when the category's first two levels are 3 and 2, or 4 and 6, and
    ''' to 0 otherwise. It returns True once the check has run, and False when the input is too
    ''' short or an exception occurs.
    ''' </summary>
    Public Function funBuscaServicoDivida(ByVal parCategoriaCompleta As String, ByRef parCodigoAPagar As Integer) As Boolean

        Try

            funBuscaServicoDivida = False

            ' For PR after 2003, outside the RPPS base, a full category of at least 8 characters
            ' is required. In every other case, 2 characters are enough.
            If (glbUFPrefeitura = "PR" And Year(glbDtMovimento) > 2003) And Not glbBaseRPPS Then

                '>-----> Antes de prosseguir a busca, é verificado se a categoria repassada por paramentro é válida
                If Len6(parCategoriaCompleta) < 8 Then
                    supSMsgBox("Categoria da Despesa repassada é menor que 8 caracteres!", vbExclamation + vbOKOnly)
                    Exit Function
                End If

            Else

                '>-----> Antes de prosseguir a busca, é verificado se a categoria repassada por paramentro é válida
                If Len6(parCategoriaCompleta) < 2 Then
                    supSMsgBox("Categoria da Despesa repassada é menor que 2 caracteres!", vbExclamation + vbOKOnly)
                    Exit Function
                End If

            End If

            ' And binds tighter than Or, so this reads as (3 and 2) or (4 and 6).
            If funRetornaNivel(parCategoriaCompleta, 1) = 3 And funRetornaNivel(parCategoriaCompleta, 2) = 2 Or _
                 funRetornaNivel(parCategoriaCompleta, 1) = 4 And funRetornaNivel(parCategoriaCompleta, 2) = 6 Then

                parCodigoAPagar = 1

            Else

                parCodigoAPagar = 0

            End If

            funBuscaServicoDivida = True

        Catch Exc As Exception

            Call supSMsgBox("Aconteceu o seguinte erro na função de busca do serviço da dívida!" & vbCr & supRetornaErroTraduzido(Err, True), vbCritical)

        End Try

    End Function


    ''' <summary>
    ''' In group mode, the group description is aliased as dsUnidadeGestora so that the same field
    ''' read serves both queries.
    ''' </summary>
    Private Function funBuscaUG(ByVal parCdUnidadeGestora As Integer, ByVal parMensagem As Boolean, Optional ByVal parPesquisaGrupo As Boolean = False) As String


        Dim wSnapshot As DAORecordset
        Dim wSql As String = ""

        funBuscaUG = ""

        If parPesquisaGrupo Then
            wSql = "SELECT dsGrupoUnidadeGestora dsUnidadeGestora FROM GrupoUnidadeGestora "
            wSql = wSql & " WHERE cdGrupoUnidadeGestora = " & CStr(Val(parCdUnidadeGestora))
        Else
            wSql = "SELECT dsUnidadeGestora FROM UnidadeGestora "
            wSql = wSql & " WHERE cdUnidadeGestora = " & CStr(Val(parCdUnidadeGestora))
        End If

        If Not supCreateRecordset(wSql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbsReadOnly, _
         glbPlataforma) Then GoTo Final

        If glbSnapShot.EOF Then
            If parMensagem Then supSMsgBox("M1210 - Unidade Gestora não cadastrada!", vbExclamation + vbOKOnly)
            glbSnapShot.Close()
            Exit Function
        End If

Valido:

        funBuscaUG = glbSnapShot("dsUnidadeGestora").Value
        glbSnapShot.Close()

Final:

    End Function


    ''' <summary>
    ''' Actually returns "vlMovimento@nrSequencia" taken from the first matching row only, or ""
    ''' when nothing matches. The SQL is left in glbSQL, and glbItemSelect is cleared.
    ''' </summary>
    Function funBuscaValorAplicado(ByVal parCdUG As Integer, ByVal parCdConta As Integer, ByVal pardtMovimento As Date) As String

        '>-----> o retorno virá cdUnidadeGestora* cdConta*dtMovimento*vlSaldoAnterior*vlDebito*vlCredito*vlSaldoAtual
        '>-----> Para retornar informação de todas as UG informar no parCdUG o valor zero (0)

        Dim wSnap As DAORecordset

        funBuscaValorAplicado = ""
        glbItemSelect = ""

        glbSQL = "Select nrsequencia, VlMovimento From Movimento "

        ' Here the all-units value is 9999. In that case the query joins UnidadeGestora and keeps
        ' only units with idFormaContabilizacao 1.
        If Val(parCdUG) = 9999 Then
            glbSQL = glbSQL & ", UnidadeGestora "
        End If

        glbSQL = glbSQL & " WHERE cdContaContabil = " & CInt(parCdConta)

        If Not IsNull(pardtMovimento) Then
            ' The date is written as a #mm/dd/yyyy# literal, which is the Access/Jet date syntax.
            glbSQL = glbSQL & " AND dtMovimento = #" & Format6(pardtMovimento, "mm/dd/yyyy") & "# "
        End If


        glbSQL = glbSQL & " AND cdTipoMovimento = 505 "

        If Val(parCdUG) = 9999 Then
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora "
            glbSQL = glbSQL & " ANd idFormaContabilizacao = 1 "
        Else
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & CInt(parCdUG)
        End If

        ' This condition also resets the mouse pointer before returning "".
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbsReadOnly, glbPlataforma, wSnap) Then
            Screen6.MousePointer = vbDefault
            Exit Function
        End If

        If Not wSnap.EOF Then
            funBuscaValorAplicado = wSnap("vlMovimento").Value & "@" & wSnap("nrSequencia").Value
        End If

        wSnap.Close()


    End Function


    ''' <summary>
    ''' Loads the legal-basis number and id of the version just before parnrVersao into globals.
    ''' With no such row, they become "0" and 0. If the query condition fails, the globals keep
    ''' their previous values.
    ''' </summary>
    Sub subBuscaNrFundamentoLegal(ByVal parcdChavePrimaria As Integer, ByVal parnrVersao As Integer)


        Dim wSnapNrFundamentoLegal As DAORecordset

        If Not supCreateRecordset(" SELECT * FROM PPAVersao " _
         & " Where cdChavePrimaria = " & Val(parcdChavePrimaria) _
         & " AND nrVersao = " & Val(parnrVersao - 1), 0, glbDataBasePA, glbDataBasePAODBC, dbsReadOnly, _
         glbPlataforma, wSnapNrFundamentoLegal) Then

            If Not wSnapNrFundamentoLegal.EOF() Then
                glbNrFundamentoLegal = wSnapNrFundamentoLegal("nrFundamentoLegal").Value
                glbIdFundamentoLegal = wSnapNrFundamentoLegal("idFundamentoLegal").Value
            Else
                glbNrFundamentoLegal = "0"
                glbIdFundamentoLegal = 0
            End If

            wSnapNrFundamentoLegal.Close()

        End If

    End Sub


    ''' <summary>
    ''' Fills any late-bound list object that exposes AddItem with "0001 - name" entries, ordered by
    ''' unit code. It returns True only after every row has been added.
    ''' </summary>
    Public Function FunCarregaUnidadeGestora(ByVal parlstUnidadeGestora) As Boolean

        FunCarregaUnidadeGestora = False
        glbSQL = "SELECT * FROM UnidadeGestora ORDER BY cdUnidadeGestora"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, dbsReadOnly, _
         glbPlataforma) Then GoTo Final

        Do While Not glbSnapShot.EOF
            parlstUnidadeGestora.AddItem(Format6(glbSnapShot("cdUnidadeGestora").Value, "0000") & " - " & glbSnapShot("dsUnidadeGestora").Value)
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()
        FunCarregaUnidadeGestora = True

Final:

    End Function


End Module
