' Builds and prints one report line per program, totalling its budgeted or realized amounts across
' the Projeto and Atividade columns, plus an OperEsp column when glbPortaria42 is 2.
' TotalizaPrograma reads forward through snpValores from its current row for as long as cdOrgao,
' cdUnidade, cdDepartamento, cdFuncao and cdPrograma still match the form's loc values. Under
' report option 0 it then subtracts matching rows of snpDespesaCorrecao. Both recordsets are put
' back on the bookmark where their scan began, so the caller's own traversal is unchanged. The
' line is laid out at fixed columns with supMontaLinha and printed with supImprimeLinha, and the
' header is printed again after a page break.
Imports VB = Microsoft.VisualBasic
Imports constantes = GARMETIX.Financeira.Aplicacao.Constantes
Imports SU = GARMETIX.Financeira.Aplicacao.SUExtensoes
Imports System.Runtime.InteropServices.Marshal
Imports SULibrary
Imports VBLibrary

Partial Public Class frmProgramaOrgaoUnidade
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Expects locOrgao, locUnidade, locDepartamento and locFuncao to be set by the caller for the
    ''' current group. locPrograma is taken from the row snpValores is on when the call starts, so
    ''' the scan adds nothing unless that row also matches the other four codes.
    ''' </summary>
    Private Sub TotalizaPrograma()

        Dim bSolicitaMes As Boolean
        Dim locDescricaoPrograma As String

        locVlOrcadoProjeto = 0
        locVlOrcadoAtividade = 0
        locVlOrcadoOperEsp = 0
        locVlRealizadoProjeto = 0
        locVlRealizadoAtividade = 0
        locVlRealizadoOperEsp = 0

        ' Cleared first, so that if snpValores is already at EOF no bookmark from an earlier group
        ' is left in locChavePrev.
        locChavePrev = VB6Support.StringToByteArray6("")

        If snpValores.EOF = False Then
            locPrograma = snpValores("cdPrograma").Value
            ' Keeps the starting bookmark so the loop can run ahead. The restore after the loop
            ' puts the cursor back on the program's first row, which is where the line-building
            ' code below reads cdPrograma and cdFuncao.
            locChavePrev = VB6Support.CloneArray6(Of Byte)(snpValores.Bookmark, False)
            Do While True

                ' A change in any of the five codes ends the group. The scan stops at the first
                ' mismatch rather than searching further, so rows must arrive ordered by these
                ' codes.
                If locOrgao <> snpValores("cdOrgao").Value Or _
                    locUnidade <> snpValores("cdUnidade").Value Or _
                    locDepartamento <> snpValores("cdDepartamento").Value Or _
                    locFuncao <> snpValores("cdFuncao").Value Or _
                    locPrograma <> snpValores("cdPrograma").Value Then Exit Do

                    bSolicitaMes = True
                    ' When category listing is checked and report option 2 is chosen,
                    ' funCarregarNiveis(clsNivelCategoria) decides whether this row is counted.
                    ' Otherwise every row of the group is added.
                    If chkListaCategoria.Value = 1 And optOpcaoRelatorio(2).Value Then
                        bSolicitaMes = funCarregarNiveis(clsNivelCategoria)
                    End If

                    If bSolicitaMes Then
                        ' locPeloOrcamento picks one family of amounts, budgeted (Orcado) or
                        ' realized (Realizado), and the other family stays at zero. Null fields
                        ' add 0.
                        If locPeloOrcamento Then
                            locVlOrcadoProjeto = locVlOrcadoProjeto + If(modRotinas.IsNull(snpValores("ValorOrcadoProjeto").Value), 0, snpValores("ValorOrcadoProjeto").Value)
                            locVlOrcadoAtividade = locVlOrcadoAtividade + If(modRotinas.IsNull(snpValores("ValorOrcadoAtividade").Value), 0, snpValores("ValorOrcadoAtividade").Value)
                            ' OperEsp is summed only when glbPortaria42 is 2. In any other mode it
                            ' stays 0 and adds nothing to the line total.
                            If glbPortaria42 = 2 Then
                                locVlOrcadoOperEsp = locVlOrcadoOperEsp + If(modRotinas.IsNull(snpValores("ValorOrcadoOperEsp").Value), 0, snpValores("ValorOrcadoOperEsp").Value)
                            End If
                        Else
                            locVlRealizadoProjeto = locVlRealizadoProjeto + If(modRotinas.IsNull(snpValores("ValorRealizadoProjeto").Value), 0, snpValores("ValorRealizadoProjeto").Value)
                            locVlRealizadoAtividade = locVlRealizadoAtividade + If(modRotinas.IsNull(snpValores("ValorRealizadoAtividade").Value), 0, snpValores("ValorRealizadoAtividade").Value)
                            If glbPortaria42 = 2 Then
                                locVlRealizadoOperEsp = locVlRealizadoOperEsp + If(modRotinas.IsNull(snpValores("ValorRealizadoOperEsp").Value), 0, snpValores("ValorRealizadoOperEsp").Value)
                            End If
                        End If
                    End If

                    snpValores.MoveNext()
                    ' The EOF test has to come before cdUnidade is read, because fields cannot be
                    ' read past the last row.
                    If snpValores.EOF Then Exit Do
                    ' When a specific unit is entered (mask text not "0"), a change of unit also
                    ' ends the scan.
                    If mskCdUnidade.Text <> "0" Then
                        If locUnidade <> snpValores("cdUnidade").Value Then Exit Do
                    End If
            Loop
            snpValores.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
        End If

        locDeletarNivel = True
        ' Option 0 nets correction rows out of the budgeted totals. Only the Orcado accumulators
        ' are reduced, so realized figures print unaffected. Rows match on cdOrgao, cdFuncao and
        ' cdPrograma only, and the scan starts from wherever snpDespesaCorrecao currently sits.
        ' For example, Projeto 1000 budgeted with a 200 correction row prints 800.
        If optOpcaoRelatorio(0).Value Then
            If Not snpDespesaCorrecao.EOF Then
                locChavePrev = VB6Support.StringToByteArray6("")
                locChavePrev = VB6Support.CloneArray6(Of Byte)(snpDespesaCorrecao.Bookmark, False)
                Do While True

                    If locOrgao <> snpDespesaCorrecao("cdOrgao").Value Or _
                        locFuncao <> snpDespesaCorrecao("cdFuncao").Value Or _
                        locPrograma <> snpDespesaCorrecao("cdPrograma").Value Then Exit Do

                    locVlOrcadoProjeto = locVlOrcadoProjeto - If(modRotinas.IsNull(snpDespesaCorrecao("ValorOrcadoProjeto").Value), 0, snpDespesaCorrecao("ValorOrcadoProjeto").Value)
                    locVlOrcadoAtividade = locVlOrcadoAtividade - If(modRotinas.IsNull(snpDespesaCorrecao("ValorOrcadoAtividade").Value), 0, snpDespesaCorrecao("ValorOrcadoAtividade").Value)
                    If glbPortaria42 = 2 Then
                        locVlOrcadoOperEsp = locVlOrcadoOperEsp - If(modRotinas.IsNull(snpDespesaCorrecao("ValorOrcadoOperEsp").Value), 0, snpDespesaCorrecao("ValorOrcadoOperEsp").Value)
                    End If

                    snpDespesaCorrecao.MoveNext()
                    If snpDespesaCorrecao.EOF Then Exit Do
                    If mskCdUnidade.Text <> "0" Then
                        If locUnidade <> snpDespesaCorrecao("cdUnidade").Value Then Exit Do
                    End If
                Loop
                ' Restored like snpValores, so this cursor only moves under the caller's control.
                snpDespesaCorrecao.Bookmark = VB6Support.CloneArray6(Of Byte)(locChavePrev, False)
            End If
        End If

        ' linha da despesa
        locDescricaoPrograma = funBuscaPrograma(snpValores("cdPrograma").Value, False, False)
        ' The description starts at column 24. An unknown program prints a fixed 30-wide text.
        ' Under mode 2 the name is cut to 39 characters; otherwise it gets 40.
        If locDescricaoPrograma = "" Then
            supMontaLinha(locLinha, "Não Cadastrado", 30, "E", 24)
        ElseIf glbPortaria42 = 2 Then
            supMontaLinha(locLinha, Strings.Left(locDescricaoPrograma, 39), 39, "E", 24)
        Else
            supMontaLinha(locLinha, locDescricaoPrograma, 40, "E", 24)
        End If
        ' Writes the classification code from column 1: the two-digit function, a dot, then the
        ' program code followed by zero-filled lower levels. For function 4 and program 12, mode 1
        ' gives "04.12.000.0.000.000" and mode 2 gives "04.012.0000.0.000.000". Any other mode
        ' prints only "04.".
        supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdFuncao").Value, "00", 0, 0), 2, "D", 1)
        supMontaLinha(locLinha, ".", 1, "D", 3)
        If glbPortaria42 = 1 Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "00", 0, 0), 2, "D", 4)
            supMontaLinha(locLinha, ".000.0.000.000", 14, "D", 6)
        ElseIf glbPortaria42 = 2 Then
            supMontaLinha(locLinha, VB6Methods.Format6(snpValores("cdPrograma").Value, "000", 0, 0), 3, "D", 4)
            supMontaLinha(locLinha, ".0000.0.000.000", 15, "D", 7)
        End If
        ' Mode 2 uses three adjacent 17-wide columns at 63, 80 and 97 (63+17=80, 80+17=97) and a
        ' 19-wide total at 114. Other modes use two 21-wide columns at 70 and 91 and a total at
        ' 112 (70+21=91, 91+21=112).
        If locPeloOrcamento Then
            If glbPortaria42 = 2 Then
                ' A zero amount leaves its column blank instead of printing 0.00.
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                ' The total adds all three accumulators. For example, Projeto 1500.50, Atividade
                ' 2000 and OperEsp 0 print a total of 3500.50 at column 114, formatted by the
                ' mask, while the OperEsp column stays empty.
                If locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto + locVlOrcadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If
            Else
                If locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlOrcadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If locVlOrcadoAtividade + locVlOrcadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlOrcadoAtividade + locVlOrcadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If
        Else
            ' Same column layout as the budgeted branch, filled from the Realizado accumulators.
            If glbPortaria42 = 2 Then
                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoProjeto, "######,###,##0.00", 0, 0), 17, "D", 63)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoAtividade, "######,###,##0.00", 0, 0), 17, "D", 80)
                End If
                If locVlRealizadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoOperEsp, "######,###,##0.00", 0, 0), 17, "D", 97)
                End If
                If locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto + locVlRealizadoOperEsp, "####,###,###,##0.00", 0, 0), 19, "D", 114)
                End If
            Else
                If locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 70)
                End If
                If locVlRealizadoAtividade <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoAtividade, "##,###,###,###,##0.00", 0, 0), 21, "D", 91)
                End If
                If locVlRealizadoAtividade + locVlRealizadoProjeto <> 0 Then
                    supMontaLinha(locLinha, VB6Methods.Format6(locVlRealizadoAtividade + locVlRealizadoProjeto, "##,###,###,###,##0.00", 0, 0), 21, "D", 112)
                End If
            End If
        End If
        supImprimeLinha(locLinha, "")
        ' When glbSaltouPagina is set after the line is printed, ImprimeCabecalho runs so that the
        ' following lines appear under a header.
        If glbSaltouPagina Then
            ImprimeCabecalho()
        End If

    End Sub
End Class
