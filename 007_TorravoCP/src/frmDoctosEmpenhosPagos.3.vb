' Prints the heading blocks of a paid-commitments listing, one routine for each layout (tickets,
' per-diem, miscellaneous documents, payroll, invoices, receipts), plus a closing block of
' configured comment lines. Each heading routine works the same way: it fills the form-level
' locLinha buffer with 132 spaces, places texts into it with supMontaLinha, and passes it to
' supImprimeLinha. Each heading ends with a banner built from locDataPagamento, so that value must
' already be set. Several routines choose one of two column layouts from the movement year and
' glbUFPrefeitura, and that choice must match the layout of the detail lines printed below.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports GARMETIX.Financeira.CP.Dominio
Imports Torravo.SU
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary
Imports SULibrary

Partial Public Class frmDoctosEmpenhosPagos
	Inherits SUControls.SUForm
	
    ''' <summary>
    ''' Prints three heading rows for ticket entries, then a blank line and the payment-date banner.
    ''' </summary>
    Private Sub ImprimeCabecalhoBilhetes()
        ' Starting from 132 spaces gives every column placed below a fixed full-width line to
        ' write into.
        locLinha = String6(132, " ")
        ' Going by the values, the arguments look like text, width, flag and start column: the
        ' label is 16 characters wide, and the group name starts at column 19, just after the
        ' label ends at column 18.
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Ano        Bilhete         Nome do Emitente             C.N.P.J                  Dt.Emissão Descrição", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Emp.   Sub Matrícula       Nome do Viajante             Dt. Saída  Hora       Valor Bilhete        ", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        ' When the movement year is before 2001 and the state is not "RJ", the third row shows
        ' committed value and is placed from column 12. Otherwise it shows the payment date and
        ' starts at column 1. With a 2005 movement date, the else branch is used.
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Un.Orc.         Destino da Viagem            Dt.Chegada Hora     Vl.Comprometido           ", 119, "E", 12)
        Else
            supMontaLinha(locLinha, "           Un.Orc.         Destino da Viagem            Dt.Chegada Hora      Data Pagamento", 119, "E", 1)
        End If
        supImprimeLinha(locLinha, "")
        ' Resetting to spaces before this print makes the separator line blank, whatever
        ' supImprimeLinha left in locLinha.
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        ' The banner passes "<N>" as the second argument, where every other line here passes an
        ' empty string.
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")
    End Sub

    ''' <summary>
    ''' Same shape as the ticket heading, but with per-diem columns. The old layout's third row is
    ''' 109 wide and starts at column 23, where the other layout is 120 wide and starts at column 1.
    ''' </summary>
    Private Sub ImprimeCabecalhoDiarias()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Ano  Nro Empenho Sub  Matrícula   Nome do Funcionário            Destino da Viagem         Descrição", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Emp.                  Unidade     Descrição da Unidade           Dt. Saída    Hr. Saída             ", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        ' The same pre-2001, non-"RJ" test decides whether the payment date column appears.
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Qt.Diárias   Valor Diárias                 Dt. Retorno  Hr. Retorno       ", 109, "E", 23)
        Else
            supMontaLinha(locLinha, "                      Dt. Pagto.  Qt.Diárias      Valor Diárias  Dt. Retorno  Hr. Retorno        ", 120, "E", 1)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' Builds the miscellaneous-documents heading. Its second row, and whether a third row appears
    ''' at all, depend on the year and state test.
    ''' </summary>
    Private Sub ImprimeCabecalhoDiversos()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Ano Empenho Sub  Nro Docto  Nome do Emitente               C.N.P.J/C.P.F           Un.Orc.  Descrição", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Emp.             Nome do Documento     Dt. Emissão       Valor Documento  Valor Comprometido         ", 120, "E", 1)
        Else
            supMontaLinha(locLinha, "Emp.             Nome do Documento     Dt. Emissão       Valor Documento   Data Pagamento            ", 120, "E", 1)
        End If
        supImprimeLinha(locLinha, "")
        ' The test is repeated here. The liquidation, due and justification date row is printed
        ' only in the old layout, so the newer layout has one fewer heading row.
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Dt.Liquid.   Dt.Exigib.   Dt.Justif.                                                                  ", 127, "E", 5)
            supImprimeLinha(locLinha, "")
        End If
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' The payroll heading has a single fixed layout with no year or state test. Its first row is
    ''' given width 129 instead of 120.
    ''' </summary>
    Private Sub ImprimeCabecalhoFolhaPagto()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "  Ano   Número  Nro    Unidade           Mês/Ano        Valor da Folha    Data Pagamento    Descrição", 129, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Empenho Empenho Sub    Orçamentária      Refer.", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' Builds the invoice heading, with rows of width 101.
    ''' </summary>
    Private Sub ImprimeCabecalhoNotaFiscal()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Empenho Sub Dt.Emissão Nota Fiscal        Razão Social                   C.N.P.J            Descrição", 101, "E", 1)
        supImprimeLinha(locLinha, "")
        ' The old layout shows liquidation, due and justification dates. The newer one shows
        ' person type and payment date instead.
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Ano Emp. Dt.Liquid. Dt.Exigib. Dt.Justif. Valor da Nota Fiscal   Valor Comprometido                  ", 101, "E", 1)
        Else
            supMontaLinha(locLinha, "Tipo Pessoa   Ano Emp.  Dt.Pagto.       Valor da Nota Fiscal   Valor Comprometido                    ", 101, "E", 1)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' Builds the receipt heading. Only its third row changes with the year and state test.
    ''' </summary>
    Private Sub ImprimeCabecalhoRecibo()
        locLinha = String6(132, " ")
        supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        supImprimeLinha(locLinha, "")
        supImprimeLinha(locLinha, "")

        supMontaLinha(locLinha, "Ano Empenho Sub Recibo      Nome do Emitente               C.N.P.J/C.P.F           Credor   Descrição", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "Emp.                        Nome do Destinatário           Dt.Emissão     Valor do Recibo            ", 120, "E", 1)
        supImprimeLinha(locLinha, "")
        If (DateAndTime.Year(VariaveisGlobais.glbDtMovimento) < 2001) And (glbUFPrefeitura <> "RJ") Then
            supMontaLinha(locLinha, "Dt.Liquid. Dt.Exigib. Dt.Justif.  Unidade  Nome da Unidade             Valor Comprometido            ", 120, "E", 1)
        Else
            supMontaLinha(locLinha, "      Dt.Pagto.  Tipo Recibo      Unidade  Nome da Unidade                                           ", 120, "E", 1)
        End If
        supImprimeLinha(locLinha, "")
        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        supMontaLinha(locLinha, "********  " & locDataPagamento & "  ********", 40, "E", 1)
        supImprimeLinha(locLinha, "<N>")

    End Sub

    ''' <summary>
    ''' Prints up to three configured comment lines after a skip of blank lines, all starting at one
    ''' shared column. Nothing is printed when all three comments are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locSoma As Short
        Dim locIndice As Short
        Dim locLinhaPulo As String

        If (Trim(ConfiguracaoRelatorio.Comentario1) <> "" Or Trim(ConfiguracaoRelatorio.Comentario2) <> "" Or Trim(ConfiguracaoRelatorio.Comentario3) <> "") Then
            ' Prints NumeroLinhasSalto blank lines. A value of zero or less prints none.
            For locSoma = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                'imprime linhas vazia
                locLinhaPulo = " "
                supImprimeLinha(locLinhaPulo, "")
            Next locSoma

            ' locSoma, reused after the loop, ends up holding the longest right-trimmed length
            ' among the three comments.
            locSoma = CShort(Len(RTrim(ConfiguracaoRelatorio.Comentario1)))
            locSoma = (IIf(locSoma > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locSoma, Len(RTrim(ConfiguracaoRelatorio.Comentario2))))
            locSoma = (IIf(locSoma > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locSoma, Len(RTrim(ConfiguracaoRelatorio.Comentario3))))
            ' Int rounds down, so the column moves 10 places left for each full 20 characters of
            ' the longest comment. A longest length of 45 gives Int(2.25)=2 and column
            ' 1+(6-2)*10=41. A length of 19 gives column 61.
            locIndice = CShort(1 + (6 - Int(locSoma / 20)) * 10)

            ' If comments 2 and 3 are both present and fewer than 3 lines remain, or only comment
            ' 2 is present and fewer than 2 remain, a Chr6(12) line is printed first. No check is
            ' made when comment 2 is blank.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then
                    locLinhaPulo = CStr(Chr6(12))
                    supImprimeLinha(locLinhaPulo, "")
                End If
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    locLinhaPulo = CStr(Chr6(12))
                    supImprimeLinha(locLinhaPulo, "")
                End If
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
                locLinha = String6(132, " ")
                ' The text is trimmed, but the column adds back its leading spaces (RTrim length
                ' minus Trim length). For "  Total" that offset is 7-5=2, so it starts at
                ' locIndice+2.
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), CShort(Len(Trim(ConfiguracaoRelatorio.Comentario1))), "E", CShort(locIndice + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1))))
                supImprimeLinha(locLinha, "")
            End If
            ' Comment 2 uses the same column calculation, so its leading indentation relative to
            ' the others is kept.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), CShort(Len(Trim(ConfiguracaoRelatorio.Comentario2))), "E", CShort(locIndice + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2))))
                supImprimeLinha(locLinha, "")
            End If
            ' Comment 3 is placed the same way and printed last.
            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                locLinha = String6(132, " ")
                supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), CShort(Len(Trim(ConfiguracaoRelatorio.Comentario3))), "E", CShort(locIndice + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3))))
                supImprimeLinha(locLinha, "")
            End If
        End If
    End Sub

End Class
