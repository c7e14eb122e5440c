' Event handlers for a form that switches between two print modes, edits a classification grid and
' picks ranges of matrícula and contract sequence. The grid trgDatas reads from and writes to the
' locClassificacao array by row index, and column 3 is editable only on rows whose campo1 is
' "Indicador Funcional". Lookups talk through shared globals: callers reset glbCdMatricula,
' glbSqContrato, GlbDarExitSub or set the glb* query fields, call the lookup routine, then read
' glbItemSelect or those same globals back. Many handlers end with SendKeys TAB, which moves focus
' on so the next field's handlers run.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrComprovante
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Enables the selection and filter controls and disables the recovery range fields;
    ''' optTipoImpressaoi1_Click does the exact reverse, so any control added to one set has to be
    ''' added to both.
    ''' </summary>
    Public Sub optTipoImpressaoi0_Click()

        Try

            fraRecuperacao.Enabled = False
            txtMatriculaInicial.Enabled = False
            txtMatriculaFinal.Enabled = False
            mskSequenciaFinal.Enabled = False
            mskSequenciaInicial.Enabled = False
            frmSelecao.Enabled = True
            optIRCom.Enabled = True
            optIRSem.Enabled = True
            optIRTodos.Enabled = True
            chkRendimentos.Enabled = True
            txtvlRendimento.Enabled = True
            chkTerceiros.Enabled = True
            chkBeneficiario.Enabled = True

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub optTipoImpressaoi0_Leave()

        Try

            supValidaCampo(optTipoImpressaoi0)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' VerificaRecuperacao is expected to fill locSqlCadastro; if it comes back empty the user is
    ''' warned and the handler exits before any control changes its enabled state.
    ''' </summary>
    Public Sub optTipoImpressaoi1_Click()

        Try

            VerificaRecuperacao()

            If locSqlCadastro = "" Then

                supSMsgBox("Não existem comprovantes a recuperar.", 48)
                Exit Sub

            End If

            frmSelecao.Enabled = False
            optIRCom.Enabled = False
            optIRSem.Enabled = False
            optIRTodos.Enabled = False
            chkRendimentos.Enabled = False
            txtvlRendimento.Enabled = False
            chkTerceiros.Enabled = False
            chkBeneficiario.Enabled = False
            fraRecuperacao.Enabled = True
            txtMatriculaInicial.Enabled = True
            txtMatriculaFinal.Enabled = True
            mskSequenciaInicial.Enabled = True
            mskSequenciaFinal.Enabled = True


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub optTipoImpressaoi1_Leave()

        Try

            supValidaCampo(optTipoImpressaoi1)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Runs the matching command for the custom button bar names "Seleciona" and "Gera", and
    ''' ignores any other name; errors here go straight to a message box instead of supTrataErro.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try


            Select Case parEvento

                Case "Seleciona"

                    cmdSeleciona_Click()

                Case "Gera"

                    cmdGera_Click()

            End Select

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub
    ''' <summary>
    ''' ConsultaTabela leaves the chosen code in glbItemSelect, and an empty value means nothing was
    ''' picked, so the field keeps its text; the mouse pointer is reset on both paths.
    ''' </summary>
    Public Sub mskcdFilial_ButtonClick()

        Try

            ConsultaTabela("Filial", "")

            supVoltaCampo(mskcdFilial)
            If glbItemSelect <> "" Then

                mskcdFilial.Text = glbItemSelect
                SendKeys("{TAB}", False)

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The same "Indicador Funcional" test is repeated in ColumnChange, RowChange, CellWillChange
    ''' and CellValidate, so changing the rule means changing all five handlers.
    ''' </summary>
    Public Sub trgDatas_CellChange()

        Try

            If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                trgDatas.Column(3).Editable = False

            Else

                trgDatas.Column(3).Editable = True
                trgDatas.Column(3).HelpButton = True

            End If

            supTGCellChange(Me.trgDatas)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' A click landing on column 3 of a row that is not "Indicador Funcional" moves the cursor back
    ''' to column 2.
    ''' </summary>
    Public Sub trgDatas_Click()

        Try

            Select Case trgDatas.ColumnIndex

                Case 3

                    If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                        trgDatas.ColumnIndex = 2

                    End If


            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Rows other than "Indicador Funcional" get no lookup; for column 3 the glb* query fields are
    ''' set first because supConsultaTabela reads them.
    ''' </summary>
    Public Sub trgDatas_ButtonClick()

        Try

            If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                Exit Sub

            End If

            Select Case trgDatas.ColumnIndex

                Case 3

                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Indicador Funcional"
                    glbNomeTabela = "indicadorfuncional"
                    glbCampo = "[cdIndicador][dsIndicador]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdIndicador dsIndicador"
                    glbSQL = "Select * from indicadorfuncional "

                    supConsultaTabela("", Nothing)

                    If glbItemSelect <> "" Then

                        supTGItemSelect(Me.trgDatas)

                        ' glbSQL is overwritten here, so the query set above does not carry past
                        ' this point.
                        glbSQL = supRetiraRetorno()

                        trgDatas.Text = glbSQL & "-" & glbItemSelect

                        SendKeys("{TAB}", False)

                        ' Clearing glbItemSelect stops a later handler from reading this selection
                        ' a second time.
                        glbItemSelect = VB6VariantMethods.Null6

                    End If

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgDatas_ColumnChange()

        Try

            If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                trgDatas.Column(3).Editable = False

            Else

                trgDatas.Column(3).Editable = True
                trgDatas.Column(3).HelpButton = True

            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Supplies each grid cell from locClassificacao(Row). Column 3 shows "code-description" only
    ''' when the numeric value is above zero: campo3 "5" gives "5-" followed by the dsIndicador
    ''' found for cdIndicador 5, while "0" or text that is not a number gives an empty cell.
    ''' DoEvents runs on every fetch so the UI keeps processing messages.
    ''' </summary>
    Public Sub trgDatas_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgDatas.Fetch

        Try

            VB6Methods.DoEvents6()

            Select Case Col

                Case 1

                    Value = Trim(locClassificacao(Row).campo1)

                Case 2

                    Value = locClassificacao(Row).campo2

                Case 3

                    Value = If(Val(locClassificacao(Row).campo3) > 0, Val(locClassificacao(Row).campo3) & "-" & BuscaDescricao("indicadorfuncional", CStr(Val(locClassificacao(Row).campo3)), "cdIndicador", "dsIndicador", ""), "")

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgDatas_Enter()

        Try

            supTGGotFocus(Me.trgDatas)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgDatas_RowInsert(ByVal Row As Integer)

    End Sub
    Public Sub trgDatas_RowDelete(ByVal Row As Integer)

    End Sub
    Public Sub trgDatas_Leave()

        Try

            supValidaCampo(Me.trgDatas)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgDatas_RowChange() Handles trgDatas.RowChange

        Try

            If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                trgDatas.Column(3).Editable = False

            Else

                trgDatas.Column(3).Editable = True
                trgDatas.Column(3).HelpButton = True

            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The column 3 test uses the grid's current RowIndex, not the Row argument; a column 3 edit on
    ''' a row that is not an indicator row locks the column and exits without storing anything.
    ''' </summary>
    Public Sub trgDatas_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDatas.CellValidate

        Try

            If Col = 3 And Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                trgDatas.Column(3).Editable = False
                Exit Sub

            Else

                trgDatas.Column(3).Editable = True
                trgDatas.Column(3).HelpButton = True

            End If

            Select Case Col

                Case 2

                    ' Entering the value already stored advances it: stored "0" typed as "0"
                    ' becomes "1", and stored "1" typed as "1" becomes "2"; any other repeated
                    ' value is kept as typed.
                    If locClassificacao(Row).campo2 = Value Then

                        If Trim(Value) = "0" Then

                            Value = "1"

                        ElseIf Trim(Value) = "1" Then

                            Value = "2"

                        End If

                    End If

                    ' When row 1 holds "1", row 2 cannot be set to "0" and is turned into "2", for
                    ' example row 1 = "1" and typed "0" gives "2".
                    If Row = 2 Then

                        If locClassificacao(1).campo2 = "1" Then

                            If Trim(Value) = "0" Then

                                Value = "2"

                            End If
                        End If

                    End If

                    locClassificacao(Row).campo2 = Value

                Case 3

                    ' An indicator code with no matching description is refused; Cancel = True
                    ' rejects the edit and the exit skips storing it in campo3.
                    If BuscaDescricao("indicadorfuncional", CStr(Val(Value)), "cdIndicador", "dsIndicador", "") = "" Then

                        supSMsgBox("Indicador funcional inválido!", 48)
                        Cancel = True
                        Exit Sub

                    End If

                    locClassificacao(Row).campo3 = Value

            End Select

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub trgDatas_CellWillChange(ByRef lin As Integer, ByRef Col As Short, ByRef Proxima As Boolean, ByRef Cancel As Boolean)

        Try

            ' Row 0 returns before locClassificacao is indexed, so the array is never read at
            ' index 0 from this handler.
            If trgDatas.RowIndex = 0 Then

                Exit Sub

            End If

            If Not (locClassificacao(trgDatas.RowIndex).campo1 = "Indicador Funcional") Then

                trgDatas.Column(3).Editable = False


            Else

                trgDatas.Column(3).Editable = True
                trgDatas.Column(3).HelpButton = True

            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The globals are cleared first because Objeto_cmdBotaoConsultaMatricula returns its result
    ''' through them; a pick counts only when glbCdMatricula is not empty and GlbDarExitSub stayed
    ''' empty.
    ''' </summary>
    Public Sub txtMatriculaFinal_ButtonClick()

        Try

            VB6Methods.DoEvents6()
            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""

            Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")

            If glbCdMatricula <> "" And GlbDarExitSub = "" Then

                Me.mskSequenciaFinal.Description = ""
                ' The "######-#" mask puts a hyphen before the last digit, so "1234567" is shown
                ' as "123456-7"; loccdMatriculaFinal below keeps the code without the hyphen.
                txtMatriculaFinal.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                mskSequenciaFinal.Text = glbSqContrato

            Else

                supVoltaCampo(txtMatriculaFinal)
                Exit Sub

            End If

            loccdMatriculaFinal = glbCdMatricula

            SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    Public Sub txtMatriculaInicial_ButtonClick()

        Try

            glbCdMatricula = ""
            glbSqContrato = 0
            GlbDarExitSub = ""

            Objeto_cmdBotaoConsultaMatricula(Me.Form, 0, "Grid")

            ' Unlike the final field, this one tests Val(glbCdMatricula), so a code of "0" is also
            ' treated as no selection.
            If Val(glbCdMatricula) <> 0 And GlbDarExitSub = "" Then

                Me.mskSequenciaInicial.Description = ""
                txtMatriculaInicial.Text = VB6Methods.Format6(glbCdMatricula, "######-#", 0, 0)
                mskSequenciaInicial.Text = glbSqContrato

            Else

                supVoltaCampo(txtMatriculaInicial)
                Exit Sub

            End If

            loccdMatriculaInicial = glbCdMatricula

            SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' A matrícula text of exactly "9999999" skips the contract lookup completely.
    ''' </summary>
    Public Sub mskSequenciaFinal_ButtonClick()

        Try

            If Me.txtMatriculaFinal.Text = "9999999" Then

                Exit Sub

            End If

            VB6Methods.DoEvents6()

            If Val(Me.txtMatriculaFinal.Text) = 0 Then

                supSMsgBox("Falta informar a matrícula.", 48)

                supVoltaCampo(txtMatriculaFinal)

                Exit Sub

            End If

            ' The hyphen is removed by joining everything before the last two characters with the
            ' last character: "123456-7" gives "123456" & "7" = "1234567". Without a hyphen,
            ' glbCdMatricula keeps whatever value it already held.
            locLen = InStr(1, Me.txtMatriculaFinal.Text, "-")

            If locLen <> 0 Then

                glbCdMatricula = Mid(Me.txtMatriculaFinal.Text, 1, VB6Methods.Len6(Me.txtMatriculaFinal.Text) - 2) & Mid(Me.txtMatriculaFinal.Text, VB6Methods.Len6(Me.txtMatriculaFinal.Text), 1)

            End If

            glbSqContrato = 0
            GlbDarExitSub = ""

            Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)

            ' Here GlbDarExitSub = "S" means a contract was chosen, the reverse of the matrícula
            ' lookup, where an empty value means success.
            If GlbDarExitSub = "S" Then

                mskSequenciaFinal.Text = glbSqContrato

            End If

            SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' Works like the final sequence lookup, except that it has no "9999999" skip and calls
    ''' supVoltaCampo after filling the sequence.
    ''' </summary>
    Public Sub mskSequenciaInicial_ButtonClick()

        Try

            VB6Methods.DoEvents6()

            If Val(txtMatriculaInicial.Text) = 0 Then

                supSMsgBox("Falta informar a matrícula.", 48)

                supVoltaCampo(txtMatriculaInicial)

                Exit Sub

            End If

            locLen = InStr(1, Me.txtMatriculaInicial.Text, "-")

            If locLen <> 0 Then

                glbCdMatricula = Mid(Me.txtMatriculaInicial.Text, 1, VB6Methods.Len6(Me.txtMatriculaInicial.Text) - 2) & Mid(Me.txtMatriculaInicial.Text, VB6Methods.Len6(Me.txtMatriculaInicial.Text), 1)

            End If

            glbSqContrato = 0
            GlbDarExitSub = ""

            Objeto_Relacionar_Contratos_Da_Matrícula(Me.Form)

            If GlbDarExitSub = "S" Then

                mskSequenciaInicial.Text = glbSqContrato
                supVoltaCampo(mskSequenciaInicial)

            End If

            SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
    ''' <summary>
    ''' The pointer shows an hourglass during the lookup and is restored on both the selected and
    ''' cancelled paths, but not when an exception reaches the Catch.
    ''' </summary>
    Public Sub mskCdTexto_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Texto da Observação", "")

            If glbItemSelect <> "" Then

                mskCdTexto.Text = glbItemSelect
                ' Two lookups on the Texto table: nmTexto becomes the field description and
                ' dsTexto is cached in locdstexto.
                mskCdTexto.Description = BuscaDescricaoGPG("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")

                locdstexto = BuscaDescricaoGPG("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")

            Else

                supVoltaCampo(mskCdTexto)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            SendKeys("{TAB}", False)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub
End Class
