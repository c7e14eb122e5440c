' Part of the controller for the Verba form. It covers record navigation, the report panel,
' clearing the form, checking a Verba's reference unit and queuing e-Social S1010 changes. The
' four navigation handlers each build a one-row query on the Verba table, ordered by code,
' description or calculation sequence according to cboClassificacao. Each then reloads the form
' through Leitura. sbbButtonBar_Imprime must run before cmdOK_Click: it disables the tabs and
' buttons and saves the cmdAtoLegal state in locBtnAto, and cmdOK_Click restores them. Most
' handlers stop early while locProcessando is set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VBLibrary.clsVBData
Imports VBLibrary
Imports VBLibrary.VB6
Imports SULibrary
Imports SULibrary.Utils
Imports SuporteModuloFolha
Imports Microsoft.VisualBasic.FileIO
Imports VBLibrary.Extension
Imports Microsoft.VisualBasic.ApplicationServices
Imports GARMETIX.eSocial.Layouts.Chaves.GP

Partial Public Class clrVerba
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Controls raise their events into this controller. cboReferencia feeds Consiste_Referencia,
    ''' the four check boxes choose reports in cmdOK_Click, and lblSequencia's caption is the
    ''' sqCalculo key for sequence navigation.
    ''' </summary>
    Public WithEvents cboReferencia As SUControls.ISUComboBox
    Public WithEvents txtDsAbreviada As SUControls.ISUMask
    Public WithEvents cmbTipoCalculo As SUControls.ISUComboBox
    Public WithEvents cmbTipoProcesso As SUControls.ISUComboBox
    Public WithEvents txtTraduz As SUControls.ISUMask
    Public WithEvents chkTipoProcesso As SUControls.ISUCheckBox
    Public WithEvents chkListaTipoCalculo As SUControls.ISUCheckBox
    Public WithEvents chkListaVerba As SUControls.ISUCheckBox
    Public WithEvents chkListaIncidencia As SUControls.ISUCheckBox
    Public WithEvents lblSequencia As SUControls.ISULabel

#Region "FILA E-SOCIAL"
    ''' <summary>
    ''' A rubric text of "0" means no e-Social rubric. An inclusion with a rubric is sent as Incluir
    ''' and a change with a rubric as Alterar. A change that clears the rubric to "0" while
    ''' locRubricaeSocial is nonzero is sent as Excluir. An inclusion with "0" sends nothing.
    ''' </summary>
    Private Sub EnviarParaFilaEsocial(PCdVerba As Integer, EhInclusao As Boolean)
        Dim LayoutS1010 As New clseSocialLayoutS1010
        Dim ChaveS1010 As New ChaveS1010
        Try
            ' The key comes from the layout and only its CdVerba is set here, so the other key
            ' fields keep whatever ObterChave filled in.
            ChaveS1010 = LayoutS1010.ObterChave()
            ChaveS1010.CdVerba = PCdVerba
            If EhInclusao And Not mskRubrica.Text = "0" Then
                LayoutS1010.Incluir(ChaveS1010)
            ElseIf Not EhInclusao And Not mskRubrica.Text = "0" Then
                LayoutS1010.Alterar(ChaveS1010)
            ElseIf Not EhInclusao And mskRubrica.Text = "0" And Not locRubricaeSocial = 0 Then
                LayoutS1010.Excluir(ChaveS1010)
            End If
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so the caller carries on after a
            ' failed queue.
            supSMsgBox(supRetornaErroTraduzido(Err, False), vbOKOnly + vbCritical)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Prepares the report panel: it fills both type combos, shows fraImpressao and locks editing
    ''' until cmdOK_Click undoes it.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try

            Call DesativaGuias(0)

            If locProcessando Then Exit Sub

            cmbTipoCalculo.Clear()
            If Not supCreateRecordset("SELECT * FROM TipoCalculo", [Select], glbDatabase, glbDataBaseODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpWork) Then Exit Sub
            While Not snpWork.EOF
                ' Each item reads as the code formatted with mask "000", then " - " and the
                ' description, and the items are appended in query order.
                cmbTipoCalculo.AddItem(Format6(snpWork("cdTipoCalculo").Value, "000", 0, 0) & " - " & snpWork("dsTipoCalculo").Value, -1)
                snpWork.MoveNext()
            End While
            cmbTipoCalculo.ListIndex = 0

            cmbTipoProcesso.Clear()
            If Not supCreateRecordset("SELECT * FROM TipoProcesso", [Select], glbDatabase, glbDataBaseODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpWork) Then
                snpWork.Close()
                Exit Sub
            End If
            While Not snpWork.EOF
                cmbTipoProcesso.AddItem(Format6(snpWork("cdTipoProcesso").Value, "000", 0, 0) & " - " & snpWork("dsTipoProcesso").Value, -1)
                snpWork.MoveNext()
            End While
            snpWork.Close()
            cmbTipoProcesso.ListIndex = 0

            fraImpressao.Visible = True

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            sbbButtonBar.Buttons("Limpa").Enabled = False
            ' Saved so cmdOK_Click can put the legal-act button back exactly as it was, since it
            ' is forced off while the panel is open.
            locBtnAto = cmdAtoLegal.Enabled
            cmdAtoLegal.Enabled = False

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the current Verba before printing. An empty code gives Val 0, so nothing is read.
    ''' </summary>
    Private Sub cmdImprime_Enter()

        Try

            If Val(mskcdVerba.Text) > 0 Then
                Leitura()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form for a new entry, disabling save, delete and legal-act until a record is
    ''' loaded again.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Dim Ind As Short

        Try

            If locProcessando Then Exit Sub

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            cmdAtoLegal.Enabled = False

            Limpa_form()

            ' Sequencia runs with the classification forced to its first entry (code order in the
            ' navigation queries), and the user's choice is restored afterwards.
            Ind = cboClassificacao.ListIndex
            cboClassificacao.ListIndex = 0

            Sequencia()

            cboClassificacao.ListIndex = Ind

            supVoltaCampo(mskcdVerba)
            If supAmbienteDesktop() Then
                pnlAviso.Visible = False 'Não exibe aviso  
            End If
            txtTraduz.Visible = False
            mskFormula.Enabled = True

            locFactoryTriggerTCE.LimparForm()

            ' Clears the stored previous process types so they do not carry over to the next
            ' Verba.
            glfTiposProcessoAnterior.DeleteAll()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Runs every checked report in a fixed order: Verba, Incidência, Tipo de Cálculo, Tipo de
    ''' Processo. A check box value of 1 means checked. With none checked it stops with a message
    ''' and leaves the panel open.
    ''' </summary>
    Public Sub cmdOK_Click()

        Try

            If chkListaVerba.Value = 0 And chkListaIncidencia.Value = 0 And chkListaTipoCalculo.Value = 0 And chkTipoProcesso.Value = 0 Then
                supSMsgBox("Selecione uma Opção de Relatório.", vbOKOnly + vbCritical)
                supVoltaCampo(txtdsVerba)
                Exit Sub
            End If

            If chkListaVerba.Value = 1 Then
                Imprime_Verba()
            End If
            If chkListaIncidencia.Value = 1 Then
                Imprime_Incidencia()
            End If
            If chkListaTipoCalculo.Value = 1 Then
                Imprime_TipoCalculo()
            End If

            If chkTipoProcesso.Value = 1 Then
                Imprime_TipoProcesso()
            End If

            ' From here the lock set by sbbButtonBar_Imprime is undone: panel hidden, legal-act
            ' button restored, tabs re-enabled.
            Screen6.MousePointer = vbDefault

            fraImpressao.Visible = False

            cmdAtoLegal.Enabled = locBtnAto

            If supAmbienteDesktop() Then
                ' Save and delete are re-enabled from permissions only on desktop and only when
                ' the form caption is "Verba". Limpa is enabled in every case.
                If CObj([Form]).Caption = "Verba" Then
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao([Form], False, False)
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao([Form], False, False)
                End If
            End If

            sbbButtonBar.Buttons("Limpa").Enabled = True

            DesativaGuias(1)

            ' A form with no code gets a new sequence before focus returns.
            If mskcdVerba.Text = "" Then
                Call Sequencia()
            End If
            If mskcdVerba.Enabled Then
                supVoltaCampo(mskcdVerba)
            Else
                supVoltaCampo(txtdsVerba)
            End If

            HabilitaBotoes()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only when this button is the active control, so the click is ignored when it arrives
    ''' while another control has focus.
    ''' </summary>
    Public Sub cmdPrimeiroVerba_Click()

        Dim comando As String

        comando = ""

        Try

            If locProcessando Then Exit Sub
            If [Form].ActiveControl6 Is cmdPrimeiroVerba Then

                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                ' The code text is normalized through Val and CInt, for example "0012" becomes
                ' "12" and an empty field becomes "0".
                locIndice = Val(mskcdVerba.Text)
                mskcdVerba.Text = CInt(locIndice)

                If cboClassificacao.ListIndex = 0 Then
                    comando = "Select top 1 * from Verba order by cdVerba"
                ElseIf cboClassificacao.ListIndex = 1 Then
                    comando = "Select top 1 * from Verba order by dsVerba"
                Else
                    comando = "Select top 1 * from Verba order by sqCalculo"
                End If

                ' Ascending order with top 1 gives the first row in the chosen order.
                If Not supCreateRecordset(comando, [Select], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpVerba) Then Exit Sub

                If snpVerba.EOF Then
                    supSMsgBox("Tabela Vazia.", vbOKOnly + vbCritical)
                    supVoltaCampo(txtdsVerba)
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                snpVerba.MoveFirst()
                ' Loading by code and then locking the code field puts the form in edit mode for
                ' an existing Verba.
                mskcdVerba.Text = snpVerba("cdVerba").Value
                snpVerba.Close()
                Leitura()

                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdVerba.Enabled = False
                If txtdsVerba.Enabled Then
                    supVoltaCampo(txtdsVerba)
                End If
                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Moves to the Verba right after the current one in the chosen order, using a strict "greater
    ''' than" on the current key.
    ''' </summary>
    Public Sub cmdProximoVerba_Click()

        Dim comando As String

        comando = ""

        Try

            If locProcessando Then Exit Sub
            If [Form].ActiveControl6 Is cmdProximoVerba Then

                Screen6.MousePointer = vbHourglass

                locIndice = Val(mskcdVerba.Text)
                mskcdVerba.Text = CInt(locIndice)

                If cboClassificacao.ListIndex = 0 Then
                    ' For example, with code 12 the query is "where cdVerba > 12 order by cdVerba"
                    ' and returns the next higher code, such as 15. With no higher code the result
                    ' is empty and the form is left unchanged.
                    comando = "Select top 1 * from Verba where cdVerba > " & Val(mskcdVerba.Text) & " order by cdVerba"
                ElseIf cboClassificacao.ListIndex = 1 Then
                    ' Description order compares against the description shown, quoted with
                    ' Chr(34) and with embedded quotes doubled by supDuplicaAspas.
                    comando = "Select top 1 * from Verba where dsVerba > " & Chr(34) & supDuplicaAspas(txtdsVerba.Text) & Chr(34) & " order by dsVerba"
                Else
                    comando = "Select top 1 * from Verba where sqCalculo > " & Val(lblSequencia.Caption) & " order by sqCalculo"
                End If

                If Not supCreateRecordset(comando, [Select], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpVerba) Then Exit Sub

                If snpVerba.EOF Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' The query returns at most one row. If the move leaves the cursor at EOF,
                ' MoveLast brings it back onto that row.
                If mskcdVerba.Text = "" Then
                    snpVerba.MoveFirst()
                Else
                    snpVerba.MoveNext()
                End If

                If snpVerba.EOF Then
                    snpVerba.MoveLast(0)
                End If

                mskcdVerba.Text = snpVerba("cdVerba").Value
                snpVerba.Close()
                Leitura()

                sbbButtonBar.Buttons("Limpa").Enabled = True
                mskcdVerba.Enabled = False
                If txtdsVerba.Enabled Then
                    supVoltaCampo(txtdsVerba)
                End If
                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Each click toggles the translated-formula box and rebuilds its text.
    ''' </summary>
    Public Sub cmdTraduz_Click()

        Try

            txtTraduz.Visible = Not txtTraduz.Visible
            TraduzFormula()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Descending order with top 1 returns the last row in the chosen order, so MoveLast stays on
    ''' that single row.
    ''' </summary>
    Public Sub cmdUltimoVerba_Click()

        Dim comando As String

        comando = ""

        Try

            If locProcessando Then Exit Sub
            If [Form].ActiveControl6 IsNot cmdUltimoVerba Then Exit Sub

            Screen6.MousePointer = vbHourglass
            locIndice = Val(mskcdVerba.Text)
            mskcdVerba.Text = CInt(locIndice)

            If cboClassificacao.ListIndex = 0 Then
                comando = "Select top 1 * from Verba order by cdVerba Desc"
            ElseIf cboClassificacao.ListIndex = 1 Then
                comando = "Select top 1 * from Verba order by dsVerba Desc"
            Else
                comando = "Select top 1 * from Verba order by sqCalculo Desc"
            End If

            If Not supCreateRecordset(comando, [Select], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpVerba) Then Exit Sub

            If snpVerba.EOF Then
                supSMsgBox("Tabela Vazia.", vbOKOnly + vbCritical)
                supVoltaCampo(txtdsVerba)
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            snpVerba.MoveLast(0)
            mskcdVerba.Text = snpVerba("cdVerba").Value
            snpVerba.Close()

            Leitura()
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdVerba.Enabled = False

            If txtdsVerba.Enabled Then
                supVoltaCampo(txtdsVerba)
            End If
            Screen6.MousePointer = vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Mirrors cmdProximoVerba_Click with "less than" and descending order, so top 1 is the nearest
    ''' preceding key. The code text is not normalized here.
    ''' </summary>
    Public Sub cmdVerbaAnterior_Click()

        Dim comando As String

        comando = ""

        Try

            If locProcessando Then Exit Sub
            If [Form].ActiveControl6 Is cmdVerbaAnterior Then

                Screen6.MousePointer = vbHourglass

                locIndice = Val(mskcdVerba.Text)
                If cboClassificacao.ListIndex = 0 Then
                    comando = "Select top 1 * from Verba where cdVerba < " & Val(mskcdVerba.Text) & " order by cdVerba DESC"
                ElseIf cboClassificacao.ListIndex = 1 Then
                    comando = "Select top 1 * from Verba where dsVerba < " & Chr(34) & supDuplicaAspas(txtdsVerba.Text) & Chr(34) & " order by dsVerba DESC"
                Else
                    comando = "Select top 1 * from Verba where sqCalculo < " & Val(lblSequencia.Caption) & " order by sqCalculo DESC"
                End If

                If Not supCreateRecordset(comando, [Select], glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.srOpenForwardOnly, glbPlataforma, snpVerba) Then Exit Sub

                If snpVerba.EOF Then
                    Screen6.MousePointer = vbDefault
                    Exit Sub
                End If

                ' With at most one row, a MovePrevious that falls to BOF is brought back by
                ' MoveFirst.
                If mskcdVerba.Text = "" Then
                    snpVerba.MoveLast(0)
                Else
                    snpVerba.MovePrevious()
                End If

                If snpVerba.BOF Then
                    snpVerba.MoveFirst()
                End If

                mskcdVerba.Text = snpVerba("cdVerba").Value
                snpVerba.Close()
                Leitura()
                sbbButtonBar.Buttons("Limpa").Enabled = True

                mskcdVerba.Enabled = False
                If txtdsVerba.Enabled Then
                    supVoltaCampo(txtdsVerba)
                End If
                Screen6.MousePointer = vbDefault

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Every Case branch is empty, so the result is the empty string for any category and PVerba
    ''' does not affect it.
    ''' </summary>
    Private Function Consiste_Categoria(ByVal PVerba) As String

        Dim Categoria As String
        Dim Retorno As String

        Retorno = ""

        Categoria = cboCategoria.Text

        Select Case Categoria
            Case "Provento"

            Case "Desconto"

            Case "Vantagem"

            Case "Formadora"

            Case "Específica"

        End Select

        Consiste_Categoria = Retorno

    End Function

    ''' <summary>
    ''' Returns an empty string when the unit chosen in cboReferencia matches the unit
    ''' funVerbaPersonalizada gives for PVerba, and otherwise a message naming the required unit.
    ''' </summary>
    Private Function Consiste_Referencia(ByVal PVerba) As String

        Dim Retorno As String
        Dim ref As String
        Dim refverba As String

        Retorno = ""
        ref = ""

        Dim Valor As String
        Valor = cboReferencia.Text

        ' Maps the combo text to a one-letter unit. Any other text maps to a space.
        Select Case Valor
            Case "Horas"
                ref = "H"
            Case "Valor"
                ref = "V"
            Case "Dias"
                ref = "D"
            Case "Percentual"
                ref = "P"
            Case "Unidade"
                ref = "U"
            Case Else
                ref = " "
        End Select

        refverba = CStr(funVerbaPersonalizada("V", PVerba, "R"))

        ' Example: with "Dias" selected ref is "D". If the Verba requires "H", the message asks
        ' for Horas. "N" has no combo entry, so a Verba requiring it always fails. A required
        ' letter outside the listed cases returns "" even on mismatch.
        If ref <> refverba Then
            Select Case refverba
                Case "D"
                    Retorno = "Verba deve ter referência em Dias"
                Case "H"
                    Retorno = "Verba deve ter referência em Horas"
                Case "N"
                    Retorno = "Verba deve ter referência em Horas Noturnas"
                Case "V"
                    Retorno = "Verba deve ter referência em Valor"
                Case "P"
                    Retorno = "Verba deve ter referência em Percentual"
                Case "U"
                    Retorno = "Verba deve ter referência em Unidade"
            End Select
        End If

        Consiste_Referencia = Retorno

    End Function

    ''' <summary>
    ''' Passing 0 disables and 1 enables. The Short converts to the Boolean Enabled properties under
    ''' Option Strict Off. Tabs 0 to 3, the tab container, the classification combo and both
    ''' description fields change together.
    ''' </summary>
    Private Sub DesativaGuias(ByVal picguia As Short)

        picTabs.TabEnabled(0) = picguia
        picTabs.TabEnabled(1) = picguia
        picTabs.TabEnabled(2) = picguia
        picTabs.TabEnabled(3) = picguia

        picTabs.Enabled = picguia
        cboClassificacao.Enabled = picguia
        txtdsVerba.Enabled = picguia
        txtDsAbreviada.Enabled = picguia
        ' On desktop the print frame is raised above the other controls so it stays visible while
        ' the panel is open.
        If supAmbienteDesktop() Then
            CObj(fraImpressao).BringToFront()
        End If
    End Sub

End Class
