' Builds the list of cells in glfCamposAtualizacao that fill an annex grid. It first adds a blank
' cell for every source slot of the annex. Then, for each level source that has marked levels, it
' adds one row of cells per level, with computed or typed values. While doing so it shifts later
' slots down whenever a block outgrows its reserved rows. Small helpers pad descriptions with
' spaces and recognise the system level fields 14, 15 and 16. The module also closes the global
' database connections, computes a next code as MAX plus one, and checks that a name uses only
' ASCII letters, digits and underscore.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

Partial Public Module modAnexo

    ''' <summary>
    ''' Rebuilds glfCamposAtualizacao from scratch, so the caller must read the array before calling
    ''' again. cNiveisMarcados is searched by cdFonte and read for XMLNiveis and VisualizarZerados.
    ''' The UG, group and month arguments only reach funBuscaValorFonte. The result is True whenever
    ''' the function runs to its end, because no error handling exists here.
    ''' </summary>
    Public Function funProcessaNiveis(cNiveisMarcados As SULibrary.clsContainer, parCdAnexo As Double, parCdUG As Integer, parinGrupoUG As String, pardtMesInicial As Short, pardtMesFinal As Short) As Boolean

        Dim lstSQL As String
        Dim locIdClassificacao As Short
        Dim locnrLinha As Integer
        Dim locnrColuna As Integer
        Dim locnrLinhaFim As Integer
        Dim locnrLinhaBase As Integer
        Dim locIndiceTabela As Integer
        Dim locIndiceFonte As Double
        Dim locFormatoNivel As String
        Dim locReduzido As Integer
        Dim locInicio As Integer
        Dim locQuantidadeEspaco As Integer
        Dim loccnLinhaEmBranco As SULibrary.clsContainer
        Dim locEhPai As Boolean
        Dim locMenorNumeroNivel As Short
        Dim locExisteLancamento As Boolean
        Dim locTempCampos As SULibrary.clsContainer
        Dim locTempValores As SULibrary.clsContainer

        ' Selecionamos o código da primeira fonte que está fonte relacionado ao anexo 
        lstSQL = "SELECT AnexoFonte.idClassificacao, AnexoFonte.cdFonte, AnexoDestinoCampo.nrLinha, " & _
                 " AnexoDestinoCampo.nrColuna, AnexoDestinoCampo.tmFonte, AnexoFonte.idOrigem, AnexoFonte.cdFonteOriginal, AnexoFonte.idTipoNivel " & _
                 " FROM AnexoDestino INNER JOIN AnexoDestinoCampo " & _
                 " ON AnexoDestino.cdAnexo = AnexoDestinoCampo.cdAnexo " & _
                 " INNER JOIN AnexoFonte " & _
                 " ON AnexoDestinoCampo.cdFonte = AnexoFonte.cdFonte " & _
                 " WHERE AnexoDestino.cdAnexo = " & CStr(parCdAnexo) & _
                 " AND AnexoFonte.idOrigem IN(2,3) ORDER BY AnexoDestinoCampo.nrLinha,AnexoDestinoCampo.nrColuna,idOrigem "


        ' The query returns every field of the annex whose source has idOrigem 2 or 3, ordered by
        ' row, column and origin. loccnLinhaEmBranco is the single cursor that every later pass
        ' walks and updates.
        loccnLinhaEmBranco = New SULibrary.clsContainer

        ' Existing entries are discarded and index 0 stays an empty element, because every append
        ' below writes at UBound + 1, starting at 1.
        ReDim glfCamposAtualizacao(0)

        CarregaSQL_CP(lstSQL, loccnLinhaEmBranco, False)

        ' nrLinhaFim is a working column added after loading. It is filled only for idOrigem 2
        ' rows and holds the last grid row reserved for that source's block.
        loccnLinhaEmBranco.AddField("nrLinhaFim", enuContainerDataType.enuCDbLong)

        'Carrega as TODAS as fontes vazias: Tipo de formação continua
        loccnLinhaEmBranco.MoveFirst()
        ' The first pass appends one blank system cell (content " ", value 0) for every slot of
        ' origin 2 or 3. This way every slot has a cell even if no level is written into it.
        ' tmFonte comes from locQuantidadeEspaco, which has not been assigned and is therefore
        ' zero.
        Do While Not loccnLinhaEmBranco.EOF

            ' Each append grows the array by one element with ReDim Preserve, which copies the
            ' existing elements into the larger array.
            locIndiceTabela = VB6ArrayMethods.UBound6(glfCamposAtualizacao, 1) + 1
            ReDim Preserve glfCamposAtualizacao(locIndiceTabela)

            With glfCamposAtualizacao(locIndiceTabela)

                .tpOrigem = enuCampoIdentificacao.enuCampoSistema
                .dsConteudo = " "
                .idFiltroAno = 0
                .cdFonte = 0
                .nrLinha = CShort(loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger)
                .nrColuna = CShort(loccnLinhaEmBranco.FieldByName("nrColuna").AsInteger)
                .tmFonte = CShort(locQuantidadeEspaco)
                .vlResultado = 0
                .dsLog = ""

            End With

            loccnLinhaEmBranco.MoveNext()
        Loop

        ' Carrega o nrLinhaFim para todas as fontes 
        loccnLinhaEmBranco.MoveFirst()

        ' For each idOrigem 2 row, nrLinhaFim becomes the nrLinha of the row Locate finds with
        ' cdFonteOriginal equal to this source's cdFonte; otherwise it stays at the source's own
        ' row. Example: source 50 sits at row 10 and its partner at row 14, so nrLinhaFim is 14.
        Do While Not loccnLinhaEmBranco.EOF

            locIndiceFonte = CDbl(loccnLinhaEmBranco.FieldByName("cdFonte").AsCurrency)

            If loccnLinhaEmBranco.FieldByName("idOrigem").AsCurrency = 2 Then    ' Fonte

                locnrLinhaBase = loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger

                ' SaveIndex and LoadIndex put the cursor back on the current row after Locate, so
                ' the outer loop neither skips nor repeats rows.
                loccnLinhaEmBranco.SaveIndex()
                If (loccnLinhaEmBranco.Locate("cdFonteOriginal", locIndiceFonte)) Then
                    locnrLinhaBase = loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger
                End If
                loccnLinhaEmBranco.LoadIndex()

                loccnLinhaEmBranco.FieldByName("nrLinhaFim").AsInteger = locnrLinhaBase

            End If

            loccnLinhaEmBranco.MoveNext()
        Loop

        'Descobre as linhas Vazias Tipo de Formação Continua
        loccnLinhaEmBranco.FilterFields = "idOrigem"
        ' From here on, only idOrigem 2 rows are visible, including to the row-shifting loop
        ' further down.
        loccnLinhaEmBranco.Filter.FieldByName("idOrigem").AsCurrency = 2
        loccnLinhaEmBranco.FilterApply()
        loccnLinhaEmBranco.MoveFirst()

        Do While Not loccnLinhaEmBranco.EOF

            locIndiceFonte = CDbl(loccnLinhaEmBranco.FieldByName("cdFonte").AsCurrency)
            ' The tipo de nível value is forwarded to funBuscaValorFonte. At the description step
            ' it is also combined with the slot's IDCLASSIFICACAO.
            locIdClassificacao = CShort(loccnLinhaEmBranco.FieldByName("idTipoNivel").AsInteger) ' 1- Anexo; 2 - Por Ordem  ' UG 1 - Por Ordem; 2 - Por Vínculo do Compromisso

            ' locnrLinha is the grid row for the next level and starts at the source's own row.
            ' locnrLinhaFim is the current end of the block. locInicio, read from tmFonte, is
            ' copied into every cell of the block.
            locnrLinha = loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger
            locnrLinhaBase = loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger
            locInicio = loccnLinhaEmBranco.FieldByName("tmFonte").AsInteger
            locnrLinhaFim = loccnLinhaEmBranco.FieldByName("nrLinhaFim").AsInteger

            ' Lists the non-deleted columns of this level source. Each comes with its origin field
            ' code and the highest idFiltroAno among that origin's items, or 0 if there are none.
            ' Ordering by nrColuna makes cells come out left to right.
            lstSQL = "select AnexoFonteNivelCampo.cdCampoOrigem, AnexoFonteNivelCampo.nrColuna, " & _
                     "COALESCE((SELECT MAX(idFiltroAno) FROM AnexoFonteItem " & _
                     "      WHERE AnexoFonteItem.cdFonte = AnexoFonteNivelCampo.cdCampoOrigem),0) AS idFiltroAno " & _
                     "from AnexoFonteNivelCampo where cdFonte = " & CStr(locIndiceFonte) & " AND igRegistroExcluido = 'N' ORDER BY nrColuna"

            'CAMPOS DA FONTE
            locTempCampos = New SULibrary.clsContainer
            CarregaSQL_CP(lstSQL, locTempCampos, False)
            locTempCampos.MoveFirst()

            'Valor dos campos DA FONTE para os niveis marcados
            locTempValores = New SULibrary.clsContainer

            Dim locValorCampoOrigem As Double

            ' Only sources found in cNiveisMarcados with non-empty XMLNiveis produce level rows.
            ' Any other source keeps just the blank cell from the first pass.
            If cNiveisMarcados.Locate("cdFonte", locIndiceFonte) Then

                If cNiveisMarcados.FieldByName("XMLNiveis").AsString <> "" Then

                    ' The XML is expected to provide NivelFormatado, Nivel, NumeroNivel, Pai,
                    ' Marcado and dsNivel, and optionally cdReduzido and ValorDigitadoN columns.
                    locTempValores.SetXML(cNiveisMarcados.FieldByName("XMLNiveis").AsString)

                    Dim locVisualizarZerados As Boolean

                    ' "S" keeps levels whose values are all zero. Any other value lets the cleanup
                    ' pass below delete them.
                    locVisualizarZerados = (cNiveisMarcados.FieldByName("VisualizarZerados").AsString = "S")

                    'Carrega o sinalizador de pai
                    locTempValores.AddField("EHPAI", SULibrary.enuContainerDataType.enuCDbBoolean)

                    'Carrega Campos no cursor de preenchimento de valor
                    'Preenche Exceto campos fixos
                    locTempCampos.MoveFirst()
                    ' Adds one Double column named Valor plus the origin code for each value
                    ' field. Codes 14 to 16 are texts produced at write time and get no column.
                    Do While Not locTempCampos.EOF

                        locValorCampoOrigem = CDbl(locTempCampos.FieldByName("cdCampoOrigem").AsCurrency)

                        If Not funEhCampoSistemaNivel(locValorCampoOrigem) Then
                            locTempValores.AddField("Valor" & locTempCampos.FieldByName("cdCampoOrigem").AsString, SULibrary.enuContainerDataType.enuCDbDouble)
                        End If

                        locTempCampos.MoveNext()
                    Loop

                    'carrega total da origem
                    locTempValores.MoveFirst()
                    Do While Not locTempValores.EOF

                        locFormatoNivel = locTempValores.FieldByName("NivelFormatado").AsString

                        locReduzido = 0
                        ' cdReduzido is passed on only when that column exists and Nivel contains
                        ' an underscore. Otherwise 0 is passed.
                        If locTempValores.FieldIndex("cdReduzido") > 0 AndAlso InStr(locTempValores.FieldByName("Nivel").AsString, "_") > 0 Then
                            locReduzido = locTempValores.FieldByName("cdReduzido").AsInteger
                        End If

                        'Sinaliza se o nível é Pai
                        locTempValores.SaveIndex()
                        ' A level counts as a parent when some row's Pai equals this row's Index
                        ' as text.
                        locEhPai = locTempValores.Locate("Pai", CStr(locTempValores.Index))
                        locTempValores.LoadIndex()

                        locTempValores.FieldByName("EHPAI").AsString = modConsultas.funRetornaSN(locEhPai)

                        locTempCampos.MoveFirst()

                        Do While Not locTempCampos.EOF

                            locValorCampoOrigem = CDbl(locTempCampos.FieldByName("cdCampoOrigem").AsCurrency)

                            If Not funEhCampoSistemaNivel(locValorCampoOrigem) Then

                                ' Each value starts at 0. A typed ValorDigitado column takes
                                ' precedence over the database. Parents that have no typed value
                                ' stay 0 here and are summed in the next pass.
                                locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency = 0

                                'Se o valor estiver digitado, pegar o digitado e não fazer a SQL que busca no banco
                                If locTempValores.FieldIndex("ValorDigitado" & locValorCampoOrigem) > 0 Then
                                    locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency = locTempValores.FieldByName("ValorDigitado" & locValorCampoOrigem).AsCurrency
                                Else
                                    If locEhPai = False Then
                                        locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency = funBuscaValorFonte(locValorCampoOrigem, 0, parCdUG, parinGrupoUG, pardtMesInicial, pardtMesFinal, locIdClassificacao, locFormatoNivel, locReduzido, Nothing, False)
                                    End If
                                End If

                            End If

                            locTempCampos.MoveNext()
                        Loop

                        locTempValores.MoveNext()
                    Loop

                    ' The loop leaves the smallest NumeroNivel among kept rows, capped at the
                    ' initial 10, in locMenorNumeroNivel. That number is the baseline for
                    ' indenting descriptions.
                    locMenorNumeroNivel = 10
                    locTempValores.MoveFirst()
                    'Marca o código para remover o nível sem valor e com filho com levantamento

                    Dim locnivelsemvalor As Boolean
                    Dim locnivelcomvalor As Boolean

                    Do While Not locTempValores.EOF

                        ' This filter defines the rows that FilterSum adds up: those with the same
                        ' NivelFormatado as the current row and Marcado "S". It is cleared again
                        ' before the row is deleted or the loop moves on.
                        locTempValores.FilterFields = "NivelFormatado,Marcado"
                        locTempValores.FilterComparisonOperator("NivelFormatado") = enuContainerComparisonOperator.enuContainerEqualTo

                        locTempValores.Filter.FieldByName("NivelFormatado").AsString = locTempValores.FieldByName("NivelFormatado").AsString
                        locTempValores.Filter.FieldByName("Marcado").AsString = "S"

                        locnivelsemvalor = True
                        locnivelcomvalor = False
                        locTempCampos.MoveFirst()
                        Do While Not locTempCampos.EOF

                            locValorCampoOrigem = CDbl(locTempCampos.FieldByName("cdCampoOrigem").AsCurrency)

                            If Not funEhCampoSistemaNivel(locValorCampoOrigem) Then

                                locnivelcomvalor = True

                                'se for PAI, pegar todos os filhos (que estão na aplicacao aberta)
                                If locTempValores.FieldByName("EHPAI").AsString = "S" Then
                                    ' For a parent, the stored value is replaced by the filtered
                                    ' sum, since the previous pass never queried it.
                                    locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency = locTempValores.FilterSum("Valor" & locValorCampoOrigem)
                                End If

                                If locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency <> 0 Then
                                    locnivelsemvalor = False
                                End If

                            End If

                            locTempCampos.MoveNext()
                        Loop

                        locTempValores.FilterFields = ""
                        ' A level is deleted when every value field is zero, VisualizarZerados is
                        ' not "S", and the source has at least one value field. Example: values 0
                        ' and 0 with the flag "N" are deleted, while a source with only fields 14
                        ' to 16 keeps every level. MoveNext runs only when the row is kept.
                        If locnivelsemvalor And Not locVisualizarZerados And locnivelcomvalor Then
                            locTempValores.Delete()
                        Else
                            If locMenorNumeroNivel > Val(locTempValores.FieldByName("NumeroNivel").AsString) Then
                                locMenorNumeroNivel = CShort(Val(locTempValores.FieldByName("NumeroNivel").AsString))
                            End If
                            locTempValores.MoveNext()
                        End If


                    Loop

                    locExisteLancamento = False

                    'Carrega no bloco definido pelas linhas
                    locTempValores.MoveFirst()
                    ' Only levels with Marcado "S" become grid rows.
                    Do While Not locTempValores.EOF

                        If locTempValores.FieldByName("Marcado").AsString = "S" Then

                            locnrColuna = loccnLinhaEmBranco.FieldByName("nrColuna").AsInteger
                            locFormatoNivel = locTempValores.FieldByName("NivelFormatado").AsString
                            ' Once the output row reaches the block's end row, each further level
                            ' inserts a new row instead of overwriting. Example: for a block from
                            ' row 10 to row 12, the third level lands on row 12, which triggers an
                            ' insert and moves the end to 13; the fourth level then inserts again.
                            locExisteLancamento = ((locnrLinha = locnrLinhaFim) And locTempValores.Index <= locTempValores.Count)

                            If locExisteLancamento Then

                                loccnLinhaEmBranco.SaveIndex()
                                loccnLinhaEmBranco.MoveNext()
                                Do While Not loccnLinhaEmBranco.EOF

                                    ' Later idOrigem 2 slots below the current row move down one
                                    ' row, and any end row at or beyond this block's end moves
                                    ' down too, so the following blocks still start and end on
                                    ' their own rows. Cells already in the array are left
                                    ' unchanged; the writer learns of the insert through
                                    ' InserirLinha.
                                    If locnrLinha < loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger Then
                                        loccnLinhaEmBranco.FieldByName("nrLinha").AsInteger += 1
                                    End If
                                    If loccnLinhaEmBranco.FieldByName("nrLinhaFim").AsInteger >= locnrLinhaFim Then
                                        loccnLinhaEmBranco.FieldByName("nrLinhaFim").AsInteger += 1
                                    End If

                                    loccnLinhaEmBranco.MoveNext()
                                Loop
                                loccnLinhaEmBranco.LoadIndex()

                                locnrLinhaFim += 1
                            End If


                            ' Each column of the source yields one cell for the current level.
                            locTempCampos.MoveFirst()
                            Do While Not locTempCampos.EOF

                                locValorCampoOrigem = CDbl(locTempCampos.FieldByName("cdCampoOrigem").AsCurrency)

                                locIndiceTabela = VB6ArrayMethods.UBound6(glfCamposAtualizacao, 1) + 1
                                ReDim Preserve glfCamposAtualizacao(locIndiceTabela)


                                'Coloca o valor do campo
                                With glfCamposAtualizacao(locIndiceTabela)

                                    If funEhCampoSistemaNivel(locValorCampoOrigem) Then

                                        .tpOrigem = enuCampoIdentificacao.enuCampoSistema

                                        ' Code 14 writes the formatted level, code 15 an indented
                                        ' description, and code 16 the reduced code.
                                        If locValorCampoOrigem = 14 Then
                                            .dsConteudo = locTempValores.FieldByName("NivelFormatado").AsString

                                        ElseIf locValorCampoOrigem = 15 Then
                                            ' The description is replaced by a group lookup only
                                            ' for these pairings of tipo de nível (4, 2 or 6) with
                                            ' the slot's IDCLASSIFICACAO (1 or 2). In those cases
                                            ' NivelFormatado must convert with CInt. Any other
                                            ' pairing keeps dsNivel from the XML.
                                            If ((locIdClassificacao = 4) And (loccnLinhaEmBranco.FieldByName("IDCLASSIFICACAO").AsCurrency = 1)) Then
                                                locTempValores.FieldByName("dsNivel").Value = funBuscaCodigoAplicacaoGrupoDescricao(CInt(locTempValores.FieldByName("NivelFormatado").AsString))
                                            ElseIf ((locIdClassificacao = 2) And (loccnLinhaEmBranco.FieldByName("IDCLASSIFICACAO").AsCurrency = 1)) Then
                                                locTempValores.FieldByName("dsNivel").Value = funBuscaFonteGrupoDescricao(CInt(locTempValores.FieldByName("NivelFormatado").AsString))
                                            ElseIf ((locIdClassificacao = 4) And (loccnLinhaEmBranco.FieldByName("IDCLASSIFICACAO").AsCurrency = 2)) Then
                                                locTempValores.FieldByName("dsNivel").Value = funBuscaFonteGrupoDescricao(CInt(locTempValores.FieldByName("NivelFormatado").AsString))
                                            ElseIf ((locIdClassificacao = 6) And (loccnLinhaEmBranco.FieldByName("IDCLASSIFICACAO").AsCurrency = 2)) Then
                                                locTempValores.FieldByName("dsNivel").Value = funBuscaCodigoAplicacaoGrupoDescricao(CInt(locTempValores.FieldByName("NivelFormatado").AsString))
                                            End If
                                            ' Indentation is NumeroNivel minus the smallest kept
                                            ' level plus one space. Example: with a smallest level
                                            ' of 2, levels 2 and 3 get one and two leading spaces.
                                            .dsConteudo = funRetornaEspacos(CInt(Val(locTempValores.FieldByName("NumeroNivel").AsString) - locMenorNumeroNivel + 1)) & locTempValores.FieldByName("dsNivel").Value
                                        ElseIf locValorCampoOrigem = 16 Then
                                            .dsConteudo = locTempValores.FieldByName("cdReduzido").AsString
                                        End If

                                        .idFiltroAno = 0 'Feito esta associação para ser buscado na função de gravação do XBRL
                                        .vlResultado = 0
                                    Else

                                        ' Value cells carry the number in vlResultado and the same
                                        ' number as text in dsConteudo.
                                        .tpOrigem = enuCampoIdentificacao.enuCampoFonte ' Fonte
                                        .idFiltroAno = locTempCampos.FieldByName("idFiltroAno").AsInteger()
                                        .vlResultado = locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency()

                                        .dsConteudo = CStr(locTempValores.FieldByName("Valor" & locValorCampoOrigem).AsCurrency)

                                    End If

                                    .cdFonte = locValorCampoOrigem
                                    .nrLinha = CShort(locnrLinha)
                                    ' Field column 1 lands on the slot's own column. Example: a
                                    ' slot in column 3 with a field in column 2 writes to column
                                    ' 4.
                                    .nrColuna = CShort(locnrColuna + locTempCampos.FieldByName("nrColuna").AsInteger - 1)
                                    .tmFonte = CShort(locInicio)
                                    .dsLog = ""
                                    ' Only the first cell of an inserted row carries InserirLinha
                                    ' True, so one grid row is inserted per level rather than one
                                    ' per column.
                                    .InserirLinha = locExisteLancamento

                                    locExisteLancamento = False

                                End With

                                locTempCampos.MoveNext()
                            Loop
                            ' The next marked level is written on the following row.
                            locnrLinha += 1

                        End If

                        locTempValores.MoveNext()
                    Loop


                End If

            End If

            locTempCampos = Nothing

            locTempValores = Nothing

            loccnLinhaEmBranco.MoveNext()
        Loop

        ' locVerificaMensagem is module state that is reset to 0 once all sources are processed.
        funProcessaNiveis = True

        locTempCampos = Nothing

        loccnLinhaEmBranco = Nothing
        locVerificaMensagem = 0

    End Function

    ''' <summary>
    ''' Returns a string of parQuantidade spaces. Zero or a negative count returns an empty string,
    ''' because the loop does not run.
    ''' </summary>
    Private Function funRetornaEspacos(parQuantidade As Integer) As String
        Dim locEspacos As String
        Dim locQuantidadeEspaco As Integer

        locEspacos = ""
        For locQuantidadeEspaco = 1 To parQuantidade
            locEspacos = locEspacos & " "
        Next

        Return locEspacos

    End Function

    ''' <summary>
    ''' Origin codes 14, 15 and 16 are the level's own text fields. They are never fetched as source
    ''' values and never summed.
    ''' </summary>
    Private Function funEhCampoSistemaNivel(parCdFonte As Double) As Boolean
        funEhCampoSistemaNivel = (parCdFonte = 14 Or parCdFonte = 15 Or parCdFonte = 16)
    End Function

    ''' <summary>
    ''' Returns True and has no other effect.
    ''' </summary>
    Public Function fugInicializaAmbienteIntegracao() As Boolean

        Dim locRetorno As Boolean

        locRetorno = False

        On Error Resume Next

        Return True

    End Function

    ''' <summary>
    ''' Restores glbPlataforma, then closes and releases the three global connections. On Error
    ''' Resume Next lets each step run even if an earlier Close fails, so the function returns True
    ''' in every case.
    ''' </summary>
    Public Function fugFinalizaAmbienteIntegracao() As Boolean

        Dim locRetorno As Boolean

        locRetorno = False

        glbPlataforma = glbPlataformaSistema

        On Error Resume Next

        glbDataBaseParametros.Close()
        glbDataBaseParametros = Nothing

        glbDataBaseSistema.Close()
        glbDataBaseSistema = Nothing

        glbDatabase.Close()
        glbDatabase = Nothing

        locRetorno = True

        fugFinalizaAmbienteIntegracao = locRetorno

    End Function

    ''' <summary>
    ''' Returns MAX(parCampo) + 1 from parTabela, filtered by parWhere when it is not empty.
    ''' Example: a maximum of 41 returns "42". An empty table, a null maximum, a recordset that
    ''' cannot be created, or an exception (after its message) leaves the result at "1".
    ''' </summary>
    Public Function fugProximoCodigo(parTabela As String, parCampo As String, Optional parWhere As String = "") As String
        Dim locCodigoRetorno As String
        Dim lstSQL As String
        Dim locRS As DAORecordset

        Try

            '-----------------------------------------------------------------------------------
            '| Inicializa valor para retorno
            locCodigoRetorno = "1"

            '-----------------------------------------------------------------------------------
            '| Monta sql
            lstSQL = "SELECT MAX(" & parCampo & ") AS Proximo"
            lstSQL = lstSQL & " FROM " & parTabela
            ' The length is used as the condition, so any non-empty filter adds the WHERE clause.
            If VB6Methods.Len6(parWhere) Then
                lstSQL = lstSQL & " WHERE " & parWhere
            End If

            '-----------------------------------------------------------------------------------
            '| Determina objetos da pesquisa
            If Not supCreateRecordset(lstSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuTipoForward, glbPlataforma, locRS) Then
                Exit Try
            End If

            If Not locRS.EOF And Not IsNull(locRS("Proximo").Value) Then
                locCodigoRetorno = locRS("Proximo").Value + 1
            End If

            locRS.Close()

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

        fugProximoCodigo = locCodigoRetorno

    End Function

    ''' <summary>
    ''' Returns True only when every character is an ASCII letter, digit or underscore. An empty
    ''' name passes because the loop never runs. Example: "Conta_1" passes, while "Conta 1" stops at
    ''' the space. Exit Try skips the line that sets the result to True, so the result stays False.
    ''' </summary>
    Public Function fugNomeValido(parNome As String) As Boolean

        'Percorre o parâmetro e traz se é um nome válido

        Dim locRetorno As Boolean
        Dim locPosicao As Short
        Dim locInicio As Boolean
        Dim locCaracter As String

        Try

            '-----------------------------------------------------------------------------------
            '| Inicializa valor para retorno
            locRetorno = False

            For locPosicao = 1 To VB6Methods.Len6(parNome)

                locInicio = False

                locCaracter = Mid(parNome, locPosicao, 1)

                ' Asc gives codes above 127 for accented letters, so those fail every range test.
                If Asc(locCaracter) >= 65 And Asc(locCaracter) <= 90 Then
                    locInicio = True
                End If

                If Asc(locCaracter) >= 97 And Asc(locCaracter) <= 122 Then
                    locInicio = True
                End If

                If Asc(locCaracter) >= 48 And Asc(locCaracter) <= 57 Then
                    locInicio = True
                End If

                If locCaracter = "_" Then
                    locInicio = True
                End If

                If Not locInicio Then
                    'Se encontrar alguma coisa diferente, já finaliza
                    'O nome é válido se TODOS os caracteres estiverem correto
                    Exit Try
                End If

            Next

            locRetorno = True

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

        fugNomeValido = locRetorno

    End Function
End Module
