' Writes the accounting movement rows for a competence period into ICMovimentoArquivo.
' zzzTratamentoLancamentos reads the rows of the table named by locNomeTabelaTemp for one launch
' date. It walks them in sorted order and treats each run of adjacent rows with the same key as
' one group. For each group it nets debits against credits and inserts at most one row. It then
' appends every entry held in the class-level array locMovimentoContabilidade.
' zzzsubRemoveMovimento shrinks that same array, so it must run before the final append loop for a
' removal to affect what is written. Both methods share the class globals glbSQL,
' glbDataBaseEmpresa and glbPlataforma.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.Dominio
Imports GARMETIX.eSocial.eSocialFila

Partial Public Class clsTriggerTCEES_GPCP
    Implements clsTriggerTCE_GPCP


    ''' <summary>
    ''' When PTipo is non-empty, the source rows come from the temp table. When it is empty, they
    ''' come from a clone of locrsProx, and the retention-code bookkeeping is skipped. If any read
    ''' or insert fails, the method returns at once, and rows already inserted stay in place.
    ''' </summary>
    Public Sub zzzTratamentoLancamentos(ByVal PTipo As String, ByVal parDataCompetencia As String)

        Dim locrsTrataIN As VBLibrary.DAORecordset
        Dim locrsProx As VBLibrary.DAORecordset
        Dim locrsRetencao As VBLibrary.DAORecordset
        Dim locconta As String
        Dim locVlMovimentacao As Double
        Dim locCdRetencao As String
        Dim locListaRetencao As String
        Dim locRetencao As String
        Dim locJaPassouRetificacao As Boolean
        Dim locVlMovimentacao1 As Double
        Dim locCDlocal As Short
        Dim locIndice As Integer

        locconta = ""
        locJaPassouRetificacao = False
        If PTipo <> "" Then
            ' inTemRetencao is -1 when some row of the same lotacao names this row's cdVerba as
            ' its cdVerbaRetencao, and 0 otherwise. TOP 1 keeps the subquery to a single value.
            glbSQL = "Select O.*, Coalesce((Select TOP 1 -1 FROM " & locNomeTabelaTemp & " C WHERE O.cdLotacao = C.cdLotacao AND C.cdVerbaRetencao = O.cdVerba),0) As inTemRetencao"
            glbSQL = glbSQL & "  FROM " & locNomeTabelaTemp & " O"
            glbSQL = glbSQL & " WHERE O.cdTipoDespesa not in ('1', '2')"
            ' The filter date is one day before the same day of the next month. A competence on
            ' the first of a month therefore selects that month's last day.
            glbSQL = glbSQL & " AND dtLancamento = #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("D", -1, VB6VariantMethods.DateAdd6("M", 1, parDataCompetencia)), "MM/DD/YYYY") & "#"
            ' The grouping loop below only merges adjacent rows, so it depends on this ordering.
            ' The two branches differ only in where inRetificacao sits among the sort keys.
            glbSQL = glbSQL & " ORDER BY O.cdLotacao, "
            ' verifica se existe retificacao de LANC FIXO negativo
            If glfTemRetificacao_SaldoNegativo Then
                glbSQL = glbSQL & " O.cdverbaretencao,"
                glbSQL = glbSQL & " O.cdTipoDespesa,  O.cdVerba, O.dsConta, O.tpNatureza, O.inRetificacao"
            Else
                glbSQL = glbSQL & " O.cdverbaretencao,"
                glbSQL = glbSQL & " O.cdTipoDespesa, O.inRetificacao, O.cdVerba, O.dsConta, O.tpNatureza"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, locrsTrataIN) Then
                Exit Sub
            End If
        Else
            locrsTrataIN = locrsProx.Clone
        End If
        ' Accumulates "O<verba>A<retention verba>F" entries. Later groups in the same
        ' cdLocalContabil use them to redirect cdVerbaRetencao.
        locListaRetencao = ""
        locCDlocal = 0
        Do Until locrsTrataIN.EOF
            locJaPassouRetificacao = False
            ' The group key concatenates five columns. A group ends at the first row whose
            ' concatenation differs from it.
            locconta = locrsTrataIN("cdLotacao").Value & locrsTrataIN("cdVerbaRetencao").Value & locrsTrataIN("cdCategoriaRetencao").Value & locrsTrataIN("cdTipoDespesa").Value & locrsTrataIN("dsConta").Value
            ' When the local contabil changes, the retention list is reset, so substitutions never
            ' cross from one local to another.
            If locCDlocal <> locrsTrataIN("cdLocalContabil").Value Then
                locListaRetencao = ""
                locCDlocal = locrsTrataIN("cdLocalContabil").Value
            End If
            locVlMovimentacao = 0
            locVlMovimentacao1 = 0
            locCdRetencao = ""
            Do While locconta = locrsTrataIN("cdLotacao").Value & locrsTrataIN("cdVerbaRetencao").Value & locrsTrataIN("cdCategoriaRetencao").Value & locrsTrataIN("cdTipoDespesa").Value & locrsTrataIN("dsConta").Value
                ' Debit ("D") values add to one total and every other nature adds to a second
                ' total.
                If locrsTrataIN("tpNatureza").Value = "D" Then
                    locVlMovimentacao = locVlMovimentacao + locrsTrataIN("vlLotacao").Value
                    If PTipo <> "" Then
                        ' The first debit row that has a retention sets locCdRetencao. Each later
                        ' one records a mapping from its own cdVerba to that first code.
                        If locrsTrataIN("inTemRetencao").Value <> 0 And locCdRetencao = "" Then
                            locCdRetencao = locrsTrataIN("cdverba").Value
                        ElseIf locrsTrataIN("inTemRetencao").Value <> 0 And locCdRetencao <> "" Then
                            locListaRetencao = locListaRetencao & "O" & Trim(locrsTrataIN("cdverba").Value) & "A" & locCdRetencao & "F"
                        End If
                    End If
                Else
                    locVlMovimentacao1 = locVlMovimentacao1 + locrsTrataIN("vlLotacao").Value
                    ' A non-debit row clears the captured retention verba, so only a retention
                    ' seen after the last credit of the group survives.
                    locCdRetencao = ""
                End If
                locrsTrataIN.MoveNext()
                If locrsTrataIN.EOF Then
                    Exit Do
                End If
            Loop
            ' Only the absolute difference is kept, and the flag records which side was larger.
            ' For example, debits of 100 and 30 against a credit of 50 give 80 with the flag set.
            ' A debit of 40 against a credit of 100 gives 60 with the flag clear. Equal totals
            ' give 0, and nothing is inserted.
            If locVlMovimentacao > locVlMovimentacao1 Then
                locVlMovimentacao = locVlMovimentacao - locVlMovimentacao1
                locJaPassouRetificacao = True
            Else
                locVlMovimentacao = locVlMovimentacao1 - locVlMovimentacao
            End If
            ' The inner loop stops one row past the group. Stepping back puts the cursor on the
            ' group's last row, whose columns feed the insert. The MoveNext at ProximaCategoria
            ' then lands on the next group.
            locrsTrataIN.MovePrevious()
            If locVlMovimentacao > 0 Then

                glbSQL = "INSERT INTO ICMovimentoArquivo ("
                glbSQL = glbSQL & "cdLocalContabil,"
                glbSQL = glbSQL & "cdLotacao,"
                glbSQL = glbSQL & "cdVerba,"
                glbSQL = glbSQL & "cdVerbaRetencao,"
                glbSQL = glbSQL & "cdCategoriaEconomica,"
                glbSQL = glbSQL & "cdCategoriaRetencao,"
                glbSQL = glbSQL & "cdTipoDespesa,"
                glbSQL = glbSQL & "cdTipoDespesaRetencao,"
                glbSQL = glbSQL & "dtLancamento,"
                glbSQL = glbSQL & "idLancamento,"
                glbSQL = glbSQL & "tpNatureza,"
                glbSQL = glbSQL & "vlLotacao,"
                glbSQL = glbSQL & "dsConta)"
                glbSQL = glbSQL & " Values ("
                ' A type-4 group whose debits exceeded its credits is written as a negative entry.
                ' It is written only when a matching retention balance can absorb it.
                If locJaPassouRetificacao And locrsTrataIN("cdTipoDespesa").Value = 4 Then
                    glbSQL = glbSQL & locrsTrataIN("cdLocalContabil").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("cdLotacao").Value) & """"
                    glbSQL = glbSQL & "," & locrsTrataIN("cdverba").Value
                    glbSQL = glbSQL & "," & locrsTrataIN("cdVerbaRetencao").Value
                    ' Prefixing "@" makes element 0 empty, so index 5 reads the fifth
                    ' "@"-separated segment of dsConta.
                    If VB6Methods.Split6("@" & locrsTrataIN("dsConta").Value, "@")(5) > 0 Then
                        ' This looks up type-1 rows in ICMOVIMENTO whose cdVerba equals this
                        ' group's cdVerbaRetencao. Here the date is parDataCompetencia itself, not
                        ' the month-end date used above.
                        Dim locSQL As String = "Select O.*, Coalesce((Select TOP 1 -1 FROM ICMOVIMENTO C WHERE O.cdLotacao = C.cdLotacao AND C.cdVerbaRetencao = O.cdVerba),0) As inTemRetencao" & _
                                               "  FROM ICMOVIMENTO O" & _
                                               " WHERE O.cdTipoDespesa = 1 " & _
                                               " AND cdVerba = " & locrsTrataIN("cdVerbaRetencao").Value
                        locSQL = locSQL & " AND dtLancamento = #" & VB6Methods.Format6(parDataCompetencia, "MM/DD/YYYY") & "#"

                        If Not supCreateRecordset(locSQL & " AND cdCategoriaEconomica = " & locrsTrataIN("cdCategoriaRetencao").Value,
                                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, locrsRetencao) Then
                            Exit Sub
                        End If
                        ' Only the first matching row is tested. Its vlLotacao must be positive
                        ' and strictly greater than the net amount, otherwise the group is skipped
                        ' with no insert.
                        If locrsRetencao.EOF = False AndAlso (locrsRetencao("vlLotacao").Value > 0 And locrsRetencao("vlLotacao").Value > locVlMovimentacao) Then
                        Else
                            GoTo ProximaCategoria
                        End If

                        glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(locrsTrataIN("cdCategoriaEconomica").Value & " ")) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(locrsTrataIN("cdCategoriaRetencao").Value & " ")) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("cdTipoDespesa").Value) & """"
                        ' cdTipoDespesaRetencao comes from the retention row, not from the group
                        ' row.
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsRetencao("cdTipoDespesa").Value) & """"
                        glbSQL = glbSQL & ",#" & VB6Methods.Format6(locrsTrataIN("dtLancamento").Value, "mm/dd/yyyy") & "#"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("idLancamento").Value) & """"
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("tpNatureza").Value) & """"
                        ' The net amount is always positive at this point, so negating it makes
                        ' the stored value negative.
                        glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVlMovimentacao * -1)
                        glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("dsConta").Value) & """"
                        locrsRetencao.Close()
                    Else
                        GoTo ProximaCategoria
                    End If
                Else

                    'GRAVAÇÃO DO REGISTRO
                    glbSQL = glbSQL & locrsTrataIN("cdLocalContabil").Value
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("cdLotacao").Value) & """"
                    ' This uses the retention verba captured in this group when one survived,
                    ' otherwise the last row's own cdverba.
                    glbSQL = glbSQL & "," & If(locCdRetencao = "", locrsTrataIN("cdverba").Value, locCdRetencao)
                    ' If an earlier group mapped this cdVerbaRetencao, the mapped code replaces
                    ' it.
                    If InStr(1, locListaRetencao, "O" & Trim(locrsTrataIN("cdVerbaRetencao").Value) & "A") = 0 Then
                        glbSQL = glbSQL & "," & locrsTrataIN("cdVerbaRetencao").Value
                    Else
                        ' The code finds the "O<code>A" entry, then the "A" at or after it, and
                        ' takes the text that follows. For example, with the list "O101A205F" and
                        ' code 101, this yields "205F".
                        locRetencao = Mid(locListaRetencao, InStr(InStr(1, locListaRetencao, "O" & Trim(locrsTrataIN("cdVerbaRetencao").Value) & "A"), locListaRetencao, "A") + 1)
                        ' The text is cut at the first "F", so "205F" becomes "205".
                        locRetencao = Mid(locRetencao, 1, InStr(locRetencao, "F") - 1)
                        glbSQL = glbSQL & "," & locRetencao
                    End If
                    ' Appending " " before Trim turns a null column into an empty string instead
                    ' of failing the concatenation.
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(locrsTrataIN("cdCategoriaEconomica").Value & " ")) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(Trim(locrsTrataIN("cdCategoriaRetencao").Value & " ")) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("cdTipoDespesa").Value) & """"
                    glbSQL = glbSQL & "," & locrsTrataIN("cdTipoDespesaRetencao").Value
                    glbSQL = glbSQL & ",#" & VB6Methods.Format6(locrsTrataIN("dtLancamento").Value, "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("idLancamento").Value) & """"
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("tpNatureza").Value) & """"
                    glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locVlMovimentacao)
                    glbSQL = glbSQL & ",""" & supDuplicaAspas(locrsTrataIN("dsConta").Value) & """"
                End If
                glbSQL = glbSQL & ")"
                ' Recordset type 4 runs the statement as a command with no result set.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
                    Exit Sub
                End If
            End If
' Skipped groups jump here. The cursor is still on their last row, so MoveNext advances to the
' next group.
ProximaCategoria:
            locrsTrataIN.MoveNext()
            If locrsTrataIN.EOF Then
                Exit Do
            End If
        Loop
        locrsTrataIN.Close()
        ' The array is read from index 1, so element 0 is never written.
        For locIndice = 1 To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1)
            glbSQL = "INSERT INTO ICMovimentoArquivo ("
            glbSQL = glbSQL & "cdLocalContabil,"
            glbSQL = glbSQL & "cdLotacao,"
            glbSQL = glbSQL & "cdVerba,"
            glbSQL = glbSQL & "cdVerbaRetencao,"
            glbSQL = glbSQL & "cdCategoriaEconomica,"
            glbSQL = glbSQL & "cdCategoriaRetencao,"
            glbSQL = glbSQL & "cdTipoDespesa,"
            glbSQL = glbSQL & "cdTipoDespesaRetencao,"
            glbSQL = glbSQL & "dtLancamento,"
            glbSQL = glbSQL & "idLancamento,"
            glbSQL = glbSQL & "tpNatureza,"
            glbSQL = glbSQL & "vlLotacao,"
            glbSQL = glbSQL & "dsConta)"
            glbSQL = glbSQL & " Values ("
            glbSQL = glbSQL & locMovimentoContabilidade(locIndice).cdLocalContabil
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).cdLotacao) & """"
            glbSQL = glbSQL & "," & CStr(locMovimentoContabilidade(locIndice).cdverba)
            glbSQL = glbSQL & "," & CStr(locMovimentoContabilidade(locIndice).cdVerbaRetencao)
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).cdCategoriaEconomica) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).cdCategoriaRetencao) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).cdTipoDespesa) & """"
            glbSQL = glbSQL & "," & CStr(locMovimentoContabilidade(locIndice).cdTipoDespesaRetencao)
            glbSQL = glbSQL & ",#" & VB6Methods.Format6(locMovimentoContabilidade(locIndice).dtLancamento, "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(CStr(locMovimentoContabilidade(locIndice).idLancamento)) & """"
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).tpNatureza) & """"
            glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(locMovimentoContabilidade(locIndice).vlLotacao)
            glbSQL = glbSQL & ",""" & supDuplicaAspas(locMovimentoContabilidade(locIndice).dsConta) & """"
            glbSQL = glbSQL & ")"

            'GRAVAÇÃO DO REGISTRO
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' This removes entry parIndex from locMovimentoContabilidade by copying each following entry
    ''' down one slot, field by field, and then shrinking the array by one.
    ''' </summary>
    Private Sub zzzsubRemoveMovimento(ByVal parIndex As Short)

        Dim lacPonteiro As Integer

        ' For example, with UBound 3, removing index 1 copies 2 into 1 and 3 into 2, and then the
        ' array shrinks to UBound 2. Removing the last index skips the loop and only shrinks the
        ' array.
        For lacPonteiro = parIndex To VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1
            If VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) = 1 Then
                ReDim locMovimentoContabilidade(0)
            Else
                locMovimentoContabilidade(lacPonteiro).cdLotacao = locMovimentoContabilidade(lacPonteiro + 1).cdLotacao
                locMovimentoContabilidade(lacPonteiro).nmLotacao = locMovimentoContabilidade(lacPonteiro + 1).nmLotacao
                locMovimentoContabilidade(lacPonteiro).cdVerbaRetencao = locMovimentoContabilidade(lacPonteiro + 1).cdVerbaRetencao
                locMovimentoContabilidade(lacPonteiro).dsEvento = locMovimentoContabilidade(lacPonteiro + 1).dsEvento
                locMovimentoContabilidade(lacPonteiro).cdFilial = locMovimentoContabilidade(lacPonteiro + 1).cdFilial
                locMovimentoContabilidade(lacPonteiro).cdTipoDespesa = locMovimentoContabilidade(lacPonteiro + 1).cdTipoDespesa
                locMovimentoContabilidade(lacPonteiro).dsTipoDespesa = locMovimentoContabilidade(lacPonteiro + 1).dsTipoDespesa
                locMovimentoContabilidade(lacPonteiro).cdTipoDespesaRetencao = locMovimentoContabilidade(lacPonteiro + 1).cdTipoDespesaRetencao
                locMovimentoContabilidade(lacPonteiro).dtLancamento = locMovimentoContabilidade(lacPonteiro + 1).dtLancamento
                locMovimentoContabilidade(lacPonteiro).idLancamento = locMovimentoContabilidade(lacPonteiro + 1).idLancamento
                locMovimentoContabilidade(lacPonteiro).tpNatureza = locMovimentoContabilidade(lacPonteiro + 1).tpNatureza
                locMovimentoContabilidade(lacPonteiro).vlLotacao = locMovimentoContabilidade(lacPonteiro + 1).vlLotacao
                locMovimentoContabilidade(lacPonteiro).dsVariavel = locMovimentoContabilidade(lacPonteiro + 1).dsVariavel
                locMovimentoContabilidade(lacPonteiro).dsConta = locMovimentoContabilidade(lacPonteiro + 1).dsConta
                locMovimentoContabilidade(lacPonteiro).dsContaContabil = locMovimentoContabilidade(lacPonteiro + 1).dsContaContabil
                locMovimentoContabilidade(lacPonteiro).tpRegistro = locMovimentoContabilidade(lacPonteiro + 1).tpRegistro
                locMovimentoContabilidade(lacPonteiro).cdLocalContabil = locMovimentoContabilidade(lacPonteiro + 1).cdLocalContabil
                locMovimentoContabilidade(lacPonteiro).nrSequenciaIndicadorContabil = locMovimentoContabilidade(lacPonteiro + 1).nrSequenciaIndicadorContabil
                locMovimentoContabilidade(lacPonteiro).cdTipoDespesaRetencao = locMovimentoContabilidade(lacPonteiro + 1).cdTipoDespesaRetencao
                locMovimentoContabilidade(lacPonteiro).cdverba = locMovimentoContabilidade(lacPonteiro + 1).cdverba
                locMovimentoContabilidade(lacPonteiro).dsVerba = locMovimentoContabilidade(lacPonteiro + 1).dsVerba
            End If
        Next

        ' Preserve keeps the shifted entries while the now-duplicated top slot is dropped.
        ReDim Preserve locMovimentoContabilidade(VB6ArrayMethods.UBound6(locMovimentoContabilidade, 1) - 1)

    End Sub

End Class
