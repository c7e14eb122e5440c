' Builds parts of the empenho position report and prepares the form that drives it. On load, the
' form works out the movement year and a spelled-out date, then reads the print column setting
' and, when departments are in use, the short department name. It marks itself so the first paint
' clears its fields. The routines write report lines by filling the shared locLinha buffer with
' supMontaLinha and emitting it with supImprimeLinha. They read fields from snpRelatorio and
' snpMovimento, so both recordsets must already be on the current empenho and movement when they
' run.
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6 'usado pelo IncludesVB6
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Excecoes

Partial Public Class frmPosicaoEmpenho
    Inherits SUControls.SUForm

#Region "Atributos de Form"
#End Region

#Region "Métodos"
    ''' <summary>
    ''' Prints the disbursement schedule for the current empenho and movement type, one month per
    ''' line in month order. Returns False only when the query cannot be opened; otherwise it
    ''' returns True, even when there are no schedule rows.
    ''' </summary>
    Public Function funListaCronogramaDesembolso() As Boolean
        Dim snpCronodesembolso As DAORecordset
        funListaCronogramaDesembolso = False

        glbSQL = "Select cdTipoMovimento, dsHistoricoRelato, dtMesCronograma , vlMovimentoCronograma "
        glbSQL = glbSQL + " from Movimento, QueryHistoricopadrao, MovimentoCronograma"
        glbSQL = glbSQL + " Where Movimento.cdTipoMovimento = QueryHistoricopadrao.cdHistoricoPadrao"
        glbSQL = glbSQL + " And Movimento.cdUnidadegestora = MovimentoCronograma.cdUnidadegestora"
        glbSQL = glbSQL + " And Movimento.nrSequencia = MovimentoCronograma.nrSequencia"
        glbSQL = glbSQL + " And Movimento.nrEmpenho = MovimentoCronograma.nrEmpenho"
        ' Doubles single quotes so that an empenho number containing a quote stays a valid string
        ' literal.
        glbSQL = glbSQL + " And Movimento.nrEmpenho = '" & Replace(Convert.ToString(snpRelatorio("nrEmpenho").Value), "'", "''") & "'"
        ' Val takes the leading number from the mask text, so a blank or non-numeric unit code
        ' becomes 0.
        glbSQL = glbSQL + " And Movimento.cdUnidadeGestora = " & Val(mskcdUG.Text)
        glbSQL = glbSQL + " And Movimento.cdTipoMovimento = " & snpMovimento("cdTipoMovimento").Value
        glbSQL = glbSQL + " ORDER BY dtMesCronograma"

        ' This branch runs only when supCreateRecordset returns True. Then Not gives 0, which
        ' matches the test.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDAOSnapShot, glbPlataforma, snpCronodesembolso)) = 0 Then
            ' The section title and column heading are printed once, and only when at least one
            ' schedule row exists.
            If Not snpCronodesembolso.EOF Then
                supMontaLinha(locLinha, "Cronograma de Desembolso", 24, "D", 20)
                supImprimeLinha(locLinha, "")
                supMontaLinha(locLinha, "Mês              Valor", 22, "D", 22)
                supImprimeLinha(locLinha, "")
            End If

            Do While Not snpCronodesembolso.EOF
                ' After a page break, the schedule header is printed again so that rows on the new
                ' page keep their headings.
                If glbSaltouPagina Then ImprimeCabecalhoCronogramaDesembolso()

                supMontaLinha(locLinha, snpCronodesembolso("dtMesCronograma").Value, 2, "D", 22)
                ' With the locale's separators, a value of 1234.5 prints as 1,234.50.
                supMontaLinha(locLinha, VB6Methods.Format6(snpCronodesembolso("vlMovimentoCronograma").Value, "####,###,###,##0.00", 0, 0), 19, "D", 25)
                supImprimeLinha(locLinha, "")
                snpCronodesembolso.MoveNext()
            Loop

            snpCronodesembolso.Close()

            ' The trailing blank line is printed even when the schedule is empty.
            supImprimeLinha("", "")
            funListaCronogramaDesembolso = True
        End If
    End Function

#End Region

#Region "Eventos de Form"
    Private Sub Form_Load() Handles MyBase.Load
        subPoeHelpContexIdObjetos(Me)

        ' Holds only the four-digit year of the movement date, as text.
        locAnoMvto = VB6Methods.Format6(VariaveisGlobais.glbDtMovimento, "yyyy", 0, 0)
        ' A movement date on day 5 of month 3 gives "5 de ", then the trimmed month name from
        ' funMesExtenso, then " de " and the year.
        locExercicio = CStr(Day(VariaveisGlobais.glbDtMovimento)) & " de " & Trim(funMesExtenso(Month(VariaveisGlobais.glbDtMovimento))) & " de " & CStr(Year(VariaveisGlobais.glbDtMovimento))

        supAtribuiPermissaoBotoes(Me)
        supCentralizaForm(Me)
        supTornaLabelTransparente(Me)

        glbSQL = "SELECT nrColunasEspecificEmpenho FROM ParametrosImpressao"
        ' This call has no recordset argument, and its result is read from glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDAOSnapShot, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                locnrEspecificacao = glbSnapShot("nrColunasEspecificEmpenho").Value
            End If
            glbSnapShot.Close()

            locdsDepartamento = ""

            If glbUsaDepartamento Then
                glbSQL = "SELECT * FROM ParametrosOrcamento"
                ' If this query fails, the sub returns before Tag is set, so the first paint does
                ' not clear the form.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpDAOSnapShot, glbPlataforma)) <> 0 Then
                    Exit Sub
                End If

                If Not glbSnapShot.EOF Then
                    locdsDepartamento = glbSnapShot("dsDeptoReduzido").Value
                End If
                glbSnapShot.Close()
            End If

            ' Asks Form_Paint to clear the fields once the form is drawn.
            Me.Tag = "#LIMPAR#"
        End If
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        ' Tag is emptied before the clear, so the clear and the KeyPreview setting happen on the
        ' first paint only.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

#End Region

#Region "Rotinas Internas"
    ''' <summary>
    ''' Prints the header block for one empenho: a unit line, an empenho line, a separator and the
    ''' column titles. It then starts the next line with the movement date at column 7 without
    ''' printing it, so the caller must finish and print that line.
    ''' </summary>
    Private Sub ImprimeCabecalhoMvto()
        supMontaLinha(locLinha, "U.G.  ......: ", 14, "E", 10)
        ' Pads the unit code to four digits, so 7 prints as 0007.
        supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 25)
        supMontaLinha(locLinha, funBuscaUG(snpRelatorio("cdUnidadeGestora").Value, False, ""), 50, "E", 31)

        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Nº Empenho .: ", 14, "E", 10)
        ' Any option text other than "Posição Empenho" uses the subempenho sequence in place of
        ' the issue year.
        If txtTipoOpcao.Text = "Posição Empenho" Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("dtAnoEmissao").Value, "0000", 0, 0), 4, "D", 24)
        Else
            supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio("nrSequenciaSubEmpenho").Value, "0000", 0, 0), 4, "D", 24)
        End If

        supMontaLinha(locLinha, "/", 1, "E", 28)
        supMontaLinha(locLinha, snpRelatorio("nrEmpenho").Value, 6, "E", 29)
        ' Keeps the empenho number for use after this header.
        locnrEmpenho = snpRelatorio("nrEmpenho").Value

        If txtTipoOpcao.Text = "Posição Subempenho" Then

            supMontaLinha(locLinha, "Subempenho", 10, "E", 40)
        Else
            glbSQL = "Select * From TipoEmpenho Where cdTipoEmpenho =" & snpRelatorio("cdTipoEmpenho").Value

            ' On a failed lookup, the pointer is reset and the sub returns; the half-built empenho
            ' line and the column headings are not printed.
            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDAOSnapShot, glbPlataforma, snpTipoEmpenho)) <> 0 Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpTipoEmpenho.EOF Then
                supMontaLinha(locLinha, snpTipoEmpenho("dsTipoEmpenho").Value, 10, "E", 40)
            End If
            snpTipoEmpenho.Close()
        End If

        ' Resource codes 1 and 4 print the same label, as do 2 and 5, and 3 and 6. Any other code
        ' leaves this position blank.
        If snpRelatorio("idRecurso").Value = 1 Then
            supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
        End If
        If snpRelatorio("idRecurso").Value = 2 Then
            supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
        End If
        If snpRelatorio("idRecurso").Value = 3 Then
            supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
        End If
        If snpRelatorio("idRecurso").Value = 4 Then
            supMontaLinha(locLinha, "Recurso Orçamentário", 20, "E", 55)
        End If
        If snpRelatorio("idRecurso").Value = 5 Then
            supMontaLinha(locLinha, "Recurso Especial", 20, "E", 55)
        End If
        If snpRelatorio("idRecurso").Value = 6 Then
            supMontaLinha(locLinha, "Recurso Extraordinário", 22, "E", 55)
        End If

        ' A category code of 0 means no category, so the category label and description are
        ' skipped.
        If snpRelatorio("cdCatEmpenho").Value <> 0 Then
            supMontaLinha(locLinha, "Categoria:", 10, "E", 80)
            supMontaLinha(locLinha, CStr(snpRelatorio("cdCatEmpenho").Value), 2, "D", 91)

            glbSQL = "Select dsCatEmpenho From CategoriaEmpenho Where cdCatEmpenho = " & snpRelatorio("cdCatEmpenho").Value

            If (Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.snpDAOSnapShot, glbPlataforma)) <> 0 Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                ' The category description is cut to its first 35 characters.
                supMontaLinha(locLinha, VB.Mid(CStr(glbSnapShot("dsCatEmpenho").Value), 1, 35), 35, "E", 94)
            End If

            glbSnapShot.Close()
        End If

        supImprimeLinha(locLinha, "")

        supImprimeLinha("---------------------------------------------------------- Movimentação ------------------------------------------------------------", "")

        ' When entries are numbered ("S"), the heading gets an "Nº" column; otherwise those
        ' positions stay blank.
        If locidNumeraLancamento = "S" Then
            supImprimeLinha("  Nº   Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor", "<N>")
        Else
            supImprimeLinha("       Data     Historico                 Nº e Data do Documento        Empenho Contrapartida                                  Valor", "<N>")
        End If

        supImprimeLinha("", "")

        supMontaLinha(locLinha, VB6Methods.Format6(snpMovimento("dtMovimento").Value, "dd.mm.yy", 0, 0), 8, "E", 7)
    End Sub

    ''' <summary>
    ''' Prints up to three configured closing comments, each on its own line. They start at a column
    ''' set by the longest comment, and a form feed may come first so the lines stay together.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locTexto As String
        Dim locMAXTamanhoComentario As Short
        Dim X As Short
        Dim locLinhas As Short

        ' NumeroLinhasSalto blank lines are printed before the comments.
        For X = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            locTexto = " "
            supImprimeLinha(locTexto, "")
        Next

        ' Finds the longest right-trimmed length of the three comments; leading spaces count
        ' toward it.
        locMAXTamanhoComentario = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        If locMAXTamanhoComentario <= Len(RTrim(ConfiguracaoRelatorio.Comentario2)) Then _
            locMAXTamanhoComentario = Len(RTrim(ConfiguracaoRelatorio.Comentario2))

        If locMAXTamanhoComentario <= Len(RTrim(ConfiguracaoRelatorio.Comentario3)) Then _
            locMAXTamanhoComentario = Len(RTrim(ConfiguracaoRelatorio.Comentario3))

        ' For a longest length of 45, Int(2.25) is 2, so the start column is 1 + (6 - 2) * 10 =
        ' 41. With no comments it is 61, and at 120 to 139 characters it is 1.
        locLinhas = 1 + (6 - Int(locMAXTamanhoComentario / 20)) * 10

        ' A form feed is sent only when the remaining lines cannot hold the second and third
        ' comments. That means fewer than 3 lines when both are set, or fewer than 2 when only the
        ' second is set. The first comment is not counted here.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And
            Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            If glbLinhasRestantes < 3 Then
                locTexto = Chr(12)
                supImprimeLinha(locTexto, "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < 2 Then
                locTexto = Chr(12)
                supImprimeLinha(locTexto, "")
            End If
        End If

        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            ' The trimmed text is shifted right by its own count of leading spaces, which keeps
            ' its indent. For "  Obs", RTrim gives 5 and Trim gives 3, so it starts 2 columns past
            ' locLinhas.
            supMontaLinha(locLinha, (Trim(ConfiguracaoRelatorio.Comentario1)), Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locLinhas + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, (Trim(ConfiguracaoRelatorio.Comentario2)), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locLinhas + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            supImprimeLinha(locLinha, "")
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = VB6Methods.String6(132, " ")
            supMontaLinha(locLinha, (Trim(ConfiguracaoRelatorio.Comentario3)), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locLinhas + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            supImprimeLinha(locLinha, "")
        End If
    End Sub

#End Region

End Class
