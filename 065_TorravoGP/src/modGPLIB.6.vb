' Rebuilds absence-reason and absence-interval history rows into work tables, checks an e-mail
' string, tests whether an organogram code has a cost-bearing lotação, and copies the
' PermissaoGravacaoExclusao table into temporary tables. The history routine reads its rows from a
' recordset the caller has already opened and positioned, and writes to the tables named by
' glbTabelaWork1 or glbTabelaWork2 through glbDataBaseWorkODBC. The two backup functions share the
' glbSQL field and store the generated table names in the module fields locTabela and locTabela2,
' so later code can refer to each copy. ValidaEmail and funOrganogramaporLocalContabil hold no
' state of their own and can be called in any order.
Imports System
Imports VB = Microsoft.VisualBasic


Imports VBLibrary
Imports SULibrary
Imports GP.Extensoes


Partial Public Module modGPLIB


    ''' <summary>
    ''' Consumes snpWork from its current row until EOF, building one INSERT per row. A parTabela of
    ''' "MotivoAfastamento" writes reason rows to glbTabelaWork1; any other value, including an
    ''' empty one, writes interval rows to glbTabelaWork2. If an insert fails, the sub returns at
    ''' once. Rows inserted before that point stay in the table, and the recordset is left on the
    ''' failing row.
    ''' </summary>
    Private Sub RefazHistoricoAfastamentoIntervalo_VIGENCIA_insert(ByVal snpWork As VBLibrary.DAORecordset, ByVal parTabela As String, ByVal parData As String)
        Dim vSQL As String
        If parTabela = "MotivoAfastamento" Then
            While Not snpWork.EOF
                vSQL = "INSERT INTO " & glbTabelaWork1
                vSQL = vSQL & "("
                vSQL = vSQL & " DT_VIGENCIA"
                vSQL = vSQL & ",cdAfastamento"
                vSQL = vSQL & ",dsAfastamento"
                vSQL = vSQL & ",cdTipoMedia"
                vSQL = vSQL & ",inSexo"
                vSQL = vSQL & ",cdVerbaAfastamentoAno"
                vSQL = vSQL & ",nrMesCalculo"
                vSQL = vSQL & ",inBloqueioMvtoAfast"
                vSQL = vSQL & ",inPagaSalFamInicio"
                vSQL = vSQL & ",inAfastMaternidadeFundoPrev"
                vSQL = vSQL & ",inMovimentoCedencia"
                vSQL = vSQL & ",nrOcorrencias"
                vSQL = vSQL & ",inAcaoOcorrencias"
                vSQL = vSQL & ",inConsideraCIDAfastamento"
                vSQL = vSQL & ",inAuxilioDoencaINSS"
                vSQL = vSQL & ",cdSefipReincidencia"
                vSQL = vSQL & ",inParticipaSefip"
                vSQL = vSQL & ",nrDiasReincidenciaAfast"
                vSQL = vSQL & ") VALUES ("

                ' With no parData, DT_VIGENCIA is built as a month-first literal for day 01 of the
                ' row's own month and year, with the month not zero-padded. For example, nrMes 7
                ' gives '7/01/' followed by nrAno. A supplied parData is used for every row and
                ' goes through funSQLAjustaString instead.
                If String.IsNullOrEmpty(parData) Then
                    vSQL = vSQL & " '" & snpWork("nrMes").Value & "/01/" & snpWork("nrAno").Value & "'"
                Else
                    vSQL = vSQL & " " & funSQLAjustaString(parData)
                End If

                ' Code and number columns are appended as their plain text without
                ' funSQLAjustaString. The order of the VALUES items must match the column list
                ' above one for one.
                vSQL = vSQL & "," & snpWork("cdAfastamento").Value
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("dsAfastamento").Value)
                vSQL = vSQL & "," & snpWork("CdTipoMedia").Value
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inSexo").Value)
                vSQL = vSQL & "," & snpWork("cdVerbaAfastamentoAno").Value
                vSQL = vSQL & "," & snpWork("nrMesCalculo").Value
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inBloqueioMvtoAfast").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPagaSalFamInicio").Value)
                ' These flag columns fall back to 0 when the source value is null. nrOcorrencias
                ' and inAcaoOcorrencias, by contrast, are written as SQL NULL.
                vSQL = vSQL & "," & If(IsNull(snpWork("inAfastMaternidadeFundoPrev").Value), 0, snpWork("inAfastMaternidadeFundoPrev").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("inMovimentoCedencia").Value), 0, snpWork("inMovimentoCedencia").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("nrOcorrencias").Value), "NULL", snpWork("nrOcorrencias").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("inAcaoOcorrencias").Value), "NULL", snpWork("inAcaoOcorrencias").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("inConsideraCIDAfastamento").Value), 0, snpWork("inConsideraCIDAfastamento").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("inAuxilioDoencaINSS").Value), 0, snpWork("inAuxilioDoencaINSS").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("cdSefipReincidencia").Value)
                vSQL = vSQL & "," & If(IsNull(snpWork("inParticipaSEFIP").Value), 0, snpWork("inParticipaSEFIP").Value)
                vSQL = vSQL & "," & snpWork("nrDiasReincidenciaAfast").Value
                vSQL = vSQL & ")"

                ' The 512 and the work ODBC connection are passed to every insert. A False result
                ' ends the whole rebuild, not just the current row.
                If supExecutaSQL(vSQL, 512, glbDataBaseWorkODBC) = False Then Exit Sub
                snpWork.MoveNext()
            End While
        Else
            ' The interval branch uses the same loop and stop-on-failure rule, but writes to
            ' glbTabelaWork2 with a wider column list that includes sqIntervalo and the
            ' nrDiasDe/nrDiasAte day range.
            While Not snpWork.EOF
                vSQL = "INSERT INTO " & glbTabelaWork2
                vSQL = vSQL & "("
                vSQL = vSQL & " DT_VIGENCIA"
                vSQL = vSQL & ",cdAfastamento"
                vSQL = vSQL & ",sqIntervalo"
                vSQL = vSQL & ",nrDiasDe"
                vSQL = vSQL & ",nrDiasAte"
                vSQL = vSQL & ",inPagaProporcionalV"
                vSQL = vSQL & ",inPerdeVAleTransporte"
                vSQL = vSQL & ",inPerdeTempoServico"
                vSQL = vSQL & ",inPerdeFerias"
                vSQL = vSQL & ",inPerde13Sal"
                vSQL = vSQL & ",inPagaProporcional"
                vSQL = vSQL & ",inPerdeAdiantamento"
                vSQL = vSQL & ",inPerdeContribSindical"

                vSQL = vSQL & ",cdFGTS"
                vSQL = vSQL & ",inSuspendeFerias"
                vSQL = vSQL & ",inGeraVacancia"
                vSQL = vSQL & ",inDeduzHorasTrab"
                vSQL = vSQL & ",cdRais"
                vSQL = vSQL & ",inAvaliacao"
                vSQL = vSQL & ",cdFGTSRetorno"
                vSQL = vSQL & ",inInterrompeFerias"

                vSQL = vSQL & ",cdVerbaHorasDia"
                vSQL = vSQL & ",cdVerbaHorasExced"
                vSQL = vSQL & ",cdVerbaHorasNot"
                vSQL = vSQL & ",cdVerbaHorasNotExced"
                vSQL = vSQL & ",inNaoAlteraPeriodoFerias"
                vSQL = vSQL & ",inContaAte31"
                vSQL = vSQL & ",inContaFevAte30"
                vSQL = vSQL & ") VALUES ("

                ' The DT_VIGENCIA rule is the same as in the reason branch: the row's month and
                ' year when parData is empty, otherwise parData for every row.
                If String.IsNullOrEmpty(parData) Then
                    vSQL = vSQL & " '" & snpWork("nrMes").Value & "/01/" & snpWork("nrAno").Value & "'"
                Else
                    vSQL = vSQL & " " & funSQLAjustaString(parData)
                End If
                vSQL = vSQL & "," & snpWork("cdAfastamento").Value
                vSQL = vSQL & "," & snpWork("sqIntervalo").Value
                vSQL = vSQL & "," & snpWork("NrDiasDe").Value
                vSQL = vSQL & "," & snpWork("NrDiasAte").Value
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPagaProporcionalV").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPerdeValeTransporte").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("InPerdeTempoServico").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPerdeFerias").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("InPerde13Sal").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPagaProporcional").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPerdeAdiantamento").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inPerdeContribSindical").Value)

                vSQL = vSQL & "," & funSQLAjustaString(snpWork("cdFGTS").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inSuspendeFerias").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inGeraVacancia").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inDeduzHorasTrab").Value)

                ' CdRais is appended raw, unlike the flag and code fields around it, which go
                ' through funSQLAjustaString.
                vSQL = vSQL & "," & snpWork("CdRais").Value


                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inAvaliacao").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("cdFGTSRetorno").Value)
                vSQL = vSQL & "," & funSQLAjustaString(snpWork("inInterrompeFerias").Value)

                vSQL = vSQL & "," & snpWork("cdVerbaHorasDia").Value
                vSQL = vSQL & "," & snpWork("cdVerbaHorasExced").Value
                vSQL = vSQL & "," & snpWork("cdVerbaHorasNot").Value
                vSQL = vSQL & "," & snpWork("cdVerbaHorasNotExced").Value
                ' This is the only interval field routed through TrataNulo, with "V" as its second
                ' argument.
                vSQL = vSQL & "," & TrataNulo(snpWork("inNaoAlteraPeriodoFerias").Value, "V")
                vSQL = vSQL & "," & snpWork("inContaAte31").Value
                vSQL = vSQL & "," & snpWork("inContaFevAte30").Value
                vSQL = vSQL & ")"

                ' A failed insert leaves earlier interval rows in place and stops the loop.
                If supExecutaSQL(vSQL, 512, glbDataBaseWorkODBC) = False Then Exit Sub
                snpWork.MoveNext()
            End While
        End If
    End Sub

    Public Function ValidaEmail(ByVal pEmail As String) As String
        Dim vIndice As Short
        Dim vCaracEmail As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        Dim vCaraces As String = "'!#$%¨&*()^`´:\|/,;?=+ "
        Dim vNomeDominio As String = ""
        Dim vEncontrou As Boolean = False
        ValidaEmail = ""
        If pEmail <> "" Then
            If InStr(1, pEmail, "@") = 0 Then
                ValidaEmail = "Endereço de e-mail inválido."
            Else
                If InStr(1, pEmail, "@") = 1 Then 'Achar primeira ocorrência do sinal @
                    ValidaEmail = "Endereço de e-mail inválido."
                Else
                    ' Compares the position of the first dot with the trimmed length, so "a@b." is
                    ' rejected here because its only dot is the last character.
                    If InStr(1, pEmail, ".") = VB6Methods.Len6(Trim(pEmail)) Then 'Verifica se o ponto está no fim do campo de e-mail
                        ValidaEmail = "Endereço de e-mail inválido."
                    Else
                        If InStr(1, pEmail, ".@") > 0 Then
                            ValidaEmail = "Endereço de e-mail inválido."
                        Else
                            If InStr(1, pEmail, "@.") > 0 Then
                                ValidaEmail = "Endereço de e-mail inválido."
                            Else
                                vEncontrou = False
                                'Verificar nome de domínio correto
                                'Primeiro tendo a certeza que não existe um caracter inválido no domínio
                                vNomeDominio = pEmail
                                ' The forbidden-character scan covers the whole address, not only
                                ' the domain. A space or any character in vCaraces anywhere
                                ' rejects it.
                                For vIndice = 1 To VB6Methods.Len6(vNomeDominio)
                                    If InStr(1, vCaraces, UCase(Mid$(vNomeDominio, vIndice, 1))) > 0 Then vEncontrou = True
                                Next
                                If vEncontrou = True Then
                                    ValidaEmail = "Endereço de e-mail inválido."
                                    GoTo FimValidaEmail
                                End If
                                vEncontrou = False
                                'Depois verificar se o que veio antes do @ tem formato compatível  
                                vNomeDominio = Mid$(pEmail, 1, InStr(1, pEmail, "@") - 1)
                                For vIndice = 1 To VB6Methods.Len6(vNomeDominio)
                                    If InStr(1, vCaracEmail, UCase(Mid$(vNomeDominio, vIndice, 1))) > 0 Then vEncontrou = True
                                Next
                                If vEncontrou = False Then
                                    ValidaEmail = "Endereço de e-mail inválido."
                                    GoTo FimValidaEmail
                                End If
                                vEncontrou = False 'Não existe mais de uma ocorrência do caracter @
                                vNomeDominio = Mid$(pEmail, InStr(1, pEmail, "@") + 1)
                                If InStr(1, vNomeDominio, "@") > 0 Then
                                    ValidaEmail = "Endereço de e-mail inválido."
                                    GoTo FimValidaEmail
                                End If
                                'Depois tendo certeza que está tudo certo no que veio pós @ 
                                For vIndice = 1 To VB6Methods.Len6(vNomeDominio)
                                    ' vEncontrou is still False from the reset above, so this loop
                                    ' requires at least one letter or digit after the @.
                                    If InStr(1, vCaracEmail, UCase(Mid$(vNomeDominio, vIndice, 1))) > 0 Then vEncontrou = True
                                Next
                                If vEncontrou = False Then
                                    ValidaEmail = "Endereço de e-mail inválido."
                                    GoTo FimValidaEmail
                                End If
                                'Verificar se existe o ponto . no nome de domínio
                                vEncontrou = False
                                For vIndice = 1 To VB6Methods.Len6(vNomeDominio)
                                    ' A domain part with no dot at all is rejected.
                                    If InStr(1, ".", UCase(Mid$(vNomeDominio, vIndice, 1))) > 0 Then vEncontrou = True
                                Next
                                If vEncontrou = False Then
                                    ValidaEmail = "Endereço de e-mail inválido."
                                    GoTo FimValidaEmail
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End If
' Each failure jumps here with ValidaEmail already holding the message, which skips the remaining
' checks.
FimValidaEmail:
    End Function

    ''' <summary>
    ''' Returns False without querying when the text is not a whole number. Long.TryParse also
    ''' accepts surrounding spaces and a sign, so " 12" queries code 12. Otherwise the result is
    ''' True only if some Lotacao row for that cdOrganograma has cdDespesa above zero.
    ''' </summary>
    Public Function funOrganogramaporLocalContabil(ByVal PcdOrganograma As String) As Boolean
        Dim vCdOrganograma As Long
        If Not Long.TryParse(PcdOrganograma, vCdOrganograma) Then
            funOrganogramaporLocalContabil = False
            Exit Function
        End If
        funOrganogramaporLocalContabil = supExisteSQL("Select * from Lotacao" _
                                                    & " where cdOrganograma =" & vCdOrganograma.ToString() _
                                                    & " and cdDespesa > 0", 0, glbDatabaseEmpresaODBC)

    End Function

    ' Função criada para realizar o backup da tabela Permissões antes de acessar o MDI

    Public Function BackupPermissoesUsuarioAnteriorMDI() As Boolean
        Try
            BackupPermissoesUsuarioAnteriorMDI = True

            ' The table name is "TMP" plus the Timer6 value formatted to six digits. It is kept in
            ' locTabela so later code can reach this copy.
            locTabela = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' SELECT INTO creates a new table holding every current row of
            ' PermissaoGravacaoExclusao. The function's True result reflects only that no
            ' exception occurred; the return value of supCreateRecordset does not change it.
            glbSQL = "Select * into " & locTabela & " from PermissaoGravacaoExclusao "
            If Not supCreateRecordset(glbSQL, _
                                128, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbOpenSnapshot, _
                                glbPlataforma) Then

            End If

        Catch ex As Exception
            ' An exception anywhere in building the name or running the copy is the only path that
            ' returns False.
            BackupPermissoesUsuarioAnteriorMDI = False
        End Try
    End Function

    ' Função criada para realizar o backup da tabela Permissões atual (dentro do MDI)

    Public Function BackupPermissoesUsuarioAtualMDI() As Boolean
        Try
            BackupPermissoesUsuarioAtualMDI = True

            ' The name rule is the same as in the earlier backup, but the name is stored in
            ' locTabela2. This keeps the in-MDI copy's name separate from the one taken before the
            ' MDI.
            locTabela2 = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            glbSQL = "Select * into " & locTabela2 & " from PermissaoGravacaoExclusao "
            If Not supCreateRecordset(glbSQL, _
                                128, _
                                glbDatabase, _
                                glbDataBaseODBC, _
                                TipoRecordset.dbOpenSnapshot, _
                                glbPlataforma) Then

            End If

        Catch ex As Exception
            ' As in the earlier backup, only an exception turns the result False.
            BackupPermissoesUsuarioAtualMDI = False
        End Try
    End Function

End Module
