' Prints two sections of a 132-column text report. The first lists revenues tied to asset-sale
' types 1 to 3, read by its own query. The second lists personnel expenses grouped by account,
' read from the form's snpRelatorio recordset. Both build each line in the shared locLinha field
' through supMontaLinha and print it with supImprimeLinha. Both stop early when
' glbRelatorioCancelado is set and reprint their headers when glbSaltouPagina is nonzero. The
' personnel listing gets group titles from funRetornaDescricaoGastosPessoal and column headers
' from subImprimeTitulosGastosPessoal, and snpRelatorio must already be open and positioned before
' subImprimeGastosPessoal runs.
Imports Torravo.CP.Aplicacao
Imports Torravo.CP.Dominio
Imports Torravo.FM.Aplicacao
Imports Torravo.FM.Dominio
Imports Torravo.PL.Aplicacao
Imports Torravo.REINF.Aplicacao
Imports Torravo.RF.Aplicacao
Imports Torravo.RF.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL
Imports VBLibrary

Imports SUControls.SUObservadorDeProgresso

Partial Public Class frmRelacaoNomes
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Returns 1 once at least one row has been read. When the query fails or yields no rows the
    ''' return value is never assigned, so the caller gets the default value.
    ''' </summary>
    Public Function funImprimeAplicacaoFinanceira() '2-Imprime
        Dim snp As DAORecordset
        Dim locFlagPrimeira As Short

        ' Stays 1 until the first row has printed the section banner and column headers. Later
        ' rows then reprint headers only after a page break.
        locFlagPrimeira = 1

        ' Resets the shared buffer to 132 spaces so text left from earlier output does not show in
        ' this section.
        locLinha = String6(132, " ")

        ' Joins each revenue to its nature description and to the asset-sale table by reduced
        ' code, and turns idTipo 1, 2 or 3 into readable text. The WHERE clause keeps only those
        ' three types, so the ' ' fallback is not reached. Rows come out ordered by revenue code.
        glbSQL = "         SELECT dnr.cdNaturezaReceita, dnr.dsNaturezaReceita, Receita.cdReceita, "

        glbSQL += "       iif(RelLRFAplicFinanceira.idTipo=1, 'Alienação de Bens Móveis',  "

        glbSQL += "       iif(RelLRFAplicFinanceira.idTipo=2, 'Alienação de Bens Imóveis', "

        glbSQL += "       iif(RelLRFAplicFinanceira.idTipo=3, 'Alienação de Bens Intangíveis', "

        glbSQL += "       ' ')) As Descricao                                               "

        glbSQL += " FROM  DATAVIEW_NATUREZA_RECEITA dnr, Receita, RelLRFAplicFinanceira    "

        glbSQL += " WHERE Receita.idNaturezaReceita = dnr.idNaturezaReceita    "

        glbSQL += "  AND  Receita.cdReceita = RelLRFAplicFinanceira.cdReduzido "

        glbSQL += "  AND  RelLRFAplicFinanceira.idTipo in (1,2,3) "

        glbSQL += " ORDER BY Receita.cdReceita                  "

        ' When the recordset cannot be created, control jumps past both the loop and the Close
        ' call, because snp was never opened.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snp) = False Then
            GoTo Final_Rotina
        End If
        While snp.EOF = False
            If glbRelatorioCancelado Then
                Exit While
            End If

            If locFlagPrimeira = 1 Then
                funImprimeAplicacaoFinanceira = 1
            End If

            If locFlagPrimeira = 1 Then
                supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131)
                supImprimeLinha(locLinha)
                supImprimeLinha("")
                supImprimeLinha("")
                supMontaLinha(locLinha, "Tipo 1 Receitas Aplicações Financeiras", 39)
                supImprimeLinha(locLinha, "<N>")
            End If

            If locFlagPrimeira = 1 Then
                locFlagPrimeira = 0
                supImprimeLinha("")
                supMontaLinha(locLinha, "Código", 6)
                ' The header columns 11, 40 and 87 match the start columns of the data fields
                ' below, so headings line up with values.
                supMontaLinha(locLinha, "Natureza", 25, "E", 11)
                supMontaLinha(locLinha, "Descrição", 55, "E", 40)
                supMontaLinha(locLinha, "Tipo", 10, "E", 87)
                supImprimeLinha(locLinha)
                supImprimeLinha(locLinha)
            ElseIf glbSaltouPagina <> 0 Then
                If locFlagPrimeira = 0 Then
                    supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131)
                    supImprimeLinha(locLinha)
                    supImprimeLinha("")
                    supImprimeLinha("")
                    supMontaLinha(locLinha, "Tipo 1 Receitas Aplicações Financeiras", 39)
                    supImprimeLinha(locLinha, "<N>")
                End If
                locFlagPrimeira = 0
                supImprimeLinha("")
                supMontaLinha(locLinha, "Código", 6)
                supMontaLinha(locLinha, "Natureza", 25, "E", 11)
                supMontaLinha(locLinha, "Descrição", 55, "E", 40)
                supMontaLinha(locLinha, "Tipo", 10, "E", 87)
                supImprimeLinha(locLinha)
                supImprimeLinha("")
            End If

            ' Each row places the revenue code, the nature code at column 11, the nature
            ' description at column 40 and the type text at column 87.
            supMontaLinha(locLinha, snp.Campos("cdReceita").Valor, 5)
            supMontaLinha(locLinha, snp.Campos("cdNaturezaReceita").Valor, 25, "E", 11)
            supMontaLinha(locLinha, snp.Campos("dsNaturezaReceita").Valor, 55, "E", 40)
            supMontaLinha(locLinha, "   ", 3, "E", 84)
            supMontaLinha(locLinha, snp.Campos("Descricao").Valor, 45, "E", 87)

            supImprimeLinha(locLinha)

            snp.MoveNext()

        End While

        ' Reached only when the recordset was opened successfully.
        snp.Close()
Final_Rotina:

    End Function

    ''' <summary>
    ''' Maps an account code to its group title; codes other than 1, 3, 4 and 5, such as 2, return
    ''' an empty string.
    ''' </summary>
    Public Function funRetornaDescricaoGastosPessoal(parCdConta As Int16) As String

        funRetornaDescricaoGastosPessoal = ""

        Select Case (parCdConta)
            Case 1 : funRetornaDescricaoGastosPessoal = "Indenizações por Demissão e Incentivos à Demissão Voluntária"
            Case 3 : funRetornaDescricaoGastosPessoal = "Despesas Decorrentes de Decisão Judicial"
            Case 5 : funRetornaDescricaoGastosPessoal = "Despesas de Exercícios Anteriores"
            Case 4 : funRetornaDescricaoGastosPessoal = "Inativos e Pensionistas com Recursos Vinculados"

        End Select

    End Function

    ''' <summary>
    ''' Header columns 9, 25, 40, 55 and 80 are the same start columns each detail row uses in
    ''' subImprimeGastosPessoal. The built line is printed twice.
    ''' </summary>
    Public Sub subImprimeTitulosGastosPessoal()
        supMontaLinha(locLinha, "Código", 6, "D")
        supMontaLinha(locLinha, "Classif.Inst.", 13, "E", 9)
        supMontaLinha(locLinha, "Funcional", 11, "E", 25)
        supMontaLinha(locLinha, "Proj/Ativ.", 10, "E", 40)
        supMontaLinha(locLinha, "Categoria", 20, "E", 55)
        supMontaLinha(locLinha, "Descrição", 45, "E", 80)
        supImprimeLinha(locLinha)
        supImprimeLinha(locLinha)
    End Sub

    ''' <summary>
    ''' Walks snpRelatorio to EOF but does not close it, so the caller keeps ownership of the
    ''' recordset.
    ''' </summary>
    Public Sub subImprimeGastosPessoal() ' 2-Imprime
        Dim locCdContaAnt As Int16
        Dim locPrimeiro As Int16
        Dim locTitulo As String

        ' Because locCdContaAnt starts at 0, a first row whose cdConta is 0 opens no group, so no
        ' banner, headers or title appear until the account changes. locPrimeiro is 1 before the
        ' first group, 0 after it, and 2 once headers were reprinted after a page break.
        locCdContaAnt = 0
        locPrimeiro = 1
        locTitulo = ""

        locLinha = String6(132, " ")

        While snpRelatorio.EOF = False

            If glbRelatorioCancelado = True Then
                Exit While
            End If

            If locCdContaAnt <> snpRelatorio.Campos("cdConta").Valor Then
                If locPrimeiro = 1 Then

                    supMontaLinha(locLinha, "-----------------------------------------------------------------------------------------------------------------------------------", 131)
                    supImprimeLinha(locLinha)
                    supImprimeLinha("")
                    supImprimeLinha("")

                    subImprimeTitulosGastosPessoal()
                    locPrimeiro = 0
                End If
                supImprimeLinha("")
                ' An account code with no mapping yields a blank title line.
                locTitulo = funRetornaDescricaoGastosPessoal(snpRelatorio.Campos("cdConta").Valor)
                supMontaLinha(locLinha, locTitulo, 100, "E", 10)
                supImprimeLinha(locLinha)
                supImprimeLinha("")

                ' If printing the title caused a page break, the column headers and the title are
                ' printed again on the new page.
                If glbSaltouPagina <> 0 Then
                    subImprimeTitulosGastosPessoal()
                    locTitulo = funRetornaDescricaoGastosPessoal(snpRelatorio.Campos("cdConta").Valor)
                    supMontaLinha(locLinha, locTitulo, 100, "E", 10)
                    supImprimeLinha(locLinha)
                    locPrimeiro = 2
                End If
            End If

            ' Once locPrimeiro is 2, this check no longer reprints headers for any later row.
            If glbSaltouPagina <> 0 And locPrimeiro <> 2 Then
                subImprimeTitulosGastosPessoal()
            End If

            supMontaLinha(locLinha, snpRelatorio.Campos("cdReduzido").Valor, 6, "D")
            ' Codes are zero-padded to the configured mask widths. For example, with
            ' glbTamMascaraOrgao 2 and cdOrgao 5 the text is "05." at column 9, and the unit
            ' starts right after it at column 9+2+1=12.
            supMontaLinha(locLinha, String6(glbTamMascaraOrgao - Len6(Trim(Str6(snpRelatorio.Campos("cdOrgao").Valor))), "0") & Trim(Str6(snpRelatorio.Campos("cdOrgao").Valor)) & ".", glbTamMascaraOrgao + 1, "E", 9)
            supMontaLinha(locLinha, String6(glbTamMascaraUnidade - Len6(Trim(Str6(snpRelatorio.Campos("cdUnidade").Valor))), "0") & Trim(Str6(snpRelatorio.Campos("cdUnidade").Valor)), glbTamMascaraUnidade + 1, "E", 9 + glbTamMascaraOrgao + 1)
            ' The department is appended after the unit with a leading dot, only when departments
            ' are in use.
            If glbUsaDepartamento = True Then
                supMontaLinha(locLinha, "." & String6(glbTamMascaraDepartamento - Len6(Trim(Str6(snpRelatorio.Campos("cdDepartamento").Valor))), "0") & Trim(Str6(snpRelatorio.Campos("cdDepartamento").Valor)), glbTamMascaraDepartamento + 1, "E", 9 + glbTamMascaraOrgao + 1 + glbTamMascaraUnidade)
            End If

            supMontaLinha(locLinha, String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdFuncao").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdFuncao").Valor)) & ".", 3, "E", 25)
            ' With glbPortaria42 = 1, program and subprogram are padded to 2 and 3 digits at
            ' columns 28 and 31; otherwise they are padded to 3 and 4 digits at columns 28 and 32.
            ' For example, cdPrograma 7 becomes "07." in the first case and "007." in the second.
            If glbPortaria42 = 1 Then
                supMontaLinha(locLinha, String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdPrograma").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdPrograma").Valor)) & ".", 3, "E", 28)
                supMontaLinha(locLinha, String6((3 - Len6(Trim(Str6(snpRelatorio.Campos("cdSubPrograma").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdSubPrograma").Valor)), 3, "E", 31)
            Else
                supMontaLinha(locLinha, String6((3 - Len6(Trim(Str6(snpRelatorio.Campos("cdPrograma").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdPrograma").Valor)) & ".", 4, "E", 28)
                supMontaLinha(locLinha, String6((4 - Len6(Trim(Str6(snpRelatorio.Campos("cdSubPrograma").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdSubPrograma").Valor)), 4, "E", 32)
            End If
            supMontaLinha(locLinha, Trim(Str6(snpRelatorio.Campos("cdDestino").Valor)) & ".", 2, "E", 40)
            supMontaLinha(locLinha, String6((3 - Len6(Trim(Str6(snpRelatorio.Campos("cdProjetoAtividade").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdProjetoAtividade").Valor)) & ".", 4, "E", 42)
            supMontaLinha(locLinha, String6((3 - Len6(Trim(Str6(snpRelatorio.Campos("cdSubprojetoSubatividade").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdSubprojetoSubatividade").Valor)), 3, "E", 46)
            ' Category levels 1 to 3 are printed unpadded and levels 4 to 7 are padded to two
            ' digits. For example, levels 3,1,90,4,0,0,0 give "3.1.90.04.00.00.00", 18 characters
            ' within the width of 22.
            supMontaLinha(locLinha, Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel1").Valor)) & "." & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel2").Valor)) & "." & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel3").Valor)) & "." & String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel4").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel4").Valor)) & "." & String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel5").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel5").Valor)) & "." & String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel6").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel6").Valor)) & "." & String6((2 - Len6(Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel7").Valor)))), "0") & Trim(Str6(snpRelatorio.Campos("cdCategoriaNivel7").Valor)), 22, "E", 55)
            ' The category description is cut to 40 characters to fit the last column.
            supMontaLinha(locLinha, Mid(snpRelatorio.Campos("dsCatEconomica").Valor, 1, 40), 40, "E", 80)
            supImprimeLinha(locLinha)

            ' The account is saved after the row is printed, so the next row opens a new group
            ' only when cdConta differs.
            locCdContaAnt = snpRelatorio.Campos("cdConta").Valor


            snpRelatorio.MoveNext()

        End While
    End Sub

End Class
