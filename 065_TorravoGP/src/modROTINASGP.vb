' Payroll routines for the yearly tax reports: a topic-description lookup, two string-cleaning
' helpers, a per-month total calculator for two topic/subtopic pairs, a RAIS parameter seeder and
' a company-name lookup. Every database routine follows the same pattern. It builds its statement
' in the shared glbSQL, runs it through supCreateRecordset, reads the rows and closes the cursor.
' Most routines read and close the shared glbSnapShot. The main ledger query in ApuraTopico54
' passes its own rs instead. Because glbSQL and glbSnapShot are shared, one routine's query must
' be fully read and closed before the next routine reuses them.
Imports SULibrary
Imports VBLibrary

Public Module modROTINASGP
    Public glbCampoAcumulador() As typCampoAcumulador


    ''' <summary>
    ''' Returns DsTopico from the first DirfTopico row matching the base year and topic. The
    ''' subtopic filter is added only when pSub is above zero, so the default 0 matches any subtopic
    ''' and TOP 1 picks one of them. Returns "" when the query fails or finds no row.
    ''' </summary>
    Function DsTopico(Pano As Integer, pTopico As Integer, Optional pSub As Integer = 0) As String
        DsTopico = ""
        ' A zero or negative pSub leaves the subtopic out of the filter entirely rather than
        ' matching subtopic 0.
        If pSub > 0 Then
            glbSQL = "SELECT TOP 1 * FROM DirfTopico where dtAnoBase = " & Pano & " and cdTopico = " & pTopico & " and cdSubTopico = " & pSub
        Else
            glbSQL = "SELECT TOP 1 * FROM DirfTopico where dtAnoBase = " & Pano & " and cdTopico = " & pTopico
        End If
        ' On failure the mouse pointer is reset and the function exits with its initial "" result,
        ' without touching glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = 0
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            DsTopico = glbSnapShot("DsTopico").Value
        End If
        ' Closing here frees the shared snapshot for the next routine that builds a query.
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Returns a copy of pRegistro with every carriage return, line feed, backspace and tab
    ''' removed, keeping all other characters in order. No return type is declared, so the result
    ''' comes back as Object holding a String. Example: "A" &amp; vbTab &amp; "B" &amp; vbCrLf gives
    ''' "AB". An empty input skips the loop and returns "".
    ''' </summary>
    Function TiraEnterRotinas(pRegistro As String)
        ' The counter is a Short, so the input must stay within 32767 characters.
        Dim pIndice As Short
        Dim pRegAux As String

        pRegAux = ""
        For pIndice = 1 To VB6Methods.Len6(pRegistro)
            ' Each character is tested once against the four control characters and appended only
            ' if it matches none of them.
            If Not (Mid(pRegistro, pIndice, 1) = vbCr Or Mid(pRegistro, pIndice, 1) = vbLf Or Mid(pRegistro, pIndice, 1) = vbBack Or Mid(pRegistro, pIndice, 1) = vbTab) Then
                pRegAux = pRegAux & Mid(pRegistro, pIndice, 1)
            End If
        Next

        TiraEnterRotinas = pRegAux

    End Function

    'atualiza verbas Organizadas em topicos retiradas com caracteres inválidos
    Sub TrocaCaracteres(p1 As String, p2 As String)

        ' Rewrites the shared glbItemSelect in place, replacing each single character equal to p1
        ' with p2. Example: "a/b/c" with p1 "/" and p2 "-" becomes "a-b-c". An empty p2 deletes
        ' the matches. Because each comparison is against one character, a p1 longer than one
        ' character never matches and the text comes back unchanged.
        Dim PIndice As Short
        Dim PRegistro As String

        ' A Nothing, empty or whitespace-only value leaves glbItemSelect exactly as it was, spaces
        ' included.
        If Trim(glbItemSelect & "") = "" Then
            Exit Sub
        End If
        PRegistro = ""
        For PIndice = 1 To VB6Methods.Len6(glbItemSelect)
            If Mid(glbItemSelect, PIndice, 1) = p1 Then
                PRegistro = PRegistro & p2
            Else
                PRegistro = PRegistro & Mid(glbItemSelect, PIndice, 1)
            End If
        Next
        ' The rebuilt string replaces the global, so every later reader of glbItemSelect sees the
        ' substituted text.
        glbItemSelect = PRegistro
    End Sub

    ''' <summary>
    ''' Runs only for topic 3 subtopic 6 or topic 5 subtopic 4; And binds tighter than Or in the
    ''' guard, and any other pair does nothing. It loads each verba's category, then walks the
    ''' contract's ledger rows ordered by payment date and calculation type. Signed vlMensal values
    ''' are summed per month into pvlTribut, which is written to vltMes when the payment month
    ''' changes and once more after the loop. Finally, if any month is non-zero, the key's old row
    ''' in PArquivo is deleted and a new one inserted.
    ''' </summary>
    Sub ApuraTopico54(plocAnoBase As Integer, pcdtopico As Integer, pcdSubTopico As Integer, PcdMatricula As Integer, pSqContrato As Integer, PcdPessoa As Integer, PdtRescisao As Object, PArquivo As String)
        Dim rs As DAORecordset
        ' ********************************************************
        ' * Pega valores lançados na Ficha Financeira da Verba   *
        ' ********************************************************
        If pcdtopico = 3 And pcdSubTopico = 6 Or (pcdtopico = 5 And pcdSubTopico = 4) Then
            ' Lookup of TpCategoria indexed directly by cdVerba. Its first letter later decides
            ' how the retification flag changes a row's sign.
            Dim pcdverba() As String        'Conversão da tabela Verba-TpCategoria
            Dim pvlTribut As Double
            Dim InRetificacao As String
            Dim pDtCalculo As String
            Dim pFinal As New VB6FixedString(1)
            Dim pmes As Short
            Dim pDataFin As String
            Dim pInOperacao As New VB6FixedString(1)
            Dim pTipoCalculo As Short
            Dim vltMes() As Decimal
            Dim pSomaOrdOutrosTribut As Double
            Dim pSomaExtratOutrosTribut As Double
            Dim pDtPagObs As String
            Dim pDataTrab As String
            ' Indexes 1 to 12 take the month totals. Both writes use pmes taken from Month(), so
            ' index 13 is never filled here and VlMes13 is always written as 0.
            ReDim vltMes(13)

            glbSQL = " select cdverba, tpCategoria from Verba "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            End If
            ' The array is sized to 10000, so every cdVerba in Verba must fall between 0 and 10000
            ' to be stored.
            ReDim pcdverba(10000)

            While Not glbSnapShot.EOF
                pcdverba(glbSnapShot("cdVerba").Value) = glbSnapShot("TpCategoria").Value
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            ' pDtCalculo holds the date of the month being accumulated, and "" means no month is
            ' open yet. pDtPagObs holds the competence date that opened it. pTipoCalculo holds the
            ' first calculation type seen in the month. pFinal holds the sign of the captured IRRF
            ' amount.
            pvlTribut = 0
            pDtCalculo = ""  'Data do cálculo da financeira
            pDtPagObs = ""  'Data da obsevação
            pTipoCalculo = 0
            pSomaOrdOutrosTribut = 0
            pSomaExtratOutrosTribut = 0

            ' pega verbas montado Ficha Financeira 
            pFinal.Value = "+"
            ' Base query shared by every branch: the contract's FichaFinanceira rows joined to the
            ' DirfVerbaTopico mapping for this year, topic and subtopic. It yields each row's
            ' value together with its mapped operation sign and target month nrMes.
            pDataFin = "SELECT FichaFinanceira.TpCalculo,"
            pDataFin = pDataFin & " FichaFinanceira.dtCompetencia, FichaFinanceira.dtPagamento,"
            pDataFin = pDataFin & " FichaFinanceira.inRetificacao, FichaFinanceira.vlMensal,"
            pDataFin = pDataFin & " FichaFinanceira.cdVerba, DirfVerbaTopico.InOperacao, DirfVerbaTopico.nrMes "
            pDataFin = pDataFin & " From FichaFinanceira, DirfVerbaTopico"
            pDataFin = pDataFin & " Where (DirfVerbaTopico.dtAnoBase = " & plocAnoBase
            pDataFin = pDataFin & "  and DirfVerbaTopico.cdTopico = " & pcdtopico
            pDataFin = pDataFin & "  and DirfVerbaTopico.cdSubTopico = " & pcdSubTopico & ")"
            pDataFin = pDataFin & " and (FichaFinanceira.cdmatricula = " & PcdMatricula
            pDataFin = pDataFin & "  and FichaFinanceira.sqcontrato = " & pSqContrato & ")"
            pDataFin = pDataFin & " and (FichaFinanceira.cdVerba = DirfVerbaTopico.cdVerba)"
            ' Topic 5 filters by competence year and first looks only at calculation types 6 and
            ' 7. Only when that returns nothing does it fall back to type 9, plus type 1 when
            ' there is a rescission.
            If pcdtopico = 5 Then
                glbSQL = pDataFin
                glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 6 or FichaFinanceira.tpCalculo = 7)"
                glbSQL = glbSQL & " and (year(FichaFinanceira.dtCompetencia) = " & plocAnoBase & ") "
                glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtPagamento, FichaFinanceira.tpCalculo"
                ' This query and the fallback below pass rs, so the rows come back in a private
                ' recordset instead of glbSnapShot.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
                ' An empty first result triggers a second query that reuses the same rs variable.
                If rs.EOF Then
                    glbSQL = pDataFin
                    glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 "
                    ' Type 1 rows are included only when the rescission date is set and falls in
                    ' the base year or the year before. With base year N, a rescission in N-1 adds
                    ' type 1, while one in N-2 leaves type 9 alone.
                    If Not IsNull(PdtRescisao) Then
                        If Year(PdtRescisao) = plocAnoBase Or Year(PdtRescisao) = plocAnoBase - 1 Then
                            glbSQL = glbSQL & "  or  FichaFinanceira.tpCalculo = 1)"
                        Else
                            glbSQL = glbSQL & ")"
                        End If
                    Else
                        glbSQL = glbSQL & ")"
                    End If
                    glbSQL = glbSQL & " and (year(FichaFinanceira.dtCompetencia) = " & plocAnoBase & ") "
                    glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtPagamento, FichaFinanceira.tpCalculo"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                        VB6Methods.Screen6.MousePointer = 0
                        Exit Sub
                    End If
                End If
            Else
                ' Other topics filter by payment year instead of competence year and go straight
                ' to type 9, plus type 1 under the same rescission rule.
                pDataFin = pDataFin & " and (year(FichaFinanceira.dtPagamento) = " & plocAnoBase & ")"
                glbSQL = pDataFin
                glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo = 9 "
                If Not IsNull(PdtRescisao) Then
                    If Year(PdtRescisao) = plocAnoBase Or Year(PdtRescisao) = plocAnoBase - 1 Then
                        glbSQL = glbSQL & "  or  FichaFinanceira.tpCalculo = 1)"
                    Else
                        glbSQL = glbSQL & ")"
                    End If
                Else
                    glbSQL = glbSQL & ")"
                End If

                glbSQL = glbSQL & " ORDER BY FichaFinanceira.dtPagamento, FichaFinanceira.tpCalculo"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rs) Then
                    VB6Methods.Screen6.MousePointer = 0
                    Exit Sub
                End If
            End If

            ' Each row either jumps to skip, which only advances the cursor, or passes the
            ' month-break logic before its value is added.
            While Not rs.EOF
                If pcdtopico = 5 Then
                    ' Topic 5 rows must have competence in the base year, and other topics' rows
                    ' must be paid in it. Anything else is skipped even if the query returned it.
                    If Year(rs("DtCompetencia").Value) <> plocAnoBase Then
                        GoTo skip
                    End If
                Else
                    If Year(rs("DtPagamento").Value) <> plocAnoBase Then
                        GoTo skip
                    End If
                End If

                ' For topic 5, type 7 rows count only when the payment itself also falls in the
                ' base year.
                If (rs("tpCalculo").Value = 7 And pcdtopico = 5) Then
                    'Año abaixo-13º outra fonte
                    If Year(rs("DtPagamento").Value) <> plocAnoBase Then
                        GoTo skip
                    End If
                End If
                ' A topic 5 row paid in the following year never closes a month. If nothing is
                ' open yet, it opens one dated by its competence, so the final flush writes to the
                ' competence month.
                If Year(rs("DtPagamento").Value) = plocAnoBase + 1 And pcdtopico = 5 Then
                    ' Ano acima, antecipa para quando virada de ano e ainda não houve pagamento para zerar variaveis
                    If pDtCalculo = "" Then
                        pDtCalculo = rs("DtCompetencia").Value 'Data do cálculo da financeira
                        pDtPagObs = rs("DtCompetencia").Value  'Data da obsevação
                        pTipoCalculo = 0
                        pvlTribut = 0 'Tributária
                        pTipoCalculo = 0
                        pSomaOrdOutrosTribut = 0
                        pSomaExtratOutrosTribut = 0
                        pFinal.Value = "+"
                    End If
                Else
                    ' Month break. The row's payment year and month are compared with the open
                    ' month. On a change, the previous month is flushed and the counters reset. On
                    ' the first row pDtCalculo is "" and nothing is written; the month is simply
                    ' opened.
                    If VB6Methods.Format6(rs("DtPagamento").Value, "yyyy/mm", 0, 0) <> VB6Methods.Format6(pDtCalculo, "yyyy/mm", 0, 0) Then
                        ' grava os valores quebra por mês
                        If pDtCalculo <> "" Then
                            ' Flush. The captured IRRF amount is added, or subtracted when pFinal
                            ' is "-", and a negative result is clamped to 0. Example: 1000 with
                            ' 150 under "-" gives 850. 100 with 150 under "-" gives -50, stored as
                            ' 0.
                            pmes = CShort(Month(pDtCalculo))
                            'soma sinal do resultado de ordinária e tributária para ver se houve mudança(Janeiro)
                            If pSomaExtratOutrosTribut > 0 Or pSomaOrdOutrosTribut > 0 Then
                                'jan
                                If pFinal.Value = "-" Then
                                    'se ordinaria ja foi preenchido ignora tributária
                                    If pSomaOrdOutrosTribut > 0 Then
                                        pvlTribut = pvlTribut - pSomaOrdOutrosTribut
                                    Else
                                        pvlTribut = pvlTribut - pSomaExtratOutrosTribut
                                    End If
                                Else
                                    'se ordinaria ja foi preenchido ignora tributária
                                    If pSomaOrdOutrosTribut > 0 Then
                                        pvlTribut = pvlTribut + pSomaOrdOutrosTribut
                                    Else
                                        pvlTribut = pvlTribut + pSomaExtratOutrosTribut
                                    End If
                                End If
                            End If
                            If pvlTribut < 0 Then
                                pvlTribut = 0
                            End If
                            ' Stores the month total at the month of the open date. A later flush
                            ' to the same month overwrites, not adds.
                            vltMes(pmes) = pvlTribut
                        End If

                        ' The new month is keyed by payment date. Its competence date is kept
                        ' separately for the calculation-type filter below.
                        pDtCalculo = rs("DtPagamento").Value 'Data do cálculo da financeira
                        pDtPagObs = rs("DtCompetencia").Value  'Data da obsevação
                        'zera variaveis para proximo mês
                        pTipoCalculo = 0
                        pvlTribut = 0 'Tributária
                        pTipoCalculo = 0
                        pSomaOrdOutrosTribut = 0
                        pSomaExtratOutrosTribut = 0
                        pFinal.Value = "+"
                    End If
                End If
                ' For topics other than 5, the first calculation type seen in the month becomes
                ' the reference. A row of another type is skipped when its competence month equals
                ' that of the row that opened the month. Example: a month opened by a type 9 row
                ' with March competence ignores a type 1 row of March competence but keeps one of
                ' February competence.
                If pcdtopico <> 5 Then
                    If pTipoCalculo = 0 Then
                        pTipoCalculo = rs("tpCalculo").Value
                    End If
                    If rs("tpCalculo").Value <> pTipoCalculo Then
                        If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(pDtPagObs, "yyyy/mm", 0, 0) Then
                            GoTo skip
                        End If
                    End If
                Else
                    ' Topic 5 applies the same reference-type rule only to types 1 and 9. Types 6
                    ' and 7 pass through unfiltered.
                    If rs("tpCalculo").Value = 1 Or rs("tpCalculo").Value = 9 Then
                        If pTipoCalculo = 0 Then
                            pTipoCalculo = rs("tpCalculo").Value
                        End If
                        If rs("tpCalculo").Value <> pTipoCalculo Then
                            If VB6Methods.Format6(rs("DtCompetencia").Value, "yyyy/mm", 0, 0) = VB6Methods.Format6(pDtPagObs, "yyyy/mm", 0, 0) Then
                                GoTo skip
                            End If
                        End If
                    End If
                End If
                ' Verbas 1158 and 1197 are not summed directly. Their value is held aside with its
                ' mapped sign and applied only at the month flush.
                If rs("cdVerba").Value = 1158 Or rs("cdVerba").Value = 1197 Then
                    ' 1158-IRRF/Rescisão Mês Atual  e 1299-IRRF/Trabalhado Mês Atual
                    ' 1197-Irrf sobre Salário
                    If pSomaOrdOutrosTribut = 0 Then
                        ' Only the first non-zero amount per month is kept. Later rows of these
                        ' verbas, or a second one of the pair, are ignored until the counters
                        ' reset.
                        pSomaOrdOutrosTribut = rs("vlMensal").Value
                        pFinal.Value = "+"
                        If Not IsNull(rs("inOperacao").Value) Then
                            If rs("inOperacao").Value = "-" Then
                                pFinal.Value = "-"
                            End If
                        End If
                    End If
                Else
                    ' Verba 1299 matches neither branch, so it contributes nothing to any month.
                    If rs("cdVerba").Value <> 1299 Then
                        ' The row's sign starts as "+" and becomes "-" only when the mapping says
                        ' so. A null mapping keeps "+".
                        pInOperacao.Value = "+"
                        If Not IsNull(rs("inOperacao").Value) Then
                            If rs("inOperacao").Value = "-" Then
                                pInOperacao.Value = "-"
                            End If
                        End If

                        '30/10/2018 manutencao dtcalculo
                        If Year(rs("DtPagamento").Value) = plocAnoBase + 1 And pcdtopico = 5 Then
                            ' pmes is the month the row belongs to and is compared with nrMes
                            ' below. Topic 5 rows paid in the next year use their competence
                            ' month, all others their payment month.
                            pmes = CShort(Month(rs("DtCompetencia").Value))
                        Else
                            pmes = CShort(Month(rs("DtPagamento").Value))
                        End If
                        ' Rows flagged "B" keep their mapped sign. Otherwise the verba category
                        ' adjusts it. For categories P and V, a "D" flag flips the sign and any
                        ' other flag forces "-". For category D, a "C" flag flips the sign and any
                        ' other flag forces "+". Example: category P mapped "+" and flagged "D"
                        ' becomes "-"; mapped "-" and flagged "D" becomes "+".
                        If rs("inRetificacao").Value <> "B" Then
                            '(C)Crédito,(D)Débito,(B)como era,(A)valor acumulado,(V)valor-torravo
                            ' Para colocar o  valor na devida coluna
                            'C apura qual verba(P)OSITIVA OU(N)EGATIVA e coloca o valor na devida coluna
                            InRetificacao = "F"
                            ' A verba missing from the Verba table leaves its slot empty, so Left
                            ' gives "", no category branch matches and the mapped sign stands.
                            InRetificacao = Left(pcdverba(rs("cdVerba").Value), 1)
                            If InRetificacao = "P" Then
                                'Positivo (Inverte sinal crédito)
                                If rs("inRetificacao").Value = "D" Then
                                    If pInOperacao.Value = "-" Then
                                        pInOperacao.Value = "+"
                                    Else
                                        pInOperacao.Value = "-"
                                    End If
                                Else
                                    ' soma o valor
                                    If pInOperacao.Value = "+" Then
                                        pInOperacao.Value = "-"
                                    End If
                                End If
                            ElseIf InRetificacao = "D" Then
                                'Desconto (Inverte sinal débito)
                                If rs("inRetificacao").Value = "C" Then
                                    If pInOperacao.Value = "+" Then
                                        pInOperacao.Value = "-"
                                    Else
                                        pInOperacao.Value = "+"
                                    End If
                                Else
                                    ' soma o valor
                                    If pInOperacao.Value = "-" Then
                                        pInOperacao.Value = "+"
                                    End If
                                End If
                            ElseIf InRetificacao = "V" Then
                                'Positivo (Inverte sinal crédito)
                                If rs("inRetificacao").Value = "D" Then
                                    If pInOperacao.Value = "-" Then
                                        pInOperacao.Value = "+"
                                    Else
                                        pInOperacao.Value = "-"
                                    End If
                                Else
                                    ' soma o valor
                                    If pInOperacao.Value = "+" Then
                                        pInOperacao.Value = "-"
                                    End If
                                End If
                            End If
                        End If
                        ' pDataTrab is set only when the rescission is in the base year and its
                        ' month is on or before the row's month. The row's month is competence for
                        ' topic 5 and payment otherwise. This selects the looser inclusion rule
                        ' below.
                        pDataTrab = ""

                        If Not IsNull(PdtRescisao) Then
                            If Year(PdtRescisao) = plocAnoBase Then
                                If pcdtopico = 5 Then
                                    If Month(PdtRescisao) <= Month(rs("DtCompetencia").Value) Then
                                        'Soma valor de 13º apos a demissao
                                        pDataTrab = PdtRescisao
                                    End If
                                Else
                                    If Month(PdtRescisao) <= Month(rs("DtPagamento").Value) Then
                                        ' registra a data da rescisao para ultimo mes (CALCULO RESCISORIO)
                                        pDataTrab = PdtRescisao
                                    End If
                                End If
                            End If
                        End If

                        ' Without a rescission match, nrMes 13 rows always count. Type 9 rows
                        ' count when nrMes is 0 or equals pmes. Any other row adds nothing.
                        ' Example: a type 1 row with nrMes 0 is ignored here.
                        If pDataTrab = "" Then
                            If rs("nrMes").Value = 13 Then
                                ' REGRA DE PREENCHIMENTO MES 13
                                'Soma a verba dependendo do multiplicador
                                'Só tem multiplicador se aparecer uma verba no TOPICO 5 e SUBTOPICO 4.
                                If IsNull(pInOperacao.Value) Then
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                ElseIf pInOperacao.Value = "-" Then
                                    pvlTribut = pvlTribut - rs("vlMensal").Value
                                Else
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                End If
                            ElseIf rs("tpCalculo").Value = 9 Then
                                ' nrMes 0 acts as a wildcard month for type 9 rows. Any other
                                ' nrMes must equal the row's own month to be summed.
                                If rs("nrMes").Value = 0 Then
                                    ' REGRA DE PREENCHIMENTO MES ANTIGO 13 - para 'Salario','13º Integral','13º Pro-Labore'
                                    'Soma a verba dependendo do multiplicador
                                    'Só tem multiplicador se aparecer uma verba no TOPICO 5 e SUBTOPICO 4.
                                    If IsNull(pInOperacao.Value) Then
                                        pvlTribut = pvlTribut + rs("vlMensal").Value
                                    ElseIf pInOperacao.Value = "-" Then
                                        pvlTribut = pvlTribut - rs("vlMensal").Value
                                    Else
                                        pvlTribut = pvlTribut + rs("vlMensal").Value
                                    End If
                                ElseIf rs("nrMes").Value = pmes Then
                                    ' REGRA DE PREENCHIMENTO RESTANTE DOS MESES
                                    'Soma a verba dependendo do multiplicador
                                    'Só tem multiplicador se aparecer uma verba no TOPICO 5 e SUBTOPICO 4.
                                    If IsNull(pInOperacao.Value) Then
                                        pvlTribut = pvlTribut + rs("vlMensal").Value
                                    ElseIf pInOperacao.Value = "-" Then
                                        pvlTribut = pvlTribut - rs("vlMensal").Value
                                    Else
                                        pvlTribut = pvlTribut + rs("vlMensal").Value
                                    End If
                                End If
                            End If
                        Else
                            'soma tributação se estiver demitido mais verba de 13 próximo ao verba anual
                            If rs("nrMes").Value = 13 Then
                                ' After the rescission month the calculation type no longer
                                ' matters. The same type 1 row with nrMes 0 that the branch above
                                ' ignores is counted here.
                                If IsNull(pInOperacao.Value) Then
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                ElseIf pInOperacao.Value = "-" Then
                                    pvlTribut = pvlTribut - rs("vlMensal").Value
                                Else
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                End If
                            ElseIf rs("nrMes").Value = 0 Then
                                If IsNull(pInOperacao.Value) Then
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                ElseIf pInOperacao.Value = "-" Then
                                    pvlTribut = pvlTribut - rs("vlMensal").Value
                                Else
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                End If
                            ElseIf rs("nrMes").Value = pmes Then
                                If IsNull(pInOperacao.Value) Then
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                ElseIf pInOperacao.Value = "-" Then
                                    pvlTribut = pvlTribut - rs("vlMensal").Value
                                Else
                                    pvlTribut = pvlTribut + rs("vlMensal").Value
                                End If
                            End If
                        End If
                    End If
                End If
skip:

                ' The cursor advances for every row, whether it was counted or skipped.
                rs.MoveNext()
            End While

            'grava os valores quebra por mês(Janeiro)
            If pDtCalculo <> "" Then
                ' The loop flushes only when the month changes, so the last open month is written
                ' here with the same IRRF sign and zero-clamp rules.
                pmes = CShort(Month(pDtCalculo))
                'soma sinal do resultado de ordinária e tributária para ver se houve mudança
                If pSomaExtratOutrosTribut > 0 Or pSomaOrdOutrosTribut > 0 Then
                    'jan
                    If pFinal.Value = "-" Then
                        'se ordinaria ja foi preenchido ignora tributária
                        If pSomaOrdOutrosTribut > 0 Then
                            pvlTribut = pvlTribut - pSomaOrdOutrosTribut
                        Else
                            pvlTribut = pvlTribut - pSomaExtratOutrosTribut
                        End If
                    Else
                        'se ordinaria ja foi preenchido ignora tributária
                        If pSomaOrdOutrosTribut > 0 Then
                            pvlTribut = pvlTribut + pSomaOrdOutrosTribut
                        Else
                            pvlTribut = pvlTribut + pSomaExtratOutrosTribut
                        End If
                    End If
                End If
                If pvlTribut < 0 Then
                    pvlTribut = 0
                End If
                vltMes(pmes) = pvlTribut
            End If
            ' rs is closed before any write. The DELETE and INSERT below go through the shared
            ' helper without it.
            rs.Close()
            ' When every month is zero, nothing is deleted or inserted, so any row already in
            ' PArquivo for this key is left as it was.
            If vltMes(1) = 0 And vltMes(2) = 0 And vltMes(3) = 0 And vltMes(4) = 0 And vltMes(5) = 0 And vltMes(6) = 0 And vltMes(7) = 0 And vltMes(8) = 0 And vltMes(9) = 0 And
                vltMes(10) = 0 And vltMes(11) = 0 And vltMes(12) = 0 And vltMes(13) = 0 Then
            Else
                'grava na tabela temporária
                glbSQL = "DELETE From " & PArquivo
                ' Deleting by matricula, contract, person, topic and subtopic before inserting
                ' keeps one row per key in the caller-named table.
                glbSQL = glbSQL & " where cdMatricula = " & PcdMatricula
                glbSQL = glbSQL & "  and sqContrato = " & pSqContrato
                glbSQL = glbSQL & "  and CdPessoa = " & PcdPessoa
                glbSQL = glbSQL & "  and CdTopico = " & pcdtopico
                glbSQL = glbSQL & "  and CdSubTopico = " & pcdSubTopico
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                     4, glbPlataforma) Then
                End If

                ' Month totals go in as VlMes1 to VlMes13 in array order, after the five key
                ' columns.
                glbSQL = "INSERT INTO " & PArquivo & "("
                glbSQL = glbSQL & "cdMatricula,"
                glbSQL = glbSQL & "sqContrato,"
                glbSQL = glbSQL & "CdPessoa,"
                glbSQL = glbSQL & "CdTopico,"
                glbSQL = glbSQL & "CdSubTopico,"
                glbSQL = glbSQL & "VlMes1,"
                glbSQL = glbSQL & "VlMes2,"
                glbSQL = glbSQL & "VlMes3,"
                glbSQL = glbSQL & "VlMes4,"
                glbSQL = glbSQL & "VlMes5,"
                glbSQL = glbSQL & "VlMes6,"
                glbSQL = glbSQL & "VlMes7,"
                glbSQL = glbSQL & "VlMes8,"
                glbSQL = glbSQL & "VlMes9,"
                glbSQL = glbSQL & "VlMes10,"
                glbSQL = glbSQL & "VlMes11,"
                glbSQL = glbSQL & "VlMes12,"
                glbSQL = glbSQL & "VlMes13,"
                glbSQL = glbSQL & "InControle"
                glbSQL = glbSQL & ") VALUES ( "
                glbSQL = glbSQL & PcdMatricula
                glbSQL = glbSQL & "," & pSqContrato
                glbSQL = glbSQL & "," & PcdPessoa
                glbSQL = glbSQL & "," & pcdtopico
                glbSQL = glbSQL & "," & pcdSubTopico
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(1)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(2)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(3)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(4)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(5)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(6)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(7)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(8)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(9)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(10)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(11)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(12)))
                glbSQL = glbSQL & "," & supConverteNumeroFormatoAmericano(Convert.ToDouble(vltMes(13)))
                ' The Boolean is concatenated as its text form, so the statement carries the word
                ' False for InControle.
                glbSQL = glbSQL & "," & False
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                    4, glbPlataforma) Then
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Seeds the RAIS parameter tables for one year. It inserts six RaisTopico descriptions and
    ''' fixed verba mappings for topics 1, 2, 3 and 5, then maps to topic 4 every verba tied to
    ''' process type 2 whose category is not F. All mappings use subtopic 0, nrMes 0 and operation
    ''' "+". Topic 6 receives a description but no verba.
    ''' </summary>
    Sub GeraParametrosRAIS(Pano As String)

        ' With Resume Next, a failing insert, such as a row that already exists, is passed over
        ' and the remaining inserts still run.
        On Error Resume Next

        ' Val keeps only the leading number, so " 12x" becomes "12" and non-numeric text becomes
        ' "0". Pano is passed ByVal, so the caller's variable is not changed.
        Pano = CStr(Val(Pano))

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 1 & ",'" & "Salário Contratual" & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 2 & ",'" & "13º Salário - Adiantamento" & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & ",'" & "13º Salário - Parcela Final" & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 4 & ",'" & "Remuneração Mensal" & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 5 & ",'" & "Aviso Prévio Indenizado" & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,dsTopico)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 6 & ",'" & "Base Participação PAT." & "')"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        'ATUALIZAR topico e sub com verbas
        glbSQL = "insert into RaisVerbaTopico "
        ' Topic 1 gets verba 1198, topic 2 gets 544 and 545, topic 3 gets eight verbas from 524 to
        ' 568, and topic 5 gets 510.
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 1 & "," & 0 & "," & 0 & "," & 1198 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 2 & "," & 0 & "," & 0 & "," & 544 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 2 & "," & 0 & "," & 0 & "," & 545 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 524 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 525 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 546 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 548 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 549 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 550 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 551 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 567 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 3 & "," & 0 & "," & 0 & "," & 568 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        glbSQL = "insert into RaisVerbaTopico "
        glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
        glbSQL = glbSQL & " values ("
        glbSQL = glbSQL & Pano & "," & 5 & "," & 0 & "," & 0 & "," & 510 & "," & "'+'" & ")"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                            4, glbPlataforma) Then
        End If

        '*****Verbas de Remuneração Mensal *****
        glbSQL = "Select Verba.CdVerba from verba INNER JOIN verbatipoprocesso ON verba.CdVerba = verbatipoprocesso.cdVerba where ((verbatipoprocesso.cdTipoProcesso = 2) AND (verba.TpCategoria <> " & Chr(34) & "F" & Chr(34) & "))"
        ' The category literal F is wrapped in double quotes via Chr(34), so the statement relies
        ' on a SQL dialect that accepts double-quoted strings. This read returns to glbSnapShot.
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                         2, glbPlataforma) Then
            ' This is the only failure in the routine that is not passed over: a failed read of
            ' the verba list exits the application.
            VB6Methods.ApplicationExit6()
            Exit Sub
        End If
        ' One insert per returned verba, each built from the current row's cdVerba while the
        ' snapshot is still open. The snapshot is closed after the last row.
        While Not (glbSnapShot.EOF)
            glbSQL = "insert into RaisVerbaTopico "
            glbSQL = glbSQL & " (dtAnoBase,cdTopico,cdSubTopico,nrMes,cdVerba,inOperacao)"
            glbSQL = glbSQL & " values ("
            glbSQL = glbSQL & Pano & "," & 4 & "," & 0 & "," & 0 & "," & ""
            glbSQL = glbSQL & glbSnapShot("cdVerba").Value & "," & "'+')"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                                4, glbPlataforma) Then
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()


    End Sub

    ''' <summary>
    ''' Returns NaEmpresa for the company code from RolEmpresas in the main database, which is not
    ''' the company database the other routines use. Returns "" on query failure or when no row
    ''' matches.
    ''' </summary>
    Public Function LeituraEmpresa(PEmpresa As String) As String
        LeituraEmpresa = ""
        ' Val turns the code into a number first, so "007" and "7" match the same company and a
        ' non-numeric code searches for 0.
        glbSQL = "Select TOP 1 NaEmpresa from RolEmpresas where cdEmpresa =" & CStr(Val(PEmpresa))
        ' On failure only the mouse pointer is reset. The shared snapshot is closed only on the
        ' success path.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = 0
        Else
            If Not glbSnapShot.EOF Then
                LeituraEmpresa = glbSnapShot("NaEmpresa").Value
            End If
            glbSnapShot.Close()
        End If
    End Function
End Module
