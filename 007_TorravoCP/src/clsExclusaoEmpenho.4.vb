' Builds, for the commitment held in cDados, the set of Movimento sequence numbers to be removed
' together, and wraps the balance recovery run when it is deleted. CarregarSequenciaMovimentos
' picks root movements and hands each one to ProcuraFilhos, which follows nrSequenciaSistema links
' depth-first. Roots come through MovimentoRestos for a commitment issued before glbExercicio, and
' directly from Movimento otherwise. Both routines append to the shared arrays glbSequencia2,
' holding bare sequence numbers, and glbSequencia1, holding "child-parent" strings, always at the
' top end with slot 0 left unused. Once the walk ends, duplicates are removed from both arrays and
' glbSequencia2 is passed to SortNumber.
Imports SULibrary
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clsExclusaoEmpenho

#Region " Funcoes Internas Classe "

    '---------------------------------------------------------------------------------------
    ' Procedure : CarregarSequenciaMovimentos
    ' DateTime  : 29/07/2014 15:28
    ' Purpose   : Criar sequencias de exclusao de empenhos
    '---------------------------------------------------------------------------------------
    Public Function CarregarSequenciaMovimentos() As Boolean
        ' glbRS is reused for each successive top-level query, while glbRS2 serves only the inner
        ' lookup nested inside the MovimentoRestos loop.
        Dim glbRS, glbRS2 As VBLibrary.DAORecordset
        Dim glbEncontrou As Boolean
        ' i and j are Short, so the loops over the collected lists assume fewer than 32768
        ' entries.
        Dim i As Short, k As Integer, j As Short
        Dim glbExisteTmp() As Object
        Dim glbMovFilhos As Boolean
        Dim glbSQLTmp As String

        ' The result starts as False, so each early Exit Function after a failed
        ' supCreateRecordset reports failure. Both lists are reset to one unused slot 0, so
        ' entries run from index 1 and UBound6 equals their count.
        CarregarSequenciaMovimentos = False
        ReDim glbSequencia2(0)
        ReDim glbSequencia1(0)

        glbSQLTmp = ""

        glbMovFilhos = False

        'MovimentoRestos
        If cDados.FieldByName("dtAnoEmissao").AsInteger < glbExercicio Then
            ' A commitment issued before the current exercise is treated as carried over. Its
            ' roots are the MovimentoRestos rows that match its identity, limited to the
            ' sub-commitment type list when nrSequenciaSubEmpenho is positive and to the other
            ' list otherwise.
            glbSQLTmp = "SELECT nrSequencia, cdUnidadeGestora FROM MovimentoRestos "
            glbSQLTmp = glbSQLTmp & " Where idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            glbSQLTmp = glbSQLTmp & " And cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            glbSQLTmp = glbSQLTmp & " And dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            ' The text field goes through funSQLAjustaString, while the numeric fields are
            ' concatenated directly from AsInteger.
            glbSQLTmp = glbSQLTmp & " And nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                glbSQLTmp = glbSQLTmp & " And NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                glbSQLTmp = glbSQLTmp & " AND cdTipoMovimento IN (440,441,445,446)"
            Else
                glbSQLTmp = glbSQLTmp & " AND cdTipoMovimento IN (430,431,432,433,443,445,446,450,451,453,454)"
            End If
            glbSQLTmp = glbSQLTmp & " ORDER BY nrSequencia"

            If Not supCreateRecordset(glbSQLTmp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS) Then
                Exit Function
            End If

            Do While Not glbRS.EOF
                'Selecionar a sequencia de restos que gerou a execucao do resto
                glbSQLTmp = "SELECT nrSequencia, cdUnidadeGestora FROM Movimento WHERE nrSequenciaSistema = " & glbRS("nrSequencia").Value
                ' This looks for Movimento rows flagged inMovimentoRestos whose nrSequenciaSistema
                ' points at the restos sequence. The unit condition appears twice, taken from the
                ' restos row and from cDados, so both values must match.
                glbSQLTmp = glbSQLTmp & " AND cdUnidadeGestora = " & glbRS("cdUnidadeGestora").Value
                glbSQLTmp = glbSQLTmp & " AND inMovimentoRestos = true"
                glbSQLTmp = glbSQLTmp & " AND idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
                glbSQLTmp = glbSQLTmp & " AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
                glbSQLTmp = glbSQLTmp & " AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
                glbSQLTmp = glbSQLTmp & " AND nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
                If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                    glbSQLTmp = glbSQLTmp & " AND NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                End If
                If Not supCreateRecordset(glbSQLTmp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS2) Then
                    Exit Function
                End If

                Do While Not glbRS2.EOF
                    ' Each execution found here becomes a root whose string entry pairs the number
                    ' with itself, e.g. sequence 57 gives "57-57". ProcuraFilhos then appends
                    ' everything that hangs below it.
                    ReDim Preserve glbSequencia2(UBound6(glbSequencia2, 1) + 1)
                    glbSequencia2(UBound6(glbSequencia2, 1)) = glbRS2("nrSequencia").Value
                    ReDim Preserve glbSequencia1(UBound6(glbSequencia1, 1) + 1)
                    glbSequencia1(UBound6(glbSequencia1, 1)) = glbRS2("nrSequencia").Value & "-" & glbRS2("nrSequencia").Value

                    'procura os filhos da execucao de resto
                    Call ProcuraFilhos(glbRS2("nrSequencia").Value, glbRS2("cdUnidadeGestora").Value)

                    glbRS2.MoveNext()
                Loop
                glbRS2.Close()

                glbRS.MoveNext()
            Loop
            glbRS.Close()

            ' execucao de resto
            glbSQLTmp = "SELECT cdUnidadeGestora, nrSequencia FROM Movimento "
            ' This second pass reads every Movimento row of the commitment with no type filter, so
            ' movements not reached through MovimentoRestos are collected as well.
            glbSQLTmp = glbSQLTmp & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                glbSQLTmp = glbSQLTmp & " AND NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            End If
            glbSQLTmp = glbSQLTmp & " ORDER BY nrSequencia"

            If Not supCreateRecordset(glbSQLTmp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS) Then
                Exit Function
            End If

            Do While Not glbRS.EOF
                'procura os filhos da execucao de resto
                glbMovFilhos = True
                glbEncontrou = False
                ' A linear search of what is already collected. A sequence added earlier, directly
                ' or by ProcuraFilhos, is skipped so that its subtree is not walked a second time.
                For j = 1 To UBound6(glbSequencia2, 1)
                    If glbSequencia2(j) = glbRS("nrSequencia").Value Then
                        glbEncontrou = True
                        Exit For
                    End If
                Next j
                If Not glbEncontrou Then
                    ReDim Preserve glbSequencia2(UBound6(glbSequencia2, 1) + 1)
                    glbSequencia2(UBound6(glbSequencia2, 1)) = glbRS("nrSequencia").Value
                    ReDim Preserve glbSequencia1(UBound6(glbSequencia1, 1) + 1)
                    glbSequencia1(UBound6(glbSequencia1, 1)) = glbRS("nrSequencia").Value & "-" & glbRS("nrSequencia").Value
                    Call ProcuraFilhos(glbRS("nrSequencia").Value, glbRS("cdUnidadeGestora").Value)
                End If

                glbRS.MoveNext()
            Loop
            glbRS.Close()
        Else
            ' For a current-year commitment, the root is a movement from the matching type list.
            ' This query has no ORDER BY, so when several rows match, only the first row returned
            ' is used.
            glbSQLTmp = "SELECT nrSequencia, cdUnidadeGestora FROM Movimento "
            glbSQLTmp = glbSQLTmp & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                glbSQLTmp = glbSQLTmp & " AND NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
                glbSQLTmp = glbSQLTmp & " AND cdTipoMovimento IN (440,441,445,446)"
            Else
                glbSQLTmp = glbSQLTmp & " AND cdTipoMovimento IN (430,431,432,433,443,445,446,450,451,453,454)"
            End If

            If Not supCreateRecordset(glbSQLTmp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS) Then
                Exit Function
            End If

            'procura os filhos do empenho
            If Not glbRS.EOF Then
                ReDim Preserve glbSequencia2(UBound6(glbSequencia2, 1) + 1)
                glbSequencia2(UBound6(glbSequencia2, 1)) = glbRS("nrSequencia").Value
                ReDim Preserve glbSequencia1(UBound6(glbSequencia1, 1) + 1)
                ' The string entry for this root uses 0 as its parent, e.g. sequence 12 gives
                ' "12-0", unlike the "n-n" form used for the other roots.
                glbSequencia1(UBound6(glbSequencia1, 1)) = glbRS("nrSequencia").Value & "-" & 0
                Call ProcuraFilhos(glbRS("nrSequencia").Value, glbRS("cdUnidadeGestora").Value)
            End If

            'procura os restos do empenho
            glbSQLTmp = "SELECT nrSequencia, cdUnidadeGestora FROM Movimento "
            ' Next, every Movimento row of the commitment, in sequence order, is added as its own
            ' root unless already collected. This catches movements that are not linked below the
            ' first root.
            glbSQLTmp = glbSQLTmp & " WHERE idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            glbSQLTmp = glbSQLTmp & "   AND nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                glbSQLTmp = glbSQLTmp & " AND NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            End If
            glbSQLTmp = glbSQLTmp & " ORDER BY nrSequencia"

            If Not supCreateRecordset(glbSQLTmp, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS) Then
                Exit Function
            End If

            Do While Not glbRS.EOF
                glbEncontrou = False
                For j = 1 To UBound6(glbSequencia2, 1)
                    If glbSequencia2(j) = glbRS("nrSequencia").Value Then
                        glbEncontrou = True
                        Exit For
                    End If
                Next j
                If Not glbEncontrou Then
                    ReDim Preserve glbSequencia2(UBound6(glbSequencia2, 1) + 1)
                    glbSequencia2(UBound6(glbSequencia2, 1)) = glbRS("nrSequencia").Value
                    ReDim Preserve glbSequencia1(UBound6(glbSequencia1, 1) + 1)
                    glbSequencia1(UBound6(glbSequencia1, 1)) = glbRS("nrSequencia").Value & "-" & glbRS("nrSequencia").Value
                    Call ProcuraFilhos(glbRS("nrSequencia").Value, glbRS("cdUnidadeGestora").Value)
                End If
                glbRS.MoveNext()
            Loop
            glbRS.Close()
        End If

        'Tirando o duplicado
        ReDim glbExisteTmp(0)

        ' Deduplication keeps the first occurrence of each value in its original order. It builds
        ' the result in glbExisteTmp and copies it back into a freshly sized array, and the nested
        ' scan grows quadratically with the list length.
        For i = 1 To UBound6(glbSequencia2, 1)
            glbEncontrou = False
            For k = 1 To UBound6(glbExisteTmp, 1)
                If glbSequencia2(i) = glbExisteTmp(k) Then
                    glbEncontrou = True
                End If
            Next k
            If Not glbEncontrou Then
                ReDim Preserve glbExisteTmp(UBound6(glbExisteTmp, 1) + 1)
                glbExisteTmp(UBound6(glbExisteTmp, 1)) = glbSequencia2(i)
            End If
        Next i
        ReDim glbSequencia2(UBound6(glbExisteTmp, 1))
        For i = 1 To UBound6(glbExisteTmp, 1)
            glbSequencia2(i) = glbExisteTmp(i)
        Next i

        ReDim glbExisteTmp(0)

        ' glbSequencia1 is deduplicated by whole string. The same child recorded under two
        ' parents, e.g. "20-12" and "20-15", keeps both entries, while glbSequencia2 keeps 20 only
        ' once.
        For i = 1 To UBound6(glbSequencia1, 1)
            glbEncontrou = False
            For k = 1 To UBound6(glbExisteTmp, 1)
                If glbSequencia1(i) = glbExisteTmp(k) Then
                    glbEncontrou = True
                End If
            Next k
            If Not glbEncontrou Then
                ReDim Preserve glbExisteTmp(UBound6(glbExisteTmp, 1) + 1)
                glbExisteTmp(UBound6(glbExisteTmp, 1)) = glbSequencia1(i)
            End If
        Next i
        ReDim glbSequencia1(UBound6(glbExisteTmp, 1))
        For i = 1 To UBound6(glbExisteTmp, 1)
            glbSequencia1(i) = glbExisteTmp(i)
        Next i

        ' Only glbSequencia2 goes to SortNumber, so glbSequencia1 stays in discovery order and the
        ' two arrays need not line up index by index.
        Call SortNumber(glbSequencia2)
        ' The result is False only when the Movimento pass set glbMovFilhos and both lists are
        ' still empty. When that pass met no rows, an empty result still counts as success.
        CarregarSequenciaMovimentos = (UBound6(glbSequencia1, 1) > 0 Or UBound6(glbSequencia2, 1) > 0) Or Not glbMovFilhos

    End Function

    ''' <summary>
    ''' Delegates to funRecuperaSaldosExclusao for the commitment's management unit and returns
    ''' False if that call fails. On failure, parMensagemErro is filled from
    ''' SULibrary.modSULIB.glbRetorno only when the callee left it empty, so a callee's own message
    ''' is kept.
    ''' </summary>
    Private Function funExcluiMovimento(ByRef parMensagemErro As String) As Boolean
        Dim glbCdUG As Short

        glbCdUG = cDados.FieldByName("cdUnidadeGestora").AsInteger
        If Not funRecuperaSaldosExclusao(glbCdUG, -1, parMensagemErro, False) Then
            If parMensagemErro = "" Then
                parMensagemErro = SULibrary.modSULIB.glbRetorno
            End If
            Exit Function
        End If

        funExcluiMovimento = True

    End Function

    ''' <summary>
    ''' Initialiser that only calls subInicializaContainer.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        subInicializaContainer()
    End Sub

    ''' <summary>
    ''' Depth-first walk of the Movimento rows whose nrSequenciaSistema equals nrSequencia within
    ''' the same unit, recursing into each child it records. E.g. parent 100 with children 101 and
    ''' 102, and 105 under 101, appends 101, 105, 102 with the strings "101-100", "105-101",
    ''' "102-100".
    ''' </summary>
    Sub ProcuraFilhos(ByVal nrSequencia As Integer, ByVal parCdUG As Short)
        Dim glbRS As VBLibrary.DAORecordset

        ' The query is built in the shared glbSQL field. A recursive call overwrites it, which
        ' does not affect this call because its recordset is opened before any recursion starts.
        glbSQL = "SELECT nrSequencia, cdUnidadeGestora, inMovimentoRestos FROM Movimento"
        glbSQL = glbSQL & " WHERE nrSequenciaSistema = " & nrSequencia
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parCdUG
        glbSQL = glbSQL & " ORDER BY inMovimentoRestos DESC"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snapshot, glbPlataforma, glbRS) Then Exit Sub

        Do While Not glbRS.EOF
            ' And binds tighter than Or, so the test means: the row is a carry-over movement, or
            ' it is a non-carry-over row pointing at itself. Either case closes the recordset and
            ' leaves the whole sub, so later rows are not visited. The self-reference case stops
            ' endless recursion on a row whose nrSequenciaSistema is its own number.
            If glbRS("inMovimentoRestos").Value Or glbRS("inMovimentoRestos").Value = False And glbRS("nrSequencia").Value = nrSequencia Then
                Call glbRS.Close()
                Exit Sub
            End If

            ' The child is appended before recursing, so in both arrays a parent always comes
            ' before its descendants.
            ReDim Preserve glbSequencia2(UBound6(glbSequencia2, 1) + 1)
            glbSequencia2(UBound6(glbSequencia2, 1)) = glbRS("nrSequencia").Value
            ReDim Preserve glbSequencia1(UBound6(glbSequencia1, 1) + 1)
            glbSequencia1(UBound6(glbSequencia1, 1)) = glbRS("nrSequencia").Value & "-" & nrSequencia

            'procura os filhos da execucao de resto
            Call ProcuraFilhos(glbRS("nrSequencia").Value, glbRS("cdUnidadeGestora").Value)
            glbRS.MoveNext()
        Loop

        Call glbRS.Close()

    End Sub

#End Region

End Class
