' Writes the numbered footnotes of the revenue report into the Excel sheet, below the data rows.
' subImprimeFontes prints the text from modImpressaoRelatorios.ObterInformacoesRodape first and
' then a fixed set of notes. Each note is a superscript marker in column 1 plus a text that runs
' across columns 2 through 9. Every row position comes from the module-level locLinhaXLS, and
' every text size comes from locFonteXLS. Both must be set by the code that prints the report body
' before this routine runs.
Option Strict Off
Option Explicit On

Imports SULibrary

Partial Public Module modAnexo12Receitas

#Region "Variaveis Globais"
#End Region
#Region "Variaveis do XLS"


#End Region

    ''' <summary>
    ''' Prints notes 1 to 6 on every run and note 7 only when the final month is 12. It reads the
    ''' shared row counter locLinhaXLS and hands it to subXLSPulaLinha between blocks, so the next
    ''' report section follows on from the row where the last note ends.
    ''' </summary>
    Private Sub subImprimeFontes()
        '-------------------------------------------------------------------------------------------------------------------------------
        ' Função: Imprimir As fontes do relatório enviando por parâmetro a linha e as colunas de agagrupamento para excel.
        '--------------------------------------------------------------------------------------------------------------------------------

        Try
            ' One blank row separates the report body from the footer text.
            subXLSPulaLinha(1, locLinhaXLS)

            ' Columns 1 to 9 on the current row are merged so the footer text can span the full
            ' report width.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9)
            ' This line uses a fixed size of 10 rather than locFonteXLS, so the footer text does
            ' not scale with the report font.
            subXLSImprimeCelula(modImpressaoRelatorios.ObterInformacoesRodape(), locLinhaXLS, 1, "F", 10, SULibrary.XL_ESTILO.Nenhum, "", _
                                          SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", True, 0)
            ' The same range is merged a second time with two extra flags, after the text has been
            ' written into it.
            subXLSAgrupaCelulas(locLinhaXLS, 1, locLinhaXLS, 9, False, True)
            ' Two rows are skipped here, which leaves a gap between the footer text and the first
            ' note.
            subXLSPulaLinha(2, locLinhaXLS)

            'FONTE 1
            subXLSImprimeCelula(funNumeroSobrescrito("1"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                          SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            ' Columns 2 to 9 are merged on the marker's row, so the note text sits to the right of
            ' the marker and does not cover it.
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            ' The leading space keeps the note text slightly apart from the superscript marker in
            ' column 1.
            subXLSImprimeCelula(" Essa linha apresentará valor somente no Relatório Resumido da Execução Orçamentária do último bimestre do exercício.", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                          SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 2
            subXLSImprimeCelula(funNumeroSobrescrito("2"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            ' The doubled quotes are the Visual Basic escape for one literal quote, so the sheet
            ' shows "i", "h" and "total j".
            subXLSImprimeCelula(" O valor apresentado na intercessão com a coluna ""i"" ou com a coluna ""h"" deverá ser o mesmo apresentado no ""total j"".", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 3
            subXLSImprimeCelula(funNumeroSobrescrito("3"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            subXLSImprimeCelula(" O valor apresentado na intercessão com a coluna ""i"" ou com a coluna ""h"" deverá ser o mesmo apresentado no ""total K"".", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 4
            subXLSImprimeCelula(funNumeroSobrescrito("4"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            ' This note is split across two rows. Only the first row is merged and marked. The
            ' continuation row is written to column 2 alone, without merging.
            subXLSImprimeCelula(" Limite anual mínimo a ser cumprido no encerramento do exercício. Deverá ser informado o limite estabelecido na Lei Orgânica do Município quando o percentual", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)
            ' This is the second half of note 4 and has no marker. It must come right after the
            ' first half so the two rows read as one sentence.
            subXLSImprimeCelula(" nela estabelecido for superior ao fixado na LC nº 141/2012", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 5
            subXLSImprimeCelula(funNumeroSobrescrito("5"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            subXLSImprimeCelula(" Durante o exercício esse valor servirá para o monitoramento previsto no art. 23 da LC 141/2012", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 6
            subXLSImprimeCelula(funNumeroSobrescrito("6"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
            subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
            ' Like note 4, this note continues on the next row and uses the same unmerged
            ' continuation layout.
            subXLSImprimeCelula(" Nos cinco primeiros bimestres do exercício o acompanhamento será feito com base na despesa liquidada. No último bimestre do exercício, o valor deverá", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)
            subXLSImprimeCelula(" corresponder ao total da despesa empenhada.", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                        SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
            subXLSPulaLinha(1, locLinhaXLS)

            'FONTE 7
            If Val(glfnrMesFinal) = 12 Then
                ' Val converts glfnrMesFinal to a number, so "12" prints the note and "06" or "10"
                ' skips it. When the note is skipped, no row is used, and the rows that follow end
                ' one row higher.
                subXLSImprimeCelula(funNumeroSobrescrito("7"), locLinhaXLS, 1, "E", locFonteXLS - 6, SULibrary.XL_ESTILO.Nenhum, "", _
                                            SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "S", , "", False, 0)
                subXLSAgrupaCelulas(locLinhaXLS, 2, locLinhaXLS, 9, , True)
                ' The marker is printed at locFonteXLS minus 6, the same size as the other
                ' markers. For example, a size of 12 gives a marker size of 6.
                subXLSImprimeCelula(" Essa coluna poderá ser apresentada somente no último bimestre.", locLinhaXLS, 2, "E", locFonteXLS, SULibrary.XL_ESTILO.Nenhum, "", _
                                            SULibrary.enuIndiceCores.Automática, SULibrary.enuIndiceCores.Automática, "", , "", False, 0)
                subXLSPulaLinha(1, locLinhaXLS)
            End If




        Catch ex As Exception
            ' Any error stops the rest of the notes from printing. The translated message is shown
            ' with style value 16, which is the MsgBox critical style, and locLinhaXLS keeps
            ' whatever row it had reached.
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try


    End Sub



End Module
