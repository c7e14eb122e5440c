' Writes the header blocks of an Excel disbursement-schedule report and builds the caption and
' line text for application codes. ImprimeCabecalhoUE writes rows at the shared cursor
' locLinhaXLS, choosing which rows to write from the requested option and the global
' glbidUtilizaCronograma level. It merges cells, draws borders and advances the cursor. Some paths
' also advance locLinhaAtualXLS and run subVerificaQuebraDePagina. The two functions depend on
' glbidUtilizaAplicacao for the column title and for the formatted code-plus-description text.
Imports SULibrary.modSUEXCEL
Imports VBLibrary.modVariaveisGlobais
Imports VBLibrary.VB6Methods
Imports VBLibrary.modMensagens
Imports SULibrary.modSUGeral
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmAudespCronogramaDesembolso

    Inherits SUControls.SUForm

#Region "Declarações"

#End Region

#Region "Procedimentos"

    ''' <summary>
    ''' parOpcao selects "COMPLETO", "UNIDADE" or "UE". Any other value writes nothing but still
    ''' reaches the flag reset at the end.
    ''' </summary>
    Private Sub ImprimeCabecalhoUE(ByVal parOpcao As String, ByVal parUG As Int16, ByVal parCdOrgao As Int32, ByVal parcdUnidade As Int32, parCdDepartamento As Integer)

        Select Case parOpcao
            Case "COMPLETO"
                supXLSImprimeCelula("Unidade Gestora:  " & funBuscaUG(parUG, False), locLinhaXLS, 1, "E", locFonte)
                ' The merge width follows optOpcao(0). Columns 1 to 5 are merged when it is
                ' selected, otherwise columns 1 to 6.
                supXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, If(optOpcao(0).Value, 5, 6), 0)
                supXLSPulaLinha(1, locLinhaXLS)

                supXLSImprimeCelula("Órgão:", locLinhaXLS, 1, "E", locFonte)
                ' Format6 with "00" pads each code to two digits, so órgão 3 becomes "03".
                supXLSImprimeCelula(Format6(parCdOrgao, "00") & " - " & funBuscaOrgaoUnidade(parCdOrgao, 0, parUG), locLinhaXLS, 2, "E", locFonte)
                supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)

                supXLSPulaLinha(1, locLinhaXLS)

                ' The Unidade row appears only for the two schedule levels that include the unit.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    supXLSImprimeCelula("Unidade:", locLinhaXLS, 1, "E", locFonte)
                    supXLSImprimeCelula(Format6(parCdOrgao, "00") & "." & Format6(parcdUnidade, "00") & " - " & funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 2, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)

                    supXLSPulaLinha(1, locLinhaXLS)
                End If

                ' VB's And evaluates both operands. The executing-unit row requires department
                ' level and a positive department code.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And parCdDepartamento > 0 Then
                    supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 1, "E", locFonte)
                    supXLSImprimeCelula(Format6(parCdOrgao, "00") & "." & Format6(parcdUnidade, "00") & "." & Format6(parCdDepartamento, "00") & " - " & funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 2, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)
                    ' The outline starts three rows above the cursor. If the UG row is row 10 and
                    ' all four rows print, it boxes rows 10 to 13.
                    supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, locColunaFinal, enuXL_BORDA_CONTORNO)
                Else
                    supXLSPoeBordas(locLinhaXLS - 3, 1, locLinhaXLS, locColunaFinal, enuXL_BORDA_CONTORNO)
                End If
                supXLSPulaLinha(1, locLinhaXLS)

            Case "UNIDADE"
                Dim linhaInicial As Integer
                ' The starting row is kept so the side borders drawn after both blocks cover every
                ' row written here.
                linhaInicial = locLinhaXLS

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Or glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    supXLSImprimeCelula("Unidade:", locLinhaXLS, 1, "E", locFonte)
                    supXLSImprimeCelula(Format6(parCdOrgao, "00") & "." & Format6(parcdUnidade, "00") & " - " & funBuscaOrgaoUnidade(parCdOrgao, parcdUnidade, parUG), locLinhaXLS, 2, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)

                    ' This draws a double bottom border over the row above and the current row.
                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, locColunaFinal, enuXL_BORDA_ABAIXO_DUPLA)
                    supXLSPulaLinha(1, locLinhaXLS)


                    ' locLinhaAtualXLS is a page-row counter kept apart from the sheet cursor.
                    ' Each header row adds one before the page-break check.
                    locLinhaAtualXLS += 1
                    subVerificaQuebraDePagina()

                End If

                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                    supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 1, "E", locFonte)
                    supXLSImprimeCelula(Format6(parCdOrgao, "00") & "." & Format6(parcdUnidade, "00") & "." & Format6(parCdDepartamento, "00") & " - " & funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 2, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)

                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, locColunaFinal, enuXL_BORDA_ABAIXO_DUPLA)
                    supXLSPulaLinha(1, locLinhaXLS)


                    locLinhaAtualXLS += 1
                    subVerificaQuebraDePagina()

                End If

                ' The cursor has already moved past the last written row, so the range ends at
                ' locLinhaXLS - 1. This applies bottom, left and right borders from linhaInicial.
                supXLSPoeBordas(linhaInicial, 1, locLinhaXLS - 1, locColunaFinal, enuXL_BORDA_ABAIXO_ESQUERDA_DIREITA)

            Case "UE"
                ' For "UE", only the executing-unit row is written, boxed with a full outline, and
                ' only at department level with a department code above zero.
                If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento And parCdDepartamento > 0 Then
                    supXLSImprimeCelula("Unidade Executora:", locLinhaXLS, 1, "E", locFonte)
                    supXLSImprimeCelula(Format6(parCdOrgao, "00") & "." & Format6(parcdUnidade, "00") & "." & Format6(parCdDepartamento, "00") & " - " & funBuscaDepartamento(parCdOrgao, parcdUnidade, parCdDepartamento, parUG), locLinhaXLS, 2, "E", locFonte)
                    supXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 3, 0)

                    supXLSPoeBordas(locLinhaXLS - 1, 1, locLinhaXLS, locColunaFinal, enuXL_BORDA_CONTORNO)
                    supXLSPulaLinha(1, locLinhaXLS)

                    locLinhaAtualXLS += 1
                    subVerificaQuebraDePagina()

                End If

        End Select

        ' Both header flags are cleared whichever option ran.
        locImprimeCabecalhoUE = False
        locImprimeCabecalhoUnidade = False

    End Sub

    ''' <summary>
    ''' The caption depends on how application codes are configured. For any other setting no case
    ''' matches and the function returns Nothing.
    ''' </summary>
    Private Function funDsTituloCodigoAplicacao() As String

        Select Case glbidUtilizaAplicacao
            Case enuidAplicacao.enuRefAplicacao
                funDsTituloCodigoAplicacao = "Código de Aplicação"

            Case enuidAplicacao.enuFonteRecurso
                funDsTituloCodigoAplicacao = "Desd. Fonte Recursos"

        End Select

    End Function

    Private Function funMontaLinhaCodigoAplicacao(ByVal parcdAplicacao As Int32) As String

        ' When application codes are not used, the function exits early and returns Nothing.
        If glbidUtilizaAplicacao = enuidAplicacao.enuNaoUsa Then Exit Function
        ' The result is the edited code, two spaces, then the description looked up for the same
        ' code.
        funMontaLinhaCodigoAplicacao = "" & funEditaCodigoAplicacao(CStr(parcdAplicacao)) & "  " & funBuscaCodigoAplicacao(parcdAplicacao, False, 0, 0, 0)

    End Function

#End Region

End Class
