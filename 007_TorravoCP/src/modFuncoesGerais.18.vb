' Builds SQL fragments and report sections for the financial reports. Two private helpers emit a
' scalar CASE expression that looks up a nature's description or code valid on the global movement
' date, and a boolean check tests the account hierarchy. The signature printer loads a signer
' configuration with fallbacks, lays the signers out as side-by-side columns in an in-memory
' container, and then sends each line to text, Excel or a returned string. The explanatory-note
' printer does the same for a single note. The Excel word-wrapper and its helper advance the
' caller's Excel row by reference, and the last function tests a parameter value.
Imports SULibrary
Imports VBLibrary

Partial Public Module modFuncoesGerais
    '------------------------------------------------------------------------------------------------------------------------------------------------------<sumhead>
    '   Descrição:  função que monta o parte do sql que pega a  descricao informando o  codigo da natureza, tipo da natureza e  origem informados
    '------------------------------------------------------------------------------------------------------------------------------------------------------</sumhead>
    Private Function obterSQLDescricaoNatureza(parOrigem As enumContaCorrente, parTipo As enumTipoOrigem, parDataInicio As Date, parDataFim As Date) As String

        ' Returns one SELECT-list item: a CASE that, for a positive id in the movement row, runs a
        ' scalar subquery through the origin, type, validity, level and nature tables of the PPA
        ' database (prefixed by glbPrefixoPPA) and yields the occurrence description. Zero or
        ' negative ids fall through to the raw column cast to text. The caller's FROM must expose
        ' MovimentoCC_TCE, and SQL Server raises an error at run time if the subquery matches more
        ' than one occurrence.
        Dim lstrSQL As String = ""
        Dim lstrcoluna As String = ""

        ' The despesa type reads ID_NATUREZA_DESPESA; every other type value reads
        ' ID_NATUREZA_RECEITA, and the same name later aliases the result.
        If (parTipo = enumTipoOrigem.NaturezaDespesaTipoOrigem) Then
            lstrcoluna = "ID_NATUREZA_DESPESA"
        Else
            lstrcoluna = "ID_NATUREZA_RECEITA"
        End If


        lstrSQL += " CASE  "
        lstrSQL += "      WHEN MovimentoCC_TCE." & lstrcoluna & " > 0 "
        lstrSQL += "         THEN (SELECT ocorrencia.Descricao"
        lstrSQL += "               FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO_ORIGEM tipo_origem"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_ORIGEM origem ON (origem.ID = tipo_origem.ID_NATUREZA_ORIGEM)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO tipo ON (tipo.ID = tipo_origem.ID_NATUREZA_TIPO)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_VIGENCIA vigencia ON (vigencia.ID_NATUREZA_TIPO_ORIGEM = tipo_origem.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_NIVEL nivel ON (nivel.ID_NATUREZA_VIGENCIA = vigencia.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA natureza ON (natureza.ID_NATUREZA_NIVEL = nivel.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_OCORRENCIA ocorrencia ON (ocorrencia.ID_NATUREZA = natureza.ID)"
        ' The enum arguments are concatenated as their numeric values, so they must match the ID
        ' columns of NATUREZA_ORIGEM and NATUREZA_TIPO.
        lstrSQL += "               WHERE Origem.ID = " & parOrigem
        lstrSQL += "                 AND tipo.ID = " & parTipo
        lstrSQL += "   AND natureza.ID = MovimentoCC_TCE." & lstrcoluna
        ' Validity is judged by the global glbDtMovimento, formatted through funSQLAjustaData, so
        ' that global must be set before the built SQL runs.
        lstrSQL += "                 AND " & funSQLAjustaData(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        lstrSQL += " BETWEEN vigencia.DATA_INICIO_VIGENCIA AND vigencia.DATA_FINAL_VIGENCIA) "
        lstrSQL += " ELSE CAST(" & lstrcoluna & " AS VARCHAR(2)) "
        ' Aliasing with the column name lets the outer query read the description under the same
        ' name the id had, e.g. ID_NATUREZA_DESPESA for the despesa type.
        lstrSQL += " END " & lstrcoluna

        Return lstrSQL

    End Function
    '------------------------------------------------------------------------------------------------------------------------------------------------------<sumhead>
    '   Descrição:  função que monta o parte do sql que pega o codigo de natureza da natureza informada para ser usado nas condições
    '------------------------------------------------------------------------------------------------------------------------------------------------------</sumhead>
    Private Function obterSQLCodigoNatureza(parOrigem As enumContaCorrente, parTipo As enumTipoOrigem) As String

        ' Same lookup as obterSQLDescricaoNatureza, but it yields natureza.codigo and carries no
        ' alias, so the expression can sit inside a WHERE or other condition where a column alias
        ' is not allowed.
        Dim lstrSQL As String = ""
        Dim lstrcoluna As String = ""

        If (parTipo = enumTipoOrigem.NaturezaDespesaTipoOrigem) Then
            lstrcoluna = "ID_NATUREZA_DESPESA"
        Else
            lstrcoluna = "ID_NATUREZA_RECEITA"
        End If


        lstrSQL += " CASE  "
        lstrSQL += "      WHEN MovimentoCC_TCE." & lstrcoluna & " > 0 "
        lstrSQL += "         THEN (SELECT natureza.codigo"
        lstrSQL += "               FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO_ORIGEM tipo_origem"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_ORIGEM origem ON (origem.ID = tipo_origem.ID_NATUREZA_ORIGEM)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_TIPO tipo ON (tipo.ID = tipo_origem.ID_NATUREZA_TIPO)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_VIGENCIA vigencia ON (vigencia.ID_NATUREZA_TIPO_ORIGEM = tipo_origem.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_NIVEL nivel ON (nivel.ID_NATUREZA_VIGENCIA = vigencia.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA natureza ON (natureza.ID_NATUREZA_NIVEL = nivel.ID)"
        lstrSQL += "               INNER JOIN " & glbPrefixoPPA & "PPA.dbo.NATUREZA_OCORRENCIA ocorrencia ON (ocorrencia.ID_NATUREZA = natureza.ID)"
        lstrSQL += "               WHERE Origem.ID = " & parOrigem
        lstrSQL += "                 AND tipo.ID = " & parTipo
        lstrSQL += "   AND natureza.ID = MovimentoCC_TCE." & lstrcoluna
        lstrSQL += "                 AND " & funSQLAjustaData(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        lstrSQL += " BETWEEN vigencia.DATA_INICIO_VIGENCIA AND vigencia.DATA_FINAL_VIGENCIA"
        lstrSQL += "               ) "
        lstrSQL += " ELSE CAST(" & lstrcoluna & " AS VARCHAR(2)) "
        ' No alias follows END, unlike the description variant; adding one would break callers
        ' that embed this expression in conditions.
        lstrSQL += " END"

        Return lstrSQL

    End Function
    Public Function funValidaEhContaFilho(parCdContaFilho As Integer, parcdContaPai As Integer) As Boolean
        Dim rs As New SULibrary.clsContainer
        On Error GoTo TrataErro
        ' Returns True only when PPAHierarquiaPlanoConta holds a row with exactly this child and
        ' parent pair. An error shows the translated message and the function leaves with the
        ' default False.
        modContainer.CarregaSQL_PA("SELECT cdContaContabil" &
                                   "   FROM PPAHierarquiaPlanoConta" &
                                   "  WHERE cdContaContabil = " & parCdContaFilho &
                                   "   AND cdContaContabilPai = " & parcdContaPai,
                                   rs, False)

        Return Not rs.EOF

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        Exit Function
    End Function

    ''' <summary>
    ''' Prints the signature block configured for a report. It loads the signers, substitutes person
    ''' data into their text, and packs them as columns of lcolLen characters separated by five
    ''' spaces into rows of rsAux. It then writes every row centered to the chosen output, advancing
    ''' parLinhaXLS for Excel or appending to parStrRetorno for generator output.
    ''' </summary>
    Private Sub sugImprimeAssinaturaRelatorio(parCdGrupoUG As Short, parCdRelatorio As Short, parSaida As enuTipoSaidaRelatorio, parColFim As Short, parTamanhoLinhaExcel As Short, parOrientacaoRelatorio As SULibrary.enuOrientacao, ByRef parLinhaXLS As Integer, ByRef parStrRetorno As String)

        Const conTamanhoMaxLinhaPaisagem = 150
        Const conTamanhoMaxLinhaRetrato = 130

        Dim lintTamanhoMaxLinha2 As Short

        ' Generator output width depends on page orientation: 150 characters in landscape, 130 in
        ' portrait.
        lintTamanhoMaxLinha2 = If(parOrientacaoRelatorio = SULibrary.enuOrientacao.enuPaisagem, conTamanhoMaxLinhaPaisagem, conTamanhoMaxLinhaRetrato)

        Dim rsPrinc As New SULibrary.clsContainer
        Dim rsAux As New SULibrary.clsContainer
        Dim lstrGuarda As String = ""
        Dim lcolLen As Short
        Dim lcolWidth As Short
        Dim lcolCount3 As Short
        Dim lintMargem As Integer
        Dim lvarAux As Object = Nothing

        Dim lblnAux As Boolean
        Dim lintTamanhoMaxLinha As Short
        Dim strSQL As String = ""
        Try

            ' Text output is fixed at 132 columns; Excel uses parTamanhoLinhaExcel, with 0 meaning
            ' 132.
            Select Case parSaida
                Case enuTipoSaidaRelatorio.enuTexto
                    lintTamanhoMaxLinha = 132
                Case enuTipoSaidaRelatorio.enuExcel
                    lintTamanhoMaxLinha = If(parTamanhoLinhaExcel = 0, 132, parTamanhoLinhaExcel)
                Case enuTipoSaidaRelatorio.enuGerador
                    lintTamanhoMaxLinha = lintTamanhoMaxLinha2
            End Select

            ' rsAux is a one-column buffer in which each record is one printed line of the
            ' finished block.
            rsAux.AddField("Linha", SULibrary.enuContainerDataType.enuText)

            strSQL = "    SELECT A.dsLinhasAssinatura, "
            strSQL = strSQL & "          CA.nrSaltoLinha, "
            strSQL = strSQL & "          CA.idImprime, "
            strSQL = strSQL & "          A.cdPessoa, "
            strSQL = strSQL & "          P.nmPessoa, "
            strSQL = strSQL & "          P.nrIdentidade + ' ' + P.nmOrgaoEmissor AS nrIdentidade, "
            strSQL = strSQL & "          P.nrCRC, "
            ' STR right-aligns the CPF number in 11 characters and REPLACE turns the leading
            ' spaces into zeros before the punctuation is inserted; e.g. 1234567 becomes
            ' 00001234567 and then 000.012.345-67.
            strSQL = strSQL & "          SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 1, 3) + '.' "
            strSQL = strSQL & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 4, 3) + '.' "
            strSQL = strSQL & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 7, 3) + '-' "
            strSQL = strSQL & "          + SUBSTRING(REPLACE(STR(P.nrCPF, 11, 0), ' ', '0'), 10, 2) AS nrCPF "
            strSQL = strSQL & "     FROM ConfiguracaoAssinatura CA "
            strSQL = strSQL & "LEFT JOIN ConfiguracaoAssinaturaAssinante CAA "
            strSQL = strSQL & "       ON CAA.cdConfiguracaoAssinatura = CA.cdConfiguracaoAssinatura "
            strSQL = strSQL & "LEFT JOIN Assinante A "
            strSQL = strSQL & "       ON A.cdAssinante = CAA.cdAssinante "
            strSQL = strSQL & "LEFT JOIN PPAPessoa P "
            strSQL = strSQL & "       ON P.cdPessoa = A.cdPessoa "
            strSQL = strSQL & "    WHERE CA.cdGrupoUnidadeGestora = :cdGrupoUG"
            strSQL = strSQL & "      AND CA.cdRelatorio = :Relatorio"
            strSQL = strSQL & "      AND CA.dtAnoExercicio = " & glbExercicio
            strSQL = strSQL & "    ORDER BY CAA.nrOrdem "

            Dim lint1aVez As Short
            ' Placeholders are replaced as plain text, so the numbers go into the SQL literally.
            lstrGuarda = Replace(strSQL, ":Relatorio", parCdRelatorio)
            lstrGuarda = Replace(lstrGuarda, ":cdGrupoUG", parCdGrupoUG)

            lint1aVez = 0
            rsPrinc.LoadFromSQL(lstrGuarda, modConstantesGerais.glbDataBasePAODBC)

            If Not rsPrinc.EOF Then

                ' Only the first row's idImprime is checked; a value of 0 compares equal to False
                ' and suppresses the whole block.
                If rsPrinc.FieldByName("idImprime").AsInteger = False Then
                    Exit Sub
                End If

            Else

                ' Fallback search when this group has no configuration for the report. InInt
                ' against the list 1,3 picks group 9999 for tries 1 and 3, so try 1 uses the
                ' report with group 9999, try 2 uses report 0 with the real group, and try 3 uses
                ' report 0 with group 9999. After three empty results nothing is printed.
                Do
                    lint1aVez = lint1aVez + 1
                    '-----------------------------------------------------------------------------------------------
                    lstrGuarda = Replace(strSQL, ":Relatorio", If(lint1aVez = 1, parCdRelatorio, 0))
                    lstrGuarda = Replace(lstrGuarda, ":cdGrupoUG", If(InInt(lint1aVez, "1,3"), 9999, parCdGrupoUG))
                    rsPrinc.LoadFromSQL(lstrGuarda, modConstantesGerais.glbDataBasePAODBC)
                    '-----------------------------------------------------------------------------------------------
                    If rsPrinc.EOF Then
                        If lint1aVez < 3 Then
                            'Passa para 2a tentativa...
                        Else
                            Exit Sub
                        End If
                    Else
                        If rsPrinc.FieldByName("idImprime").AsInteger = False Then
                            Exit Sub
                        Else
                            Exit Do
                        End If
                    End If
                Loop

            End If

            'Mede a maior linha
            With rsPrinc
                While Not .EOF

                    ' Placeholders are replaced case-insensitively, and only for rows linked to a
                    ' person whose text contains '@'. The substituted text is written back into
                    ' rsPrinc so the layout pass below reads it.
                    If .FieldByName("cdPessoa").AsInteger > 0 And InStr(1, .FieldByName("dsLinhasAssinatura").AsString, "@") <> 0 Then
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@nome", .FieldByName("nmPessoa").AsString, Compare:=vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@cpf", .FieldByName("nrCPF").AsString, Compare:=vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@identidade", .FieldByName("nrIdentidade").AsString, Compare:=vbTextCompare)
                        .FieldByName("dsLinhasAssinatura").AsString = Replace(.FieldByName("dsLinhasAssinatura").AsString, "@crc", .FieldByName("nrCRC").AsString, Compare:=vbTextCompare)
                    End If

                    ' Each '|' starts a new line of the signer text. lcolWidth ends as the most
                    ' lines any signer has and lcolLen as the longest trimmed line, so all signers
                    ' share one column size.
                    Dim ls As String() = Split6(.FieldByName("dsLinhasAssinatura").AsString, "|")
                    If UBound6(ls) + 1 > lcolWidth Then lcolWidth = UBound6(ls) + 1

                    For Each lvarAux In ls
                        If Len6(Trim(lvarAux)) > lcolLen Then lcolLen = Len6(Trim(lvarAux))
                    Next

                    .MoveNext()
                End While
            End With

            'Guarda lintMargem máximo
            rsPrinc.MoveFirst()
            With rsPrinc
                While Not .EOF

                    ' A new band of rows starts for the first signer or when another column would
                    ' overrun the line. E.g. with lcolLen 40 and width 132 the margins run 1, 46,
                    ' 91, and the fourth signer (136 + 40 > 132) goes to a new band.
                    If .Index = 1 Or lintMargem + lcolLen > lintTamanhoMaxLinha Then
                        lintMargem = 1

                        lblnAux = False

                        If rsAux.Count = 0 Then
                            lblnAux = True
                        End If

                        ' Later bands are separated from the previous one by three blank rows;
                        ' SaveIndex marks that gap so the cursor can step to the first row of the
                        ' new band.
                        If Not lblnAux Then
                            rsAux.MoveLast()

                            For lcolCount3 = 1 To 3
                                rsAux.Insert()
                            Next

                            rsAux.SaveIndex()
                        End If

                        ' Each band needs lcolWidth + 1 rows: one underscore signing line plus the
                        ' text lines.
                        For lcolCount3 = 1 To lcolWidth + 1
                            rsAux.Insert()
                        Next lcolCount3

                        If lblnAux Then
                            rsAux.MoveFirst()
                        Else
                            rsAux.LoadIndex()
                            rsAux.Index += 1
                        End If
                    End If

                    ' Remembers the band's top row, so each signer's column is appended row by row
                    ' and the cursor returns there for the next signer.
                    rsAux.SaveIndex()
                    lstrGuarda = String6(lcolLen, "_")
                    ' Columns after the first are preceded by five spaces, which is why the margin
                    ' advances by lcolLen + 5.
                    rsAux.FieldByName("Linha").AsString = rsAux.FieldByName("Linha").AsString & If(lintMargem > 1, Space(5), "") & lstrGuarda
                    rsAux.MoveNext()

                    Dim ls As String() = Split6(.FieldByName("dsLinhasAssinatura").AsString, "|")

                    ' Each text line is centered in lcolLen. Signers with fewer lines get blank
                    ' padding, so every column keeps the same height and later columns stay
                    ' aligned.
                    For lcolCount3 = 0 To lcolWidth - 1
                        lstrGuarda = Space(lcolLen)

                        If lcolCount3 <= UBound6(ls) Then
                            supMontaLinha(lstrGuarda, Trim(ls(lcolCount3)), lcolLen, "C", 1)
                        End If

                        rsAux.FieldByName("Linha").AsString = rsAux.FieldByName("Linha").AsString & If(lintMargem > 1, Space(5), "") & lstrGuarda
                        rsAux.MoveNext()
                    Next


                    rsAux.LoadIndex()

                    Inc(lintMargem, lcolLen + 5)
                    rsPrinc.MoveNext()

                End While

            End With

            ' For text output, when the page has fewer lines left than the block plus its blank
            ' lines, a form feed (character 12) is printed first so the block starts on a new page
            ' instead of being split.
            If parSaida = enuTipoSaidaRelatorio.enuTexto And SULibrary.modSUPRINT.glbLinhasRestantes < rsAux.Count + rsPrinc.FieldByName("nrSaltoLinha").AsInteger + 3 Then
                lstrGuarda = Chr6(12)
                supImprimeLinha(lstrGuarda, "")
            End If

            'Imprime espaços
            For lcolCount3 = 1 To rsPrinc.FieldByName("nrSaltoLinha").AsInteger + 3

                ' Writes nrSaltoLinha + 3 empty lines before the block, in the form each output
                ' expects.
                Select Case parSaida
                    Case enuTipoSaidaRelatorio.enuTexto
                        lstrGuarda = ""
                        supImprimeLinha(lstrGuarda, "")

                    Case enuTipoSaidaRelatorio.enuExcel
                        supXLSPulaLinha(1, parLinhaXLS)

                    Case enuTipoSaidaRelatorio.enuGerador
                        parStrRetorno = parStrRetorno & vbNewLine
                End Select

            Next lcolCount3

            rsAux.MoveFirst()
            While Not rsAux.EOF

                ' Each buffered row is centered across the full line width, so a band narrower
                ' than the line ends up in the middle.
                lstrGuarda = Space(lintTamanhoMaxLinha)
                supMontaLinha(lstrGuarda, rsAux.FieldByName("Linha").AsString, lintTamanhoMaxLinha, "C")

                Select Case parSaida
                    Case enuTipoSaidaRelatorio.enuTexto
                        supImprimeLinha(lstrGuarda, "")

                    Case enuTipoSaidaRelatorio.enuExcel
                        ' The row is merged across columns 1 to parColFim and written in 8-point
                        ' Courier New, a fixed-width font, so the space-padded columns line up.
                        supXLSAgrupaCelulas(parLinhaXLS, 1, parLinhaXLS, parColFim, 0)
                        supXLSImprimeCelula(lstrGuarda, parLinhaXLS, 1, "C", 8, SULibrary.XL_ESTILO.padrao, "Courier New")
                        supXLSPulaLinha(1, parLinhaXLS)

                    Case enuTipoSaidaRelatorio.enuGerador
                        ' Rows are separated by a newline, with none added after the last row.
                        parStrRetorno = parStrRetorno & If(rsAux.Index > 1, vbNewLine, "") & lstrGuarda

                End Select

                rsAux.MoveNext()
            End While


        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Prints a report's explanatory note, if one exists, after three blank lines and a heading.
    ''' </summary>
    Private Sub sugImprimeNotaExplicativa(parCdGrupoUG As Short, parCdRelatorio As Short, parSaida As enuTipoSaidaRelatorio, pardtInicial As Date, pardtFinal As Date, Optional ByRef parLinhaXLS As Integer = 0, Optional parColFim As Short = 0, Optional ByRef parStrRetorno As String = "", Optional parTamanhoLinhaExcel As Short = 0, Optional parNotaExplicativaLDO As Boolean = False)

        Dim lstrStrLinha As String = ""
        Dim rsAux As New SULibrary.clsContainer
        Dim lstrSQL As String

        Try

            ' The LDO variant selects by report number and the year of pardtInicial, fixed to
            ' version 1 and apuração 1. Otherwise the note must match group, report, exercise and
            ' the exact start and end dates.
            If parNotaExplicativaLDO Then
                lstrSQL = "SELECT NE.dsNotaExplicativa " &
                        "FROM LDONotasExplicativas NE " &
                        "WHERE nrRelatorio = " & parCdRelatorio & "" &
                        "   AND dtAnoLDO = " & Year(pardtInicial) & " AND nrVersaoLDO = 1 AND sqApuracao = 1 "
            Else
                lstrSQL = "SELECT NE.dsNotaExplicativa " &
                        "FROM NotaExplicativa NE " &
                        "WHERE NE.cdGrupoUnidadeGestora = " & parCdGrupoUG & " AND NE.cdRelatorio = " & parCdRelatorio & "" &
                        "   AND NE.dtAnoExercicio = " & glbExercicio &
                        "   AND NE.dtInicial = " & funSQLAjustaData(pardtInicial) & " AND NE.dtFinal = " & funSQLAjustaData(pardtFinal)

            End If

            rsAux.LoadFromSQL(lstrSQL, glbDataBasePAODBC)

            ' When no note exists, nothing is written at all; when several rows match, only the
            ' first one is used.
            If rsAux.EOF Then
                Exit Sub
            End If


            Select Case parSaida
                Case enuTipoSaidaRelatorio.enuTexto
                    lstrStrLinha = ""
                    supImprimeLinha(lstrStrLinha, "")
                    lstrStrLinha = ""
                    supImprimeLinha(lstrStrLinha, "")
                    lstrStrLinha = ""
                    supImprimeLinha(lstrStrLinha, "")
                    lstrStrLinha = "NOTA EXPLICATIVA:"
                    supImprimeLinha(lstrStrLinha, "")
                    lstrStrLinha = ""
                    supImprimeLinha(lstrStrLinha, "")
                    ' Text output wraps the note at 132 characters with a two-space margin.
                    supWordWrapString(rsAux.FieldByName("dsNotaExplicativa").AsString, 132, 2, True)
                Case enuTipoSaidaRelatorio.enuExcel
                    supXLSPulaLinha(3, parLinhaXLS)
                    supXLSAgrupaCelulas(parLinhaXLS, 1, parLinhaXLS, parColFim, 0)
                    supXLSImprimeCelula("NOTA EXPLICATIVA:", parLinhaXLS, 1, "E")
                    supXLSPulaLinha(2, parLinhaXLS)

                    ' Excel wraps at parTamanhoLinhaExcel, with 0 meaning 132, and moves
                    ' parLinhaXLS past the written rows.
                    sugWordWrapStringExcel(rsAux.FieldByName("dsNotaExplicativa").AsString, If(parTamanhoLinhaExcel = 0, 132, parTamanhoLinhaExcel), 2, True, parLinhaXLS, 1, parColFim)
                Case enuTipoSaidaRelatorio.enuGerador
                    ' Generator output assigns parStrRetorno rather than appending, so any earlier
                    ' content is replaced; the note text is not wrapped here.
                    parStrRetorno = String6(3, vbNewLine)
                    parStrRetorno = parStrRetorno & "NOTA EXPLICATIVA:" & vbCrLf
                    parStrRetorno = parStrRetorno & rsAux.FieldByName("dsNotaExplicativa").AsString
            End Select

        Catch ex As Exception
            GARMETIX.Financeira.Utils.TratamentoExcecoes.sugRepassaMensagemExcecao(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Splits parString into lines of at most parTamanho characters, breaking at carriage returns
    ''' and, where possible, at the last space, and hands each line to subWordWrapImprime. It
    ''' returns the number of lines produced, counted even when parImprimir is False, so callers can
    ''' measure height without writing. On an error the message is shown and 0 is returned.
    ''' </summary>
    Public Function sugWordWrapStringExcel(parString As String, parTamanho As Short, parMargem As Short, parImprimir As Boolean, ByRef parLinhaXLS As Integer, parColIni As Short, parColFim As Short) As Short

        Dim lstrString As String = ""
        Dim lintSpa As Integer
        Dim lintSpb As Integer
        Dim lcolLinha As Short = 0

        Try
            lstrString = ""

            For lintSpa = 1 To Len6(parString)

                If lstrString <> "" Then
                    'Final de parágrafo?
                    If Mid(parString, lintSpa, 1) = vbCr Or lintSpa = Len6(parString) Then

                        subWordWrapImprime(parImprimir, parColIni, parColFim, parLinhaXLS, parMargem, lcolLinha, lstrString)

                        lstrString = ""

                        'Final de linha?
                    ElseIf Len6(lstrString) = parTamanho Then

                        ' When the full line would split a word, the buffer is cut after its last
                        ' space and lintSpa is moved back so the cut word is rescanned. E.g. width
                        ' 10, buffer 'hello worl' at the 'd' of 'hello world' (position 11): the
                        ' space is at 6, so lintSpa becomes 11 - 10 + 6 = 7, 'hello ' is printed
                        ' and 'w' starts the next line. Without a space, the line is cut hard at
                        ' parTamanho.
                        If Mid(parString, lintSpa, 1) <> " " Then
                            For lintSpb = Len6(lstrString) To 1 Step -1
                                If Mid(lstrString, lintSpb, 1) = " " Then
                                    lintSpa = lintSpa - Len6(lstrString) + lintSpb
                                    lstrString = Left(lstrString, lintSpb)
                                    Exit For
                                End If
                            Next lintSpb
                        End If

                        subWordWrapImprime(parImprimir, parColIni, parColFim, parLinhaXLS, parMargem, lcolLinha, lstrString)

                        lstrString = ""
                    End If
                End If

                ' Carriage returns are dropped; every other character, including a space that fell
                ' on a line break, is appended to the buffer.
                If Mid(parString, lintSpa, 1) <> vbCr Then
                    lstrString = lstrString & Mid(parString, lintSpa, 1)
                End If

            Next lintSpa

            Return lcolLinha

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' Writes one wrapped line to the current Excel row, merging parColIni to parColFim when they
    ''' differ and prefixing parMargem spaces, then advances the row. parLinha counts lines whether
    ''' or not anything is printed.
    ''' </summary>
    Private Sub subWordWrapImprime(parImprimir As Boolean, parColIni As Short, parColFim As Short, ByRef parLinhaXLS As Integer, parMargem As Short, ByRef parLinha As Short, locStringImprimir As String)
        If parImprimir Then
            If parColIni <> parColFim Then
                supXLSAgrupaCelulas(parLinhaXLS, parColIni, parLinhaXLS, parColFim, 0)
            End If
            supXLSImprimeCelula(String6(parMargem, " ") & locStringImprimir, parLinhaXLS, 1, "E")
            supXLSPulaLinha(1, parLinhaXLS)
        End If

        parLinha += 1
    End Sub
    ''' <summary>
    ''' Reads nrSerie from Parametros in the NET database and reports whether it equals a fixed
    ''' literal. When the query fails or returns no row, the function ends without Return and yields
    ''' False.
    ''' </summary>
    Public Function fugCustomNorneDexSC() As Boolean
        Dim rs As New RecordSetFinanceira

        rs.setSQL("SELECT nrSerie FROM Parametros", GARMETIX.Financeira.Dominio.enuBancoFinanceira.NET)

        If rs.Exec Then
            If Not rs.EOF Then
                Return rs("nrSerie") = "00000000000"
            End If
        End If
    End Function

End Module
