' Drives a form for entering and listing functional indicator movements in three modes chosen by
' option buttons: by employee registration, by value over a code range, or by single indicator.
' Each option's Click handler shows the fields and grid columns for its mode and then calls
' Limpa_form to reset the screen. ReabreArquivo loads the data for the chosen mode and locks the
' selection controls until the next reset. The indicator grid reads its cells from glfIndicadores,
' and its rows grow with ReDim Preserve. The print helpers walk glfTabNiveis and
' glfArraycdIndicador, which Inicializar_Array_De_Niveis fills from the current snpControleQuebra
' row.
Imports SULibrary

Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Limpa_form clears both interval bounds; they are declared WithEvents so this controller can
    ''' handle their events.
    ''' </summary>
    Public WithEvents txtIntervaloDe As SUControls.ISUMask
    Public WithEvents txtIntervaloAte As SUControls.ISUMask
    ''' <summary>
    ''' Despite its name, this label shows the indicator description once mskcdIndicador_Leave
    ''' accepts a code.
    ''' </summary>
    Public WithEvents lblNmFuncionario As SUControls.ISULabel

    ''' <summary>
    ''' Prints levels 1 to parNivel, one line each, indented by as many spaces as that level's Nivel
    ''' value, and then a blank line. For example, an entry whose Nivel is 2 prints two spaces
    ''' before its name.
    ''' </summary>
    Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
        Dim n As Short

        For n = 1 To parNivel
            ' glbSQL is only a scratch buffer here, and it is overwritten on every pass.
            modSULIB.glbSQL = VBLibrary.VB6Methods.String6(glfTabNiveis(n).Nivel, " ") & glfTabNiveis(n).nome
            modSUPRINT.supImprimeLinha(modSULIB.glbSQL, "<N>")
        Next n
        modSUPRINT.supImprimeLinha("", "")

    End Sub

    ''' <summary>
    ''' Prints totals only for levels within nrNivelTotalizacao, and only for indicator codes whose
    ''' campo1 count is above zero. It also raises the page-break flag when the break level is
    ''' within nrNivelSaltoPagina and no page break has happened yet.
    ''' </summary>
    Private Sub Imprimir_Totais_Por_Nivel(ByVal Nivel As Short)
        Dim n As Short
        Dim glfDescricaoTotal As VBLibrary.VB6FixedString

        ' A fixed width of 43 keeps the count column aligned, because the description is padded or
        ' cut to 43 characters.
        glfDescricaoTotal = New VBLibrary.VB6FixedString(43)

        If Nivel <= dadosSelecaoFuncionario.nrNivelTotalizacao Then
            If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina AndAlso Not modSUPRINT.glbSaltouPagina Then
                ' -1 is the VB True value; the heading is printed on the next line as well.
                glfSaltarDePagina = -1
            End If
            glfImprimeCabecalho = -1
            glfDescricaoTotal.Value = "  Total " & glfTabNiveis(Nivel).nome
            For n = 1 To VBLibrary.VB6ArrayMethods.UBound6(glfArraycdIndicador, 2)
                If CDbl(glfArraycdIndicador(Nivel, n).campo1) > 0 Then
                    If glfDescricaoTotal.Value <> Space(43) Then
                        modSUPRINT.supImprimeLinha("", "")
                        ' Each line holds the 43-character label, the code in four digits (n=7
                        ' prints "0007"), a dash, the description padded to 21 characters, four
                        ' spaces, and the count right-aligned in six positions.
                        modSUPRINT.supImprimeLinha(glfDescricaoTotal.Value & VBLibrary.VB6Methods.Format6(n, "0000", 0, 0) & "-" & glfArrayDescricaoIndicador(n).Value & Space(21 - VBLibrary.VB6Methods.Len6(glfArrayDescricaoIndicador(n).Value)) & "    " & VBLibrary.VB6Methods.Format6(glfArraycdIndicador(Nivel, n).campo1, "@@@@@@", 0, 0), "")
                    End If
                End If
            Next n
        End If

    End Sub

    ''' <summary>
    ''' Adds an empty row only in indicator mode. The row index is the second dimension because
    ''' ReDim Preserve can resize only the last dimension. Going from (11,0) to (11,1) sets the grid
    ''' to one row.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        If Not optValor.Value AndAlso Not optMatricula.Value Then
            ReDim Preserve glfMovimento(11, VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 2) + 1)
            trgMovimento.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfMovimento, 2)
            trgMovimento.Refresh(0)
        End If

    End Sub

    ''' <summary>
    ''' Appends one row to glfIndicadores, which holds fields 0 to 2 per row, and syncs the grid's
    ''' row count with the new upper bound.
    ''' </summary>
    Private Sub IncluiNovaLinhaIndicador()

        ReDim Preserve glfIndicadores(2, VBLibrary.VB6ArrayMethods.UBound6(glfIndicadores, 2) + 1)
        trgIndicadores.Rows = VBLibrary.VB6ArrayMethods.UBound6(glfIndicadores, 2)
        trgIndicadores.Refresh(0)

    End Sub

    ''' <summary>
    ''' A nonzero ZeraNivel blanks the level entry. Otherwise the entry is filled from the current
    ''' snpControleQuebra row, with the name built as the masked lotação code, a dash and nmLotacao.
    ''' </summary>
    Private Sub Inicializar_Array_De_Niveis(ByVal Nivel As Short, ByVal ZeraNivel As Short)
        Dim o As Short

        If ZeraNivel Then
            glfTabNiveis(Nivel).Nivel = 0
            glfTabNiveis(Nivel).cdLotacao = ""
            glfTabNiveis(Nivel).nome = ""
        Else
            glfTabNiveis(Nivel).Nivel = Nivel
            glfTabNiveis(Nivel).cdLotacao = CStr(snpControleQuebra("cdLotacao").Value)
            glfTabNiveis(Nivel).nome = CStr(modSULIB.supEditaMascara(CStr(snpControleQuebra("cdLotacao").Value), glfMascara.Value) & "-" & snpControleQuebra("nmLotacao").Value)
        End If

        ' Level 0 only has its table entry set, and its counters are left alone.
        If Nivel = 0 Then
            Exit Sub
        End If

        ' Resets all five counters for codes 1 to 9999 to the string "0", so glfArraycdIndicador
        ' must reach index 9999 in its second dimension. Imprimir_Totais_Por_Nivel converts campo1
        ' back to a number with CDbl.
        For o = 1 To 9999
            glfArraycdIndicador(Nivel, o).campo1 = "0"
            glfArraycdIndicador(Nivel, o).campo2 = "0"
            glfArraycdIndicador(Nivel, o).campo3 = "0"
            glfArraycdIndicador(Nivel, o).campo4 = "0"
            glfArraycdIndicador(Nivel, o).campo5 = "0"
        Next o

    End Sub

    ''' <summary>
    ''' Reads a key from GPINDFU.INI in the folder named by the SUINI environment variable. The name
    ''' is joined directly, so that variable must end with a path separator. A missing key or an
    ''' empty value gives result 0 and returns "0".
    ''' </summary>
    Private Function LerIni(ByRef Section As String, ByRef Key As String)
        Dim result As Short
        Dim RetVal As String

        ' A 255-character buffer is made for the API to write into; result is the count of
        ' characters it copied, and only that many are kept.
        RetVal = VBLibrary.VB6Methods.String6(255, 0)
        result = modRotinas.GetPrivateProfileString(Section, Key, "", RetVal, VBLibrary.VB6Methods.Len6(RetVal), VBLibrary.VB6Methods.VB6Environ("SUINI") & "GPINDFU.INI")
        If result = 0 Then
            LerIni = "0"
        Else
            LerIni = Microsoft.VisualBasic.Left(RetVal, result)
        End If

    End Function

    ''' <summary>
    ''' Resets the screen for the current mode and then resets the parts common to all modes.
    ''' Registration mode uses the shorter grid and turns off generation. Indicator mode sets
    ''' columns 1 and 2 to style 34. Value mode swaps trgMovimento for trgDataControl.
    ''' </summary>
    Private Sub Limpa_form()

        txtValor.Enabled = True
        If optMatricula.Value Then
            txtValor.Visible = False
            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            fraGera.Enabled = False
            trgMovimento.Height = 2940
            trgMovimento.Visible = True
            trgDataControl.Visible = False
        End If
        If Not optMatricula.Value Then
            trgMovimento.Height = 3480
            If optIndicador.Value Then
                txtValor.Visible = True
                chkGera.Value = 0
                chkSubstitui.Value = 0
                chkGera.Enabled = False
                chkSubstitui.Enabled = False
                fraGera.Enabled = False
                trgMovimento.ColumnStyle(1) = 34
                trgMovimento.ColumnStyle(2) = 34
                trgMovimento.Visible = True
                trgDataControl.Visible = False
            Else
                If optValor.Value Then
                    ' txtValor is shown only when generating or replacing values, since it
                    ' supplies the value for those actions.
                    If (chkGera.Value Or chkSubstitui.Value) Then
                        txtValor.Visible = True
                    Else
                        txtValor.Visible = False
                    End If
                    fraGera.Enabled = True
                    chkGera.Enabled = True
                    chkSubstitui.Enabled = True
                    trgMovimento.Visible = False
                    trgDataControl.Visible = True
                End If
            End If
        End If

        pnlImprime.Visible = False
        fraInformar.Visible = True
        fraGera.Visible = True
        fraDados.Visible = True
        lblNmFuncionario.Caption = ""
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        sbbButtonBar.Buttons.Item("Imprime").Enabled = True
        sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
        optMatricula.Enabled = True
        optValor.Enabled = True
        optIndicador.Enabled = True
        mskcdIndicador.Enabled = True
        mskcdIndicador.Clear()
        txtValor.Clear()
        lblNmFuncionario.Caption = ""
        txtIntervaloDe.Clear()
        txtIntervaloAte.Clear()
        txtValorDe.Clear()
        txtValorAte.Clear()
        txtValorDe.Enabled = True
        txtValorAte.Enabled = True
        ' Closes file number 1 and empties glfMovimento back to (11,0), so a new selection starts
        ' from no rows.
        VBLibrary.VB6FileMethods.FileClose6({1})
        ReDim glfMovimento(11, 0)
        trgMovimento.Clear()

        ' pnlImprime was hidden just above, so focus goes to mskcdIndicador in value and indicator
        ' modes here.
        If Not pnlImprime.Visible Then
            If optValor.Value = True Or optIndicador.Value = True Then
                modSULIB.supVoltaCampo(mskcdIndicador)
            End If
        Else
            modSULIB.supVoltaCampo(trgIndicadores)
        End If
        ' From this point, errors in clearing or focusing controls are skipped.
        On Error Resume Next
        If optValor.Value Then
            trgDataControl.Clear()
        End If
        If optMatricula.Value Then
            ' With both fields still enabled, nothing is selected yet: they are cleared and focus
            ' goes to the name. If ReabreArquivo locked them, they are unlocked and focus goes to
            ' the registration field.
            If txtCdMatricula.Enabled And txtNmFuncionario.Enabled Then
                txtNmFuncionario.Clear()
                txtCdMatricula.Clear()
                mskSqContrato.Clear()
                txtNmFuncionario.Enabled = True
                modSULIB.supVoltaCampo(txtNmFuncionario)
            Else
                txtNmFuncionario.Enabled = True
                txtCdMatricula.Enabled = True
                modSULIB.supVoltaCampo(txtCdMatricula)
            End If
        End If
        modGPLIB.glbCdAtivo = 0

    End Sub

    ''' <summary>
    ''' Validates the indicator code when focus leaves the field. Moving to one of the mode option
    ''' buttons skips the checks, so switching modes raises no messages.
    ''' </summary>
    Public Sub mskcdIndicador_Leave()
        Dim dsIndicador As String

        Try
            If Me.Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is optIndicador Then
                Exit Sub
            End If

            If Not modSULIB.supValidaCampo(mskcdIndicador) Then
                Exit Sub
            End If

            If mskcdIndicador.Text = "" Then
                modSULIB.supSMsgBox("Informe o Código do Indicador.", 48)
                modSULIB.supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            ' The code must exist in IndicadorFuncional. A code also found in
            ' INDICADORFUNCIONALINSTALACAO is refused because it is set up by table. Each refusal
            ' returns focus to the field.
            dsIndicador = modComum.BuscaDescricao("IndicadorFuncional", mskcdIndicador.Text, "cdIndicador", "dsIndicador", "")
            If dsIndicador = "" Then
                modSULIB.supSMsgBox("Indicador não cadastrado.", 48)
                modSULIB.supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            If modComum.BuscaDescricao("INDICADORFUNCIONALINSTALACAO", mskcdIndicador.Text, "cdIndicador", "cdIndicador", "") <> "" Then
                modSULIB.supSMsgBox("Indicador parametrizado por tabela.", 48)
                modSULIB.supVoltaCampo(mskcdIndicador)
                Exit Sub
            End If

            lblNmFuncionario.Caption = dsIndicador

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Switches to indicator mode. The employee selection objects are cleared, the employee and
    ''' range fields are hidden, and grid columns 4 and 5 are hidden. Limpa_form runs after the
    ''' columns are set and applies the indicator-mode column styles.
    ''' </summary>
    Public Sub optIndicador_Click()

        Try
            SelecaoFuncionario.LimparObjetos(False)
            fraGera.Enabled = False
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
            txtNmFuncionario.Visible = False
            txtCdMatricula.Visible = False
            mskSqContrato.Visible = False
            mskcdIndicador.Visible = True
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            txtValor.Visible = True
            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnVisible(5) = False
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True

            Limpa_form()
            trgMovimento.ColumnIndex = 1
            txtValor.Visible = True
            modSULIB.supVoltaCampo(mskcdIndicador)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Skips validation when focus moves to another mode option.
    ''' </summary>
    Public Sub optIndicador_Leave()
        Try

            If Me.Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If
            modSULIB.supValidaCampo(optIndicador)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Switches to registration mode. Employee fields are shown, grid columns 1 to 3 are hidden and
    ''' 4 to 9 are shown. Columns 1 and 2 get style 8226 in place of the 34 set by indicator mode.
    ''' </summary>
    Public Sub optMatricula_Click()
        Try

            fraGera.Enabled = False
            chkGera.Value = 0
            chkSubstitui.Value = 0
            chkGera.Enabled = False
            chkSubstitui.Enabled = False
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
            txtNmFuncionario.Visible = True
            txtCdMatricula.Visible = True
            mskSqContrato.Visible = True
            mskcdIndicador.Visible = False
            txtValorDe.Visible = False
            txtValorAte.Visible = False
            txtValor.Visible = False
            trgMovimento.ColumnVisible(1) = False
            trgMovimento.ColumnVisible(2) = False
            trgMovimento.ColumnVisible(3) = False
            trgMovimento.ColumnVisible(4) = True
            trgMovimento.ColumnVisible(5) = True
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnStyle(1) = 8226
            trgMovimento.ColumnStyle(2) = 8226

            lblNmFuncionario.Caption = ""
            Limpa_form()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Only a move to optValor skips validation here.
    ''' </summary>
    Public Sub optMatricula_Leave()
        Try

            If Me.Form.ActiveControl6 Is optValor Then
                Exit Sub
            End If
            modSULIB.supValidaCampo(optMatricula)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Switches to value mode. Unlike optIndicador_Click, Limpa_form runs before the column setup,
    ''' so columns 6 and 8 keep style 34.
    ''' </summary>
    Public Sub optValor_Click()
        Try

            fraGera.Enabled = True
            chkGera.Enabled = True
            chkSubstitui.Enabled = True
            sbbButtonBar.Buttons.Item("Seleciona").Enabled = True
            txtNmFuncionario.Visible = False
            txtCdMatricula.Visible = False
            mskSqContrato.Visible = False
            mskcdIndicador.Visible = True
            txtValorDe.Visible = True
            txtValorAte.Visible = True
            txtValor.Visible = True
            trgDataControl.Visible = True


            Limpa_form()
            trgMovimento.ColumnVisible(1) = True
            trgMovimento.ColumnVisible(2) = True
            trgMovimento.ColumnVisible(3) = True
            trgMovimento.ColumnVisible(4) = False
            trgMovimento.ColumnVisible(5) = False
            trgMovimento.ColumnVisible(6) = True
            trgMovimento.ColumnVisible(7) = True
            trgMovimento.ColumnVisible(8) = True
            trgMovimento.ColumnVisible(9) = True
            trgMovimento.ColumnStyle(6) = 34
            trgMovimento.ColumnStyle(8) = 34

            ' Pending UI events are handled before the checkboxes are read, and those checkboxes
            ' keep their state through Limpa_form in this mode.
            VBLibrary.VB6Methods.DoEvents6()

            If (chkGera.Value Or chkSubstitui.Value) Then
                txtValor.Visible = True
            Else
                txtValor.Visible = False
            End If

            modSULIB.supVoltaCampo(mskcdIndicador)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    Public Sub optValor_Leave()
        Try

            If Me.Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If
            modSULIB.supValidaCampo(optValor)
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills blank inputs with defaults (range 0 to 9999, value 0 in value mode) and loads data for
    ''' the current mode. It then locks every selection control until Limpa_form unlocks them.
    ''' </summary>
    Private Sub ReabreArquivo()

        If txtValorDe.Text = "" Then
            txtValorDe.Text = "0"
        End If

        If txtValorAte.Text = "" Then
            txtValorAte.Text = "9999"
        End If

        If optValor.Value Then
            If txtValor.Text = "" Then
                txtValor.Text = "0"
            End If
        End If

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        chkGera.Enabled = False
        chkSubstitui.Enabled = False

        If optMatricula.Value Then
            FuncionarioEspecifico()
        ElseIf optValor.Value Then
            ' The notice panel is shown and DoEvents lets it paint before the long table load
            ' starts.
            lblAviso.Text = "Aguarde... "
            panAviso.Visible = True
            VBLibrary.VB6Methods.DoEvents6()
            FuncionarioGeralTabela()
            panAviso.Visible = False
            cmdCancelaProcesso.Visible = False
        Else
            ' Indicator mode starts from empty arrays plus one blank row, and saving and deleting
            ' depend on supPermiteGravacao.
            ReDim glfMovimento(11, 0)
            Dim auxArray(0)
            ReDim auxArray(0)
            ReDim auxArray(0)
            ReDim glfArrayAnterior(11, 0)
            IncluiNovaLinha()
            sbbButtonBar.Buttons.Item("Grava").Enabled = modSULIB.supPermiteGravacao(Me.Form, False, False)
            sbbButtonBar.Buttons.Item("Exclui").Enabled = modSULIB.supPermiteGravacao(Me.Form, False, False)
        End If

        ' A nonzero result turns off saving and deleting in every mode, overriding the buttons set
        ' above.
        If VerificaCalculoFechado(-1, 9) = 0 Then
        Else
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
        End If

        sbbButtonBar.Buttons.Item("Seleciona").Enabled = False
        optMatricula.Enabled = False
        txtNmFuncionario.Enabled = False
        txtCdMatricula.Enabled = False
        mskSqContrato.Enabled = False
        optValor.Enabled = False
        optIndicador.Enabled = False
        mskcdIndicador.Enabled = False
        txtValor.Enabled = False
        txtValorDe.Enabled = False
        txtValorAte.Enabled = False

        VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Creates the work table named by glfNomeTabela. If that succeeds, it adds a clustered primary
    ''' key on (cdPessoa, cdMatricula, sqContrato, cdIndicador, nrsequencia), which allows one row
    ''' per employee contract, indicator and sequence. It returns -1 on success and False when the
    ''' key step fails.
    ''' </summary>
    Private Function TabelaTempCria() As Short
        Dim mySQL As String

        TabelaTempCria = -1

        On Error GoTo L0

        mySQL = "CREATE TABLE [dbo].[" & glfNomeTabela & "] ("
        mySQL = mySQL & "[cdPessoa] [double] NOT NULL, "
        mySQL = mySQL & "[cdMatricula] [int] NOT NULL, "
        mySQL = mySQL & "[sqContrato] [smallint] NOT NULL, "
        mySQL = mySQL & "[nrsequencia] [int] NOT NULL, "
        mySQL = mySQL & "[nmPessoa] [varchar] (" & 60 & ") NOT NULL, "
        mySQL = mySQL & "[cdIndicador] [smallint] NOT NULL, "
        mySQL = mySQL & "[dsIndicador] [varchar] (50) NOT NULL, "
        mySQL = mySQL & "[dsSequencia] [varchar] (50) NOT NULL) "

        ' If CREATE reports failure, execution falls through to L0, which sets the result to
        ' False.
        If Not modSUSQL.supCreateRecordset(mySQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSqlPassThrough, modSUSQL.glbPlataforma) Then
        Else
            mySQL = "ALTER TABLE " & glfNomeTabela & " WITH NOCHECK ADD"
            mySQL = mySQL & " CONSTRAINT PK_" & glfNomeTabela & " PRIMARY KEY CLUSTERED "
            mySQL = mySQL & "(cdPessoa,cdMatricula,sqContrato,cdIndicador,nrsequencia)"

            If Not modSUSQL.supCreateRecordset(mySQL, 0, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSqlPassThrough, modSUSQL.glbPlataforma) Then
                TabelaTempCria = False
            End If
            Exit Function
        End If

L0:
        TabelaTempCria = False
        Resume Next

    End Function

    ''' <summary>
    ''' Drops the work table named by glfNomeTabela, passing option 128 to supCreateRecordset.
    ''' </summary>
    Private Sub TabelaTempDestroi()
        Dim mySQL As String

        mySQL = String.Format("DROP TABLE {0}", glfNomeTabela)

        If Not modSUSQL.supCreateRecordset(mySQL, 128, modComum.glbDatabaseWork, modComum.glbDataBaseWorkODBC, SULibrary.TipoRecordset.trSqlPassThrough, modSUSQL.glbPlataforma) Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' A click in column 2 puts the cursor back in column 1.
    ''' </summary>
    Public Sub trgIndicadores_Click()
        Try
            If trgIndicadores.ColumnIndex = 2 Then
                trgIndicadores.ColumnIndex = 1
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the shared lookup globals and opens the lookup of sequences for the current indicator.
    ''' The list is ordered by description and returns nrSequencia. Val turns a blank code into 0.
    ''' </summary>
    Public Sub trgIndicadores_ButtonClick()
        Try

            modSULIB.glbNomeDatabase = ""

            modSUSQL.glbConnect = modComum.glbDatabaseEmpresaODBC.Connect
            modSULIB.glbTituloConsulta = "Sequência Indicador Funcional"
            modSULIB.glbNomeTabela = "IndicadorFuncionalSequencia"
            modSULIB.glbCampo = "[nrSequencia][dsSequencia]"
            modSULIB.glbNomeColunas = "[Código] [Descrição]"
            modSULIB.glbRetorno = "nrSequencia"
            modSULIB.glbSQL = "Select * from IndicadorFuncionalSequencia "
            modSULIB.glbSQL = modSULIB.glbSQL & " where cdIndicador =" & Val(mskcdIndicador.Text)
            modSULIB.glbSQL = modSULIB.glbSQL & " order by dsSequencia"
            modSULIB.supConsultaTabela("", Nothing)
            ' After a choice, TAB moves on to the next cell and the selection is reset to Null for
            ' the next lookup.
            If modSULIB.glbItemSelect <> "" Then
                modRotinas.SendKeys("{TAB}", False)
                modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing while the array's first dimension has upper bound 0. Otherwise it moves the
    ''' cursor from column 3 back to column 2.
    ''' </summary>
    Public Sub trgIndicadores_ColumnChange()
        Try

            If (VBLibrary.VB6ArrayMethods.UBound6(glfIndicadores, 1) = 0) Then
                Exit Sub
            End If

            If trgIndicadores.ColumnIndex = 3 Then
                trgIndicadores.ColumnIndex = 2
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Supplies cell text from glfIndicadores(col, Row), trimming column 1. Any other column leaves
    ''' Value as the grid passed it in.
    ''' </summary>
    Public Sub trgIndicadores_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)
        Try

            Select Case col
                Case 1
                    Value = Trim(glfIndicadores(1, Row))
                Case 2
                    Value = glfIndicadores(2, Row)
            End Select

        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Always adds the new row at the end, whatever Row is.
    ''' </summary>
    Public Sub trgIndicadores_RowInsert(ByVal Row As Integer)

        Try
            IncluiNovaLinhaIndicador()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try

    End Sub
    ''' <summary>
    ''' Removes a row through ExcluiLinhaIndicador; Row is not passed on.
    ''' </summary>
    Public Sub trgIndicadores_RowDelete(ByVal Row As Integer)
        Try
            ExcluiLinhaIndicador()
        Catch ex As Exception
            modRotinas.supTrataErro(Err, vbNullString)
        End Try
    End Sub

End Class
