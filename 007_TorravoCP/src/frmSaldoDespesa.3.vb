' Prints an expense-balance text report for the dates in mskdtInicial and mskdtFinal.
' ImprimeDespesas builds SQL into glbSQL and opens a snapshot recordset. An expense code of 99999
' selects a listing of many expenses; any other code reads a single expense. The header and
' signers are published and the report is initialized. Each row then sets the expense and unit
' codes on clsSaldoDespesa, loads its period balance with funLe_SaldoDespesa_Periodo and prints it
' through MontaLinhasImpressao. Closing text, footer and finalization follow, and the recordset
' used by the chosen mode is closed.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

    Private Sub ImprimeDespesas()

        Dim locLinhaCabecalho As String
        Dim locNumero As Integer

        ' The hourglass set here is returned to the default pointer on the no-records,
        ' publish-failure, initialization-failure and normal-end paths.
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Val reads leading digits only, so non-numeric text gives 0. This number is passed as the
        ' unit code to the signer and additional-information routines.
        locNumero = Val(mskcdUG.Text)

        ' 99999 in the expense box switches to listing mode, which uses snpUniaoDespesas and
        ' optOpcao. Any other value queries one expense into snpDespesa.
        If Val(mskCdDespesa.Text) <> 99999 Then
            ' locTipoDespesa 0 reads the Despesa table; any other value reads DespesaSecundaria
            ' and its cdDespesaSecundaria key.
            If locTipoDespesa = 0 Then
                glbSQL = "SELECT Despesa.CdDespesa,"
            Else
                glbSQL = "SELECT DespesaSecundaria.cdDespesaSecundaria,"
            End If
            glbSQL = glbSQL & " cdOrgao, cdUnidade, cdDepartamento, cdFuncao, cdPrograma,"
            glbSQL = glbSQL & " cdSubprograma, cdDestino, cdProjetoAtividade,cdSubprojetoSubatividade,"
            ' The nature code and description come from functions in the database whose name is
            ' glbPrefixoPPA followed by "ppa". The description is evaluated at December 31 of
            ' glbExercicio, written month first.
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & _
                              glbExercicio & "') AS dsNaturezaDespesa,"
            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " idTipoDotacao, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao,"
                glbSQL = glbSQL & " idTipoVinculo,"
            Else
                ' A secondary expense also returns the code of its parent expense as cdDespesa.
                glbSQL = glbSQL & " DespesaSecundaria.cdDespesa As cdDespesa, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao,"
            End If
            ' Unit 9998 joins UnidadeGestora and keeps only institution types 1, 2 and 7. Other
            ' unit values add no unit filter here, so every unit holding this expense code is
            ' returned.
            If Val(mskcdUG.Text) = 9998 Then
                If locTipoDespesa = 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidadeGestora"
                    glbSQL = glbSQL & " FROM Despesa, UnidadeGestora"
                    glbSQL = glbSQL & " WHERE UnidadeGestora.cdUnidadeGestora = Despesa.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                    glbSQL = glbSQL & " AND Despesa.cdDespesa = " & Val(mskCdDespesa.Text)
                Else
                    glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora"
                    glbSQL = glbSQL & " FROM DespesaSecundaria, UnidadeGestora"
                    glbSQL = glbSQL & " WHERE UnidadeGestora.cdUnidadeGestora = DespesaSecundaria.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                    glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
                End If
            Else
                If locTipoDespesa = 0 Then
                    glbSQL = glbSQL & " Despesa.cdUnidadeGestora"
                    glbSQL = glbSQL & " FROM Despesa"
                    glbSQL = glbSQL & " WHERE Despesa.cdDespesa = " & Val(mskCdDespesa.Text)
                Else
                    glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora"
                    glbSQL = glbSQL & " FROM DespesaSecundaria"
                    glbSQL = glbSQL & " WHERE DespesaSecundaria.cdDespesaSecundaria = " & Val(mskCdDespesa.Text)
                End If
            End If
            ' Below 9998 the typed unit goes to the balance class once. Otherwise the unit comes
            ' from each record inside the loop below.
            If Val(mskcdUG.Text) < 9998 Then
                clsSaldoDespesa.cdUnidadeGestora = CShort(Val(mskcdUG.Text))
            End If
            ' The expense code is set once from the text box; the loop that follows changes only
            ' the unit.
            clsSaldoDespesa.cdDespesa = mskCdDespesa.Text
            ' Grouping on every selected source column collapses duplicate rows. The
            ' function-derived columns are computed from grouped columns, so they stay valid.
            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " GROUP BY CdDespesa,"
            Else
                glbSQL = glbSQL & " GROUP BY CdDespesaSecundaria,"
            End If
            glbSQL = glbSQL & " cdOrgao, cdUnidade, cdDepartamento,"
            glbSQL = glbSQL & " cdFuncao, cdPrograma, cdSubprograma, cdDestino, cdProjetoAtividade, cdSubprojetoSubatividade, "
            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " Despesa.cdUnidadeGestora,"
                glbSQL = glbSQL & " idTipoDotacao, idTipoVinculo, cdFonteRecurso, cdAplicacao, "
            Else
                glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora,"
                glbSQL = glbSQL & " DespesaSecundaria.cdDespesa, cdFonteRecurso, cdAplicacao, "
            End If
            glbSQL = glbSQL & " idNaturezaDespesa"
            If locTipoDespesa = 0 Then
                glbSQL = glbSQL & " ORDER BY CdDespesa,"
            Else
                glbSQL = glbSQL & " ORDER BY CdDespesaSecundaria,"
            End If
            glbSQL = glbSQL & " cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
            glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
            glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
            ' Rows are ordered last by the computed nature code rather than by the raw id.
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa)"
            ' A failed open exits here with the hourglass still showing.
            If Not supCreateRecordset(glbSQL, enuSQLTipoUso.TabelaLocal, glbDatabaseMvto, _
                glbDatabaseMvtoODBC, TipoRecordset.DB_OPEN_SNAPSHOT, glbPlataforma, _
                snpDespesa) Then Exit Sub
            ' An empty result shows a message, closes the recordset and restores the pointer
            ' before leaving.
            If snpDespesa.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", MsgBoxStyle.Exclamation)
                snpDespesa.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        Else
            ' Option 0 lists main expenses, option 1 secondary expenses, and option 2 a union of
            ' both.
            If CType(optOpcao(0), VBLibrary.VB6OptionButton).Value Then
                glbSQL = "SELECT CdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " idTipoDotacao, idTipoVinculo, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & _
                                  glbExercicio & "') AS dsNaturezaDespesa,"
                glbSQL = glbSQL & " Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Despesa"
                ' For 9998 the join limits rows to units of institution types 1, 2 and 7. Below
                ' 9998 only that unit is kept. Values above 9998, such as 9999, add no WHERE, so
                ' every unit is listed.
                If Val(mskcdUG.Text) = 9998 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                    glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                End If
                If Val(mskcdUG.Text) < 9998 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If
            ElseIf CType(optOpcao(1), VBLibrary.VB6OptionButton).Value Then
                ' The two literal zero columns carry no name. The loop reads only
                ' cdDespesaSecundaria and cdUnidadeGestora by name, so column positions do not
                ' matter to it.
                glbSQL = "SELECT CdDespesaSecundaria, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino, 0, 0, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & _
                                  glbExercicio & "') AS dsNaturezaDespesa,"
                ' The parent expense code is exposed under the alias cdPrincipal.
                glbSQL = glbSQL & " cdDespesa AS cdPrincipal, DespesaSecundaria.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM DespesaSecundaria"
                If Val(mskcdUG.Text) = 9998 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                    glbSQL = glbSQL & " WHERE DespesaSecundaria.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                End If
                If Val(mskcdUG.Text) < 9998 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If
            ElseIf CType(optOpcao(2), VBLibrary.VB6OptionButton).Value Then
                glbSQL = "SELECT CdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " idTipoDotacao, idTipoVinculo, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa) AS cdNaturezaDespesa,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(idNaturezaDespesa, '12/31/" & _
                                  glbExercicio & "') AS dsNaturezaDespesa,"
                glbSQL = glbSQL & " Despesa.cdUnidadeGestora"
                glbSQL = glbSQL & " FROM Despesa"
                If Val(mskcdUG.Text) = 9998 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                    glbSQL = glbSQL & " WHERE Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                End If
                If Val(mskcdUG.Text) < 9998 Then
                    glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If
                ' In a UNION the result takes its column names from the first SELECT. Secondary
                ' codes therefore arrive under CdDespesa, which is the name read for option 2.
                ' Secondary rows carry 99 as idTipoDotacao.
                glbSQL = glbSQL & " UNION SELECT CdDespesaSecundaria, DespesaSecundaria.cdOrgao,"
                glbSQL = glbSQL & " DespesaSecundaria.cdUnidade, DespesaSecundaria.cdDepartamento,"
                glbSQL = glbSQL & " DespesaSecundaria.cdFuncao, DespesaSecundaria.cdPrograma,"
                glbSQL = glbSQL & " DespesaSecundaria.cdSubprograma, DespesaSecundaria.cdDestino,"
                glbSQL = glbSQL & " DespesaSecundaria.cdProjetoAtividade, DespesaSecundaria.cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " 99 AS idTipoDotacao, idTipoVinculo, DespesaSecundaria.cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(DespesaSecundaria.cdAplicacao) AS cdAplicacao,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(DespesaSecundaria.idNaturezaDespesa) AS cdNaturezaDespesa,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(DespesaSecundaria.idNaturezaDespesa, '12/31/" & _
                                  glbExercicio & "') AS dsNaturezaDespesa,"
                glbSQL = glbSQL & " DespesaSecundaria.cdUnidadeGestora"
                ' Secondary rows are joined to their parent Despesa. The unit filters below test
                ' the parent's unit, while the selected unit is the secondary row's own.
                glbSQL = glbSQL & " FROM DespesaSecundaria, Despesa"
                If Val(mskcdUG.Text) = 9998 Then
                    glbSQL = glbSQL & ", UnidadeGestora"
                End If
                glbSQL = glbSQL & " WHERE Despesa.cdDespesa = DespesaSecundaria.cdDespesa"
                If Val(mskcdUG.Text) = 9998 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND (UnidadeGestora.idTipoInstituicao in (1, 2, 7))"
                End If
                If Val(mskcdUG.Text) < 9999 Then
                    glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)
                End If
                ' This ORDER BY sorts the combined union result and uses the first SELECT's column
                ' names.
                glbSQL = glbSQL & " ORDER BY CdDespesa, cdOrgao, cdUnidade, cdDepartamento, cdFuncao,"
                glbSQL = glbSQL & " cdPrograma, cdSubprograma, cdDestino,"
                glbSQL = glbSQL & " cdProjetoAtividade, cdSubprojetoSubatividade,"
                glbSQL = glbSQL & " idTipoDotacao, idTipoVinculo, cdFonteRecurso,"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdAplicacao(cdAplicacao),"
                glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesa),"
                glbSQL = glbSQL & " cdUnidadeGestora"
            End If
            ' Whichever option built glbSQL, the result lands in snpUniaoDespesas.
            If Not supCreateRecordset(glbSQL, enuSQLTipoUso.TabelaLocal, glbDatabaseMvto, _
                glbDatabaseMvtoODBC, TipoRecordset.DB_OPEN_SNAPSHOT, glbPlataforma, _
                snpUniaoDespesas) Then Exit Sub
            If snpUniaoDespesas.EOF Then
                supSMsgBox("Não existem registros a serem impressos!", MsgBoxStyle.Exclamation)
                snpUniaoDespesas.Close()
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' The header joins state name, exercise and municipality in "<@ ...@>" tags. It then adds
        ' top-margin lines and left-margin spaces as two digits, so 3 becomes "03", then the fixed
        ' "<1/6>". "<SR>" is appended only when ImprimeRodape is "N".
        locLinhaCabecalho = "<@ " & glbnmEstado & "@>" & _
            "<@ " & locExercicio & "@>" & _
            "<@ " & glbnmPrefeitura & "@>" & _
            "<MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
            "<ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
            "<1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")

        ' If publishing the signers fails, the recordset of the active mode is closed and the
        ' pointer restored before exit.
        If FugPublicarAssinantesRelatorio(loccdRelatorio, locNumero, _
            enuTipoSaidaRelatorio.enuTexto, locLinhaCabecalho) = False Then
            If Val(mskCdDespesa.Text) = 99999 Then
                snpUniaoDespesas.Close()
            Else
                snpDespesa.Close()
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Initialization receives the same header string and cleans up the same way when it fails.
        If supInicializaRelatorio(loccdRelatorio, locLinhaCabecalho) = False Then
            If Val(mskCdDespesa.Text) = 99999 Then
                snpUniaoDespesas.Close()
            Else
                snpDespesa.Close()
            End If
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Val(mskCdDespesa.Text) = 99999 Then

            Do While snpUniaoDespesas.EOF = False

                ' Cancelling jumps to the label after the loop. Closing information, footer and
                ' finalization still run.
                If glbRelatorioCancelado Then GoTo FinalizaRelatorio

                ' After a page break, locLinha is printed first.
                If glbSaltouPagina Then supImprimeLinha(locLinha, "")

                ' Option 1 exposes cdDespesaSecundaria. Options 0 and 2 expose the code as
                ' cdDespesa, option 2 through the union naming.
                If CType(optOpcao(1), VBLibrary.VB6OptionButton).Value Then
                    clsSaldoDespesa.cdDespesa = snpUniaoDespesas("cdDespesaSecundaria").Value
                Else
                    clsSaldoDespesa.cdDespesa = snpUniaoDespesas("cdDespesa").Value
                End If
                ' The unit comes from each row, so the balance is read for that expense in its own
                ' unit.
                clsSaldoDespesa.cdUnidadeGestora = snpUniaoDespesas("cdUnidadeGestora").Value
                ' A failed balance read ends the loop the same way a cancellation does, and the
                ' report is still closed out.
                If clsSaldoDespesa.funLe_SaldoDespesa_Periodo(False) = False Then GoTo FinalizaRelatorio

                ' MontaLinhasImpressao prints from the state just loaded into clsSaldoDespesa.
                MontaLinhasImpressao()

                snpUniaoDespesas.MoveNext()

                ' Character 12 is a form feed. It is written between expenses only, so no blank
                ' page follows the last one.
                If snpUniaoDespesas.EOF = False Then
                    supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
                End If

            Loop

FinalizaRelatorio:

        Else

            ' Single-expense mode has one row per unit holding the expense. With unit 9998 or any
            ' code the SQL did not restrict by unit, several rows can be printed.
            Do While snpDespesa.EOF = False

                If glbRelatorioCancelado Then GoTo FinalizaRelatorio2

                ' Unlike listing mode, an empty line is printed after a page break.
                If glbSaltouPagina Then supImprimeLinha("", "")

                clsSaldoDespesa.cdUnidadeGestora = snpDespesa("cdUnidadeGestora").Value
                ' Only the unit changes per row; cdDespesa keeps the value set before the query
                ' ran.
                If clsSaldoDespesa.funLe_SaldoDespesa_Periodo(False) = False Then GoTo FinalizaRelatorio2

                MontaLinhasImpressao()

                snpDespesa.MoveNext()

            Loop

FinalizaRelatorio2:

        End If

        ' The mask texts are converted with CDate6 and passed as the period. When this routine
        ' returns False, ImprimeComentarioFinal prints the closing text instead.
        If fugImprimeInformacaoAdicionalRelatorio(locNumero, _
        loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, VB6Methods.CDate6(mskdtInicial.Text), _
        VB6Methods.CDate6(mskdtFinal.Text)) = False Then
            ImprimeComentarioFinal()
        End If
        ' Footer and finalization run on both the cancelled path and the completed path.
        ImprimeRodapeRelatorioRel()

        supFinalizaRelatorio()

        ' The same 99999 test that chose the query decides which recordset is closed here.
        If Val(mskCdDespesa.Text) <> 99999 Then
            snpDespesa.Close()
        Else
            snpUniaoDespesas.Close()
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub
End Class
