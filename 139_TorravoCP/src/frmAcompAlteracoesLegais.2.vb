' Form for following legal changes in either the PPA or the LDO module, chosen by the global
' glbModuloPPA and glbModuloLDO flags. Loading resets the shared glf state, takes the selected PPA
' code or LDO reference year, loads the situations, sizes the total arrays and derives four
' consecutive plan years. It then sets up the totals grids. F5 reloads the situations. The query
' and delete buttons both go through subExecutarProcesso, and delete runs only after the user
' confirms a message listing the data to be removed.
Imports Torravo.PL.Dominio
Imports SULibrary

Partial Public Class frmAcompAlteracoesLegais
    Inherits SUControls.SUForm


    'variáveis para guardar os totais (LDO e PPA)

    Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        ' Shift = 0 means no Shift, Ctrl or Alt, so only a bare F5 reloads, with the same argument
        ' Form_Load uses.
        If Shift = 0 And KeyCode = System.Windows.Forms.Keys.F5 Then
            subCarregaSituacoes(-1)
        End If

    End Sub

    Private Sub Form_Load()

        Call subPoeHelpContexIdObjetos(Me)

        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)

        'exibe TAB0
        SSTabAlteracaoLegal.Tab = 0

        glfinFimProcesso = False

        glfAtualizarDados = True

        ' The selection key differs by module: the PPA code in PPA, the reference year in LDO.
        If glbModuloPPA Then
            glfPPALDOSelecionado = glbDadosPPA.cdPPA
        ElseIf glbModuloLDO Then
            glfPPALDOSelecionado = glbDadosLDO.DtAnoReferencia
        End If

        Call subCarregaSituacoes(-1)

        ' VB ReDim takes the upper bound, so the PPA arrays get indexes 0 to 4 and the LDO arrays
        ' 0 to 2.
        ReDim glfvlTotalAlteracaoLegalPPA(4)
        ReDim glfvlTotalAcumuladoPPA(4)
        ReDim glfvlTotalAlteracaoLegalLDO(2)
        ReDim glfvlTotalAcumuladoLDO(2)

        If glbModuloPPA Then
            ' A start year S gives the four years S, S+1, S+2 and S+3.
            glfdtAno1 = glbDadosPPA.DataInicial
            glfdtAno2 = glbDadosPPA.DataInicial + 1
            glfdtAno3 = glbDadosPPA.DataInicial + 2
            glfdtAno4 = glbDadosPPA.DataInicial + 3
        Else
            ' LDO has no PPA of its own here, so it takes the PPA whose period contains the LDO
            ' reference year.
            SULibrary.modSULIB.glbSQL = "SELECT * FROM PPA "
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE " & CStr(glbDadosLDO.DtAnoReferencia) & " BETWEEN dtInicioPPA AND dtFinalPPA"
            ' If the query fails, the sub exits before the frame and grid setup below runs.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, SULibrary.TipoRecordset.rsRecOpenSnapShot, SULibrary.modSUSQL.glbPlataforma) Then
                Exit Sub
            End If
            If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                ' With no matching PPA the four years are left unset.
                glfdtAno1 = CShort(SULibrary.modSUSQL.glbSnapShot("dtInicioPPA").Value)
                glfdtAno2 = CShort(SULibrary.modSUSQL.glbSnapShot("dtInicioPPA").Value + 1)
                glfdtAno3 = CShort(SULibrary.modSUSQL.glbSnapShot("dtInicioPPA").Value + 2)
                glfdtAno4 = CShort(SULibrary.modSUSQL.glbSnapShot("dtInicioPPA").Value + 3)
            End If
            SULibrary.modSUSQL.glbSnapShot.Close()
        End If

        ' The second LDO frame shows only in the PPA module.
        fraLDO2.Visible = glbModuloPPA

        trgTotaisAlteracaoLegal(0).ColumnBackColor(1) = SystemColors.Control
        trgTotaisAlteracaoLegal(2).ColumnBackColor(1) = SystemColors.Control

        ' Grids 0 and 1 get 5 rows, and grids 2 and 3 get 2.
        trgTotaisAlteracaoLegal(0).Rows = 5
        trgTotaisAlteracaoLegal(1).Rows = 5

        trgTotaisAlteracaoLegal(2).Rows = 2
        trgTotaisAlteracaoLegal(3).Rows = 2


    End Sub

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        ' Mirrors the False set in Form_Load, marking that the form is closing.
        glfinFimProcesso = True
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        VBLibrary.VB6Methods.Unload6(PLGeral.frmVerificaErrosAlteracoesLegais)
    End Sub

    'RTASK BOTÃO CONSULTA
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta

        Call subExecutarProcesso(enuidProcessos.idNenhum)

    End Sub

    'RTASK BOTÃO EXCLUI
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim iResposta As Short
        Dim sMsg As String = "Atenção, esta operação eliminará permanentemente TODOS OS DADOS abaixo mencionados:" & vbCr
        sMsg = sMsg + vbCr & "1 - Históricos da Alteração Legal" & vbCr
        If glbModuloPPA Then
            sMsg = sMsg + "2 - Estimativas das Receitas Orçamentárias (PPA)" & vbCr
            sMsg = sMsg + "3 - Metas das Ações do Programa de Governo (PPA)" & vbCr
            ' The LDO items are listed only when the current change record has idAlteraLDO set to
            ' "Sim".
            If (snpDadosAlteracoes("idAlteraLDO").Value = "Sim") Then
                sMsg = sMsg + "4 - Estimativas das Receitas Orçamentárias (LDO)" & vbCr
                sMsg = sMsg + "5 - Metas das Ações do Programa de Governo (LDO)" & vbCr
            End If
        ElseIf glbModuloLDO Then
            sMsg = sMsg + "2 - Estimativas das Receitas Orçamentárias (LDO)" & vbCr
            sMsg = sMsg + "3 - Metas das Ações do Programa de Governo (LDO)" & vbCr
        End If
        sMsg = sMsg + vbCr & "Deseja continuar?"

        'exibe msg
        iResposta = SULibrary.modSULIB.supFMsgBox(sMsg, vbYesNo + vbQuestion + vbDefaultButton2, 0)

        'se pressionou yes entao exclui
        If iResposta = vbYes Then
            Call subExecutarProcesso(enuidProcessos.idExcluirDados)
        End If


    End Sub


End Class
