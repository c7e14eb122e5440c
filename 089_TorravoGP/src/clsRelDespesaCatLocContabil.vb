' Builds and prints a monthly expense report grouped by register type, verba, economic category
' and reference, with one line per accounting location showing its configured coding columns.
' EmitirRelatorio stores the period, loads column captions and per-type visibility flags, opens
' the main recordset built by PreparaSQL and passes control to ImprimeRelatorio, which walks that
' recordset row by row. For each row a break key is built and compared with the previous row's key
' to print group headings. PrintLinha then loads that row's coding values and prints one padded
' line, unless the location was already printed in the current group. All helpers read the current
' row of SnpPrincipalRelatorio, and register codes of 3 or more switch several columns to
' alternate behaviour.
Option Explicit On

Imports System.Runtime.InteropServices
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports GP.modRotinas

Friend Class clsRelDespesaCatLocContabil
    ''' <summary>
    ''' Width of every variable column cell; each visible column adds exactly this many characters,
    ''' so a data line is 46 + 24 × visible columns long (44 for the location cell plus two spaces).
    ''' </summary>
    Private Const TAMANHO_COLUNAS As Short = 24
    ''' <summary>
    ''' Captions addressed by array position; BuscaCabecalhos fills them from index 1 upward in
    ''' level order and leaves index 0 empty.
    ''' </summary>
    Private ArrCabecalhos() As typCabecalho
    ''' <summary>
    ''' Coding values of the current row, indexed by structure level 0 to 30 and rebuilt by
    ''' FetchCampos for every printed line; for register types below 3, slot 29 also holds the
    ''' validity month and year as a number.
    ''' </summary>
    Private ArrCampos() As Integer
    ''' <summary>
    ''' One entry per distinct register type returned by CarregaVisibilidadeColunas, appended from
    ''' index 1 in ascending type order; each entry holds a text flag per column.
    ''' </summary>
    Private ArrVisibilidade() As typVisibilidade
    ''' <summary>
    ''' Main report recordset; every helper below reads its current row, so they are only meaningful
    ''' while it is positioned on a record.
    ''' </summary>
    Private SnpPrincipalRelatorio As DAORecordset
    ''' <summary>
    ''' Location codes already printed in the current verba/category/reference group; after a reset,
    ''' slot 0 holds a zero placeholder.
    ''' </summary>
    Private arrLocaisContabeisImpressos() As Integer
    ''' <summary>
    ''' The period is kept in fields so that FetchCampos and the report title can use it without
    ''' receiving parameters.
    ''' </summary>
    Private glcMesReferencia As Integer
    Private glcAnoReferencia As Integer
    ''' <summary>
    ''' File number handed out by FreeFile6 in AbreArquivoTXT and released by FechaArquivoTXT.
    ''' </summary>
    Dim ArquivoTXT As Integer

    '**************************************************************************************************************************
    'Rotina de emissão do relatório
    Public Sub EmitirRelatorio(ByVal anoReferencia As Integer, ByVal mesReferencia As Integer)
        ' The period must be stored before ImprimeRelatorio runs, because FetchCampos filters
        ' ICLotacao by these two fields.
        glcMesReferencia = mesReferencia
        glcAnoReferencia = anoReferencia

        ' Captions and visibility have to be loaded before printing, since the header and line
        ' builders index ArrCabecalhos and ArrVisibilidade directly; if either query fails, that
        ' routine exits and the array keeps whatever it held before.
        Call BuscaCabecalhos(anoReferencia, mesReferencia)
        Call CarregaVisibilidadeColunas(anoReferencia, mesReferencia)

        'Cria o RecordSet com a SQLPrincipal
        If Not supCreateRecordset(PreparaSQL(anoReferencia, mesReferencia), 0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.RS_SOMENTE_LEITURA,
            glbPlataforma,
            SnpPrincipalRelatorio) Then Exit Sub
        ' Reached only when the recordset was created; otherwise the sub returns silently and
        ' nothing is printed.
        Call ImprimeRelatorio()
    End Sub

    '**************************************************************************************************************************
    'Rotina de impressão
    Private Sub ImprimeRelatorio()

        ' Starts with numeric fields at zero and CategoriaEconomica as Nothing, so the first row
        ' with a nonzero register code triggers both the main heading and the subheading.
        Dim EnquadramentoAnterior As typQuebra
        Dim EnquadramentoAtual As typQuebra
        Dim i As Integer

        ' An empty result opens no progress window and starts no report.
        If Not SnpPrincipalRelatorio.EOF Then
            i = 0
            Dim objConfiguracao As New clsConfiguracaoRelatorio

            ' Moving to the last record and back makes the DAO RecordCount reflect the full row
            ' count shown in the progress message.
            SnpPrincipalRelatorio.MoveLast(0)
            SnpPrincipalRelatorio.MoveFirst()
            InstanciaProgressoCria("Aguarde", 1, False, "", "", "", "", False)
            ' Saved parameters are loaded first and the orientation is overridden afterwards, so
            ' this order must be kept for the override to take effect before the report is
            ' initialized.
            glbNovoParametrosRelatorio.Carrega(179)
            glbNovoParametrosRelatorio.inOrientacao = 2

            ' The title is a token string carrying the company name, the report name and the
            ' period; the month is zero-padded to two digits, so month 3 prints as "03".
            Call supInicializaRelatorio(0, "<@" & glbNomeEmpresa & "@><@Despesa por Categoria Local Contábil@><@" & VB6Methods.Format6(glcMesReferencia, "00", 0, 0) & "/" & glcAnoReferencia & "@><@" & "@><NP>", Nothing)


            ' Break handling runs before the line is printed, so headings always appear above the
            ' first location of a new group.
            Do While Not SnpPrincipalRelatorio.EOF
                i = i + 1
                InstanciaProgressoAtualiza("", "Aguarde", "Processando registro", i & " de " & SnpPrincipalRelatorio.RecordCount, 0)

                'Carrega Valores Campos do Cabecalho
                EnquadramentoAtual = MontaObjetoQuebra()
                'Tratamento de Quebra
                Call TratarQuebra(EnquadramentoAnterior, EnquadramentoAtual)

                'Imprime Linhas do Relatorio
                PrintLinha()
                ' The key is saved only after printing, so the next iteration compares against
                ' this row.
                EnquadramentoAnterior = EnquadramentoAtual

                SnpPrincipalRelatorio.MoveNext()
            Loop
            ' Finalization happens after the whole recordset is consumed, and the progress window
            ' is destroyed only once the report is finalized.
            InstanciaProgressoAtualiza("", "Aguarde", "Gerando Relatório", "", 0)
            Call supFinalizaRelatorio(Nothing)

            InstanciaProgressoDestroi()
        End If

    End Sub

    'Rotina de Preenchimento de dados
    Private Function GetCamposVariaveis() As String
        'Controle de leitura de colunas
        Dim i As Integer
        Dim Txt As String
        Dim Codigo As String
        Txt = ""
        Codigo = ""
        ' Columns are visited in order 1 to 30, and only visible ones add a 24-character cell; the
        ' swap calls below change the visiting order for register types 3 and above.
        For i = 1 To 30
            ' For register types 3 and above, iteration 1 processes column 16 and iteration 16
            ' processes column 1, so the management unit code is printed first.
            i = TrataSwapColunas(i)
            ' Visibility is checked against the current row's register code, so columns can differ
            ' between groups of the same report.
            If ColunaVisivel(SnpPrincipalRelatorio("CODIGOREGISTRO").Value, i) Then
                'Mesmo tamanho de coluna
                If i = 5 And GetTipoRegistro() < 3 Then
                    ' For types below 3, column 5 shows cdDespesa, " / " and the level-5 value in
                    ' one cell, truncated to 24 characters like any other cell.
                    Txt = Txt & QuebraStringOuPreencheEspaco(SnpPrincipalRelatorio("cdDespesa").Value & " / " & GetCampo(i), TAMANHO_COLUNAS, True)
                ElseIf i = 29 And GetTipoRegistro() < 3 Then
                    ' Slot 29 holds MMYYYY as a number, so a one-digit month loses its leading
                    ' zero; the six-digit format restores it and the cell is split as first two
                    ' and last four digits, e.g. 12345 becomes "012345" and prints as "01/2345".
                    Codigo = VB6Methods.Format6(GetCampo(i), "0#####", 0, 0)
                    ' Zero means no validity was found in FetchCampos, so a blank cell of full
                    ' width keeps later columns aligned.
                    If Codigo <> "000000" Then
                        Txt = Txt & QuebraStringOuPreencheEspaco(Left(Codigo, 2) & "/" & Right(Codigo, 4), TAMANHO_COLUNAS, True)
                    Else
                        Txt = Txt & QuebraStringOuPreencheEspaco("", TAMANHO_COLUNAS, True)
                    End If
                Else
                    Txt = Txt & QuebraStringOuPreencheEspaco(GetCampo(i), TAMANHO_COLUNAS, True)
                End If
            End If
            ' Swapping back restores the loop counter; without it, the iteration that jumped from
            ' 1 to 16 would continue at 17 and skip columns 2 to 15.
            i = TrataSwapColunas(i)
        Next
        ' Example: with 6 visible columns the full line is 46 + 144 = 190 characters and fits; a
        ' 7th column makes it 214 and PrintMessage wraps it.
        GetCamposVariaveis = Txt
    End Function
    'Rotina para tratar retorno de Relatório Customizado
    Private Function GetCampo(Coluna As Integer) As String
        ' For register types 3 and above, column 16 comes from the main recordset's management
        ' unit code rather than from ArrCampos.
        If Coluna = 16 And GetTipoRegistro() >= 3 Then
            GetCampo = SnpPrincipalRelatorio("FKCODIGOUNIDADEGESTORA").Value
        Else
            ' The integer converts to text, so a level with no ICLotacao row prints as "0".
            GetCampo = ArrCampos(Coluna)
        End If
    End Function
    'Rotina para carregar array de Campos com informações customizadas
    Private Sub FetchCampos()
        Dim SnpCampos As DAORecordset
        ReDim ArrCampos(0)
        ' ArrCampos is reset to 31 zero slots for every line, so values from the previously
        ' printed location do not carry over.
        ReDim ArrCampos(30)

        ' Rows are matched on the period and on the current main row's register, verba, location
        ' and reference; if the recordset can't be created, the sub exits with all slots left at
        ' zero.
        If Not supCreateRecordset(
            "" &
            "   SELECT                                                " &
            "     CdNivelEstruturaLancamento,CdCodigoContabil,dtValidade         " &
            "   FROM ICLotacao                                        " &
            "   WHERE nrAnoExercicio = " & glcAnoReferencia &
            "   AND nrMesExercicio = " & glcMesReferencia &
            "   AND  cdNivelEstruturaLancamento >= 1                  " &
            "                                                         " &
            "   AND cdTpRegistro = " & SnpPrincipalRelatorio("CODIGOREGISTRO").Value &
            "   AND cdVerba = " & SnpPrincipalRelatorio("CODIGOVERBA").Value &
            "   AND cdLocalContabil = " & SnpPrincipalRelatorio("CODIGOLOCALCONTABIL").Value &
            "   AND CdReferencia = " & SnpPrincipalRelatorio("CODIGOREFERENCIA").Value,
            0,
            glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
            TipoRecordset.RS_SOMENTE_LEITURA,
            glbPlataforma,
            SnpCampos) Then Exit Sub

        Do While Not SnpCampos.EOF
            ' The level number is used directly as the array index, and Val reads the leading
            ' numeric part of the code, e.g. "00123" becomes 123.
            ArrCampos(SnpCampos("cdNivelEstruturaLancamento").Value) = Val(SnpCampos("cdCodigoContabil").Value)
            'Trata o caso em que pode estar sendo usado duas estruturas ao mesmo tempo
            If (SnpCampos("cdNivelEstruturaLancamento").Value = 5 Or SnpCampos("cdNivelEstruturaLancamento").Value = 12) And GetTipoRegistro() < 3 Then
                ' Only the first non-null validity from level 5 or 12 is kept, because later rows
                ' see a nonzero slot 29; the last seven characters have their slash removed, so
                ' text ending in "MM/YYYY" becomes the number MMYYYY.
                If ArrCampos(29) = 0 And Not IsNull(SnpCampos("dtValidade").Value) Then
                    ArrCampos(29) = Replace(Right(SnpCampos("dtValidade").Value, 7), "/", "")
                End If
            End If
            SnpCampos.MoveNext()
        Loop
    End Sub
    'Rotina para montar linha de cabecalho variável com coluna Tratada
    Private Function GetCabecalhosVariaveis(ByVal CodRegistro As Integer) As String
        Dim Txt As String
        Dim i As Integer
        Txt = ""
        ' Uses the same swap and column order as GetCamposVariaveis so captions sit above the
        ' matching cells.
        For i = 1 To 30
            i = TrataSwapColunas(i)
            ' For register types below 3, the column 5 caption is chosen before the visibility
            ' test, so it is emitted for those types whether or not the column is flagged visible.
            If i = 5 And GetTipoRegistro() < 3 Then
                Txt = Txt & QuebraStringOuPreencheEspaco("Orçamento / Informado", TAMANHO_COLUNAS, True)
            ElseIf ColunaVisivel(CodRegistro, i) Then
                'Mesmo tamanho de coluna
                Txt = Txt & QuebraStringOuPreencheEspaco(GetCaption(i), TAMANHO_COLUNAS, True)
            End If
            i = TrataSwapColunas(i)
        Next
        GetCabecalhosVariaveis = Txt
    End Function
    'Rotina de controle de quebra de Local Contábil
    Private Function LocalContabilFoiImpresso(ByVal LocalC As Integer) As Boolean
        Dim i As Integer, R As Boolean
        R = False
        ' Linear search over the locations printed so far in the current group; the list is short
        ' because it is cleared at every subheading.
        For i = 0 To VB6ArrayMethods.UBound6(arrLocaisContabeisImpressos, 1)
            If arrLocaisContabeisImpressos(i) = LocalC Then
                R = True
                Exit For
            End If
        Next
        LocalContabilFoiImpresso = R
    End Function
    'Rotina de controle de quebra de Local Contábil
    Private Sub ZeraListaLocaisContabeisImpressos()
        ' Called at every subheading, so a location printed in one group can be printed again in
        ' the next.
        ReDim arrLocaisContabeisImpressos(0)
    End Sub

    'Rotina de controle de quebra de Local Contábil
    Private Sub AdicionaLocalContabilImpresso(ByVal LocalC As Integer)
        ' Grows the list by one slot and writes the code into the new last slot.
        ReDim Preserve arrLocaisContabeisImpressos(VB6ArrayMethods.UBound6(arrLocaisContabeisImpressos, 1) + 1)
        arrLocaisContabeisImpressos(VB6ArrayMethods.UBound6(arrLocaisContabeisImpressos, 1)) = LocalC
    End Sub
    'Controle de TXT
    Private Sub AbreArquivoTXT()
        'Abre o Arquivo
        ArquivoTXT = VB6FileMethods.FreeFile6(0)
        ' Output mode creates the file at this fixed path, or truncates it if it already exists.
        VB6FileMethods.FileOpen6(ArquivoTXT, "C:\TEMP\Relatorio0010011001.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
    End Sub
    Private Sub FechaArquivoTXT()
        VB6FileMethods.FileClose6(ArquivoTXT)
    End Sub

    'Rotina de impressão de linha 
    Private Sub PrintLinha()
        ' Skips repeats inside the current group. Because the main query sorts by NIVEL
        ' descending, a location's level-8 row comes before its level-7 row within the same group,
        ' so the level-8 line is printed and the level-7 row is skipped. FetchCampos must run
        ' before GetCamposVariaveis, which reads ArrCampos.
        If LocalContabilFoiImpresso(SnpPrincipalRelatorio("CODIGOLOCALCONTABIL").Value) Then Exit Sub
        'Carrega informações customizadas
        Call FetchCampos()
        'Imprime Pre-Lancamento
        Call PrintMessage(QuebraStringOuPreencheEspaco(CStr(SnpPrincipalRelatorio("CODIGOLOCALCONTABIL").Value) & " - " + SnpPrincipalRelatorio("nome").Value, 44, True) & "  " & GetCamposVariaveis())
        'Adiciona Local Contábil na lista de impressos, para evitar impressão repetida.
        Call AdicionaLocalContabilImpresso(SnpPrincipalRelatorio("CODIGOLOCALCONTABIL").Value)
    End Sub

    'Rotina de impressão de cabeçalho quebrado por vinculo indicador
    Private Sub PrintCabecalhos()
        'Imprime Cabecalho Variável
        Call PrintMessage("Local Contábil                                " & GetCabecalhosVariaveis(SnpPrincipalRelatorio("CODIGOREGISTRO").Value))

    End Sub

    'Rotina de impressão de quebra
    Private Sub PrintSubquebra()
        ' The subheading prints a label row, a value row with verba, description, category and
        ' reference in fixed widths, and then the column captions.
        Call PrintMessage(vbCrLf & "Verba  Descrição                        Cat.Econômica               Vínculo/Indicador")
        'Imprime Pre-Lancamento
        Call PrintMessage(QuebraStringOuPreencheEspaco(SnpPrincipalRelatorio("CODIGOVERBA").Value, 5, True) _
                       & "  " & QuebraStringOuPreencheEspaco(SnpPrincipalRelatorio("DESCRICAOVERBA").Value, 32, True) _
                       & " " & QuebraStringOuPreencheEspaco(SnpPrincipalRelatorio("CODIGOCATEGORIAECONOMICA").Value, 25, True) _
                       & "   " & QuebraStringOuPreencheEspaco(SnpPrincipalRelatorio("CODIGOREFERENCIA").Value, 5, True) & vbCrLf)
        ' Captions are printed for each new group because visible columns depend on the current
        ' row's register code.
        Call PrintCabecalhos()
        ' Resetting here makes each group start with an empty list of printed locations.
        Call ZeraListaLocaisContabeisImpressos()
    End Sub

    'Rotina de impressão de quebra
    Private Sub PrintQuebraMain()
        ' The main heading is preceded by two blank lines and shows the register code and its
        ' description.
        Call PrintMessage(vbCrLf & vbCrLf & CStr(SnpPrincipalRelatorio("CODIGOREGISTRO").Value) & " - " + SnpPrincipalRelatorio("DESCRICAOREGISTRO").Value)

    End Sub
    'Rotina de impressão generica
    Private Sub PrintMessage(ByVal MSG As String)
        ' Longer lines are split recursively: the first 190 characters, then the remainder
        ' indented by 45 spaces, then an empty line. Example: 250 characters print as 190, then 45
        ' + 60 = 105, then a blank line; a remainder still over 190 is split again.
        If VB6Methods.Len6(MSG) > 190 Then
            PrintMessage(Mid(MSG, 1, 190))
            PrintMessage(VB6Methods.String6(45, " ") & Mid(MSG, 191, VB6Methods.Len6(MSG) - 190))
            PrintMessage("")
            Exit Sub
        End If

        ' Each call prints exactly one report line.
        Call supImprimeLinha(MSG, "")

    End Sub
    'Rotina de tratamento de quebra
    Private Sub TratarQuebra(ByRef ObjAnterior As typQuebra, _
                             ByRef ObjAtual As typQuebra)

        'Se houver quebra, tratar
        If ExistiuQuebra(ObjAnterior, ObjAtual) Then
            'Se houver quebra principal
            If ObjAnterior.TipoRegistro <> ObjAtual.TipoRegistro Then
                ' A change of register type prints both headings; a change only in verba, category
                ' or reference prints just the subheading.
                PrintQuebraMain()
                PrintSubquebra()
            Else
                PrintSubquebra()
            End If
        End If
    End Sub
    'Rotina que identifica se há alguma mudança de quebra
    Private Function ExistiuQuebra(ByRef ObjAnterior As typQuebra, ByRef ObjAtual As typQuebra) As Boolean
        Dim R As Boolean
        R = False
        'Rotina de teste de quebras
        'Este teste é usado para determinar quando deve haver quebra de página, totais ou outras ações.
        If ObjAnterior.TipoRegistro <> ObjAtual.TipoRegistro Or _
           ObjAnterior.Verba <> ObjAtual.Verba Or _
           ObjAnterior.CategoriaEconomica <> ObjAtual.CategoriaEconomica Or _
           ObjAnterior.VinculoIndicador <> ObjAtual.VinculoIndicador Then
            ' Any difference in one of the four keys counts as a break; the category is compared
            ' as text.
            R = True
        End If
        ExistiuQuebra = R
    End Function
    'Rotina de montagem de objeto de controle de quebra
    Private Function MontaObjetoQuebra() As typQuebra
        Dim Quebra As typQuebra
        With Quebra
            ' These keys follow the first four ORDER BY columns of PreparaSQL, so every group is a
            ' single contiguous run of rows and each heading prints once per group.
            .TipoRegistro = SnpPrincipalRelatorio("CODIGOREGISTRO").Value
            .Verba = SnpPrincipalRelatorio("CODIGOVERBA").Value
            .CategoriaEconomica = SnpPrincipalRelatorio("CODIGOCATEGORIAECONOMICA").Value
            .VinculoIndicador = SnpPrincipalRelatorio("CODIGOREFERENCIA").Value
        End With
        'Retorna objeto de quebra
        MontaObjetoQuebra = Quebra
    End Function
    'Rotina para tratar retorno de campo Customizado
    Private Function GetCaption(ByVal Coluna As Integer) As String
        ' For types below 3, column 29 is always captioned "Validade", matching the validity value
        ' built in FetchCampos.
        If Coluna = 29 And GetTipoRegistro() < 3 Then
            GetCaption = "Validade"
        Else
            ' The column number is used directly as an index into ArrCabecalhos, whose position k
            ' holds the k-th level returned by BuscaCabecalhos.
            GetCaption = ArrCabecalhos(Coluna).Descricao
        End If
    End Function


    'Função generica para avaliar visibilidade de coluna pendente de tag
    Private Function ColunaVisivel(ByVal TipoRegistro As Integer, ByVal Coluna As Integer) As Boolean
        'No caso de ajuste 20, ativar coluna fixa
        'Para integração por local
        If (Coluna = 20 Or Coluna = 29) And GetTipoRegistro() < 3 Then
            ' For types below 3, columns 20 and 29 are shown regardless of the stored flags.
            ColunaVisivel = True
            Exit Function
        End If

        ' For types 3 and above, column 16 is always shown, because it carries the management unit
        ' code.
        If Coluna = 16 And GetTipoRegistro() >= 3 Then
            ColunaVisivel = True
            Exit Function
        End If

        ' The entry is picked by the register code passed in; the comparison is case-insensitive,
        ' and a null flag already became "Não" in the query, so anything other than "SIM" hides
        ' the column.
        ColunaVisivel = UCase(ArrVisibilidade(TipoRegistro).ColunaVisivel(Coluna)) = "SIM"

    End Function

    'Seleciona quais colunas são visíveis
    Private Sub CarregaVisibilidadeColunas(ByVal anoReferencia As Integer, ByVal mesReferencia As Integer)
        Dim SQL As String
        Dim SnpVisibilidade As DAORecordset
        Dim CodigoTipoRegistroAtual As Integer
        SQL = ""

        ' -1 serves as a sentinel so the first row read always opens a new entry.
        CodigoTipoRegistroAtual = -1

        ' Sorting by type and then level keeps each type's rows contiguous, so each type produces
        ' exactly one entry.
        If Not supCreateRecordset(SQL &
                        " SELECT cdNivelEstruturaLancamento,cdTpRegistro,COALESCE(dsConteudo,'Não') AS CONTEUDO FROM ICEstruturaLancamentoRegistro " &
                        " WHERE cdTpRegistro not in(6,7,8)            " &
                        " AND nrAnoExercicio= " & anoReferencia &
                        " AND nrMesExercicio= " & mesReferencia &
                        " AND cdTipoIntegracao = 1                    " &
                        " AND cdTpRegistro <= 5                       " &
                        " ORDER BY cdTpRegistro, cdNivelEstruturaLancamento " _
                        , 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        TipoRecordset.RS_SOMENTE_LEITURA,
                        glbPlataforma,
                        SnpVisibilidade) Then Exit Sub


        ' Resets the array to a single slot at index 0, so the first type found goes to index 1.
        VB6ArrayMethods.Redim6(ArrVisibilidade, 0, 0)


        Do While Not SnpVisibilidade.EOF
            If CodigoTipoRegistroAtual <> SnpVisibilidade("cdTpRegistro").Value Then
                'Novo Tipo Registro encontrado
                VB6ArrayMethods.RedimPreserve6(ArrVisibilidade, 0, VB6ArrayMethods.UBound6(ArrVisibilidade, 1) + 1)
                ' Remembers the type so that further rows of the same type fill the same entry.
                CodigoTipoRegistroAtual = SnpVisibilidade("cdTpRegistro").Value
            End If
            ' Writes into the last entry, using the level as the column index and the flag text as
            ' the value.
            ArrVisibilidade(VB6ArrayMethods.UBound6(ArrVisibilidade, 1)).ColunaVisivel(SnpVisibilidade("cdNivelEstruturaLancamento").Value) = SnpVisibilidade("CONTEUDO").Value
            SnpVisibilidade.MoveNext()
        Loop

    End Sub

    'Rotina que identifica quais as colunas que existem no relatório
    Private Sub BuscaCabecalhos(ByVal anoReferencia As Integer, ByVal mesReferencia As Integer)
        Dim SnpCabecalhos As DAORecordset

        ' Rows come sorted by level, so captions are appended in ascending level order.
        If Not supCreateRecordset(" SELECT cdNivelEstruturaLancamento,dsLegendaRelatorio FROM ICESTRUTURALANCAMENTO " & _
                         " WHERE nrAnoExercicio=" & anoReferencia & " AND nrMesExercicio=" & mesReferencia & " and cdTipoIntegracao=1 " & _
                         " ORDER BY cdNivelEstruturaLancamento", _
                         0,
                         glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                         TipoRecordset.RS_SOMENTE_LEITURA,
                         glbPlataforma,
                         SnpCabecalhos) Then Exit Sub
        ' Index 0 stays empty and the first caption lands at index 1.
        ReDim ArrCabecalhos(0)
        Do While Not SnpCabecalhos.EOF
            ReDim Preserve ArrCabecalhos(VB6ArrayMethods.UBound6(ArrCabecalhos, 1) + 1)
            ArrCabecalhos(VB6ArrayMethods.UBound6(ArrCabecalhos, 1)).Codigo = SnpCabecalhos("cdNivelEstruturaLancamento").Value
            ArrCabecalhos(VB6ArrayMethods.UBound6(ArrCabecalhos, 1)).Descricao = SnpCabecalhos("dsLegendaRelatorio").Value
            SnpCabecalhos.MoveNext()
        Loop
    End Sub

    '' Função para inserir espaços ao lado de uma string para completar o tamanho
    Private Function QuebraStringOuPreencheEspaco(txt As String, Tamanho As Integer, Optional AlinhamentoEsquerda As Boolean = True) As String
        ' remove caracteres inválidos
        txt = Replace(txt, "&", "")
        ' Ampersands and backslashes are removed before measuring, so padding and truncation apply
        ' to the cleaned text.
        txt = Replace(txt, "\", "")
        txt = Replace(txt, "\", "")

        ' inicia retorno com a string passada
        QuebraStringOuPreencheEspaco = txt

        ' Example: with width 5, "ABCDEFG" becomes "ABCDE", "ABCDE" is returned as is, and "AB" is
        ' padded to five characters.
        Select Case VB6Methods.Len6(txt)
            Case Is = Tamanho
                ' já está com o tamanho correto, não faz nada
            Case Is > Tamanho
                ' corta a string para o tamanho
                QuebraStringOuPreencheEspaco = Mid(txt, 1, Tamanho)
            Case Else
                ' completa com espaço à esquerda ou à direita
                If AlinhamentoEsquerda Then
                    ' With AlinhamentoEsquerda true, the text stays on the left and spaces are
                    ' added on the right, e.g. "AB" with width 5 becomes "AB   ".
                    QuebraStringOuPreencheEspaco = PadLeft(txt, Tamanho, " ")
                Else
                    QuebraStringOuPreencheEspaco = PadRight(txt, Tamanho, " ")
                End If
        End Select
    End Function

    Private Function PadRight(ByVal txt As String, Tamanho As Integer, Optional FillerChar As String = " ") As String
        ' Puts the filler in front and keeps the rightmost characters, e.g. "AB" with width 5
        ' becomes "   AB".
        PadRight = Right(VB6Methods.String6(Tamanho, FillerChar) & txt, Tamanho)
    End Function

    Private Function PadLeft(ByVal txt As String, Tamanho As Integer, Optional FillerChar As String = " ") As String
        ' Appends the filler and keeps the leftmost characters, e.g. "AB" with width 5 becomes "AB
        ' ".
        PadLeft = Left(txt & VB6Methods.String6(Tamanho, FillerChar), Tamanho)
    End Function

    'Prepara o SQL principal
    Private Function PreparaSQL(anoExercicio As Integer, mesExercicio As Integer) As String
        PreparaSQL = ""
        ' Joins three derived tables: register types with their level-2 description, events paired
        ' with economic categories for the period, and locations from the highest cdOrganograma of
        ' the period. Level-8 locations take their NOME from the level-7 row of the same location,
        ' and level-7 locations are added by UNION ALL. A level-8 row is kept only when cdLotacao
        ' ends with the event's category code, and the sort order supplies the break keys followed
        ' by NIVEL descending.
        PreparaSQL = PreparaSQL &
                     " SELECT                                                                                                                  " &
                     "  FKREGISTRO.*,                                                                                                          " &
                     "  FKVERBA.*,                                                                                                             " &
                     "  FKLOCAISCONTABEIS.CODIGOLOCALCONTABIL,                                                                                 " &
                     "  FKLOCAISCONTABEIS.nmLotacao,                                                                                           " &
                     "  FKLOCAISCONTABEIS.NOME,                                                                                                " &
                     "  FKLOCAISCONTABEIS.cdDespesa,                                                                                           " &
                     "  FKLOCAISCONTABEIS.cdLotacao,                                                                                           " &
                     "  FKLOCAISCONTABEIS.Nivel,                                                                                               " &
                     "  FKLOCAISCONTABEIS.cdUnidadeGestora as FKCODIGOUNIDADEGESTORA                                                                                     " &
                     "                                                                                                                         " &
                     " FROM                                                                                                                    " &
                     " (                                                                                                                       " &
                     " SELECT Distinct cdTpRegistro CODIGOREGISTRO, dsCodigoNivel DESCRICAOREGISTRO                                            " &
                     " FROM ICEstruturaLancamentoRegistro, ICEstruturaLancamentoCodigo                                                         " &
                     " WHERE ICEstruturaLancamentoRegistro.cdTipoIntegracao = ICEstruturaLancamentoCodigo.cdTipoIntegracao                     " &
                     " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = ICEstruturaLancamentoCodigo.cdNivelEstruturaLancamento   " &
                     " AND CAST(icestruturalancamentoregistro.cdtpregistro as Varchar) = ICEstruturaLancamentoCodigo.cdCodigoNivel             " &
                     " AND ICEstruturaLancamentoRegistro.cdTipoIntegracao = 1                                                                  " &
                     " AND ICEstruturaLancamentoRegistro.nrAnoExercicio = " & anoExercicio &
                     " AND ICEstruturaLancamentoRegistro.cdTpRegistro not in(6,7,8)                                                            " &
                     " AND ICEstruturaLancamentoRegistro.cdNivelEstruturaLancamento = 2 ) FKREGISTRO,                                          " &
                     "                                                                                                                         " &
                     " (SELECT distinct                                                                                                        " &
                     "  cdEvento CODIGOVERBA,                                                                                                  " &
                     "  dsEvento DESCRICAOVERBA,                                                                                               " &
                     "  IcEvento.cdCategoriaEconomica CODIGOCATEGORIAECONOMICA,                                                                " &
                     "  dsCategoriaEconomica DESCRICAOCATEGORIAECONOMICA,                                                                      " &
                     "  cdTipoDespesa TIPOREGISTRO,                                                                                            " &
                     "  cdReferencia CODIGOREFERENCIA,                                                                                         " &
                     "  IcEvento.cdCategoriaEconomica FKCDCATECONOMICA                                                                         " &
                     "  FROM IcEvento,ICCategoriaEconomica                                                                                     " &
                     "  where ICCategoriaEconomica.cdCategoriaEconomica = IcEvento.cdCategoriaEconomica                                        " &
                     "  and ICCategoriaEconomica.nrAnoExercicio = " & anoExercicio &
                     "  and ICCategoriaEconomica.nrMesExercicio = " & mesExercicio &
                     "  and ICEVENTO.nrAnoExercicio = ICCategoriaEconomica.nrAnoExercicio                                                      " &
                     "  and ICEVENTO.nrMesExercicio = ICCategoriaEconomica.nrMesExercicio                                                      " &
                     "                                                                                                                         " &
                     "                                                                                                                         " &
                     "  ) FKVERBA,                                                                                                             " &
                     "                                                                                                                         " &
                     "  (                                                                                                                      " &
                     "  SELECT L.*, L.cdlocalcontabil AS CODIGOLOCALCONTABIL, L.nrnivel AS NIVEL,                                              " &
                     "    (SELECT nmLotacao FROM ICLotacaoOrganograma X WHERE L.nrAnoExercicio = X.nrAnoExercicio                              " &
                     "      AND L.nrMesExercicio = X.nrMesExercicio AND L.cdLocalContabil = X.cdLocalContabil AND X.nrnivel=7 AND L.cdOrganograma = X.cdOrganograma) AS NOME " &
                     "  FROM ICLotacaoOrganograma L                                                                                            " &
                     "  Where L.nrAnoExercicio = " & anoExercicio &
                     "  AND L.nrMesExercicio = " & mesExercicio &
                     "  AND L.cdLocalContabil in                                                                                               " &
                     "     (  SELECT cdlocalcontabil FROM ICLotacaoOrganograma LO                                                              " &
                     "        Where LO.nrAnoExercicio = " & anoExercicio &
                     "        AND LO.nrMesExercicio = " & mesExercicio &
                     "        AND LO.cdOrganograma = (SELECT MAX (cdOrganograma) FROM ICLotacaoOrganograma LX WHERE LO.nrMesExercicio = LX.nrMesExercicio AND LO.nrAnoExercicio = LX.nrAnoExercicio) " &
                     "        AND LO.nrNivel = 7                                                                                               " &
                     "        AND LO.cdLocalContabil > 0                                                                                       " &
                     "     )                                                                                                                   " &
                     "  AND L.cdOrganograma = (SELECT MAX (cdOrganograma) FROM ICLotacaoOrganograma LX WHERE L.nrMesExercicio = LX.nrMesExercicio AND L.nrAnoExercicio = LX.nrAnoExercicio) " &
                     "  AND L.cdDespesa > 0                                                                                                    " &
                     "                                                                                                                         " &
                     "  UNION ALL                                                                                                              " &
                     "                                                                                                                         " &
                     "  SELECT LO.*, LO.cdlocalcontabil AS CODIGOLOCALCONTABIL, LO.nrnivel AS NIVEL, LO.nmLotacao AS NOME                      " &
                     "  FROM ICLotacaoOrganograma LO                                                                                           " &
                     "  Where LO.nrAnoExercicio = " & anoExercicio &
                     "  AND LO.nrMesExercicio = " & mesExercicio &
                     "  AND LO.cdOrganograma = (SELECT MAX (cdOrganograma) FROM ICLotacaoOrganograma LX WHERE LO.nrMesExercicio = LX.nrMesExercicio AND LO.nrAnoExercicio = LX.nrAnoExercicio)  " &
                     "  AND LO.nrNivel = 7                                                                                                     " &
                     "  AND LO.cdLocalContabil > 0                                                                                             " &
                     " ) AS FKLOCAISCONTABEIS                                                                                                  " &
                     "                                                                                                                         " &
                     " WHERE FKVERBA.TIPOREGISTRO = FKREGISTRO.CODIGOREGISTRO                                                                  " &
                     " AND ( " &
                     "     ( FKLOCAISCONTABEIS.NIVEL = 8 AND right(FKLOCAISCONTABEIS.cdLotacao,LEN(FKVERBA.FKCDCATECONOMICA)) = FKVERBA.FKCDCATECONOMICA) " &
                     "     or FKLOCAISCONTABEIS.NIVEL = 7                                                                                      " &
                     "     )                                                                                                                   " &
                     "                                                                                                                         " &
                     " ORDER BY                                                                                                                " &
                     "  FKVERBA.TIPOREGISTRO,                                                                                                  " &
                     "  FKVERBA.CODIGOVERBA,                                                                                                   " &
                     "  FKVERBA.CODIGOCATEGORIAECONOMICA,                                                                                      " &
                     "  FKVERBA.CODIGOREFERENCIA,                                                                                              " &
                     "  FKLOCAISCONTABEIS.NIVEL DESC,                                                                                          " &
                     "  FKLOCAISCONTABEIS.CODIGOLOCALCONTABIL                                                                                  "

    End Function
    ''' <summary>
    ''' The register code of the current row; the threshold of 3 selects between the two column
    ''' layouts used throughout the class.
    ''' </summary>
    Private Function GetTipoRegistro() As Short
        GetTipoRegistro = SnpPrincipalRelatorio("CODIGOREGISTRO").Value
    End Function

    Private Function TrataSwapColunas(i As Short) As Short
        ' Only 1 and 16 are exchanged, and only for register types 3 and above; any other value is
        ' returned unchanged, so calling this twice gives back the original column.
        If (i = 1 Or i = 16) And GetTipoRegistro() >= 3 Then
            If i = 1 Then
                i = 16
            Else
                i = 1
            End If
        End If
        TrataSwapColunas = i
    End Function
    ''' <summary>
    ''' Visibility flags of one register type, indexed by column.
    ''' </summary>
    Friend Structure typVisibilidade
        Implements ICloneable
        ''' <summary>
        ''' 31 slots, indexed 0 to 30 to match the column numbers; the MarshalAs attribute describes
        ''' a fixed-size array of BSTR strings for interop.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=31, ArraySubType:=UnmanagedType.BStr)> Dim ColunaVisivel() As String
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub
        Public Sub InitializeUDT()
            ' Sizes the array to indexes 0 to 30.
            ReDim ColunaVisivel(30)
        End Sub
        Public Function Clone() As typVisibilidade
            Dim Copia As typVisibilidade = Me
            ' A plain structure copy would share the array reference, so Clone replaces it with a
            ' copy of the array.
            Copia.ColunaVisivel = VB6Support.CloneArray6(Of String)(ColunaVisivel, False)
            Clone = Copia
        End Function
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ICloneable_Clone = Clone()
        End Function
    End Structure

    Friend Structure typCabecalho
        Dim Codigo As Integer
        Dim Descricao As String
    End Structure

    ''' <summary>
    ''' Break key of a row; a change in any field starts a new group in TratarQuebra.
    ''' </summary>
    Friend Structure typQuebra
        Dim TipoRegistro As Integer
        Dim Verba As Integer
        Dim CategoriaEconomica As String
        Dim VinculoIndicador As Integer
    End Structure
End Class
