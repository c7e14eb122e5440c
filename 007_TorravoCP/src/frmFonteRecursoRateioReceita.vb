' Keeps, in table RelGastosEducacao under unit code 0, the fonte de recurso code (cdReduzido)
' linked to each of five spending types, ids 91 to 95. Form_Load fills the type combo and takes
' the fonte mask from the year's parameters. Picking a type, by leaving the combo or through the
' lookup button, reads its current code and locks the combo. Leaving the code field rejects a code
' already linked to another type. Grava replaces the type's row, Exclui deletes it and Limpa
' resets the screen. The handlers share the snpParametro recordset.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.PL.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls.SUButtonBarButton

Partial Public Class frmFonteRecursoRateioReceita
    ''' <summary>
    ''' Shared recordset that each query overwrites. Both Leave handlers and Grava's failure path
    ''' close it.
    ''' </summary>
    Private snpParametro As VBLibrary.DAORecordset
    Private glfParametrosMovimento As clsParametrosPL
    ''' <summary>
    ''' Stays empty until Form_Load reads the mask from the parameters. It formats the codes read
    ''' back from the table.
    ''' </summary>
    Private glfMascaraFonteRecurso As String = ""


    ''' <summary>
    ''' The While with Exit While takes at most the first row. With no row the code field is left as
    ''' it was, but the buttons are still enabled so a new link can be recorded. A failed query
    ''' exits before anything is enabled or locked.
    ''' </summary>
    Private Sub subcboTipo_Leave()

        glbSQL = "SELECT IdTipo, cdReduzido FROM RelGastosEducacao"
        glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & 0
        glbSQL = glbSQL & " AND idtipo = " & cboTipo.ItemData(cboTipo.ListIndex)

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suTabelaSomenteLeitura, glbPlataforma, snpParametro) Then
            Exit Sub
        End If

        While Not snpParametro.EOF

            mskCdFonteRecurso.Text = VBLibrary.VB6Methods.Format6(snpParametro("cdReduzido").Value, glfMascaraFonteRecurso, 0, 0)
            mskCdFonteRecurso.Description = funBuscaFonteRecurso(snpParametro("cdReduzido").Value, True, False, 0, "")

            Exit While
        End While

        sbbButtonBar.ButtonEnabled("Exclui") = True
        sbbButtonBar.ButtonEnabled("Grava") = True
        snpParametro.Close()
        ' Locks the type while its code is edited. Limpa is what unlocks it.
        cboTipo.Enabled = False
    End Sub

    Private Sub cboTipo_Leave() Handles cboTipo.Leave
        If supValidaCampo(cboTipo) Then
            subcboTipo_Leave()
        End If
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' ilbInc starts at 0, so the test below always passes. The current context id is saved,
        ' set to 3977 while help ids are assigned, then restored.
        Dim ilbInc As Object = 0
        Dim cfgControlePorcentagem As New GARMETIX.Financeira.CP.Aplicacao.ControlePercentualServico


        If ilbInc = 0 Then
            ilbInc = glbContextIDFuncao
        End If

        glbContextIDFuncao = 3977
        subPoeHelpContexIdObjetos(Me)
        glbContextIDFuncao = ilbInc
        ' ItemData runs 91 to 95 in list order, so list index n holds type 91+n. Other handlers
        ' rebuild the index from the type's last digit: 93 gives "3", so index 2.
        sugInsereRegistroCombo(cboTipo, "Educação 5% sobre Transferências Constitucionais", 91)
        sugInsereRegistroCombo(cboTipo, "Educação 25% sobre Impostos", 92)
        sugInsereRegistroCombo(cboTipo, "Saúde", 93)
        ' The FUNDEB labels show the percentages that ControlePercentualServico returns when the
        ' form loads.
        sugInsereRegistroCombo(cboTipo, $"FUNDEB {cfgControlePorcentagem.ObterPercentualFundebMagisterio()}%", 94)
        sugInsereRegistroCombo(cboTipo, $"FUNDEB {cfgControlePorcentagem.ObterPercentualFundebOutrasReceitas()}%", 95)

        cboTipo.ListIndex = 0

        supAtribuiPermissaoBotoes(Me)
        supTornaLabelTransparente(Me)
        supCentralizaForm(Me)

        glfParametrosMovimento = New clsParametrosPL
        ' Reads the parameters in force on 1 January of glbExercicio.
        glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
        glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos

        mskCdFonteRecurso.Mask = glfMascaraFonteRecurso

        ' Marker that makes the first Paint clear the form.
        Me.Tag = "#LIMPAR#"

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        ' Clearing the tag makes this run only once after load.
        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    Private Sub mskcdFonteRecurso_ButtonClick() Handles mskCdFonteRecurso.ButtonClick
        ' The lookup leaves its choice in the global glbItemSelect. It is reset after use so a
        ' later lookup does not reuse it. TAB moves focus on so the Leave check runs.
        funConsultaTabela("FonteRecurso", True)
        If glbItemSelect <> "" Then
            mskCdFonteRecurso.Text = glbItemSelect
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdFonteRecurso_Leave() Handles mskCdFonteRecurso.Leave
        If supValidaCampo(mskCdFonteRecurso) And supCampoPreenchido(mskCdFonteRecurso) Then
            ' Val turns the text into a number and drops leading zeros, so "0102" becomes 102.
            mskCdFonteRecurso.Text = Val(mskCdFonteRecurso.Text)
            mskCdFonteRecurso.Description = funBuscaFonteRecurso(mskCdFonteRecurso.Text, True, False, 0, "")
            ' An empty description means the code was not found, so focus goes back to the field.
            If mskCdFonteRecurso.Description = "" Then
                supVoltaCampo(mskCdFonteRecurso)

                Exit Sub
            End If

            ' Looks for the same code linked to a different type within 91 to 95.
            glbSQL = "SELECT IdTipo, cdReduzido FROM RelGastosEducacao"
            glbSQL = glbSQL & " WHERE CdUnidadeGestora = " & 0
            glbSQL = glbSQL & "   AND cdReduzido = " & Val(mskCdFonteRecurso.Text)
            glbSQL = glbSQL & "   AND idtipo <> " & fugRetornaValorCombo(cboTipo)
            glbSQL = glbSQL + "   AND idtipo Between 91 AND 95"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suTabelaSomenteLeitura, glbPlataforma, snpParametro) Then
                Exit Sub
            End If

            While Not snpParametro.EOF
                ' Names the other type by its combo label. For idTipo 94 the last digit is "4",
                ' giving index 3, the first FUNDEB entry.
                supSMsgBox("Fonte de Recurso já cadastrada para o tipo " + cboTipo.List(Strings.Right(snpParametro("idTipo").Value, 1) - 1), vbExclamation)
                supVoltaCampo(mskCdFonteRecurso)

                ' Stops at the first conflicting row without enabling Grava or Exclui.
                Exit Sub
            End While

            snpParametro.Close()
            sbbButtonBar.ButtonEnabled("Exclui") = True
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If

    End Sub

    Private Sub mskconsultatipos_ButtonClick() Handles mskconsultatipos.ButtonClick
        funConsultaTabela("FonteRecursoRateio", True)
        If glbItemSelect <> "" Then
            ' Uses the same last-digit mapping as Form_Load. subcboTipo_Leave then loads that
            ' type's code and locks the combo.
            cboTipo.ListIndex = Val(Strings.Right(glbItemSelect, 1)) - 1
            subcboTipo_Leave()
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            subVoltaCampo(mskCdFonteRecurso)
        End If
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        VBLibrary.VB6Methods.DoEvents6()

        On Error GoTo Erro_Exclui

        ' With no code there is no row to target, so nothing happens.
        If Not supCampoPreenchido(mskCdFonteRecurso) Then
            Exit Sub
        End If

        If Not supConfirmaExclusao() Then
            Exit Sub
        End If

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        sugBeginTrans()

        ' Removes only the row that matches both the selected type and the typed code.
        glbSQL = "DELETE From Relgastoseducacao Where cdUnidadeGestora = " & 0 & " AND idTipo = " & cboTipo.ItemData(cboTipo.ListIndex) & " AND cdReduzido = " & Val(mskCdFonteRecurso.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suTabelaSoUpdate, glbPlataforma) Then
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            sugCommitTrans()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            supLimpaForm(Me)
            Exit Sub
        End If


        Exit Sub
Erro_Exclui:
        ' A result of 1 retries the failing statement through Resume. A result of 2 clears the
        ' form and resets the pointer. Any other result just ends the handler.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        VBLibrary.VB6Methods.DoEvents6()


        On Error GoTo Erro_Grava

        ' Nothing is saved without a code.
        If Not supCampoPreenchido(mskCdFonteRecurso) Then
            Exit Sub
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
        sugBeginTrans()
        ' Deleting every row of the type first keeps at most one row per type under unit 0. The
        ' delete and the insert share one transaction, so a failed insert rolls back the delete
        ' and the old link stays.
        glbSQL = "DELETE From Relgastoseducacao Where cdUnidadeGestora = " & 0 & " AND idTipo = " & cboTipo.ItemData(cboTipo.ListIndex)
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suTabelaSoUpdate, glbPlataforma) Then
            sugRollback()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Else

            glbSQL = "INSERT INTO RelGastosEducacao ("
            glbSQL = glbSQL & "cdUnidadeGestora, "
            glbSQL = glbSQL & "idTipo, "
            glbSQL = glbSQL & "cdReduzido, "
            glbSQL = glbSQL & "cdFuncao, "
            glbSQL = glbSQL & "cdPrograma, "
            glbSQL = glbSQL & "dtMes, "
            glbSQL = glbSQL & "vlMovimento, "
            glbSQL = glbSQL & "vlLiquidado, "
            glbSQL = glbSQL & "vlPago, "
            glbSQL = glbSQL & "idNivel, "
            glbSQL = glbSQL & "vlPrevisao, "
            glbSQL = glbSQL & "cdContaContabil) "
            glbSQL = glbSQL & "VALUES ("
            ' Values follow the column list: unit 0, the type, the code, then zero for each of the
            ' nine remaining columns.
            glbSQL = glbSQL & " " & 0
            glbSQL = glbSQL & ", " & cboTipo.ItemData(cboTipo.ListIndex)
            glbSQL = glbSQL & ", " & (Val(mskCdFonteRecurso.Text))
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ", " & 0
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.suTabelaSoUpdate, glbPlataforma) Then
                sugRollback()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                snpParametro.Close()
                supVoltaCampo(mskCdFonteRecurso)
                Exit Sub
            Else
                ' After the commit the form is cleared, ready for the next type.
                sugCommitTrans()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                supLimpaForm(Me)
                Exit Sub
            End If
        End If

        Exit Sub
Erro_Grava:
        ' Handles errors the same way as Exclui: 1 retries the statement, 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Sets the global print-return flag and closes the form.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        VBLibrary.VB6Methods.DoEvents6()
        glbRetornoImpressaoModal = True
        VBLibrary.VB6Methods.Unload6(Me)
    End Sub

    ''' <summary>
    ''' Restores the starting state: first type selected, Grava and Exclui disabled, combo unlocked
    ''' and focused.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        cboTipo.ListIndex = 0
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        mskCdFonteRecurso.Text = ""
        mskCdFonteRecurso.Description = ""
        cboTipo.Enabled = True
        supVoltaCampo(cboTipo)
    End Sub

End Class
