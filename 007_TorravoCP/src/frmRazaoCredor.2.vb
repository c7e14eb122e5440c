' Builds the SQL, filters and text lines for a creditor ledger report printed on 132-column lines.
' Form_Load creates the screen helper and the service object. ObterSQLSelecaoFornecedores writes
' the supplier-selection query, tagging each row with a TipoConsulta value (1 to 4), and fills the
' shared glfFiltros through MontarFiltros. MontarFiltroMovtoCredor rebuilds that filter from a
' row's TipoConsulta and creditor UG. ImprimeMovimento then runs the movement query built from
' glfFiltros, so a filter must be in place before it is called. Word wrapping and closing comments
' print through supImprimeLinha and re-emit the movement header after a page jump.
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

Partial Public Class frmRazaoCredor
    Inherits SUControls.SUForm

#Region "Atributos"

    ''' <summary>
    ''' Screen helper wrapping the period, UG, supplier and document controls. WithEvents lets this
    ''' form handle events it raises, and SelecionouUGCentralizada is read from it when building the
    ''' supplier query.
    ''' </summary>
    Private WithEvents glfRazaoCredor As RazaoCredorPadraoTela

    ''' <summary>
    ''' Typed into the supplier code field, this exact text makes FunImprimirTodos return True, the
    ''' same as choosing value 9 in the supplier-type combo.
    ''' </summary>
    Private Const TODOS_FORNECEDORES As String = "99999"

#End Region

#Region " Subs/ Funçoes / Funçoes Privadas "

    ''' <summary>
    ''' Prints the movement section title and column headings. Any locidNumeraLancamento other than
    ''' "N" selects the layout with the extra Número column. Also called from funWordWrapString
    ''' after a page jump, so the headings repeat on each new page.
    ''' </summary>
    Private Sub CabecalhoMovimento()
        ' Resets the shared 132-character line buffer to blanks so no text from a previous line
        ' carries over.
        locLinha = VB6Methods.String6(132, " ")

        'Formatando cabeçalho
        supImprimeLinha("----------------------------------------------------------- Movimentação -----------------------------------------------------------", "")

        If locidNumeraLancamento = "N" Then
            supImprimeLinha("  UG    Data    Histórico                Nº Docto.          Empenho       Contrapartida                                        Valor", "")
        Else
            supImprimeLinha("  UG Número    Data    Histórico                Nº Docto.        Empenho         Contrapartida                                 Valor", "")
        End If
    End Sub

    ''' <summary>
    ''' Prepares the report configuration screen. It clears the report globals, passes the two
    ''' titles with 50 and 80, and asks the S/N numbering question, whose accepted characters are
    ''' "SN". It then opens the configuration form modally with daily period selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()
        glbcdRelatorio = loccdRelatorio

        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80
        glbdsParametro1.Value = "Numera Lançamentos S/N ?"
        glbcdValidaParametro1.Value = "SN"

        Dim locControlador As clrConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        With locControlador
            .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario
            supAbreFormModal(locControlador, "", True)
        End With
        ' Returns focus to the supplier code field once the modal form closes.
        supVoltaCampo(mskCdFornecedor)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)
        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)
        ' The final True is passed unchanged to the helper's constructor, along with every control
        ' the helper works on.
        glfRazaoCredor = New RazaoCredorPadraoTela(Me, mskcdUG, mskdtInicial, mskdtFinal, mskCdFornecedor, cbotpFornecedor, msknrDocumento, lblnmCredorCGC, fraCodigoCredor, fraCGCCredor, True)

        glfRazaoCredorServico = New RazaoCredorServico(False)

        ' Marks the form so the first Paint clears it once, after the form is already visible.
        Me.Tag = "#LIMPAR#"
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' The tag is cleared before supLimpaForm runs, so later repaints skip the clearing.
        ' KeyPreview lets the form see key presses before the focused control does.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If

    End Sub

    ''' <summary>
    ''' Returns dsNaturezaReceita for one revenue code inside one UG. Both integers are concatenated
    ''' straight into the WHERE clause, and the single value is read through supValorSQL.
    ''' </summary>
    Private Function funBuscaDsNaturezaReceita(ByVal parReceita As Integer, ByVal parUG As Integer) As String

        glbSQL = "SELECT dsNaturezaReceita from DATAVIEW_RECEITA "
        glbSQL = glbSQL & " where cdReceita = " & parReceita
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & parUG

        funBuscaDsNaturezaReceita = supValorSQL(glbSQL, 512, glbDatabaseMvtoODBC, "dsNaturezaReceita", "")

    End Function

    ''' <summary>
    ''' Splits pString into lines of at most pTamanho characters and returns how many lines it
    ''' produced. Each line is printed after pMargem spaces only when pImprimir is True, so a False
    ''' call just counts lines. Example with pTamanho 7 and "abc def ghi": the rightmost space
    ''' (position 8) is past the limit, so the scan moves on to position 4. The first line is "abc "
    ''' and the second is "def ghi", giving a count of 2.
    ''' </summary>
    Private Function funWordWrapString(ByVal pString As String,
                                       ByVal pTamanho As Short,
                                       ByVal pMargem As Integer,
                                       ByVal pImprimir As Boolean) As Short
        Dim locString As String
        Dim locSWord As String
        Dim loccdPosBranco As Short
        Dim loccdItera As Short
        Dim loccdRetorno As Short

        locSWord = ""
        locString = ""
        loccdPosBranco = 0
        loccdRetorno = 0

        While pString <> ""
            ' Breaks the text at each Chr(13). A CR in position 1 yields the word " ", so a blank
            ' line is still printed. Otherwise the text before the CR is taken.
            If InStr(pString, Chr(13)) > 0 Then
                If InStr(pString, Chr(13)) = 1 Then
                    locSWord = " "
                Else
                    locSWord = Strings.Left(pString, InStr(pString, Chr(13)) - 1)
                End If

                ' When the CR is the last character, the rest becomes empty. Otherwise one extra
                ' character after the CR is dropped, which is the line feed in a CR+LF pair.
                If InStr(pString, Chr(13)) = VB6Methods.Len6(pString) Then
                    pString = Strings.Right(pString, VB6Methods.Len6(pString) - InStr(pString, Chr(13)))
                Else
                    pString = Strings.Right(pString, VB6Methods.Len6(pString) - InStr(pString, Chr(13)) - 1)
                End If

            Else
                locSWord = pString
                pString = ""
            End If

            Do While locSWord <> ""

                If VB6Methods.Len6(locSWord) > pTamanho Then
                    loccdPosBranco = 0

                    'procura por branco no centro da palavra
                    If InStr(locSWord, " ") > 0 Then

                        ' Scans from the end toward the start and stops at the first space at or
                        ' before pTamanho, keeping the break as late as possible.
                        For loccdItera = VB6Methods.Len6(locSWord) To 1 Step -1
                            If Mid(locSWord, loccdItera, 1) = " " Then
                                loccdPosBranco = loccdItera
                                If loccdItera <= pTamanho Then Exit For
                            End If
                        Next

                        'Achou branco posterior ao tamanho da linha
                        If loccdPosBranco > pTamanho Then
                            loccdPosBranco = 0
                        End If

                    End If


                    If loccdPosBranco > 0 Then

                        ' The kept chunk includes the space it breaks on. The remainder starts
                        ' right after that space.
                        locString = Strings.Left(locSWord, loccdPosBranco)
                        locSWord = Strings.Right(locSWord, VB6Methods.Len6(locSWord) - loccdPosBranco)

                        'Pode ser que tenha dois ou mais espaços em branco juntos para ter o alinhamento correto não retira
                        locString = fugWordWrapCompletaBrancos(locString, pTamanho)
                    Else
                        ' No usable space was found, so the word is cut at exactly pTamanho
                        ' characters.
                        locString = Strings.Left(locSWord, pTamanho)
                        locSWord = Strings.Right(locSWord, VB6Methods.Len6(locSWord) - pTamanho)

                    End If

                Else
                    locString = locSWord
                    locSWord = ""
                End If

                ' Trims trailing blanks from the remainder so a word ending in spaces does not
                ' produce an extra empty line. Leading blanks are kept.
                locSWord = RTrim(locSWord)

                If pImprimir Then
                    supImprimeLinha(VB6Methods.String6(pMargem, " ") & locString, "")
                End If

                loccdRetorno = loccdRetorno + 1

                ' When glbSaltouPagina is nonzero, the movement headings are printed again. These
                ' header lines are not counted in the return value.
                If glbSaltouPagina <> 0 Then CabecalhoMovimento()

            Loop

        End While

        funWordWrapString = loccdRetorno

    End Function


    ''' <summary>
    ''' Prints up to three closing comments after locnrSaltoLinhas blank lines, all starting at one
    ''' column worked out from the longest comment. Nothing is printed when all three are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim loccdItera As Short
        Dim loccdTamComent As Short
        Dim loccdLinAtual As Short

        If Trim(locdsComentario1) = "" And Trim(locdsComentario2) = "" And Trim(locdsComentario3) = "" Then
            Exit Sub
        End If

        For loccdItera = 1 To locnrSaltoLinhas
            supImprimeLinha(" ", "")
        Next

        'Buscando maior tamanho dos comentários
        loccdTamComent = VB6Methods.Len6(RTrim(locdsComentario1))
        loccdTamComent = If(loccdTamComent > VB6Methods.Len6(RTrim(locdsComentario2)), loccdTamComent, VB6Methods.Len6(RTrim(locdsComentario2)))
        loccdTamComent = If(loccdTamComent > VB6Methods.Len6(RTrim(locdsComentario3)), loccdTamComent, VB6Methods.Len6(RTrim(locdsComentario3)))

        ' Longer comments start further left, in steps of 10 columns for every 20 characters.
        ' Example: a longest length of 45 gives Int(2.25) = 2, so the start column is 1 + (6 - 2)
        ' * 10 = 41. Any length from 0 to 19 gives column 61.
        loccdLinAtual = 1 + ((6 - Int(loccdTamComent / 20)) * 10)

        'dimensionando as linhas restantes para imprimir comentário
        If Trim(locdsComentario2) <> "" And Trim(locdsComentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "") 'imprime salto de pagina
            End If
        ElseIf Trim(locdsComentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                supImprimeLinha(CStr(VB6VariantMethods.Chr6(12S)), "") 'imprime salto de pagina
            End If
        End If

        'imprime o comentário
        If Trim(locdsComentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The column is shifted by the number of leading blanks, so indentation typed in the
            ' comment is kept. Example: "  Obs" has RTrim length 5 and Trim length 3, so the text
            ' starts two columns to the right of loccdLinAtual.
            supMontaLinha(locLinha, Trim(locdsComentario1), VB6Methods.Len6(Trim(locdsComentario1)), "E", loccdLinAtual + VB6Methods.Len6(RTrim(locdsComentario1)) - VB6Methods.Len6(Trim(locdsComentario1)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(locdsComentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario2), VB6Methods.Len6(Trim(locdsComentario2)), "E", loccdLinAtual + VB6Methods.Len6(RTrim(locdsComentario2)) - VB6Methods.Len6(Trim(locdsComentario2)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(locdsComentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, Trim(locdsComentario3), VB6Methods.Len6(Trim(locdsComentario3)), "E", loccdLinAtual + VB6Methods.Len6(RTrim(locdsComentario3)) - VB6Methods.Len6(Trim(locdsComentario3)))
            supImprimeLinha(locLinha, "")
        End If


    End Sub

    Private Function FunImprimirTodos() As Boolean
        Return fugRetornaValorCombo(cbotpFornecedor) = 9 OrElse mskCdFornecedor.Text = TODOS_FORNECEDORES
    End Function


    ''' <summary>
    ''' parListaUGs must already be a parenthesized SQL list such as "(1,2)". Returns True only when
    ''' the listed UGs have more than one distinct idFormaContabilizacao.
    ''' </summary>
    Private Function SelecionouUGCentralizadaDescentralizada(ByVal parListaUGs As String) As Boolean
        Dim loccdQtdeFormaContabilizacao As Integer
        Dim locSQL As String = " SELECT COUNT(DISTINCT idFormaContabilizacao) Qtde" +
                               " FROM UnidadeGestora" +
                               String.Format(" WHERE cdUnidadeGestora IN {0}", parListaUGs)
        loccdQtdeFormaContabilizacao = supValorSQL(locSQL, 512, glbDatabaseMvtoODBC, "Qtde", 1)
        Return loccdQtdeFormaContabilizacao > 1
    End Function

    Private Sub MontarFiltros(ByVal parListaUGsTela As String,
                              ByVal parSelecionouUGCentralizadaDescentralizada As Boolean,
                              ByVal parCodigoCredor As Integer,
                              ByVal parTipoCredor As Integer,
                              ByVal parNumeroDocumento As String)

        ' Replaces the shared filter object that the service reads in ObterSQLMovimentacao and
        ' ObterSQLFiltroCredor. The dates are copied as raw mask text.
        glfFiltros = New RazaoCredorFiltroDTO() With {.ListaUGsTela = parListaUGsTela,
                                                      .SelecionouUGCentralizadaDescentralizada = parSelecionouUGCentralizadaDescentralizada,
                                                      .CodigoCredor = parCodigoCredor,
                                                      .TipoCredor = parTipoCredor,
                                                      .NumeroDocumento = parNumeroDocumento,
                                                      .DataInicial = mskdtInicial.Text,
                                                      .DataFinal = mskdtFinal.Text}

    End Sub

    ''' <summary>
    ''' Runs the movement query for the current glfFiltros and calls ListaMovimento once per row.
    ''' Returns False if the query fails or the report is cancelled. The Finally block closes the
    ''' recordset on every exit path, including the early returns.
    ''' </summary>
    Private Function ImprimeMovimento() As Boolean
        Dim resultado As Boolean = False

        Try
            CabecalhoMovimento()
            ' Resets the movement date to the OLE base date and clears the page-jump flag before
            ' any row is listed.
            locdtMovimento = #12/30/1899 12:00:00 AM#
            locSaltouPagina = False

            If Not supConsultaSQL(glfRazaoCredorServico.ObterSQLMovimentacao(glfFiltros, glbDatabaseMvtoODBC), 512, glbDatabaseMvtoODBC, snpMovimento) Then
                Return resultado
            End If

            Do While Not snpMovimento.EOF

                If glbRelatorioCancelado Then
                    Return resultado
                End If

                Call ListaMovimento()

                snpMovimento.MoveNext()
            Loop

            resultado = True

        Finally
            'Efetua o descarte da área de memória alocada
            If Not snpMovimento Is Nothing Then
                snpMovimento.Close()
            End If
        End Try

        Return resultado

    End Function

    ''' <summary>
    ''' For the creation UG, returns the centralized UG list, which is fetched once and cached in
    ''' glfListaUGsCentralizadas until that field is blank again. Any other UG becomes a one-item
    ''' list, for example 15 becomes "(15)".
    ''' </summary>
    Private Function ObterUgsMovimentoCredor(ByVal parUGCredor As Integer) As String
        Dim lista As String

        If parUGCredor = glbCdUgCriacao Then

            If String.IsNullOrWhiteSpace(glfListaUGsCentralizadas) Then
                glfListaUGsCentralizadas = fugRetornaUGCentralizada(True)
            End If

            lista = glfListaUGsCentralizadas

        Else
            lista = String.Format("({0})", parUGCredor)
        End If

        Return lista
    End Function

    Private Sub MontarFiltroMovtoCredor(ByVal parListaUgsTela As String,
                                        ByVal parSelecionouUGCentralizadaDescentralizada As Boolean,
                                        ByVal parTipoConsulta As Integer,
                                        ByVal parUGCredor As Integer,
                                        ByVal parCodigoCredor As Integer,
                                        ByVal parTipoCredor As Integer,
                                        ByVal parNumeroDocumento As String)

        Dim listaUgMovto As String = parListaUgsTela
        Dim selecionouUgCentralizada As Boolean = parSelecionouUGCentralizadaDescentralizada


        ' TipoConsulta 2 comes from the UNION branch in ObterSQLSelecaoFornecedores. For that
        ' type, the screen UG list is replaced by the creditor's own UG list and the mixed-UG flag
        ' is cleared. Every other type keeps the screen list and flag.
        Select Case parTipoConsulta
            Case 2
                'Teste incluido para tratar quando o usuário deixa a data final sem alguma data descentralizada da função fugRetornaUGCentralizada
                listaUgMovto = ObterUgsMovimentoCredor(parUGCredor)

                selecionouUgCentralizada = False


        End Select

        MontarFiltros(listaUgMovto,
                      selecionouUgCentralizada,
                      parCodigoCredor,
                      parTipoCredor,
                      parNumeroDocumento)
    End Sub

    ''' <summary>
    ''' Returns the supplier-selection query and, as a side effect, rebuilds glfFiltros. Each row
    ''' carries a TipoConsulta column that MontarFiltroMovtoCredor later reads.
    ''' </summary>
    Private Function ObterSQLSelecaoFornecedores(ByVal parListaUgsTela As String,
                                                 ByVal parSelecionouUGCentralizadaDescentralizada As Boolean) As String

        Dim locSQL As String
        Dim listaUgSQL As String

        ' When the helper reports a centralized UG selection, the filter uses only the creation
        ' UG. The UNION branch below still uses parListaUgsTela.
        If glfRazaoCredor.SelecionouUGCentralizada() Then
            listaUgSQL = String.Format("({0})", glbCdUgCriacao)
        Else
            listaUgSQL = parListaUgsTela
        End If

        MontarFiltros(listaUgSQL,
                      parSelecionouUGCentralizadaDescentralizada,
                      Val(mskCdFornecedor.Text),
                      fugRetornaValorCombo(cbotpFornecedor),
                      msknrDocumento.Text)

        ' Mixed selection with a single creditor returns at most one row, tagged 1. Mixed
        ' selection with all creditors returns a UNION of tag 2 rows (idTipoFornecedor not 1 or 2,
        ' with their real UG) and tag 3 rows (types 1 and 2).
        If parSelecionouUGCentralizadaDescentralizada Then
            If Not FunImprimirTodos() Then
                locSQL = " SELECT TOP 1 1 TipoConsulta, cdFornecedor, idTipoFornecedor, nmFornecedor, nrCgcCpF, cdUnidadeGestora "
                locSQL = locSQL & "  FROM Fornecedor "
                locSQL = locSQL & " WHERE 1 = 1"
                locSQL = locSQL & glfRazaoCredorServico.ObterSQLFiltroCredor(glfFiltros, "Fornecedor", glbDatabaseMvtoODBC)
            Else
                locSQL = " SELECT TipoConsulta, cdFornecedor, idTipoFornecedor, nmFornecedor, nrCgcCpF, cdUnidadeGestora"
                locSQL = locSQL & "  FROM ("
                'Lista UGs
                locSQL = locSQL & "        SELECT 2 TipoConsulta, idTipoFornecedor, nrCGCCPF, cdUnidadeGestora, cdFornecedor, nmFornecedor"
                locSQL = locSQL & "          FROM Fornecedor"
                locSQL = locSQL & "         WHERE idTipoFornecedor NOT IN (1,2)"
                locSQL = locSQL & String.Format("          AND cdUnidadeGestora IN {0}", parListaUgsTela)
                'UG Broker
                locSQL = locSQL & "         UNION"
                ' Fixing the UG at -1 lets UNION discard tag 3 rows that differ only by UG. Code
                ' and name are looked up from the same UG and document number.
                locSQL = locSQL & "        SELECT 3 TipoConsulta, idTipoFornecedor, nrCGCCPF, -1 cdUnidadeGestora"
                locSQL = locSQL & "             , (SELECT TOP 1 cdFornecedor FROM Fornecedor Dados WHERE Dados.cdUnidadeGestora = Fornecedor.cdUnidadeGestora AND Dados.nrCgcCpf = Fornecedor.nrCgcCpf ORDER BY cdUnidadeGestora) cdFornecedor"
                locSQL = locSQL & "             , (SELECT TOP 1 nmFornecedor FROM Fornecedor Dados WHERE Dados.cdUnidadeGestora = Fornecedor.cdUnidadeGestora AND Dados.nrCgcCpf = Fornecedor.nrCgcCpf ORDER BY cdUnidadeGestora) nmFornecedor"
                locSQL = locSQL & "          FROM Fornecedor"
                locSQL = locSQL & "         WHERE idTipoFornecedor IN (1,2)"
                locSQL = locSQL & String.Format("          AND cdUnidadeGestora IN {0}", parListaUgsTela)
                locSQL = locSQL & "      ) Fornecedor"
                locSQL = locSQL & " WHERE 1 = 1"
            End If
        Else
            ' A selection without mixed accounting forms returns plain supplier rows tagged 4,
            ' filtered by the service.
            locSQL = "SELECT 4 TipoConsulta, cdFornecedor, idTipoFornecedor, nmFornecedor, nrCgcCpF, cdUnidadeGestora "
            locSQL += "  FROM Fornecedor "
            locSQL += " WHERE 1 = 1"
            locSQL += glfRazaoCredorServico.ObterSQLFiltroCredor(glfFiltros,
                                                                  "Fornecedor",
                                                                  glbDatabaseMvtoODBC)
        End If

        ' Applies only when listing all creditors with the without-movement box unchecked. A
        ' supplier is kept only if it has a Movimento row up to the final date or any
        ' MovimentoRestos row within the screen UGs. CDate throws if mskdtFinal does not hold a
        ' valid date.
        If chkCredorSemMovto.Value = VBRUN.CheckBoxConstants.vbUnchecked AndAlso FunImprimirTodos() Then
            locSQL += " AND ("

            'Movimentado
            locSQL += String.Format("    EXISTS (SELECT 1 FROM {0}.dbo.Movimento M", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.FIN))
            locSQL += String.Format("      INNER JOIN {0}.dbo.UnidadeGestora UG", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.FIN))
            locSQL += "          ON UG.cdUnidadeGestora = M.cdUnidadeGestora"
            locSQL += "      WHERE Fornecedor.cdFornecedor = M.cdFornecedor"
            ' A movement in a UG whose idFormaContabilizacao is 1 is matched against a supplier
            ' registered under the creation UG. Any other movement is matched against a supplier
            ' in the movement's own UG.
            locSQL += String.Format("        AND Fornecedor.cdUnidadeGestora = CASE WHEN UG.idFormaContabilizacao = 1 THEN {0} ELSE M.cdUnidadeGestora END", glbCdUgCriacao)
            locSQL += String.Format("        AND M.dtMovimento <= {0}", CDate(Me.mskdtFinal.Text).ToSqlComData())
            locSQL += String.Format("        AND M.cdUnidadeGestora IN {0})", parListaUgsTela)

            'Restos a Pagar
            locSQL += String.Format(" OR EXISTS (SELECT 1 FROM {0}.dbo.MovimentoRestos M", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.FIN))
            locSQL += String.Format("      INNER JOIN {0}.dbo.UnidadeGestora UG", FugObterNomeBancoDados(glbExercicio, enuBancoFinanceira.FIN))
            locSQL += "          ON UG.cdUnidadeGestora = M.cdUnidadeGestora"
            locSQL += "      WHERE Fornecedor.cdFornecedor = M.cdFornecedor"
            locSQL += String.Format("        AND Fornecedor.cdUnidadeGestora = CASE WHEN UG.idFormaContabilizacao = 1 THEN {0} ELSE M.cdUnidadeGestora END", glbCdUgCriacao)
            locSQL += String.Format("        AND M.cdUnidadeGestora IN {0})", parListaUgsTela)

            locSQL += "     )"                                          'Fim Movimentado OU Restos
        End If

        ' Sorting by name first, then document number, UG and code, keeps rows for the same
        ' creditor next to each other.
        locSQL += " ORDER BY nmFornecedor, nrCgcCpF, cdUnidadeGestora, cdFornecedor "

        Return locSQL
    End Function

#End Region

End Class
