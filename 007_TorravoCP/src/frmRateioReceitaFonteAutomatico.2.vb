' Form logic for a revenue-by-funding-source report (report 610). Form_Load registers the report
' parameters for whichever system is running and sets a Tag flag, which the first Paint consumes
' to clear the screen. cmdConfigura_Click sets the global report titles and opens the modal
' configuration form with an annual or monthly period. ImprimeCabecalhoPrincipal,
' funWordWrapString and ImprimeComentarioFinal write through supImprimeLinha and share locLinha,
' optOpcao and clsGrupoUnidadeGestora. clsGrupoUnidadeGestora must be set before a header is
' printed, because Form_Unload releases it.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.PL.Dominio.Persistencia
Imports GARMETIX.Financeira.PL.Dominio
Imports VB = Microsoft.VisualBasic

Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

    Private Sub cmdConfigura_Click()

        ' Report globals are cleared first so the titles and codes set below are not mixed with
        ' values left by another report.
        Call supLimpaVariaveisRelatorio()

        'Configura o tipo de relatório e títulos
        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim objConfiguracao As clrConfiguracaoRelatorio
        ' The period chosen here follows option 0: annual when it is selected, monthly for any
        ' other option.
        objConfiguracao = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        With objConfiguracao
            If optOpcao(0).Value = True Then
                .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelAnual
            Else
                .PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
            End If
        End With
        supAbreFormModal(objConfiguracao, "", True)

        ' Focus goes back to the UG field after the modal form closes.
        Call supVoltaCampo(mskcdUG)
    End Sub

    ''' <summary>
    ''' Splits parString into lines of at most parTamanho characters and prints each one after
    ''' parMargemEsquerda spaces. The result is raised only when a line is printed, so with
    ''' parDeveImprimir False the function prints nothing and returns 0.
    ''' </summary>
    Private Function funWordWrapString(parString As String, parTamanho As Short, parMargemEsquerda As Short, parDeveImprimir As Boolean) As Short

        funWordWrapString = 0

        Dim locStringAux As String
        Dim locString As String
        locStringAux = ""
        locString = ""

        Dim locPosBranco As Short
        Dim locContador As Short

        ' The outer loop takes one CrLf-delimited paragraph per pass, and the inner loop cuts that
        ' paragraph into printable lines.
        Do While parString <> ""
            'Verifica se há retorno de carro na string
            If InStr(parString, vbCrLf) > 0 Then
                'Pega a linha até o return
                If InStr(parString, vbCrLf) = 1 Then
                    ' A CrLf at position 1 means an empty paragraph. A single space keeps the
                    ' inner loop running once, so a blank line is still printed.
                    locStringAux = " "
                Else
                    ' The 2-character CrLf is skipped in the text that remains. For
                    ' "ab"&CrLf&"cd", InStr gives 3 and Right keeps 6-3-1=2 characters, "cd".
                    locStringAux = VB.Left(parString, InStr(parString, vbCrLf) - 1)
                End If
                'Retira o trecho da string com retorno do parString
                parString = VB.Right(parString, Len6(parString) - InStr(parString, vbCrLf) - 1)
            Else
                locStringAux = parString
                parString = ""
            End If

            Do While locStringAux <> ""
                'Verifica se locString possui menos posições do que o tamanho desejado
                If Len6(locStringAux) > parTamanho Then
                    'Verifica se há espaço em branco na área desejada para fazer o corte
                    locPosBranco = 0
                    ' The scan runs backwards from the end. locPosBranco holds the last space
                    ' seen, and the loop exits at the first space at or before parTamanho. Example
                    ' with width 10 and "hello world again": the space at 12 is passed, the space
                    ' at 6 stops the scan, the line becomes "hello " and "world again" remains.
                    If InStr(locStringAux, " ") > 0 Then
                        For locContador = Len6(locStringAux) To 1 Step -1
                            If Mid(locStringAux, locContador, 1) = " " Then
                                locPosBranco = locContador
                                If locContador <= parTamanho Then
                                    Exit For
                                End If
                            End If
                        Next
                        'Verifica se há trecho vazio.
                        If locPosBranco > parTamanho Then
                            ' If no space falls within the width, the scan ends on a space beyond
                            ' it. Resetting to 0 forces the hard cut below.
                            locPosBranco = 0
                        End If
                    End If
                    If locPosBranco > 0 Then
                        locString = VB.Left(locStringAux, locPosBranco)
                        locStringAux = VB.Right(locStringAux, Len6(locStringAux) - locPosBranco)
                        ' The line cut at the space, which keeps its trailing space, is handed to
                        ' fugWordWrapCompletaBrancos together with the width.
                        locString = fugWordWrapCompletaBrancos(locString, parTamanho)
                    Else
                        ' Hard cut when there is no usable space. Width 5 and "abcdefgh" give
                        ' "abcde", and "fgh" remains.
                        locString = VB.Left(locStringAux, parTamanho)
                        locStringAux = VB.Right(locStringAux, Len6(locStringAux) - parTamanho)
                    End If
                Else
                    locString = locStringAux
                    locStringAux = ""
                End If

                'Remove espaços do lado direito
                locStringAux = RTrim(locStringAux)

                If parDeveImprimir Then
                    'Se quebrou página, Imprime cabeçalho
                    If glbSaltouPagina Then Call ImprimeCabecalhoPrincipal()

                    supImprimeLinha(String6(parMargemEsquerda, " ") & locString, "")
                    funWordWrapString = funWordWrapString + 1
                End If
            Loop
        Loop

    End Function

    Private Sub cmdTabela_Click()
        ' Pending window messages are processed before the funding-source table form is shown
        ' modally (style 1).
        DoEvents6()
        Call frmFonteRecursoRateioReceita.Show(1, Nothing)
        Call supVoltaCampo(mskcdUG)
    End Sub

    Private Sub Form_Load() Handles MyBase.Load

        Dim rs As DAORecordset

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)

        Call subPoeHelpContexIdObjetos(Me)

        ' locAnoMvto receives the year of the global movement date.
        locAnoMvto = Format6(glbDtMovimento, "YYYY", 0, 0)

        Call supTornaLabelTransparente(Me)

        ' Both branches register report 610 with the same titles. They differ only in the system
        ' name and the second numeric argument.
        If SISTEMA_ENTRADA = "ORcetil" Then

            'Inclusão Parâmetro Relatório em tempo de execução
            Call funParametrosRelatorio("ORcetil", 610, 101, "I", "Demonst. Receita por Fonte Recursos", "<@                                                                          @>   Demonstrativo da Receita por Fonte de Recursos                                                                                         Folha: " & Chr(14) & "#### ", "<@                                                                           @>   <@                    @> <@                           @>", " ")
            'modifica fonte impressao - em tempo de execução
            glbSQL = "SELECT * FROM ParametrosRelatorio WHERE cdRelatorio = 610"
            ' If the recordset cannot be created, the rest of Form_Load is skipped, including the
            ' Tag flag, so the deferred screen clear does not happen.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseOR, glbDataBaseORODBC, supSnapShot, glbPlataforma, rs) Then Exit Sub
            If Not rs.EOF Then
                ' The font columns are overwritten only when a row for report 610 already exists.
                ' supDuplicaAspas doubles quotes because each value is placed inside a
                ' double-quoted SQL literal.
                glbSQL = "UPDATE ParametrosRelatorio SET "
                glbSQL = glbSQL & "nmFonteTitulo = """ & supDuplicaAspas("Roman 20cpi") & """"
                glbSQL = glbSQL & ", nmFonteCabecalho1 = """ & supDuplicaAspas("Roman 20cpi") & """"
                glbSQL = glbSQL & ", nmFonteDados = """ & supDuplicaAspas("Roman 20cpi") & """"
                glbSQL = glbSQL & " WHERE cdRelatorio = 610"
                If Not supCreateRecordset(glbSQL, 0&, glbDataBaseOR, glbDataBaseORODBC, supdbExecute, glbPlataforma) Then Exit Sub
            End If
            rs.Close()
            'Fim inclusão
        Else

            'Inclusão Parâmetro Relatório em tempo de execução
            Call funParametrosRelatorio("CPcetil", 610, 369, "I", "Demonst. Receita por Fonte Recursos", "<@                                                                          @>   Demonstrativo da Receita por Fonte de Recursos                                                                                         Folha: " & Chr(14) & "#### ", "<@                                                                           @>   <@                    @> <@                           @>", " ")

        End If

        ' Só é chamada se o ano do movimento for maior ou igual a 2008 para rodar com o novo arquivo de Orçamento
        If Year(glbDtMovimento) >= 2008 Then
            ' The forecast object exists only when the movement year is 2008 or later. Form_Unload
            ' releases it under the same test.
            clsPrevisaoOrcamento = New objPrevisaoOrcamento
        End If

        'Limpa todos os controles da tela e inicializa variaveis.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles Me.Paint

        ' The clear runs on the first Paint after Load. Resetting the Tag keeps later repaints
        ' from wiping user input.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            Call supLimpaForm(Me)

            'Objetivando o pressionamento de F1 a qualquer momento
            Me.KeyPreview = True

        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload

        Me.Hide()
        If glbChamadoIGcetil Then
            ' When glbChamadoIGcetil is set, an Alt+F4 keystroke is queued after the form is
            ' hidden, so it goes to whatever window becomes active.
            Call SendKeys("%{F4}", False)
        End If

        ' After this, ImprimeCabecalhoPrincipal cannot run, because it reads
        ' clsGrupoUnidadeGestora.
        clsGrupoUnidadeGestora = Nothing

        ' Só é chamada se o ano do movimento for maior ou igual a 2008 para rodar com o novo arquivo de Orçamento
        If Year(glbDtMovimento) >= 2008 Then
            clsPrevisaoOrcamento = Nothing
        End If

    End Sub

    Private Sub ImprimeCabecalhoPrincipal()

        'Unidade gestora
        supMontaLinha(locLinha, "Unidade Gestora: ", 18, "E", 2)
        ' The label takes 18 columns from column 2, and the group description takes 50 columns
        ' from column 19.
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 50, "E", 19)
        supImprimeLinha(locLinha.Value, "")
        supImprimeLinha(locLinha.Value, "")

        ' The three option tests are independent rather than ElseIf, so every option whose Value
        ' is True prints its own heading block. Space(glfTamanhoNatureza) shifts the columns to
        ' the width of the nature code.
        If optOpcao(0).Value = True Then
            'Período
            supImprimeLinha("                                                                                                                                                            " & Space(glfTamanhoNatureza) & "Previsão                                       ", "<N>")
            supImprimeLinha("Natureza da Receita" & Space(glfTamanhoNatureza - 4) & "Código   FR  Descrição da Receita                                                                                                             Inicial               %                       ", "<N>")
            supImprimeLinha(locLinha.Value, "")
        End If

        If optOpcao(1).Value = True Then
            'Período
            supImprimeLinha("                                                                                                                                         " & Space(glfTamanhoNatureza) & "Previsão          Previsão                                        ", "<N>")
            supImprimeLinha("Natureza da Receita" & Space(glfTamanhoNatureza - 4) & "Código   FR  Descrição da Receita                                                                                          Inicial         Atualizada               %                       ", "<N>")
            supImprimeLinha(locLinha.Value, "")
        End If

        If optOpcao(2).Value = True Then
            'Período
            supImprimeLinha("                                                                                                                                         " & Space(glfTamanhoNatureza) & "Previsão                                                 Saldo a ", "<N>")
            supImprimeLinha("Natureza da Receita" & Space(glfTamanhoNatureza - 4) & "Código   FR  Descrição da Receita                                                                                        Atualizada          Realizado               %             Realizar", "<N>")
            supImprimeLinha(locLinha.Value, "")
        End If
    End Sub

    Private Sub ImprimeComentarioFinal()

        Dim lngCount As Short
        Dim lngTamanhoMaiorLinha As Short
        Dim lngPosicao As Short

        ' The whole block is skipped when all three comments are blank after trimming.
        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

            'Avanca Papel
            For lngCount = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                supImprimeLinha(" ", "")
            Next lngCount

            lngTamanhoMaiorLinha = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
            ' lngTamanhoMaiorLinha ends as the largest right-trimmed length of the three comments.
            lngTamanhoMaiorLinha = IIf(lngTamanhoMaiorLinha > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), lngTamanhoMaiorLinha, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            lngTamanhoMaiorLinha = IIf(lngTamanhoMaiorLinha > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), lngTamanhoMaiorLinha, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            ' The start column moves left by 10 for every full 20 characters of the longest
            ' comment. Lengths 0–19 give 61, 45 gives 1+(6-2)*10=41, and 120 gives 1.
            lngPosicao = 1 + (6 - Int(lngTamanhoMaiorLinha / 20)) * 10


            ' A form feed is sent when fewer lines remain on the page than needed: 3 when comments
            ' 2 and 3 are both filled, and 2 when only comment 2 is filled. No other combination
            ' is checked.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then
                    supImprimeLinha(Chr6(12), "")
                End If
            Else
                If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                    If glbLinhasRestantes < 2 Then
                        supImprimeLinha(Chr6(12), "")
                    End If
                End If
            End If



            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                ' Leading spaces are kept as an offset: RTrim length minus Trim length. "  Texto"
                ' with lngPosicao 61 starts at column 63.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", lngPosicao + (Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1))))
                supImprimeLinha(locLinha.Value, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", lngPosicao + (Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2))))
                supImprimeLinha(locLinha.Value, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", lngPosicao + (Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3))))
                supImprimeLinha(locLinha.Value, "")
            End If
        End If

    End Sub


End Class
