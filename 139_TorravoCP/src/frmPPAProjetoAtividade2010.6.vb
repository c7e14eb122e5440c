' Builds a spreadsheet listing of government sub-actions from PPAProjetoAtividade joined to
' TIPO_ACAO_GOVERNO. ImprimeRelatorioSubAcao opens the recordset and starts the report with a
' header template. It then writes a title block and a column header row, adds one bordered row per
' record, and applies the page layout. The column count and the extra "Vinc." column depend on
' whether glbUFPrefeitura is "PR". Once the recordset is open, each exit closes it and clears the
' form, and after the hourglass is shown each exit restores the default pointer.
Imports SULibrary
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmPPAProjetoAtividade2010
    Inherits SUControls.SUForm


    Private Sub ImprimeRelatorioSubAcao()
        Dim qtTotColunas As Integer
        Dim stLinha As String = ""
        Dim stCabecalho As String = ""
        Dim stSQL As String

        ' qtTotColunas is the width used to merge the title rows and to border and shade the
        ' header and data rows; PR gets one more column for the vinculação value.
        If glbUFPrefeitura = "PR" Then
            qtTotColunas = 6
        Else
            qtTotColunas = 5
        End If

        'Preenche o recordset com os registros cadastrados
        stSQL = "SELECT * FROM PPAProjetoAtividade PPAProj" &
                " LEFT JOIN TIPO_ACAO_GOVERNO TAG ON TAG.ID = PPAProj.ID_TIPO_ACAO_GOVERNO" &
                " WHERE PPAProj.cdChavePrimaria = 0 " &
                " order by PPAProj.cdDestino, PPAProj.cdProjetoAtividade, PPAProj.cdSubprojetoSubatividade, PPAProj.dtAlteracao"
        ' supCreateRecordset signals success with -1; any other result ends the routine before the
        ' form is cleared or anything else is touched.
        If (supCreateRecordset(stSQL, 0&, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.snpPadrao,
                               glbPlataforma, snfProjetoAtividade) <> -1) Then
            Exit Sub
        End If

        'Se não há registros
        If snfProjetoAtividade.EOF Then
            snfProjetoAtividade.Close()
            supSMsgBox("M9999 - Não existem registros a serem impressos!", vbExclamation + vbOKOnly)
            supLimpaForm(Me)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        'Monta o "label" da Ordenação
        stLinha = ""

        ' The tag string is handed unchanged to supXLSInicializaRelatorio; its right-hand header
        ' puts page number of total pages on one line and date and time on the next, split by
        ' Chr(13).
        stCabecalho = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:05>"
        stCabecalho = stCabecalho + "<CABECALHODIREITO=Página: <@PaginaAtual@> de <@PaginaFinal@>" & Chr(13) & "<@Data@> <@Hora@>>"
        ' Here too -1 means success; on failure the cleanup matches the normal end of the routine.
        If (supXLSInicializaRelatorio(loccdRelatorio, stCabecalho, True) <> -1) Then
            snfProjetoAtividade.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
            Exit Sub
        End If

        ' lrow is the current spreadsheet row shared by every supXLS call that follows.
        Dim lrow As Integer = 1

        supXLSImprimeCelula(Trim(glbGenericas.NomeCliente) & " - " & glbUFPrefeitura, lrow, 1, "C", 0&, 0&, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(lrow, 1, lrow, qtTotColunas, 0, False)
        supXLSPulaLinha(1, lrow)
        supXLSImprimeCelula("Relação Cadastral de SubAções de Governo", lrow, 1, "C", 0&, 0&, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(lrow, 1, lrow, qtTotColunas, 0, False)
        supXLSPulaLinha(1, lrow)
        ' stLinha is still empty at this point, so the third title row is a blank merged line.
        supXLSImprimeCelula(stLinha, lrow, 1, "C", 0&, 0&, "", 0, 0, "", 0, "", False, 0)
        supXLSAgrupaCelulas(lrow, 1, lrow, qtTotColunas, 0, False)

        supXLSPulaLinha(2, lrow)

        ' Positions go through FunRetornaColuna with glbUFPrefeitura, so the logical columns 1 to
        ' 7 are placed per state; position 2, "Vinc.", is written only for PR.
        supXLSImprimeCelula("Subações", lrow, FunRetornaColuna(1, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)

        If (glbUFPrefeitura = "PR") Then
            supXLSImprimeCelula("Vinc.", lrow, FunRetornaColuna(2, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)
        End If

        supXLSImprimeCelula("Descrição", lrow, FunRetornaColuna(3, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula("Objetivo", lrow, FunRetornaColuna(4, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula("Detalhamento Ação", lrow, FunRetornaColuna(5, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula("Alteração", lrow, FunRetornaColuna(6, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)
        supXLSImprimeCelula("Tipo de Ação", lrow, FunRetornaColuna(7, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", False, 0)

        ' The header row gets solid outer borders and shading, set apart from the dotted outer
        ' borders of the data rows.
        supXLSPoeBordas(lrow, 1, lrow, qtTotColunas, XL_BORDAEXTERNA.XL_BORDA_CONTINUO_COM_SOBREPOSICAO, 1, 0, XL_BORDAINTERNA.XL_BORDA_INTERNA_CONTINUO, 1, 0, 0, 0)
        supXLSPintaCelulas(lrow, 1, lrow, qtTotColunas, RGB_CINZA_PRETO, 0)

        supXLSPulaLinha(1, lrow)

        While Not snfProjetoAtividade.EOF
            ' A cancellation only leaves the loop; the code still finalizes, so the report keeps
            ' the rows written so far.
            If glbRelatorioCancelado Then
                Exit While
            End If

            ' For cdDestino 2, cdProjetoAtividade 5 and cdSubprojetoSubatividade 12 the code
            ' becomes "2.005.012".
            stLinha = snfProjetoAtividade("cdDestino").Value & "." &
                      Format(snfProjetoAtividade("cdProjetoAtividade").Value, "000") & "." &
                      Format(snfProjetoAtividade("cdSubprojetoSubatividade").Value, "000")

            supXLSAjustaColuna(FunRetornaColuna(1, glbUFPrefeitura), 10)
            supXLSImprimeCelula(stLinha, lrow, FunRetornaColuna(1, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)

            If (glbUFPrefeitura = "PR") Then
                supXLSAjustaColuna(FunRetornaColuna(2, glbUFPrefeitura), 7)
                ' Only vinculação codes 2, 3 and 4 get a label; any other value leaves that cell
                ' empty.
                Select Case snfProjetoAtividade("cdvinculacao").Value
                    Case 2
                        supXLSImprimeCelula("FUNDEB", lrow, FunRetornaColuna(2, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
                    Case 3
                        supXLSImprimeCelula("FMS", lrow, FunRetornaColuna(2, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
                    Case 4
                        supXLSImprimeCelula("FMDCA", lrow, FunRetornaColuna(2, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
                End Select
            End If

            ' The three text columns are set to width 37 and written with "J" alignment, unlike
            ' the "C" used for codes and dates.
            supXLSAjustaColuna(FunRetornaColuna(3, glbUFPrefeitura), 37)
            supXLSImprimeCelula(snfProjetoAtividade("dsProjetoAtividade"), lrow, FunRetornaColuna(3, glbUFPrefeitura), "J", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
            supXLSAjustaColuna(FunRetornaColuna(4, glbUFPrefeitura), 37)
            supXLSImprimeCelula(CStr(snfProjetoAtividade("dsObjetivo").Value), lrow, FunRetornaColuna(4, glbUFPrefeitura), "J", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
            supXLSAjustaColuna(FunRetornaColuna(5, glbUFPrefeitura), 37)
            supXLSImprimeCelula(RTrim(snfProjetoAtividade("dsDetAcao").Value), lrow, FunRetornaColuna(5, glbUFPrefeitura), "J", 0&, 0&, "", 0, 0, "C", 0, "", True, 0)
            supXLSAjustaColuna(FunRetornaColuna(6, glbUFPrefeitura), 11)
            ' The stored date is passed through CStr and CDate6 and shown with the StDate_DDMMYY
            ' cell format.
            supXLSImprimeCelula(VB6Methods.CDate6(CStr(snfProjetoAtividade("dtAlteracao").Value)), lrow, FunRetornaColuna(6, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", XL_FORMATO.StDate_DDMMYY, "", True, 0)
            supXLSAjustaColuna(FunRetornaColuna(7, glbUFPrefeitura), 11)
            supXLSImprimeCelula(snfProjetoAtividade("DESCRICAO"), lrow, FunRetornaColuna(7, glbUFPrefeitura), "C", 0&, 0&, "", 0, 0, "C", XL_FORMATO.StDate_DDMMYY, "", True, 0)

            supXLSPoeBordas(lrow, 1, lrow, qtTotColunas, XL_BORDAEXTERNA.XL_BORDA_PONTO_COM_SOBREPOSICAO, 1, 0, XL_BORDAINTERNA.XL_BORDA_INTERNA_CONTINUO, 1, 0, 0, 0)

            ' Moving down one row before MoveNext keeps each record on its own spreadsheet row.
            supXLSPulaLinha(1, lrow)

            snfProjetoAtividade.MoveNext()
        End While

        ' Page setup uses the global margin and orientation values with the xlNota_100cmX220cm
        ' paper size.
        supXLSAjustaPagina(glbnrMargemEsquerda, glbnrMargemDireita, glbnrMargemSuperior,
                           glbnrMargemInferior, glbnrMargemCabecSuperior, glbnrMargemCabecInferior,
                           glbnrOrientacao, XL_TAMPAPEL.xlNota_100cmX220cm)

        ' Finalizing runs only after every row is written, so the page layout applies to the whole
        ' sheet.
        supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)

        snfProjetoAtividade.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Clearing the form is the last step, as on every exit after the recordset opens.
        supLimpaForm(Me)

    End Sub

End Class
