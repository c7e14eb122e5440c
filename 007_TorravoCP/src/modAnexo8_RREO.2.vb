' Fills the in-memory datasets behind the Anexo 8 report panels cell by cell, and reads the user's
' spreadsheet type and the stored settings of report 532. subInsereContainer is called once per
' cell with the panel, line number and column. A cell in column 3 or lower opens a new record
' holding the line's description, and later columns of that line write numeric values into that
' current record, so each line's description must arrive before its values. funidTipoPlanilha
' returns 1 or 2 and also loads margins, comments, line skip and footer settings into variables
' shared outside the function.
Imports CP.Relatorios
Imports CP.ExportadorStimulsoft
Imports CP.Relatorios.modFuncoesRelatoriosCP
Imports SULibrary
Partial Public Module modAnexo8_RREO
    '.............................................................
    '------------------------------------------------------------------------------
    ' Posição dos Quadros.
    '------------------------------------------------------------------------------
    '...............................................................................
    '...............................................................................

    Private Sub subInsereContainer(parQuadroXML As enumQuadrosAnexo8, parConteudo As Object, parLinha As Integer, parColuna As Short)

        '27/01/2018 Inclusão da linha abaixo
        Dim locTempPadrao As Short

        ' Every panel follows the same pattern. A column of 3 or less calls Insert, so each such
        ' column starts its own record, and a higher column stores a currency value in the record
        ' last inserted. A value that IsNumeric6 rejects is stored as 0 instead of being
        ' converted, so CDec only sees content that passed the check. The column-to-field shift
        ' differs per panel and is held in locTempPadrao, which is reset at the start of each
        ' branch that uses it.
        Select Case parQuadroXML
            Case enumQuadrosAnexo8.QUADRO_RECEITAS_ENSINO
                If parColuna <= 3 Then
                    Call glfAnexo8ReceitasEnsino.Insert()
                    glfAnexo8ReceitasEnsino.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8ReceitasEnsino.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' The field position is the column minus the shift: column 4 goes to field 3
                    ' with the default shift of 1, column 7 with shift 2 goes to field 5, and
                    ' column 9 with shift 3 goes to field 6.
                    locTempPadrao = 1
                    If parColuna = 7 Then locTempPadrao = 2
                    If parColuna = 8 Then locTempPadrao = 2
                    If parColuna = 9 Then locTempPadrao = 3
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8ReceitasEnsino.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8ReceitasEnsino.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_DESPESAS_FUNDEB
                If parColuna <= 3 Then
                    Call glfAnexo8DespesasFundeb.Insert()
                    glfAnexo8DespesasFundeb.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8DespesasFundeb.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' The shift here is a fixed 1, so column 4 lands in field 3 and column 9 in
                    ' field 8.
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8DespesasFundeb.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfAnexo8DespesasFundeb.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_DED_INDIC_FUNDEB
                If parColuna <= 3 Then
                    Call glfAnexo8DedIndicFundeb.Insert()
                    glfAnexo8DedIndicFundeb.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8DedIndicFundeb.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' The shift is 6 except for column 8, which uses 5, so column 7 goes to field
                    ' 1 and column 8 to field 3.
                    locTempPadrao = 6
                    If parColuna = 8 Then locTempPadrao = 5
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8DedIndicFundeb.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8DedIndicFundeb.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_EXERC_SUBSEQUENTE
                If parColuna <= 3 Then
                    Call glfAnexo8ExercSubsequente.Insert()
                    glfAnexo8ExercSubsequente.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8ExercSubsequente.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Uses the same mapping as the FUNDEB deductions panel: shift 6, or 5 for
                    ' column 8, so column 7 writes field 1 and column 8 writes field 3.
                    locTempPadrao = 6
                    If parColuna = 8 Then locTempPadrao = 5
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8ExercSubsequente.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8ExercSubsequente.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_MANUTENCAO_RECEITA
                If parColuna <= 3 Then
                    Call glfAnexo8ManutencaoReceita.Insert()
                    glfAnexo8ManutencaoReceita.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8ManutencaoReceita.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Uses the same shifts as the education revenue panel, so column 4 fills field
                    ' 3 and column 9 fills field 6.
                    locTempPadrao = 1
                    If parColuna = 7 Then locTempPadrao = 2
                    If parColuna = 8 Then locTempPadrao = 2
                    If parColuna = 9 Then locTempPadrao = 3
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8ManutencaoReceita.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8ManutencaoReceita.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_MANUTENCAO_DESPESA
                If parColuna <= 3 Then
                    Call glfAnexo8ManutencaoDespesa.Insert()
                    glfAnexo8ManutencaoDespesa.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8ManutencaoDespesa.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Fixed shift of 1, as in the FUNDEB expense panel: column 5 goes to field 4.
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8ManutencaoDespesa.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfAnexo8ManutencaoDespesa.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                    End If
                End If
            ' This panel case writes to glfAnexo8DeducoesConstit. Its shift is 6, or 5 for column
            ' 8, matching the other deduction panels.
            Case enumQuadrosAnexo8.QUADRO_DEDUCOES_INSTITUC
                If parColuna <= 3 Then
                    Call glfAnexo8DeducoesConstit.Insert()
                    glfAnexo8DeducoesConstit.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8DeducoesConstit.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    locTempPadrao = 6
                    If parColuna = 8 Then locTempPadrao = 5
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8DeducoesConstit.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8DeducoesConstit.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_OUTRAS_CONTROLE
                If parColuna <= 3 Then
                    Call glfAnexo8OutrasControle.Insert()
                    glfAnexo8OutrasControle.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8OutrasControle.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Fixed shift of 1, so column 9 goes to field 8.
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8OutrasControle.Field(parColuna - 1).AsCurrency = 0
                    Else
                        glfAnexo8OutrasControle.Field(parColuna - 1).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_RESTOS_A_PAGAR
                If parColuna <= 3 Then
                    Call glfAnexo8RestosAPagar.Insert()
                    glfAnexo8RestosAPagar.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8RestosAPagar.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' The shift grows with the column, so several columns resolve to one field:
                    ' columns 4, 5 and 6 all give field 3 (4-1, 5-2, 6-3), and columns 7, 8 and 9
                    ' all give field 4 (7-3, 8-4, 9-5).
                    locTempPadrao = 1
                    If parColuna = 5 Then locTempPadrao = 2
                    If parColuna = 6 Then locTempPadrao = 3
                    If parColuna = 7 Then locTempPadrao = 3
                    If parColuna = 8 Then locTempPadrao = 4
                    If parColuna = 9 Then locTempPadrao = 5
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8RestosAPagar.Field(parColuna - locTempPadrao).AsCurrency = 0
                    Else
                        glfAnexo8RestosAPagar.Field(parColuna - locTempPadrao).AsCurrency = CDec(parConteudo)
                    End If
                End If
            Case enumQuadrosAnexo8.QUADRO_FLUXO_FINANCEIRO
                If parColuna <= 3 Then
                    Call glfAnexo8FluxoFinanceiro.Insert()
                    glfAnexo8FluxoFinanceiro.FieldByName("dsLinha").AsString = CStr(parConteudo)
                    glfAnexo8FluxoFinanceiro.FieldByName("nrLinha").AsInteger = parLinha
                Else
                    ' Fields are addressed by name here. A non-numeric cell in any value column
                    ' zeroes vlValor, whatever its column.
                    If Not VBLibrary.VB6Methods.IsNumeric6(parConteudo) Then
                        glfAnexo8FluxoFinanceiro.FieldByName("vlValor").AsCurrency = 0
                    Else
                        ' Only columns 6 and 9 are stored, in vlFundeb and vlValor respectively;
                        ' numeric values in any other column are not written anywhere.
                        Select Case parColuna
                            Case 6
                                glfAnexo8FluxoFinanceiro.FieldByName("vlFundeb").AsCurrency = CDec(parConteudo)
                            Case 9
                                glfAnexo8FluxoFinanceiro.FieldByName("vlValor").AsCurrency = CDec(parConteudo)
                        End Select
                    End If
                End If
        End Select
    End Sub
    '------------------------------------------------------------
    Private Function funidTipoPlanilha() As Short
        '------------------------------------------------------------
        ' Retorno Tipo de Planilha usada.
        '------------------------------------------------------------
        Dim snpUsuario As VBLibrary.DAORecordset

        ' The current user's name is wrapped in double quotes, and any embedded double quote is
        ' doubled, so ab"c becomes "ab""c" inside the SQL text.
        glbSQL = "SELECT inPlanilha FROM Usuario WHERE NmUsuario = " & Chr(34) & Replace(CStr(mdiPrincipal.stbMDI.UserName), Chr(34), Chr(34) & Chr(34)) & Chr(34)
        ' The user lookup runs against glbDatabase, while the report settings below are read from
        ' glbDatabaseCP.
        Call supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, CType(2, TipoRecordset), glbPlataforma, snpUsuario)
        ' A user with no row, or with any inPlanilha other than 2, gets spreadsheet type 1; only a
        ' stored 2 yields type 2.
        If snpUsuario.EOF Then
            funidTipoPlanilha = 1
        Else
            If snpUsuario("inPlanilha").Value = 2 Then
                funidTipoPlanilha = 2
            Else
                funidTipoPlanilha = 1
            End If
        End If
        '........................................................................................
        ' Atribui os valores das configurações já existentes
        '........................................................................................
        glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
        ' Settings come from the ConfiguracaoRelatorio row whose cdRelatorio is 532. It is loaded
        ' into snpConfiguracaoRelatorio, a recordset that is not declared in this function.
        glbSQL &= "WHERE cdRelatorio = " & 532
        If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, CType(2, TipoRecordset), glbPlataforma, snpConfiguracaoRelatorio) = True Then
            ' With no matching row nothing is assigned, so the settings variables keep whatever
            ' values they already held.
            If Not snpConfiguracaoRelatorio.EOF Then

                ' Each setting is copied into a variable that is not declared in this function, so
                ' the values outlive this call and reach other code that reads them.
                locnrSaltoLinhas = snpConfiguracaoRelatorio("nrLinhasSalto").Value
                locdsComentario1 = snpConfiguracaoRelatorio("dsComentario1").Value
                locdsComentario2 = snpConfiguracaoRelatorio("dsComentario2").Value
                locdsComentario3 = snpConfiguracaoRelatorio("dsComentario3").Value
                ' The footer flag becomes "S" when idRodape is 1 and "N" for any other value.
                locidImprimeRodape = If(snpConfiguracaoRelatorio("idRodape").Value = 1, "S", "N")
                locnrMargemSuperior = snpConfiguracaoRelatorio("nrLinhasMargemSuperior").Value
                locnrMargemEsquerda = snpConfiguracaoRelatorio("nrEspacosMargemEsquerda").Value
            End If
            Call snpConfiguracaoRelatorio.Close()
            snpUsuario.Close()
        End If
    End Function
End Module
