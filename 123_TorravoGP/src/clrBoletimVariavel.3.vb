' Saves the bulletin form's values by building SQL text by hand. The two save routines walk
' TabBoletim, give blank entries a default for their type, and copy changed values into a
' per-table array (TabVariavel, TabCadastroPadrao or TabCadastroPadraoN). The slot is the field's
' ordinal position in the matching recordset minus locOrdinalPositionInicial. Each array then goes
' to funAtualizaBanco, which turns it into a single INSERT or UPDATE. funAtualizaDados also writes
' audit rows to Var_LogCadastro first, and every statement is run through glbSQL and
' supCreateRecordset.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrBoletimVariavel
    Inherits SUControlador


    ''' <summary>
    ''' Builds one INSERT (pTipoOperacao "I") or UPDATE ("U") for pnmTabela from every element of
    ''' pTabTabela and executes it. Each element supplies a column name, a type code and its current
    ''' value. The return is an Int16 used as a VB boolean, so False is 0 and True is -1.
    ''' </summary>
    Private Function funAtualizaBanco(ByVal pTipoOperacao As String, ByRef pTabTabela() As glbBoletimVar, ByVal pnmTabela As String) As Int16

        funAtualizaBanco = False
        Dim locCampos As String = ""
        Dim locvalores As String = ""
        Dim locNumero1 As Int16
        Dim locNumero2 As Int16
        Dim locNumero3 As Int16
        Dim locLacoA As Int16


        ' The three counters are used as first-element flags. They start at -1 (True) and are set
        ' to False after their first use, so a separating comma is written only before the second
        ' and later items.
        locNumero1 = -1
        locNumero2 = -1
        locNumero3 = -1

        ' Walks the array from index 0, while the TabBoletim loops below start at 1.
        For locLacoA = 0 To VB6ArrayMethods.UBound6(pTabTabela, 1)
            ' Opens the two clauses once: "(" and " VALUES(" for an insert, or an empty field list
            ' and " SET " for an update.
            If locNumero1 <> False Then
                locCampos = If(pTipoOperacao = "I", "(", "")
                locvalores = If(pTipoOperacao = "I", " VALUES(", " SET ")
                locNumero1 = False
            End If

            If pTipoOperacao = "I" Then
                locCampos = locCampos & If(locNumero3 = False, ", ", "") & pTabTabela(locLacoA).dsIdentificacaoCampo
                locNumero3 = False
            End If
            ' For an update, each value is written as "column =value". For an insert it is only
            ' the value, lined up with the column list built above.
            locvalores = locvalores & If(locNumero2 = False, ", ", "") & If(pTipoOperacao = "U", pTabTabela(locLacoA).dsIdentificacaoCampo & " =", "")
            locNumero2 = False

            Select Case pTabTabela(locLacoA).tpCampo
                Case "N"
                    ' A numeric field that does not parse is written as 0 and is also overwritten
                    ' in the caller's array, because the array is passed ByRef.
                    If Not VB6Methods.IsNumeric6(pTabTabela(locLacoA).dsConteudoAtual) Then pTabTabela(locLacoA).dsConteudoAtual = 0
                    ' A value with a comma, such as the "0,00" defaults set by the callers, goes
                    ' through supConverteNumeroFormatoAmericano before it is placed in the SQL.
                    If InStr(pTabTabela(locLacoA).dsConteudoAtual, ",") > 0 Then
                        locvalores = locvalores & supConverteNumeroFormatoAmericano(pTabTabela(locLacoA).dsConteudoAtual)
                    Else
                        locvalores = locvalores & pTabTabela(locLacoA).dsConteudoAtual
                    End If
                Case "A"
                    ' Text is wrapped in double quotes, and supDuplicaAspas is applied so that
                    ' quotes inside the value do not end the literal.
                    locvalores = locvalores & """" & supDuplicaAspas(pTabTabela(locLacoA).dsConteudoAtual) & """"
                Case "D"
                    ' The text "Null" becomes SQL Null. Any other date is formatted as mm/dd/yyyy
                    ' between # delimiters.
                    locvalores = locvalores & _
                    If(pTabTabela(locLacoA).dsConteudoAtual = "Null", "Null", "#" & VB6Methods.Format6(pTabTabela(locLacoA).dsConteudoAtual, "mm/dd/yyyy", 0, 0) & "#")
                ' Any other type code is appended exactly as stored, without quoting.
                Case Else
                    locvalores = locvalores & pTabTabela(locLacoA).dsConteudoAtual
            End Select
        Next locLacoA

        ' Closes both lists. For example, columns X and Y holding "abc" (A) and 12 (N) end up as
        ' "(X, Y) " and " VALUES("abc", 12) ".
        If pTipoOperacao = "I" Then
            locCampos = locCampos & If(locCampos = "", "", ") ")
            locvalores = locvalores & If(locvalores = "", "", ") ")
        End If

        ' Only an update with at least one column gets the WHERE clause from MontaWhere.
        If pTipoOperacao = "U" And locvalores <> "" Then locvalores = locvalores & MontaWhere()

        ' With no elements both strings stay empty, so nothing is executed and the call reports
        ' success.
        If locCampos = "" And locvalores = "" Then
            funAtualizaBanco = True
            Exit Function
        End If

        ' The same example gives: INSERT INTO T (X, Y)  VALUES("abc", 12). As an update it gives:
        ' UPDATE T  SET X ="abc", Y =12 followed by the WHERE clause.
        glbSQL = If(pTipoOperacao = "I", "INSERT INTO " & pnmTabela & " ", "UPDATE " & pnmTabela & " ")
        glbSQL = glbSQL & locCampos & locvalores

        ' A failed execution re-raises the current Err.Number to the caller.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            Err.Raise(Err.Number)
            supRollback()
            Exit Function
        End If

        funAtualizaBanco = True


    End Function

    ''' <summary>
    ''' Saves a "Var_Tabela" plus type-code record from TabBoletim. Changed fields flagged for
    ''' logging are logged first, then a creation log row is added for a new record, and finally the
    ''' record itself is written. It returns False (0) as soon as any step fails.
    ''' </summary>
    Private Function funAtualizaDados() As Int16

        Dim i As Int16

        funAtualizaDados = False

        For i = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            ' Blank entries get a type default. Text becomes " ", numbers become 0 or "0," plus
            ' one zero per decimal (2 decimals give "0,00"), and dates become "Null".
            If Trim(TabBoletim(i).dsConteudoAtual) = "" Then
                Select Case TabBoletim(i).tpCampo
                    Case "A"
                        TabBoletim(i).dsConteudoAtual = " "
                    Case "N"
                        TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).vlDecimaisCampo = 0, 0, "0," & VB6Methods.String6(TabBoletim(i).vlDecimaisCampo, "0"))
                    Case "D"
                        TabBoletim(i).dsConteudoAtual = "Null"
                End Select
            End If

            ' Only entries whose table name matches the type-specific variable table are copied
            ' into TabVariavel.
            If UCase(TabBoletim(i).nmTabela) = UCase("Var_Tabela") & mskcdtipocadastro.Text Then
                ' The TabVariavel slot is the field's ordinal in snpCadastroVariavel minus
                ' locOrdinalPositionInicial. For example, ordinal 7 with a start of 2 gives slot
                ' 5. Only changed values are copied, along with the type code.
                If TabVariavel(snpCadastroVariavel.Fields(TabBoletim(i).dsIdentificacaoCampo).OrdinalPosition _
                    - locOrdinalPositionInicial).dsConteudoAtual <> TabBoletim(i).dsConteudoAtual Then

                    TabVariavel(snpCadastroVariavel.Fields(TabBoletim(i).dsIdentificacaoCampo).OrdinalPosition _
                        - locOrdinalPositionInicial).cdTipoCadastro = mskcdtipocadastro.Text

                    TabVariavel(snpCadastroVariavel.Fields(TabBoletim(i).dsIdentificacaoCampo).OrdinalPosition _
                        - locOrdinalPositionInicial).dsConteudoAtual = TabBoletim(i).dsConteudoAtual

                End If

            End If

            ' An audit row is written only for an existing record (recordset not at EOF), a field
            ' with idLog "S", and a value that differs from dsConteudoAnterior.
            If Not snpCadastroVariavel.EOF And TabBoletim(i).idLog = "S" And TabBoletim(i).dsConteudoAtual <> TabBoletim(i).dsConteudoAnterior Then
                glbSQL = "INSERT INTO Var_LogCadastro ("
                glbSQL = glbSQL & "cdTipoCadastro,nrCadastro, nrCampoBoletim, "
                glbSQL = glbSQL & "dsConteudoAnterior, dsConteudoAtual, CdUsuario, "
                glbSQL = glbSQL & "NmUsuario, dtAlteracao,hrAlteracao) "
                glbSQL = glbSQL & "VALUES (" & mskcdtipocadastro.Text
                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(MontaChaveLogCadastro()) & """"
                glbSQL = glbSQL & ", " & TabBoletim(i).nrCampoBoletim
                ' "Null" and empty values are logged as a single space, both before and after.
                glbSQL = glbSQL & ", " & """" & If(TabBoletim(i).dsConteudoAnterior = "Null", " ", supDuplicaAspas(If(TabBoletim(i).dsConteudoAnterior = "", " ", TabBoletim(i).dsConteudoAnterior))) & """"
                glbSQL = glbSQL & ", " & """" & If(TabBoletim(i).dsConteudoAtual = "Null", " ", supDuplicaAspas(If(TabBoletim(i).dsConteudoAtual = "", " ", TabBoletim(i).dsConteudoAtual))) & """"
                glbSQL = glbSQL & ", " & glbCdUsuario
                glbSQL = glbSQL & ", " & """" & supDuplicaAspas(locNmUsuario) & """"
                glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(Now, "hh:mm:ss", 0, 0) & "#"
                glbSQL = glbSQL & ")"

                ' If the log insert fails, the transaction is rolled back and the form is cleared,
                ' and the function returns False.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                    supRollback()
                    Call LimpaForm()
                    Exit Function
                End If

            End If

        Next i

        ' A new record gets one creation log row instead, with field number 0, a blank old value
        ' and "Inclusão" as the new value.
        If snpCadastroVariavel.EOF Then
            glbSQL = "INSERT INTO Var_LogCadastro ("
            glbSQL = glbSQL & "cdTipoCadastro, nrCadastro, nrCampoBoletim,"
            glbSQL = glbSQL & "dsConteudoAnterior, dsConteudoAtual,CdUsuario,  "
            glbSQL = glbSQL & "NmUsuario, dtAlteracao, hrAlteracao) "
            glbSQL = glbSQL & "VALUES (" & mskcdtipocadastro.Text
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(MontaChaveLogCadastro()) & """"
            glbSQL = glbSQL & ", 0"
            glbSQL = glbSQL & ", ' '"
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas("Inclusão") & """"
            glbSQL = glbSQL & ", " & glbCdUsuario
            glbSQL = glbSQL & ", " & """" & supDuplicaAspas(locNmUsuario) & """"
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(Now, "hh:mm:ss", 0, 0) & "#"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                supRollback()
                Call LimpaForm()
                Exit Function
            End If

        End If

        ' locInclui decides between insert and update. The log branches above decided by the
        ' recordset's EOF.
        If Not funAtualizaBanco(If(locInclui = False, "U", "I"), TabVariavel, "Var_Tabela" & mskcdtipocadastro.Text) Then
            Exit Function
        End If


        funAtualizaDados = True
    End Function
    ''' <summary>
    ''' Same flow as funAtualizaDados, but for the shared "CadastroPadrao" table and its
    ''' type-specific "CadastroPadrao" plus type-code table, with no audit rows.
    ''' </summary>
    Private Function funAtualizaDadosCadastroPadrao() As Int16

        Dim i As Int16

        funAtualizaDadosCadastroPadrao = False

        For i = 1 To VB6ArrayMethods.UBound6(TabBoletim, 1)
            If Trim(TabBoletim(i).dsConteudoAtual) = "" Then
                Select Case TabBoletim(i).tpCampo
                    Case "A"
                        TabBoletim(i).dsConteudoAtual = " "
                    Case "N"
                        TabBoletim(i).dsConteudoAtual = If(TabBoletim(i).vlDecimaisCampo = 0, 0, "0," & VB6Methods.String6(TabBoletim(i).vlDecimaisCampo, "0"))
                    Case "D"
                        TabBoletim(i).dsConteudoAtual = "Null"
                End Select
            End If

            ' dsIdentificacaoCampoCP is split at its first dot, case-insensitively. The text
            ' before the dot picks the table and the text after it names the recordset field. For
            ' example, "CadastroPadrao.X" targets TabCadastroPadrao at the ordinal of X.
            If UCase(Mid(TabBoletim(i).dsIdentificacaoCampoCP, 1,
                          InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) - 1)) =
                UCase("CadastroPadrao") Then

                ' The slot is found the same way as in funAtualizaDados, from the field's ordinal
                ' in snpCadastroPadrao minus locOrdinalPositionInicial.
                If TabCadastroPadrao(snpCadastroPadrao.Fields(
                        Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                            InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                    - locOrdinalPositionInicial).dsConteudoAtual <> TabBoletim(i).dsConteudoAtual Then

                    TabCadastroPadrao(snpCadastroPadrao.Fields(
                        Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                            InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                        - locOrdinalPositionInicial).cdTipoCadastro = mskcdtipocadastro.Text

                    TabCadastroPadrao(snpCadastroPadrao.Fields(
                        Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                            InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                        - locOrdinalPositionInicial).dsConteudoAtual = TabBoletim(i).dsConteudoAtual
                End If
            ElseIf UCase(Mid(TabBoletim(i).dsIdentificacaoCampoCP, 1,
                          InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) - 1)) =
                 UCase("CadastroPadrao") & mskcdtipocadastro.Text Then
                ' Entries whose prefix includes the type code go into TabCadastroPadraoN, using
                ' snpCadastroPadraoN ordinals.
                If TabCadastroPadraoN(snpCadastroPadraoN.Fields(
                    Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                        InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                    - locOrdinalPositionInicial).dsConteudoAtual <> TabBoletim(i).dsConteudoAtual Then

                    TabCadastroPadraoN(snpCadastroPadraoN.Fields(
                        Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                        InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                        - locOrdinalPositionInicial).cdTipoCadastro = mskcdtipocadastro.Text

                    TabCadastroPadraoN(snpCadastroPadraoN.Fields(
                        Mid(TabBoletim(i).dsIdentificacaoCampoCP,
                        InStr(1, TabBoletim(i).dsIdentificacaoCampoCP, ".", CompareMethod.Text) + 1)).OrdinalPosition _
                        - locOrdinalPositionInicial).dsConteudoAtual = TabBoletim(i).dsConteudoAtual
                End If
            End If

        Next i

        ' Each table is inserted when its recordset is at EOF and updated otherwise. The
        ' type-specific table is written only if the shared one succeeds.
        If Not funAtualizaBanco(If(snpCadastroPadrao.EOF = True, "I", "U"), TabCadastroPadrao, "CadastroPadrao") Then
            Exit Function
        End If
        ' The type-specific table name is "CadastroPadrao" followed by the type code typed in
        ' mskcdtipocadastro.
        If Not funAtualizaBanco(If(snpCadastroPadraoN.EOF = True, "I", "U"), TabCadastroPadraoN, "CadastroPadrao" & mskcdtipocadastro.Text) Then
            Exit Function
        End If

        funAtualizaDadosCadastroPadrao = True
    End Function

End Class
