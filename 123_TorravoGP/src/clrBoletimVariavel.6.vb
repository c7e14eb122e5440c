' Drives the variable bulletin form once a table-type code is entered. The code's leave handler
' checks the code and the user's rights, reads the tab names and the fields this user may see, and
' then enables the tab control and the first grid. Six grids share one pair of handlers: each
' grid's CellChange and ButtonClick event passes its number 1 to 6, tgrBoletim maps that number
' back to the control, and the matching TabBoletimFicha array maps the grid row to a TabBoletim
' entry whose settings format column 2 and choose the lookup. subInicializaTabela fills one
' TabVariavel entry per recordset field with its name, a one-letter type and its current or
' default content.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrBoletimVariavel
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Runs when the code field loses focus. Every exit that does not finish the setup clears the
    ''' form, so the user either gets a fully prepared bulletin or starts again.
    ''' </summary>
    Public Sub mskcdTipoCadastro_Leave()
        On Error GoTo Err_mskcdTipoCadastro_Leave

        ' An invalid or empty field ends the handler quietly, leaving the form as it is.
        If Not supValidaCampo(mskcdtipocadastro) OrElse Not supCampoPreenchido(mskcdtipocadastro) Then
            Exit Sub
        End If

        ' From here on, any runtime error, including a non-numeric code failing CLng below, jumps
        ' to Limpa and clears the form without an error message. Earlier errors go to supTrataErro
        ' instead.
        On Error GoTo Limpa_mskcdTipoCadastro_Leave
        locAtivaButtonBarLostFocus = False

        locNmTipoCadastro = ProcuraTipoCadastroVar(mskcdtipocadastro.Text)

        ' An empty name from the lookup means the code does not exist. The field is cleared and
        ' focus returns to it, but the rest of the form is kept.
        If locNmTipoCadastro = "" Then
            supSMsgBox("Código da Tabela não cadastrado.", 48)
            mskcdtipocadastro.Clear()
            supVoltaCampo(mskcdtipocadastro)
            Exit Sub
        End If

        If Not PermissaoTipoCadastro(mskcdtipocadastro.Text) Then
            supSMsgBox("Usuário não possui acesso para esta Tabela.", 64)
            supLimpaForm(Me.Form)
            Exit Sub
        End If
        ' The code is converted to a Long and back with the invariant culture, so only a plain
        ' number is placed into the SQL strings below. This same text is reused by every query in
        ' this handler.
        Dim cdTipoCadastroSQL As String = CLng(mskcdtipocadastro.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
        glbSQL = "SELECT * FROM VAR_TIPOSDECADASTRO WHERE CDTIPOCADASTRO = " & cdTipoCadastroSQL
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTiposDeCadastro) = True Then
            Dim ttTab As Short, ctTab As Short
            If snpTiposDeCadastro.EOF = False Then
                locTipoTabela = snpTiposDeCadastro("IdTipoTabela").Value
                ' An empty column value is treated like a single space, so a tab is only shown
                ' when its name column is non-empty. The same test is repeated for each of the six
                ' tab-name columns, and each column controls the tab with the same position minus
                ' one.
                If If(snpTiposDeCadastro("nmficha1").Value = "", " ", snpTiposDeCadastro("nmficha1").Value) <> " " Then
                    ' The array grows by one slot per non-empty name, so after the six checks it
                    ' holds only the names that exist, in column order.
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("nmficha1").Value
                    picPrincipal.TabCaption(0) = snpTiposDeCadastro("nmficha1").Value
                    picPrincipal.TabVisible(0) = True
                End If
                If If(snpTiposDeCadastro("nmficha2").Value = "", " ", snpTiposDeCadastro("nmficha2").Value) <> " " Then
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("nmficha2").Value
                    picPrincipal.TabCaption(1) = snpTiposDeCadastro("nmficha2").Value
                    picPrincipal.TabVisible(1) = True
                End If
                If If(snpTiposDeCadastro("nmficha3").Value = "", " ", snpTiposDeCadastro("nmficha3").Value) <> " " Then
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("nmficha3").Value
                    picPrincipal.TabCaption(2) = snpTiposDeCadastro("nmficha3").Value
                    picPrincipal.TabVisible(2) = True
                End If
                If If(snpTiposDeCadastro("nmficha4").Value = "", " ", snpTiposDeCadastro("nmficha4").Value) <> " " Then
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("nmficha4").Value
                    picPrincipal.TabCaption(3) = snpTiposDeCadastro("nmficha4").Value
                    picPrincipal.TabVisible(3) = True
                End If
                If If(snpTiposDeCadastro("nmficha5").Value = "", " ", snpTiposDeCadastro("nmficha5").Value) <> " " Then
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("nmficha5").Value
                    picPrincipal.TabCaption(4) = snpTiposDeCadastro("nmficha5").Value
                    picPrincipal.TabVisible(4) = True
                End If
                If If(snpTiposDeCadastro("NMFICHA6").Value = "", " ", snpTiposDeCadastro("NMFICHA6").Value) <> " " Then
                    ReDim Preserve locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1) + 1)
                    locTabItens(VB6ArrayMethods.UBound6(locTabItens, 1)) = snpTiposDeCadastro("NMFICHA6").Value
                    picPrincipal.TabCaption(5) = snpTiposDeCadastro("NMFICHA6").Value
                    picPrincipal.TabVisible(5) = True
                End If
            End If

            snpTiposDeCadastro.Close()

            ' The captions of tabs 0 upward are rewritten with the collected names in order,
            ' reading locTabItens from index 1. For example, if only nmficha2 and nmficha4 are
            ' filled, tab 0 gets the second name and tab 1 gets the fourth.
            For ttTab = 1 To VB6ArrayMethods.UBound6(locTabItens, 1)
                picPrincipal.TabCaption(ttTab - 1) = locTabItens(ttTab)
            Next

            mskcdtipocadastro.Description = locNmTipoCadastro

            ' Both controls stay disabled while the field metadata loads. The tab control is only
            ' enabled again on the successful path below.
            mskcdtipocadastro.Enabled = False
            picPrincipal.Enabled = False

            ' Selects only the bulletin fields linked to this user for this table type, ordered by
            ' tab and then by sequence, so funMoveParametrosBoletimForm receives them in display
            ' order.
            glbSQL = "Select Var_CampoBoletim.* "
            glbSQL = glbSQL & "FROM Var_CampoBoletim INNER JOIN Var_UsuarioCampo "
            glbSQL = glbSQL & "ON Var_CampoBoletim.cdTipoCadastro = Var_UsuarioCampo.cdTipoCadastro "
            glbSQL = glbSQL & "AND Var_CampoBoletim.nrCampoBoletim = Var_UsuarioCampo.nrCampoBoletim "
            glbSQL = glbSQL & "WHERE Var_UsuarioCampo.cdTipoCadastro = " & cdTipoCadastroSQL
            glbSQL = glbSQL & " AND Var_UsuarioCampo.cdUsuario = " & glbCdUsuario
            glbSQL = glbSQL & " ORDER BY Var_CampoBoletim.nrFicha,Var_CampoBoletim.nrSequenciaBoletim"

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCampoBoletim) = True Then
                ' A table whose fields are all hidden from this user cannot be edited, so the form
                ' is cleared.
                If snpCampoBoletim.EOF = True Then
                    supSMsgBox("Usuário não possui acesso aos campos da Tabela.", 64)
                    supLimpaForm(Me.Form)
                    snpCampoBoletim.Close()
                    Exit Sub
                End If

                ' Pointer 11 is shown while funMoveParametrosBoletimForm runs and is reset to 0 on
                ' both outcomes.
                VB6Methods.Screen6.MousePointer = 11

                If Not funMoveParametrosBoletimForm() Then
                    VB6Methods.Screen6.MousePointer = 0

                    snpCampoBoletim.Close()
                    supLimpaForm(Me.Form)
                    Exit Sub
                Else
                    VB6Methods.Screen6.MousePointer = 0
                End If
                ' ctTab is reused here to hold the number of fields this user can see, not a tab
                ' number.
                ctTab = CShort(snpCampoBoletim.RecordCount)
                snpCampoBoletim.Close()
                glbSQL = "SELECT * FROM VAR_TABELADECAMPO WHERE CDTIPOCADASTRO = " & cdTipoCadastroSQL
                ' snpTabelaDeCampo is left open for later use.
                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTabelaDeCampo) = True Then
                    locAcessaTodosCamposBoletim = True
                    glbSQL = "Select count(nrCampoBoletim) as ttCampoBoletim FROM Var_CampoBoletim "
                    glbSQL = glbSQL & "WHERE Var_CampoBoletim.cdTipoCadastro = " & cdTipoCadastroSQL

                    If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpCampoBoletim) = True Then

                        ' If the user sees fewer fields than the table defines,
                        ' locAcessaTodosCamposBoletim becomes False. For example, 12 visible
                        ' fields out of 15 gives False.
                        If ctTab <> snpCampoBoletim("ttCampoBoletim").Value Then
                            locAcessaTodosCamposBoletim = False
                        End If

                        snpCampoBoletim.Close()

                        ' Write and delete permission is granted only when a user-to-table row
                        ' with access type 'T' exists. The flag is reset to False first so a
                        ' previous table's permission does not carry over.
                        glbSQL = "Select 1 FROM Var_UsuarioTipoCadastro "
                        glbSQL = glbSQL & "WHERE Var_UsuarioTipoCadastro.cdTipoCadastro=" & cdTipoCadastroSQL
                        glbSQL = glbSQL & " AND Var_UsuarioTipoCadastro.cdUsuario=" & glbCdUsuario
                        glbSQL = glbSQL & " AND Var_UsuarioTipoCadastro.inTipoAcesso='T'"
                        locPermissaoGravacaoExclusao = False

                        ' This overload takes no recordset argument, and its result is read from
                        ' glbSnapShot.
                        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            If glbSnapShot.EOF = False Then
                                locPermissaoGravacaoExclusao = True
                            End If
                            glbSnapShot.Close()
                        End If
                        ' The tab control, the first grid, the first tab and the focus are set in
                        ' this order, so the user starts typing in grid 1 on tab 0.
                        picPrincipal.Enabled = True
                        tgrBoletim(1).Enabled = True
                        TrocaTab(picPrincipal, 0)
                        supVoltaCampo(tgrBoletim(1))

                        If supAmbienteDesktop() Then
                            Call PostMessage(Me.Form.hWnd, &H4C7, 0, 0)
                        End If
                        ' The normal exit. It must come before the Limpa label, or a successful
                        ' setup would fall through and clear the form.
                        Exit Sub
                    End If
                End If
            End If
        End If

' Reached when any recordset fails to open, or through the error jump set above.
Limpa_mskcdTipoCadastro_Leave:
        supLimpaForm(Me.Form)
        Exit Sub
Err_mskcdTipoCadastro_Leave:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub subInicializaTabela()
        ' Field OrdinalPosition counts from 0 when glbPlataforma is 2 and from 1 otherwise. This
        ' offset turns an ordinal position back into an array index in subInicializaTabela1.
        locOrdinalPositionInicial = If(glbPlataforma = 2, 0, 1)
        ' The array is sized to one entry per recordset field, which subInicializaTabela1 requires
        ' because it indexes the array by field position.
        ReDim TabVariavel(0 To snpCadastroVariavel.Fields.Count - 1)
        subInicializaTabela1(snpCadastroVariavel, TabVariavel, "Variavel" & mskcdtipocadastro.Text)
    End Sub

    ''' <summary>
    ''' Fills TabTabela with one entry per field of snpTabela. Each entry gets the field name twice,
    ''' a type letter, and either the current row's value or a default. A default is used when the
    ''' recordset is at EOF (no row) or the value is Null.
    ''' </summary>
    Private Sub subInicializaTabela1(ByVal snpTabela As DAORecordset, ByRef TabTabela() As glbBoletimVar, ByVal pnmTabela As String)
        Dim ctCampo As Short ' / Contador principal para pesquisa do campo na tabela

        For ctCampo = 0 To snpTabela.Fields.Count - 1
            'Identificação do Campo
            TabTabela(ctCampo).dsIdentificacaoCampo = snpTabela.Fields(ctCampo).Name
            TabTabela(ctCampo).dsIdentificacaoCampoCP = snpTabela.Fields(ctCampo).Name

            'Tipo da Informação do Campo
            Select Case snpTabela.Fields(ctCampo).Type
                ' Type codes are grouped into numeric "N", date "D" and text "A". Case Else also
                ' gives "A", so any type code not listed here is handled as text.
                Case 1, 2, 3, 4, 5, 6, 7, 19, 20, 21
                    TabTabela(ctCampo).tpCampo = "N"
                Case 8, 22, 23
                    TabTabela(ctCampo).tpCampo = "D"
                Case 10, 11, 12
                    TabTabela(ctCampo).tpCampo = "A"
                Case Else
                    TabTabela(ctCampo).tpCampo = "A"
            End Select

            ' At EOF, every field gets its type's default: "0" for numbers, the literal text
            ' "Null" for dates, and a single space for text. The entry is also tagged with the
            ' current table-type code.
            If snpTabela.EOF Then
                TabTabela(ctCampo).cdTipoCadastro = mskcdtipocadastro.Text
                Select Case TabTabela(ctCampo).tpCampo
                    Case "N"
                        TabTabela(ctCampo).dsConteudoAtual = "0"
                    Case "D"
                        TabTabela(ctCampo).dsConteudoAtual = "Null"
                    Case "A"
                        TabTabela(ctCampo).dsConteudoAtual = " "
                End Select
            Else
                ' For an existing row, a Null number or Null text also gets its default and the
                ' table-type code. A Null date only gets "Null" and keeps its existing
                ' cdTipoCadastro.
                Select Case TabTabela(ctCampo).tpCampo
                    Case "N"
                        If IsNull(snpTabela.Fields(ctCampo).value) Then
                            TabTabela(ctCampo).cdTipoCadastro = mskcdtipocadastro.Text
                            TabTabela(ctCampo).dsConteudoAtual = "0"
                        Else
                            TabTabela(ctCampo).dsConteudoAtual = snpTabela.Fields(ctCampo).value
                        End If
                    Case "D"
                        If IsNull(snpTabela.Fields(ctCampo).value) Then
                            TabTabela(ctCampo).dsConteudoAtual = "Null"
                        Else
                            TabTabela(ctCampo).dsConteudoAtual = snpTabela.Fields(ctCampo).value
                        End If
                    Case "A"
                        If IsNull(snpTabela.Fields(ctCampo).value) Then
                            TabTabela(ctCampo).cdTipoCadastro = mskcdtipocadastro.Text
                            TabTabela(ctCampo).dsConteudoAtual = " "
                        Else
                            TabTabela(ctCampo).dsConteudoAtual = snpTabela.Fields(ctCampo).value
                        End If
                End Select
            End If
        Next

        ' Only runs when the name is "CadastroPadrao" plus the code. The CdUsuario slot is found
        ' by subtracting the ordinal offset: ordinal 3 on a platform other than 2 gives slot 2.
        ' subInicializaTabela passes a "Variavel" name, so it never reaches this.
        If pnmTabela = "CadastroPadrao" & mskcdtipocadastro.Text Then
            TabTabela(snpTabela.Fields("CdUsuario").OrdinalPosition - locOrdinalPositionInicial).dsConteudoAtual = glbCdUsuario
        End If
    End Sub

    ''' <summary>
    ''' Maps grid numbers 1 to 6 to the grid controls. Any other number returns Nothing.
    ''' </summary>
    Private Function tgrBoletim(ByVal parIndex As Short) As SUControls.ISUGrid
        Select Case parIndex
            Case 1
                tgrBoletim = tgrBoletim_001
            Case 2
                tgrBoletim = tgrBoletim_002
            Case 3
                tgrBoletim = tgrBoletim_003
            Case 4
                tgrBoletim = tgrBoletim_004
            Case 5
                tgrBoletim = tgrBoletim_005
            Case 6
                tgrBoletim = tgrBoletim_006
        End Select
    End Function

    ''' <summary>
    ''' Each of the six grids forwards its own number, so one routine serves them all.
    ''' </summary>
    Public Sub tgrBoletim_001_CellChange()
        gridBoletim_CellChange(1)
    End Sub

    Public Sub tgrBoletim_002_CellChange()
        gridBoletim_CellChange(2)
    End Sub

    Public Sub tgrBoletim_003_CellChange()
        gridBoletim_CellChange(3)
    End Sub

    Public Sub tgrBoletim_004_CellChange()
        gridBoletim_CellChange(4)
    End Sub

    Public Sub tgrBoletim_005_CellChange()
        gridBoletim_CellChange(5)
    End Sub

    Public Sub tgrBoletim_006_CellChange()
        gridBoletim_CellChange(6)
    End Sub

    ''' <summary>
    ''' Sets up column 2 of the grid for the field on the current row. Grid number N sits on tab N
    ''' minus 1.
    ''' </summary>
    Private Sub gridBoletim_CellChange(ByRef Index As Short)
        Dim posti As Short
        Try
            ' Row 0 carries no field, so the TabBoletimFicha arrays are only read from index 1.
            If tgrBoletim(Index).RowIndex = 0 Then
                Exit Sub
            End If

            ' Each grid has its own row-to-field array. posti is the position of the row's field
            ' in the shared TabBoletim array.
            Select Case Index
                Case 1
                    posti = TabBoletimFicha1(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 2
                    posti = TabBoletimFicha2(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 3
                    posti = TabBoletimFicha3(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 4
                    posti = TabBoletimFicha4(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 5
                    posti = TabBoletimFicha5(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 6
                    posti = TabBoletimFicha6(tgrBoletim(Index).RowIndex).nrPosTabBoletim
            End Select

            ' Grid 1 always shows the lookup button. The other grids show it only for fields
            ' marked for consistency checks with "S".
            If Index = 1 Then
                tgrBoletim(Index).Column(2).HelpButton = True
            Else
                tgrBoletim(Index).Column(2).HelpButton = TabBoletim(posti).idConsistencia = "S"
            End If

            Select Case TabBoletim(posti).tpCampo
                Case "N"
                    tgrBoletim(Index).Column(2).DataType = 1
                    ' Builds a numeric mask from the field size and its number of decimals. Size 8
                    ' with 2 decimals gives "#####0.00", and size 5 with 0 decimals gives "####0".
                    tgrBoletim(Index).Column(2).Mask = If(TabBoletim(posti).vlDecimaisCampo = 0, VB6Methods.String6(TabBoletim(posti).vlTamanhoCampo - 1, "#") & "0", VB6Methods.String6(TabBoletim(posti).vlTamanhoCampo - TabBoletim(posti).vlDecimaisCampo - 1, "#") & "0." & VB6Methods.String6(TabBoletim(posti).vlDecimaisCampo, "0"))
                Case "D"
                    tgrBoletim(Index).Column(2).DataType = 2
                    tgrBoletim(Index).Column(2).Mask = "DD/MM/YYYY"
                Case Else
                    tgrBoletim(Index).Column(2).DataType = 0
                    tgrBoletim(Index).Column(2).Mask = ""
            End Select

            If TabBoletim(posti).idObrigatorio = "S" Then
                tgrBoletim(Index).Column(2).Required = True
            Else
                tgrBoletim(Index).Column(2).Required = False
            End If

            If supAmbienteDesktop() Then
                CObj(tgrBoletim(Index)).ColumnEditAttributes(2, CType(32, SUControls.SUGridEditAttributesFlags)) = True
            End If

            tgrBoletim(Index).Column(2).Length = TabBoletim(posti).vlTamanhoCampo
            ' Fields longer than 35 characters get scrollbar style 2, and shorter fields get style
            ' 0.
            tgrBoletim(Index).Column(2).Scrollbar = If(TabBoletim(posti).vlTamanhoCampo > 35, CType(2, SUControls.SUGridScrollBar), CType(0, SUControls.SUGridScrollBar))

            ' The footer message only changes when this grid's tab is the one on display.
            If picPrincipal.Tab = Index - 1 Then
                lblMensagem.Caption = TabBoletim(posti).dsMsgRodape
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrBoletim_001_ButtonClick()
        gridBoletim_ButtonClick(1)
    End Sub

    Public Sub tgrBoletim_002_ButtonClick()
        gridBoletim_ButtonClick(2)
    End Sub

    Public Sub tgrBoletim_003_ButtonClick()
        gridBoletim_ButtonClick(3)
    End Sub

    Public Sub tgrBoletim_004_ButtonClick()
        gridBoletim_ButtonClick(4)
    End Sub

    Public Sub tgrBoletim_005_ButtonClick()
        gridBoletim_ButtonClick(5)
    End Sub

    Public Sub tgrBoletim_006_ButtonClick()
        gridBoletim_ButtonClick(6)
    End Sub

    ''' <summary>
    ''' Opens the lookup for the current row's field and writes the chosen value into the cell.
    ''' </summary>
    Private Sub gridBoletim_ButtonClick(ByRef Index As Short)
        Dim posti As Short
        Try
            ' glbItemSelect is cleared first, so a value left over from an earlier lookup cannot
            ' be written into this cell.
            glbItemSelect = ""
            Select Case Index
                Case 1
                    posti = TabBoletimFicha1(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 2
                    posti = TabBoletimFicha2(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 3
                    posti = TabBoletimFicha3(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 4
                    posti = TabBoletimFicha4(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 5
                    posti = TabBoletimFicha5(tgrBoletim(Index).RowIndex).nrPosTabBoletim
                Case 6
                    posti = TabBoletimFicha6(tgrBoletim(Index).RowIndex).nrPosTabBoletim
            End Select

            ' Grid 1 always uses the lookup chosen by the table type. The other grids only open
            ' the field-table lookup when the field is marked "S".
            If Index = 1 Then
                ConsultaConformeTipoTabela()
            Else
                If TabBoletim(posti).idConsistencia = "S" Then
                    ConsultaTabeladeCampoVar(mskcdtipocadastro.Text, TabBoletim(posti).nrCampoBoletim)
                End If
            End If

            ' A non-empty glbItemSelect means the lookup returned a choice. The choice is placed
            ' in the cell, a TAB is sent to move on, and the shared value is reset to Null6.
            If glbItemSelect <> "" Then
                tgrBoletim(Index).Text = funSendkeys_prepare(glbItemSelect)
                modRotinas.SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
