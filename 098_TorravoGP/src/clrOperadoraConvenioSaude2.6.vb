' Runs a health-plan operator maintenance form: it loads and clears the form, switches between
' three overlapping pages, and keeps four arrays (glfTabPlano, glfTabFaixa, glfTabPercentual,
' glfTabNovo) in step with their grids. Each array leaves index 0 unused, so its UBound is the
' grid's row count, and the add-row and delete-row routines resize the array by one and then copy
' UBound into the grid's Rows. Form_Load must run first: it resets the arrays, sets glfPrimeiraVez
' so the first Form_Paint does a full clear, and creates a uniquely named work table that
' Form_Unload drops. Clearing goes through subLimpa_Form, which resets the detail part and resets
' the header part only on the first paint or when the detail frame is already disabled.
Imports System.Data.SqlClient
Imports SULibrary.GerenciadorDeRegistros
Imports SULibrary.MediadorDeVisao
Imports SULibrary.ModuloSeguranca
Imports SULibrary.ModoDeOperacao
Imports SULibrary.RotinasDoFrm
Imports SULibrary.ExcecoesGP
Imports GP.Comum
Imports GP.Comum.ServicosComuns
Imports SULibrary.modSUSQL
Imports SUControls
Imports SULibrary
Imports VBLibrary
Partial Public Class clrOperadoraConvenioSaude2
    Inherits SUControlador

    ''' <summary>
    ''' Returns the form to its locked starting state: save and delete off, form cleared, tabs
    ''' disabled, participation grid emptied and read-only, and the rescission-discount fields blank
    ''' and disabled.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            subLimpa_Form()
            ' subLimpa_Form's detail stage only enables and focuses MonthYearMask without clearing
            ' it, so it is cleared here in both stages.
            MonthYearMask.Clear()
            SSTab1.Enabled = False

            chkDeAteNumDep.Value = 0
            chkDefPartSeqFaSal.Value = 0
            chkDeAteNumDep.Enabled = False
            chkDefPartSeqFaSal.Enabled = False

            trgPartEmpresa.Editable = False
            trgPartEmpresa.Rows = 0

            ' Form_Load also disables these two fields, so they start out disabled and are
            ' re-disabled after every clear.
            mskDiaRecisaoDescontoMensalidade.Enabled = False
            chkDescontoIntegralMensalidadeData.Enabled = False
            mskDiaRecisaoDescontoMensalidade.Clear()
            chkDescontoIntegralMensalidadeData.Value = 0
            chkDescontarMensalidadeRecisao.Value = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Removes the current plan row by shifting later entries down one slot and trimming the last
    ''' one. Example: with 3 rows and row 2 selected, entry 3 is copied into slot 2, the array
    ''' shrinks to UBound 2 and the grid gets 2 rows.
    ''' </summary>
    Private Sub subExcluiLinha()
        Dim lp1 As Short

        Try

            ' RowIndex 0 means no row is selected, so nothing is removed.
            If trgPlanoSaude.RowIndex > 0 Then

                For lp1 = trgPlanoSaude.RowIndex + 1 To trgPlanoSaude.Rows
                    glfTabPlano(lp1 - 1) = glfTabPlano(lp1)
                Next

                ' After the shift the last element is a duplicate of the one before it, so
                ' shrinking by one drops it.
                ReDim Preserve glfTabPlano(VB6ArrayMethods.UBound6(glfTabPlano, 1) - 1)

                ' When the only row was deleted, UBound is 0 and a blank row is added back, which
                ' also recomputes whether the participation controls are enabled.
                If VB6ArrayMethods.UBound6(glfTabPlano, 1) = 0 Then
                    subIncluiNovaLinha()
                Else
                    trgPlanoSaude.Rows = VB6ArrayMethods.UBound6(glfTabPlano, 1)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same shift-and-trim deletion for the participation bands in glfTabFaixa; if the last band is
    ''' removed, subIncluiNovaLinha2 adds a new first row with campo5 set to "0".
    ''' </summary>
    Private Sub subExcluiLinha2()
        Dim lp1 As Short
        Try

            If trgPartEmpresa.RowIndex > 0 Then

                For lp1 = trgPartEmpresa.RowIndex + 1 To trgPartEmpresa.Rows
                    glfTabFaixa(lp1 - 1) = glfTabFaixa(lp1)
                Next

                ReDim Preserve glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1) - 1)

                If VB6ArrayMethods.UBound6(glfTabFaixa, 1) = 0 Then
                    subIncluiNovaLinha2()
                Else
                    trgPartEmpresa.Rows = VB6ArrayMethods.UBound6(glfTabFaixa, 1)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Same shift-and-trim deletion for the percentage grid.
    ''' </summary>
    Private Sub subExcluiLinha3()
        Dim lp1 As Short

        Try

            If trgPlanoSaudePerc.RowIndex > 0 Then

                For lp1 = trgPlanoSaudePerc.RowIndex + 1 To trgPlanoSaudePerc.Rows
                    glfTabPercentual(lp1 - 1) = glfTabPercentual(lp1)
                Next

                ReDim Preserve glfTabPercentual(VB6ArrayMethods.UBound6(glfTabPercentual, 1) - 1)

                If VB6ArrayMethods.UBound6(glfTabPercentual, 1) = 0 Then

                    ' Focus goes back to the tab control before the empty grid gets its blank row.
                    supVoltaCampo(SSTab1)
                    subIncluiNovaLinha3()

                Else
                    trgPlanoSaudePerc.Rows = VB6ArrayMethods.UBound6(glfTabPercentual, 1)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    '*******************************************************************************
    'Rotina para cria a tabela temporária. 
    Private Function CriaTabelaTemp() As Boolean
        ' SELECT INTO creates glfTabelaTemp with the columns of OperadoraPlanoFaixas and copies
        ' only the rows whose cdOperadora is -1. Returns True only when supCreateRecordset reports
        ' success.
        Dim ssSQL As String
        Dim sbRet As Boolean

        sbRet = False
        ssSQL = String.Format(" SELECT * INTO {0} 
                                    FROM OperadoraPlanoFaixas 
                                   WHERE cdOperadora = -1 ", glfTabelaTemp)

        ' The result is negated and then compared with 0, so sbRet becomes True only when
        ' supCreateRecordset returns True (-1), because Not -1 is 0.
        If (Not supCreateRecordset(ssSQL, CreateRecordsetOptionEnum.NO_OPTION, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            sbRet = True
        End If

        Return sbRet

    End Function
    ''' <summary>
    ''' Drops the work table named in glfTabelaTemp. It does nothing when the name is blank or only
    ''' spaces.
    ''' </summary>
    Private Sub destroiTabelaTemp()
        Dim ssSQL As String
        Dim sbRet As Boolean

        If Trim$(glfTabelaTemp) <> "" Then
            ssSQL = String.Format(" DROP TABLE {0}", glfTabelaTemp)
            sbRet = Not supCreateRecordset(ssSQL, CreateRecordsetOptionEnum.NO_OPTION, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Prepares the form in a fixed order: it resets flags and arrays, lays out the pages and
    ''' creates the work table. Form_Paint and Form_Unload depend on the state set here.
    ''' </summary>
    Public Sub Form_Load()

        Try

            glfClicounoCheckBox = False

            subAjustaPK() ' chamando sub para geração de chave primaria

            glfCheca = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' -1 marks the first paint; Form_Paint and subLimpa_Form both read this flag.
            glfPrimeiraVez = -1
            ' Size 0 leaves only the unused slot 0, so UBound 0 means an empty grid and the first
            ' add makes row 1.
            ReDim glfTabPlano(0)
            ReDim glfTabNovo(0)
            ReDim glfTabFaixa(0)
            ReDim glfTabPercentual(0)

            ajustaPropriedadesPadrao(Form)
            supCentralizaForm(Form)
            glfVerbaFormulaAnt = 0
            glfInclui = 0
            glfIncluiDetalhes = 0

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            glfRowIndex = 1
            glfCarregouFaixa = False

            '** Criação da tabela temporária
            glfTabelaTemp = "WorkFaixas" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' If the table cannot be created, the method exits before the page layout and the CNPJ
            ' mask are set up.
            If Not CriaTabelaTemp() Then
                supSMsgBox("Ocorreu erro na criação da tabela temporária.", vbExclamation)
                supTrataErro(Err, Nothing)
                Exit Sub
            End If
            '**

            If supAmbienteDesktop = True Then
                Pagina1.Left = 135
                Pagina1.Top = 500
                Pagina1.Width = 11300
                Pagina1.Height = 5070
                Pagina1.BorderStyle = 0
            End If

            Pagina1.Visible = True

            If supAmbienteDesktop = True Then
                Pagina2.Left = 135
                Pagina2.Top = 500
                Pagina2.Width = 11300
                Pagina2.Height = 5070
                Pagina2.BorderStyle = 0
            End If

            Pagina2.Visible = False

            If supAmbienteDesktop = True Then
                Pagina3.Left = 135
                Pagina3.Top = 500
                Pagina3.Width = 11300
                Pagina3.Height = 5070
                Pagina3.BorderStyle = 0
            End If

            Pagina3.Visible = False

            CnpjMask.ThousandDelimiter = False
            ' The mask formats the 14 CNPJ digits with dots, slash and dash, and ThousandDelimiter
            ' is turned off so no group separators are inserted.
            CnpjMask.Mask = "000.000.000/0000-00"

            mskDiaRecisaoDescontoMensalidade.Enabled = False
            chkDescontoIntegralMensalidadeData.Enabled = False

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' On the first paint only, runs the full clear while glfPrimeiraVez is still -1, then sets it
    ''' to 0 so later paints and later clears skip the header reset.
    ''' </summary>
    Public Sub Form_Paint()

        Try

            If glfPrimeiraVez = -1 Then
                subLimpa_Form()
                glfPrimeiraVez = 0
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Drops the work table. Exceptions are swallowed and Cancel is never set, so the unload goes
    ''' ahead even if the DROP fails.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try
            destroiTabelaTemp()
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Appends a blank plan row and decides whether the company-participation controls can be used.
    ''' </summary>
    Private Sub subIncluiNovaLinha()
        Dim liRowIndex As Short

        Try
            chkDeAteNumDep.Enabled = False
            chkDefPartSeqFaSal.Enabled = False
            trgPartEmpresa.Editable = False

            '** Verifica se tem alguma verba com percentual.
            For liRowIndex = 1 To VB6ArrayMethods.UBound6(glfTabPlano, 1)
                If Val(glfTabPlano(liRowIndex).campo5) = -1 Then
                    chkDeAteNumDep.Enabled = True
                    chkDefPartSeqFaSal.Enabled = True
                    trgPartEmpresa.Editable = True
                End If
            Next

            ' The check runs before the array grows, so the new blank row never counts toward it;
            ' the grid's row count then follows the new UBound.
            ReDim Preserve glfTabPlano(VB6ArrayMethods.UBound6(glfTabPlano, 1) + 1)
            trgPlanoSaude.Rows = VB6ArrayMethods.UBound6(glfTabPlano, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grows glfTabNovo by one and gives TrueGrid1 the matching row count.
    ''' </summary>
    Private Sub subIncluiNovaLinha4()
        Try
            ReDim Preserve glfTabNovo(VB6ArrayMethods.UBound6(glfTabNovo, 1) + 1)
            TrueGrid1.Rows = VB6ArrayMethods.UBound6(glfTabNovo, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub subIncluiNovaLinha2()

        Try
            ReDim Preserve glfTabFaixa(VB6ArrayMethods.UBound6(glfTabFaixa, 1) + 1)
            ' Only the very first band gets campo5 set to "0"; bands added later keep an empty
            ' campo5.
            If VB6ArrayMethods.UBound6(glfTabFaixa, 1) = 1 Then
                glfTabFaixa(1).campo5 = "0"
            End If
            trgPartEmpresa.Rows = VB6ArrayMethods.UBound6(glfTabFaixa, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Grows glfTabPercentual by one and syncs the percentage grid's row count.
    ''' </summary>
    Private Sub subIncluiNovaLinha3()
        Try
            ReDim Preserve glfTabPercentual(VB6ArrayMethods.UBound6(glfTabPercentual, 1) + 1)
            trgPlanoSaudePerc.Rows = VB6ArrayMethods.UBound6(glfTabPercentual, 1)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Works in two stages. While fraVerba is enabled it clears the detail fields and grids,
    ''' disables them and returns focus to MonthYearMask. Otherwise, or on the first paint, it goes
    ''' on to clear the operator header and re-enable everything.
    ''' </summary>
    Private Sub subLimpa_Form()

        Try

            TrocaTab(SSTab1, 0)

            ' An enabled fraVerba means a record's details are open, so only the detail part is
            ' reset.
            If fraVerba.Enabled = True Then
                trgPlanoSaude.Clear()
                trgPartEmpresa.Rows = 0
                trgPlanoSaudePerc.Clear()
                mskcdVerbaBaseEmpresa.Clear()
                mskcdVerbaBaseFaixaPart.Clear()
                mskcdVerbaBaseFuncionario.Clear()
                mskPlanoBaseEmp.Clear()
                mskcdVerbaInscricaoFunc.Clear()

                mskcdVerbaBaseEmpresa.Enabled = False
                mskcdVerbaBaseFaixaPart.Enabled = False
                mskcdVerbaBaseFuncionario.Enabled = False
                chkAdiConjuge.Value = 0
                chkLimMens.Value = 0
                chkDeAteNumDep.Value = 0
                chkDeAteNumDep.Value = 0

                ' The mode ends up on value, which makes tab 1 show Pagina2 in SSTab1_Click.
                optMensValor.Value = False
                optMensValor.Value = True
                mskcdVerbaInscricaoFunc.Enabled = False
                fraVerba.Enabled = False

                '** Habilita maiores alterações para a máscara de pesquisa.
                MonthYearMask.Enabled = True
                supVoltaCampo(MonthYearMask)
                ' glfPrimeiraVez is -1 during the first paint, and Not -1 is 0, so that call falls
                ' through to the header reset; once it is 0, Not 0 is -1 and the method stops
                ' here.
                If Not glfPrimeiraVez Then Exit Sub
            End If

            ' Full reset: the operator code is enabled and cleared, the header masks are emptied,
            ' the frames, grids and verba fields are enabled, and focus goes to the operator code.
            mskcdOperadora.Enabled = True

            mskdsOperadora.Clear()
            MonthYearMask.Clear()
            AnsMask.Clear()
            CnpjMask.Clear()

            mskcdOperadora.Clear()
            fraPlano.Enabled = True
            Me.trgPlanoSaude.Enabled = True
            Me.trgPartEmpresa.Enabled = True
            Me.trgPlanoSaudePerc.Enabled = True

            fraVerba.Enabled = True

            mskcdVerbaBaseEmpresa.Enabled = True
            mskcdVerbaBaseFaixaPart.Enabled = True
            mskcdVerbaBaseFuncionario.Enabled = True
            mskcdVerbaInscricaoFunc.Enabled = True
            glfVerbaFormulaAnt = False

            supVoltaCampo(mskcdOperadora)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the page for the chosen tab and moves focus on tab 0. On tab 1 it shows Pagina3 in
    ''' percentage mode and Pagina2 in value mode.
    ''' </summary>
    Public Sub SSTab1_Click(ByRef PreviousTab As Short)

        Try

            Select Case (SSTab1.Tab)

                Case 0

                    Pagina1.Visible = True
                    Pagina2.Visible = False
                    Pagina3.Visible = False

                    '** Verifica se esta indo para a pagina 1 devido o botao de filhos.
                    If MyBase.Form.ActiveControl6 Is mskcdVerbaBaseFuncionario Then Exit Sub

                    '** Verifica se o usuário quer manipular a lista através do percentual ou valor.
                    If optMensPerc.Value Then
                        ' Focus goes to whichever mode option is selected, but only if that option
                        ' is enabled.
                        If optMensPerc.Enabled Then supVoltaCampo(optMensPerc)
                    Else
                        If optMensValor.Enabled Then supVoltaCampo(optMensValor)
                    End If

                Case 1

                    If optMensPerc.Value Then
                        Pagina1.Visible = False
                        Pagina2.Visible = False
                        Pagina3.Visible = True

                        If optMensPerc.Value Then
                            subAjustaOpt1()
                            subAjustaOpt2()
                        End If
                    Else
                        Pagina1.Visible = False
                        Pagina2.Visible = True
                        Pagina3.Visible = False
                    End If

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Entering the tabs without a filled MonthYearMask locks the form again: buttons off, full
    ''' clear, participation controls off and the tab control disabled.
    ''' </summary>
    Public Sub SSTab1_Enter()

        Try

            If supCampoPreenchido(MonthYearMask) = False Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
                sbbButtonBar_Limpa()

                chkDeAteNumDep.Value = 0
                chkDeAteNumDep.Enabled = False
                chkDefPartSeqFaSal.Enabled = False
                trgPartEmpresa.Editable = False
                SSTab1.Enabled = False

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Validates and cleans the edited cell of the participation grid. Each later band column
    ''' requires the earlier ones, text from the first "-" onward is cut off, and the row is redrawn
    ''' at the end.
    ''' </summary>
    Public Sub trgPartEmpresa_CellChange()

        Try

            Select Case trgPartEmpresa.ColumnIndex

                Case 1 '** Caso a coluna seja a Faixa 1 vai limpar a descrição digitada depois do sinal "-"
                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then Exit Sub

                    ' Example: "25-Faixa" has "-" at position 3, so Mid keeps the first 2
                    ' characters, "25". A leading "-" leaves an empty string.
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") = 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo1 = glfTabFaixa(trgPartEmpresa.RowIndex).campo1
                    Else
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo1 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo1, "-") - 1)
                    End If
                ' Column 2 needs column 1 filled. If it is blank, the user sees a message and goes
                ' back to column 1, and the method exits without refreshing the row.
                Case 2 '** A coluna Ate não pode estar vazia.
                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 1
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If
                ' Column 3 needs columns 1 and 2, then gets the same "-" trimming as column 1.
                Case 3 '** A coluna Ate não pode estar vazia.
                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 1
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo2) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 2
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo3) = "" Then Exit Sub
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, "-") = 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo3 = glfTabFaixa(trgPartEmpresa.RowIndex).campo3
                    Else
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo3 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo3, "-") - 1)
                    End If

                ' Column 4 needs columns 1 to 3 filled, then gets the same "-" trimming.
                Case 4
                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo1) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 1
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo2) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 2
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo3) = "" Then
                        supSMsgBox("Esta coluna tem conteúdo obrigatório.", vbExclamation)
                        trgPartEmpresa.ColumnIndex = 3
                        supVoltaCampo(trgPartEmpresa)
                        Exit Sub
                    End If

                    If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo4) = "" Then Exit Sub
                    If InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, "-") = 0 Then
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo4 = glfTabFaixa(trgPartEmpresa.RowIndex).campo4
                    Else
                        glfTabFaixa(trgPartEmpresa.RowIndex).campo4 = Mid(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, 1, InStr(glfTabFaixa(trgPartEmpresa.RowIndex).campo4, "-") - 1)
                    End If

                ' With the dependents-range box checked, a blank campo6 becomes "0" after an edit
                ' in column 7 or 8.
                Case 7 '** A coluna Depen. Até não pode estar vazia.
                    If chkDeAteNumDep.Value = 1 Then
                        If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo6) = "" Then
                            glfTabFaixa(trgPartEmpresa.RowIndex).campo6 = "0"
                        End If
                    End If
                Case 8 '** A coluna Depen. Até não pode estar vazia.
                    If chkDeAteNumDep.Value = 1 Then
                        If Trim$(glfTabFaixa(trgPartEmpresa.RowIndex).campo6) = "" Then
                            glfTabFaixa(trgPartEmpresa.RowIndex).campo6 = "0"
                        End If
                    End If

            End Select

            ' Redraws the current row from the array so the trimmed or defaulted values appear;
            ' the early exits above skip this.
            trgPartEmpresa.Refresh(trgPartEmpresa.RowIndex)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
