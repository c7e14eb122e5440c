' Drives a screen that generates AUDESP XML layout files for a chosen year, month, entity,
' organogram and level. Form_Load fills the entity and month lists and then calls
' sbbButtonBar_Limpa. Limpa loads the default organogram and level, resets the choices, and may
' lock the screen to the month of pending lotação closures. The checkbox Click handlers share
' glfControleFluxoEvento so they can set each other's Checked values without recursing, and they
' keep chkTodos in step with the individual boxes. sbbButtonBar_Grava validates the inputs, runs
' one clsGeraAtosPessoal generator per checked box, saves each XML produced, prints the collected
' critiques and resets the screen.
Imports GP.Dominio
Imports GP.DAO
Imports System.IO
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrGeraAtosPessoalAudesp
    Inherits SUControlador

    Private glfTodosChecados As Boolean
    ''' <summary>
    ''' Re-entry guard shared by the checkbox handlers. While one handler sets other boxes from code
    ''' it holds this True, and any guarded handler whose Click fires meanwhile returns at once
    ''' instead of recomputing or toggling everything again.
    ''' </summary>
    Private glfControleFluxoEvento As Boolean

    ''' <summary>
    ''' Holds the twelve month names added in Form_Load, in order, so ListIndex 0..11 maps to month
    ''' 1..12 (Grava uses ListIndex + 1).
    ''' </summary>
    Public WithEvents cboPeriodo As ISUComboBox
    Public WithEvents chkQuadro As ISUCheckBox
    ''' <summary>
    ''' Judging by the file prefixes in Grava: 0 is retirees/pensioners, 1 is verbas remuneratórias,
    ''' 2 is folha ordinária, 3 is folha suplementar, 4 is pagamento of folha ordinária and 5 is the
    ''' monthly payroll summary.
    ''' </summary>
    Public WithEvents chkRemuneracao1 As ISUCheckBox
    Public WithEvents chkRemuneracao2 As ISUCheckBox
    Public WithEvents chkRemuneracao3 As ISUCheckBox
    Public WithEvents chkRemuneracao4 As ISUCheckBox
    Public WithEvents chkRemuneracao5 As ISUCheckBox
    Public WithEvents chkTodosRemuneracao As ISUCheckBox
    Public WithEvents chkRemuneracao0 As ISUCheckBox
    Public WithEvents chkAtos As ISUCheckBox
    Public WithEvents chkCargo As ISUCheckBox
    Public WithEvents chkFuncao As ISUCheckBox
    Public WithEvents chkAgentes As ISUCheckBox
    Public WithEvents chkLotacao As ISUCheckBox
    Public WithEvents cboEntidade As ISUComboBox
    Public WithEvents chkTodos As ISUCheckBox
    Public WithEvents dirDiretorio As SUDirListBox
    Public WithEvents drvUnidade As SUDriveListBox
    Public WithEvents mskcdOrganograma As ISUMask
    Public WithEvents mskcdnivel As ISUMask
    Public WithEvents sbbButtonBar As ISUButtonBar
    Public WithEvents mskExercicio As ISUMask
    Public WithEvents lblPeriodo As ISULabel
    Public WithEvents lblMensagemInformativa As ISULabel

    ''' <summary>
    ''' Default destination folder, built in Limpa as glbPathDatabase plus the company code padded
    ''' to four digits (company 7 gives "0007"). Grava puts the drive and directory controls back to
    ''' it when the chosen path fails the write test.
    ''' </summary>
    Private glfPathDestino As String = ""
    ''' <summary>
    ''' dsMascara of the organogram last found. It is cleared at the start of every organogram Leave
    ''' and refilled only when that organogram exists.
    ''' </summary>
    Private glfMascara As String = ""
    ''' <summary>
    ''' Cleared by a click on box 1 and by Limpa. Set when box 2 to 5 is checked (which also checks
    ''' box 1) and after the verbas file is saved in Grava.
    ''' </summary>
    Private glfGerAutomaticoVerbasRemuneratorias As Boolean
    ''' <summary>
    ''' Declared WithEvents so its Notifica event reaches glfGeraAtosPessoal_Notifica while Grava
    ''' runs the generators.
    ''' </summary>
    Private WithEvents glfGeraAtosPessoal As clsGeraAtosPessoal
    Private WithEvents glfGeraVerbasRemuneratorias As clsGeraAtosPessoal

    Public Sub cboPeriodo_Click()

        Try

            ' The Quadro box depends on the month, so every change of period re-evaluates it.
            HabilitarDesabilitarQuadroPessoal(True)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Quadro de pessoal can only be chosen when habilitado is True and the period text is exactly
    ''' "Abril", "Agosto" or "Dezembro", as added in Form_Load. Whenever it ends up disabled it is
    ''' also unchecked, so Grava can never generate it for other months. Example: with "Março" the
    ''' box is disabled and cleared.
    ''' </summary>
    Private Sub HabilitarDesabilitarQuadroPessoal(Optional habilitado As Boolean = True)

        chkQuadro.Enabled =
            habilitado AndAlso
            (cboPeriodo.Text = "Abril" Or
            cboPeriodo.Text = "Agosto" Or
            cboPeriodo.Text = "Dezembro")

        If Not chkQuadro.Enabled Then

            chkQuadro.Checked = False
        End If
    End Sub

    Public Sub chkRemuneracao1_Click()

        Try

            ' Runs on any click of box 1, checked or not, so the automatic flag only survives if a
            ' later step sets it again.
            glfGerAutomaticoVerbasRemuneratorias = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkRemuneracao2_Click()

        Try

            ' Boxes 2 to 5 need the verbas file, so checking any of them forces box 1 on.
            ' Unchecking them leaves box 1 as it is.
            If chkRemuneracao2.Checked Then

                chkRemuneracao1.Checked = True
                ' Set after box 1 is checked: if that assignment raises box 1's Click, the flag it
                ' clears is restored here.
                glfGerAutomaticoVerbasRemuneratorias = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkRemuneracao3_Click()

        Try

            If chkRemuneracao3.Checked Then

                chkRemuneracao1.Checked = True
                glfGerAutomaticoVerbasRemuneratorias = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkRemuneracao4_Click()

        Try

            If chkRemuneracao4.Checked Then

                chkRemuneracao1.Checked = True
                glfGerAutomaticoVerbasRemuneratorias = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkRemuneracao5_Click()

        Try

            If chkRemuneracao5.Checked Then

                chkRemuneracao1.Checked = True
                glfGerAutomaticoVerbasRemuneratorias = True
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkTodosRemuneracao_Click()

        Try

            ' Returns when another handler is already propagating changes, so the six boxes are
            ' not rewritten mid-update.
            If glfControleFluxoEvento Then

                Exit Sub
            End If

            glfControleFluxoEvento = True

            Me.chkRemuneracao0.Checked = Me.chkTodosRemuneracao.Checked
            Me.chkRemuneracao1.Checked = Me.chkTodosRemuneracao.Checked
            Me.chkRemuneracao2.Checked = Me.chkTodosRemuneracao.Checked
            Me.chkRemuneracao3.Checked = Me.chkTodosRemuneracao.Checked
            Me.chkRemuneracao4.Checked = Me.chkTodosRemuneracao.Checked
            Me.chkRemuneracao5.Checked = Me.chkTodosRemuneracao.Checked

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub glfGeraAtosPessoal_Notifica(ByVal mensagem As String) Handles glfGeraAtosPessoal.Notifica

        Try

            ' Puts the generator's message in the progress window created by Grava. DoEvents6 lets
            ' the screen repaint during the long generation loop.
            InstanciaProgressoAtualiza(mensagem, "", "", "", 0)
            VB6Methods.DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' True only when the five always-available boxes are checked and Quadro is either disabled or
    ''' checked, so a month without Quadro can still count as "all". Example: in "Maio" with Atos,
    ''' Cargo, Função, Agentes and Lotação checked, the result is True.
    ''' </summary>
    Public ReadOnly Property TodosChecados As Boolean
        Get
            Return chkAtos.Checked AndAlso
                chkCargo.Checked AndAlso
                chkFuncao.Checked AndAlso
                chkAgentes.Checked AndAlso
                chkLotacao.Checked AndAlso
                (Not chkQuadro.Enabled OrElse chkQuadro.Checked)
        End Get
    End Property

    Public Sub cboEntidade_Enter()

        ' ListCount is used as a Boolean, so a non-empty list passes. On entering the combo with
        ' items but nothing selected, the first entity is picked.
        If cboEntidade.ListCount Then
            If cboEntidade.ListIndex = -1 Then
                cboEntidade.ListIndex = 0
            End If
        End If
    End Sub

    Public Sub chkAgentes_Click()

        Try

            ' Skips the update when chkTodos_Click is the one changing this box. The guard set
            ' next makes chkTodos_Click exit if setting chkTodos raises its Click.
            If glfControleFluxoEvento Then
                Exit Sub
            End If

            glfControleFluxoEvento = True

            chkTodos.Checked = TodosChecados

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkAtos_Click()

        Try

            If glfControleFluxoEvento Then
                Exit Sub
            End If

            glfControleFluxoEvento = True

            chkTodos.Checked = TodosChecados

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkCargo_click()

        Try

            If glfControleFluxoEvento Then
                Exit Sub
            End If

            glfControleFluxoEvento = True

            chkTodos.Checked = TodosChecados

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkFuncao_Click()

        Try

            If glfControleFluxoEvento Then
                Exit Sub
            End If

            glfControleFluxoEvento = True

            chkTodos.Checked = TodosChecados

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub chkQuadro_Click()

        Try

            If glfControleFluxoEvento Then

                Exit Sub
            End If

            glfControleFluxoEvento = True

            If chkQuadro.Enabled Then

                chkTodos.Checked = TodosChecados
            End If

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles based on the other boxes, not on chkTodos itself. If all are already checked
    ''' everything is cleared; otherwise everything is checked. Example: with four of five checked,
    ''' checkedAux is False and all boxes, chkTodos included, become True. Quadro is checked only
    ''' while it is enabled.
    ''' </summary>
    Public Sub chkTodos_Click()

        'Grava o estado dos outros check antes da alteração

        Dim checkedAux As Boolean

        Try

            If glfControleFluxoEvento Then
                Exit Sub
            End If

            glfControleFluxoEvento = True

            checkedAux = TodosChecados

            Me.chkTodos.Checked = Not checkedAux
            Me.chkAtos.Checked = Not checkedAux
            Me.chkCargo.Checked = Not checkedAux
            Me.chkFuncao.Checked = Not checkedAux
            Me.chkQuadro.Checked = chkQuadro.Enabled AndAlso Not checkedAux
            Me.chkAgentes.Checked = Not checkedAux
            Me.chkLotacao.Checked = Not checkedAux

            glfControleFluxoEvento = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub dirDiretorio_KeyPress(ByRef KeyAscii As Short)

        Try
            ' Enter (ASCII 13) opens the highlighted entry of the directory list.
            If KeyAscii = 13 Then dirDiretorio.Path = dirDiretorio.List(dirDiretorio.ListIndex)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub drvUnidade_Change()

        ' Errors are collected instead of raised: Err is zeroed so only a failure of the path
        ' assignment below triggers the message.
        On Error Resume Next

        Err.Number = 0
        dirDiretorio.Path = drvUnidade.Drive

        If Err.Number Then

            supSMsgBox("Drive não encontrado ", vbInformation)
        End If
    End Sub

    ''' <summary>
    ''' Entity items are written as a five-digit code, " - " and the description, so the first five
    ''' characters hold the code and Val turns them into a number. Example: "00012 - X" gives 12.
    ''' With no selection the text is empty and the result is 0.
    ''' </summary>
    Private Function BuscarCodigoEntidade() As Integer

        Return CInt(Val(Mid(cboEntidade.Text, 1, 5)))
    End Function

    Private Sub CarregarEntidade()

        Dim entidades = New clsAudepDao().BuscarTodasEntidades()

        Do While Not entidades.EOF()

            cboEntidade.AddItem(VB6Methods.Format6(entidades.Fields("cdEntidade").AsInteger, "00000", 0, 0) & " - " & entidades.Fields("dsEntidade").AsString, -1)
            entidades.MoveNext()
        Loop

        ' A single entity is preselected so Grava's required-entity check passes without user
        ' action.
        If cboEntidade.ListCount = 1 Then

            cboEntidade.ListIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Fills the default organogram and level in three queries. First it takes the company's
    ''' organogram and locks that field. Next it looks for the distinct levels used by that
    ''' organogram in TCSPLotacaoFuncaoGovernoAUDESP: exactly one level is filled in, while several
    ''' leave the user's value (clearing it only when empty) and stop here. Last it loads the level
    ''' description.
    ''' </summary>
    Private Sub SetOrganograma_Nivel()

        Dim rcsOrganograma As DAORecordset
        Dim strsql As String

        Try
            'Busca o ORGANOGRAMA e printa na tela.
            strsql = "SELECT * FROM Organograma WHERE CdOrganograma = (Select cdOrganograma From Empresa)"
            ' If the recordset cannot be created, both fields are cleared and the level steps are
            ' skipped.
            If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rcsOrganograma) Then

                mskcdOrganograma.Clear()
                mskcdOrganograma.Description = ""
                mskcdnivel.Clear()
                mskcdnivel.Description = ""

                Exit Sub
            Else

                Try
                    With rcsOrganograma

                        If Not .EOF Then

                            mskcdOrganograma.Text = CStr(rcsOrganograma("cdOrganograma").Value)
                            mskcdOrganograma.Description = CStr(rcsOrganograma("dsOrganograma").Value)
                            glfMascara = CStr(rcsOrganograma("dsMascara").Value)
                            mskcdOrganograma.Enabled = False

                        Else

                            mskcdOrganograma.Clear()
                            mskcdOrganograma.Enabled = True

                        End If
                    End With
                Finally
                    ' The Finally closes the recordset even when an Exit Sub inside the With
                    ' leaves early.
                    rcsOrganograma.Close()
                End Try
            End If

            'Limpa formatacoes do nivel e nivel.
            strsql = "SELECT DISTINCT nrnivel FROM TCSPLotacaoFuncaoGovernoAUDESP " &
                    "WHERE cdOrganograma = (SELECT cdOrganograma FROM EMPRESA)"

            If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rcsOrganograma) Then

                mskcdnivel.Clear()
                mskcdnivel.Description = ""

                Exit Sub
            Else

                Try
                    With rcsOrganograma
                        If .EOF Then

                            mskcdnivel.Clear()
                            mskcdnivel.Description = ""

                            Exit Sub

                        Else
                            ' With more than one candidate level no default can be chosen, and the
                            ' description step is skipped.
                            If .RecordCount > 1 Then

                                If mskcdnivel.Text = "" Then

                                    mskcdnivel.Clear()
                                    mskcdnivel.Description = ""
                                End If

                                Exit Sub

                            Else

                                mskcdnivel.Text = CStr(rcsOrganograma("nrNivel").Value)
                            End If
                        End If
                    End With
                Finally
                    rcsOrganograma.Close()
                End Try
            End If

            ' Val turns empty or non-numeric text into 0, so the query still runs and finds
            ' nothing instead of failing.
            strsql = "SELECT dsNivel FROM Nivel WHERE cdOrganograma = " & Val(mskcdOrganograma.Text) & " AND cdNivel = " & Val(mskcdnivel.Text)
            If Not supCreateRecordset(strsql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rcsOrganograma) Then

                mskcdnivel.Clear()
                mskcdnivel.Description = ""

                Exit Sub

            Else

                Try
                    With rcsOrganograma

                        If Not .EOF Then

                            mskcdnivel.Description = CStr(rcsOrganograma("dsNivel").Value)

                        Else

                            mskcdnivel.Description = ""

                            supVoltaCampo(mskcdnivel)

                            Exit Sub
                        End If

                    End With
                Finally
                    rcsOrganograma.Close()
                End Try

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Order matters: the month list must hold all twelve items before Limpa sets ListIndex from
    ''' the reference month.
    ''' </summary>
    Public Sub Form_Load()

        Try

            ajustaPropriedadesPadrao(Form)

            cboEntidade.Clear()
            CarregarEntidade()

            cboPeriodo.Clear()

            cboPeriodo.AddItem("Janeiro", -1)
            cboPeriodo.AddItem("Fevereiro", -1)
            cboPeriodo.AddItem("Março", -1)
            cboPeriodo.AddItem("Abril", -1)
            cboPeriodo.AddItem("Maio", -1)
            cboPeriodo.AddItem("Junho", -1)
            cboPeriodo.AddItem("Julho", -1)
            cboPeriodo.AddItem("Agosto", -1)
            cboPeriodo.AddItem("Setembro", -1)
            cboPeriodo.AddItem("Outubro", -1)
            cboPeriodo.AddItem("Novembro", -1)
            cboPeriodo.AddItem("Dezembro", -1)

            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdnivel_ButtonClick()

        Try

            ' The organogram code is placed in glbParametro before the lookup opens. The chosen
            ' item comes back in glbItemSelect, which is empty when nothing was picked.
            glbParametro = Val(mskcdOrganograma.Text)

            ConsultaTabela("Nivel", "")

            If glbItemSelect <> "" Then

                mskcdnivel.Text = glbItemSelect
                supVoltaCampo(mskcdnivel)
                ' TAB moves focus off the field, so its Leave handler validates the picked level.
                SendKeys("{TAB}", False)

            Else

                supVoltaCampo(mskcdnivel)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks that an organogram and level are set and that the level exists for that organogram.
    ''' On success the level field is locked until mskcdOrganograma_Leave enables it again.
    ''' </summary>
    Public Sub mskcdnivel_Leave()

        Dim rcsOrganograma As DAORecordset

        Try

            If Not supValidaCampo(mskcdnivel) Then Exit Sub

            mskcdnivel.Description = ""

            If mskcdOrganograma.Text = "" Then

                supSMsgBox("Informe o código do organograma.", vbExclamation)
                mskcdOrganograma.Enabled = True
                supVoltaCampo(mskcdOrganograma)

                Exit Sub
            End If

            If mskcdnivel.Text = "" Then

                supSMsgBox("Informe o nível do organograma.", vbExclamation)
                mskcdnivel.Enabled = True
                supVoltaCampo(mskcdnivel)

                Exit Sub
            End If

            If Not supCreateRecordset("SELECT DsNivel FROM Nivel WHERE CdOrganograma = " & Val(mskcdOrganograma.Text) &
                                  " AND CdNivel = " & Val(mskcdnivel.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rcsOrganograma) Then

                ' When the query cannot be created the pointer is reset and the field stays
                ' enabled, so the level is not accepted.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub
            Else

                Try
                    With rcsOrganograma

                        If Not .EOF Then

                            mskcdnivel.Description = CStr(rcsOrganograma("dsNivel").Value)

                        Else

                            supSMsgBox("Nível inválido.", vbExclamation)
                            mskcdnivel.Enabled = True
                            supVoltaCampo(mskcdnivel)

                            Exit Sub
                        End If
                    End With
                Finally
                    rcsOrganograma.Close()
                End Try
            End If

            mskcdnivel.Enabled = False

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdOrganograma_ButtonClick()

        Try

            ConsultaTabela("Organograma", "")

            If glbItemSelect <> "" Then

                mskcdOrganograma.Text = glbItemSelect
                supVoltaCampo(mskcdOrganograma)
                SendKeys("{TAB}", False)

            Else

                supVoltaCampo(mskcdOrganograma)

            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdOrganograma_Leave()

        Dim rcsOrganograma As DAORecordset

        Try

            ' Runs before validation, so leaving the organogram field always reopens the level for
            ' a new choice and drops the old mask.
            mskcdnivel.Enabled = True
            glfMascara = ""

            If Not supValidaCampo(mskcdOrganograma) Then Exit Sub

            If mskcdOrganograma.Text = "" Then

                supSMsgBox("Informe o código do organograma.", vbExclamation)
                supVoltaCampo(mskcdOrganograma)

                Exit Sub
            End If

            If Not supCreateRecordset("SELECT * FROM Organograma WHERE CdOrganograma = " & Val(mskcdOrganograma.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rcsOrganograma) Then Exit Sub

            Try
                With rcsOrganograma

                    If Not .EOF Then

                        mskcdOrganograma.Description = CStr(rcsOrganograma("dsOrganograma").Value)
                        glfMascara = CStr(rcsOrganograma("dsMascara").Value)
                    Else

                        supSMsgBox("Organograma inválido.", vbExclamation)
                        mskcdOrganograma.Enabled = True
                        supVoltaCampo(mskcdOrganograma)

                        Exit Sub
                    End If
                End With
            Finally
                rcsOrganograma.Close()
            End Try

            ' Locked only after the organogram is found, so an invalid code keeps the field
            ' editable.
            mskcdOrganograma.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The button bar is disabled first so generation cannot start twice, and every early exit
    ''' enables it again. Checks run in this order: year, period, entity, organogram, level, grouped
    ''' company, configured verbas, period not beyond the payroll reference, at least one file,
    ''' writable directory. The criticaSp, baixaLogica and empresaAgrupada helpers are initialized
    ''' before the checks because the grouped-company test needs empresaAgrupada.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Dim exercicio As Short
        Dim mes As Short
        Dim diretorio As String = ""
        Dim competencia As Integer
        Dim criticaSp As clsCriticasSP
        Dim baixaLogica As clsBaixaLogicaSP
        Dim rs As DAORecordset

        Dim empresaAgrupada As clsEmpresaAgrupada

        Try
            criticaSp = New clsCriticasSP
            baixaLogica = New clsBaixaLogicaSP
            empresaAgrupada = New clsEmpresaAgrupada

            sbbButtonBar.Enabled = False

            criticaSp.Inicializa()
            baixaLogica.Inicializa()
            empresaAgrupada.Inicializa(glbCdEmpresa)

            criticaSp.EmpresaAgrupada = empresaAgrupada

            If mskExercicio.Text = "" Then

                sbbButtonBar.Enabled = True
                supSMsgBox(String.Format("O campo '{0}' é obrigatório", mskExercicio.Caption), vbInformation)
                supVoltaCampo(mskExercicio)

                Exit Sub
            End If

            If Me.cboPeriodo.ListIndex = -1 Then

                sbbButtonBar.Enabled = True
                supSMsgBox(String.Format("O campo '{0}' é obrigatório", Me.lblPeriodo.Text), vbInformation)
                supVoltaCampo(cboPeriodo)

                Exit Sub
            End If

            If Me.cboEntidade.ListIndex = -1 Then

                sbbButtonBar.Enabled = True
                supSMsgBox("O campo 'Entidade' é obrigatório!", vbExclamation)

                Exit Sub
            End If

            If mskcdOrganograma.Text = "" Then

                sbbButtonBar.Enabled = True
                supSMsgBox("O campo 'Organograma' é obrigatório!", vbExclamation)

                Exit Sub
            End If

            If mskcdnivel.Text = "" Then

                sbbButtonBar.Enabled = True
                supSMsgBox("O campo 'Nível' é obrigatório!", vbExclamation)

                Exit Sub
            End If

            ' Layouts are refused on a company that belongs to a group; only the grouping company
            ' may generate them.
            If empresaAgrupada.EhEmpresaAgrupada Then

                sbbButtonBar.Enabled = True
                supSMsgBox("Os layouts somente podem ser gerados na empresa agrupadora.", vbExclamation)

                Exit Sub
            End If

            ' Any remuneration file needs rows in TCSP_VERBAS_VINCULO. An empty table stops the
            ' run before anything is written.
            If chkRemuneracao0.Checked OrElse
               chkRemuneracao1.Checked OrElse
               chkRemuneracao2.Checked OrElse
               chkRemuneracao3.Checked OrElse
               chkRemuneracao4.Checked OrElse
               chkRemuneracao5.Checked Then

                supCreateRecordset("SELECT * FROM TCSP_VERBAS_VINCULO", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, STANDART_RECORDSET, glbPlataforma, rs)
                Try
                    With rs

                        If .EOF Then

                            sbbButtonBar.Enabled = True
                            supSMsgBox("Não há verbas parametrizadas para geração dos arquivos de remuneração.", vbExclamation)

                            Exit Sub
                        End If
                    End With
                Finally
                    If rs IsNot Nothing Then
                        rs.Close()
                    End If
                End Try

            End If

            exercicio = CShort(mskExercicio.Text)
            mes = CShort(Me.cboPeriodo.ListIndex + 1)

            ' Builds a YYYYMM number to compare with the payroll reference. For March of year Y,
            ' ListIndex 2 gives mes 3 and competencia Y*100+3.
            competencia = CInt(exercicio * 100) + mes
            Dim refFolha As Integer = CInt(VB6Methods.Format6(CDate(LeDataReferencia()), "YYYYMM", 0, 0))

            ' A later month is rejected and the fields are reset to the reference. Left(refFolha,
            ' 4) gives the year, and the last two digits minus 1 give the combo index (month 04
            ' gives ListIndex 3).
            If competencia > refFolha Then

                sbbButtonBar.Enabled = True
                supFMsgBox("Periodo selecionado superior a referencia da folha.", vbInformation, 0)

                mskExercicio.Text = Left(refFolha, 4)
                cboPeriodo.ListIndex = CShort(Right(refFolha, 2)) - 1

                supVoltaCampo(mskExercicio)

                Exit Sub
            End If

            If (Not chkAtos.Checked AndAlso
                Not chkCargo.Checked AndAlso
                Not chkFuncao.Checked AndAlso
                Not chkQuadro.Checked AndAlso
                Not chkAgentes.Checked AndAlso
                Not chkLotacao.Checked AndAlso
                Not chkRemuneracao0.Checked AndAlso
                Not chkRemuneracao1.Checked AndAlso
                Not chkRemuneracao2.Checked AndAlso
                Not chkRemuneracao3.Checked AndAlso
                Not chkRemuneracao4.Checked AndAlso
                Not chkRemuneracao5.Checked) Then

                sbbButtonBar.Enabled = True
                supSMsgBox("Selecione ao menos um Arquivo para gerar.", vbInformation)
                supVoltaCampo(chkTodos)

                Exit Sub
            Else

                ' The directory must exist and accept a test write. Otherwise the controls go back
                ' to the default company folder.
                If funValidaCaminhoDestino(dirDiretorio.Path) Then

                    diretorio = dirDiretorio.Path
                Else

                    sbbButtonBar.Enabled = True
                    dirDiretorio.Path = glfPathDestino
                    drvUnidade.Drive = glfPathDestino
                    supVoltaCampo(drvUnidade)

                    Exit Sub
                End If
            End If

            ' Created before any generator runs so Notifica messages have a window to update.
            InstanciaProgressoCria("", 1, False, "", "", "", "", False)

            glfGeraAtosPessoal = New clsGeraAtosPessoal With {
                    .Diretorio = diretorio,
                    .Entidade = BuscarCodigoEntidade(),
                    .Critica = criticaSp,
                    .BaixaLogica = baixaLogica,
                    .EmpresaAgrupada = empresaAgrupada
                }

            ' The grouped-company helper reports into the same criticaSp as the generator, so the
            ' final report covers both.
            glfGeraAtosPessoal.EmpresaAgrupada.Critica = criticaSp

            ' AndAlso means an unchecked box never runs its generator. Each generator returns True
            ' when it produced data, and only then is the XML saved under the given prefix.
            If chkAtos.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoAtoNormativo(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_ATOSNORMATIVOS_", exercicio, mes, 0, 0, "", "")
            End If

            If chkCargo.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoCargos(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_CARGO_", exercicio, mes, 0, 0, "", "")
            End If

            If chkFuncao.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoFuncoes(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_FUNCAO_", exercicio, mes, 0, 0, "", "")
            End If

            If chkQuadro.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoQuadroPessoal(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_QUADROPESSOAL_", exercicio, mes, 0, 0, "", "")
            End If

            If chkAgentes.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoAgentesPublicos(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_AGENTEPUBLICO_", exercicio, mes, 0, 0, "", "")
            End If

            If chkLotacao.Checked Then

                ' Lotação needs numeric organogram and level. CShort raises on non-numeric text,
                ' which ends in the Catch below.
                glfGeraAtosPessoal.Organograma = CShort(mskcdOrganograma.Text)
                glfGeraAtosPessoal.Nivel = CShort(mskcdnivel.Text)

                Dim reativacao As Boolean = False

                If glfGeraAtosPessoal.mGeraArquivoLotacaoAgentePublico(exercicio, mes, reativacao, Date.MinValue, 0) Then

                    ' The file suffix is "_SEQ1", with "_REATIVACAO" appended when reativacao is
                    ' True at save time.
                    glfGeraAtosPessoal.mSalvaXML("AUDESP_LOTACAOAGENTEPUBLICO_", exercicio, mes,
                                                 0, 0, String.Empty, $"_SEQ1{If(reativacao, "_REATIVACAO", String.Empty)}")
                End If

            End If

            If chkRemuneracao0.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoAposentadoPensionista(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_CADASTRO_APOSENTADO_PENSIONISTA_", exercicio, mes, 0, 0, "", "")
            End If

            If chkRemuneracao1.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoVerbasRemuneratorias(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_CADASTRO_VERBAS_REMUNERATORIAS_", exercicio, mes, 0, 0, "", "")
                ' Records that the verbas file was produced in this run.
                glfGerAutomaticoVerbasRemuneratorias = True
            End If

            If chkRemuneracao2.Checked Then

                ' Organogram and level are assigned again before each payroll generator that reads
                ' them.
                glfGeraAtosPessoal.Organograma = CShort(mskcdOrganograma.Text)
                glfGeraAtosPessoal.Nivel = CShort(mskcdnivel.Text)

                If glfGeraAtosPessoal.mGeraArquivoFolhaOrdinariaAgentePublico(exercicio, mes, BuscarCodigoEntidade()) Then

                    glfGeraAtosPessoal.mSalvaXML("AUDESP_FOLHA_ORDINARIA_AGENTE_PUBLICO_", exercicio, mes, 0, 0, "", "")
                End If
            End If

            If chkRemuneracao3.Checked Then

                glfGeraAtosPessoal.Organograma = CShort(mskcdOrganograma.Text)
                glfGeraAtosPessoal.Nivel = CShort(mskcdnivel.Text)

                glfGeraAtosPessoal.mGeraArquivoFolhaSuplementarAgentePublico(exercicio, mes, BuscarCodigoEntidade())
            End If

            If chkRemuneracao4.Checked Then

                glfGeraAtosPessoal.Organograma = CShort(mskcdOrganograma.Text)
                glfGeraAtosPessoal.Nivel = CShort(mskcdnivel.Text)

                If glfGeraAtosPessoal.mGeraArquivoPagamentoFolhaOrdinariaAgentePublico(exercicio, mes, BuscarCodigoEntidade()) Then

                    glfGeraAtosPessoal.mSalvaXML("AUDESP_PAGAMENTO_FOLHA_ORDINARIA_AGENTE_PUBLICO_", exercicio, mes, 0, 0, "", "")
                End If
            End If

            If chkRemuneracao5.Checked AndAlso glfGeraAtosPessoal.mGeraArquivoResumoFolha(exercicio, mes) Then

                glfGeraAtosPessoal.mSalvaXML("AUDESP_RESUMO_MENSAL_FOLHA_PAGAMENTO_", exercicio, mes, 0, 0, "", "")
            End If

            ' The generator is released and the progress window closed before the closing message.
            ' The critique report prints only when some critique was recorded.
            glfGeraAtosPessoal = Nothing

            InstanciaProgressoDestroi()

            supSMsgBox("Verifique as ocorrências.", vbExclamation)

            If criticaSp.PossuiCriticas Then
                Dim rel = New clsRelatorioCriticaSP
                rel.Imprime(criticaSp)
            End If

            criticaSp.Finaliza()
            baixaLogica.Finaliza()
            empresaAgrupada.Finaliza()

            ' Resetting also re-runs the pending lotação closure check, which may lock the screen
            ' again.
            sbbButtonBar_Limpa()

            sbbButtonBar.Enabled = True

        Catch ex As Exception

            ' Any failure re-enables the button bar and shows the translated error.
            sbbButtonBar.Enabled = True
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Sets defaults without overwriting what the user typed: year and month come from
    ''' LeDataReferencia only when empty or unselected. All remuneration boxes are unchecked and the
    ''' destination goes back to the company folder.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            chkTodos.Checked = False

            SetOrganograma_Nivel()

            mskcdnivel.Enabled = True

            Dim referencia As Date = LeDataReferencia()

            If mskExercicio.Text = "" Then

                mskExercicio.Text = VB6Methods.Format6(referencia, "YYYY", 0, 0)
            End If

            If cboPeriodo.ListIndex = -1 Then

                cboPeriodo.ListIndex = referencia.Month - 1
            End If

            glfPathDestino = Path.Combine(glbPathDatabase, VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0))

            glfGerAutomaticoVerbasRemuneratorias = False
            chkTodosRemuneracao.Checked = False
            chkRemuneracao0.Checked = False
            chkRemuneracao1.Checked = False
            chkRemuneracao2.Checked = False
            chkRemuneracao3.Checked = False
            chkRemuneracao4.Checked = False
            chkRemuneracao5.Checked = False

            dirDiretorio.Path = glfPathDestino
            drvUnidade.Drive = dirDiretorio.Text

            ' Called last so that locking for pending closures overrides the defaults and box
            ' states set above.
            HabilitarDesabilitarGeracaoEncerramentoLotacoes()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)

        Try
            ' Only the "Gera" event is handled; any other value does nothing.
            Select Case parEvento

                Case "Gera"
                    sbbButtonBar_Grava()

            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the path exists and a file can be written there. Dir6 with
    ''' vbDirectory returns an empty string for a missing path. A backslash is added only when the
    ''' path lacks one, then TESTEGRAVACAO.TXT is written, closed and deleted.
    ''' </summary>
    Private Function funValidaCaminhoDestino(ByVal parDiretorio As String) As Boolean

        '*******************************************************************************************
        'Verifica existencia do Drive/Diretorio existente
        '*******************************************************************************************

        Dim strDriveDiretorio As String = ""
        Dim intNumeroDeArquivo As Short

        funValidaCaminhoDestino = False

        On Error GoTo Erro

        strDriveDiretorio = parDiretorio

        If VB6Methods.Dir6(strDriveDiretorio, vbDirectory) = "" Then
            supSMsgBox("Caminho inválido ou inexistente.", vbInformation)
            Exit Function
        End If

        'Faz um teste para verificar se a unidade selecionada permite gravacao
        intNumeroDeArquivo = VB6FileMethods.FreeFile6(0)
        strDriveDiretorio = strDriveDiretorio & If(Right$(Trim$(strDriveDiretorio), 1) = "\", "", "\") & "TESTEGRAVACAO.TXT"
        VB6FileMethods.FileOpen6(intNumeroDeArquivo, strDriveDiretorio, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number Then

            supSMsgBox("Erro na abertura do arquivo destino.", vbCritical)
            Exit Function
        End If

        VB6FileMethods.FilePrintLine6(intNumeroDeArquivo, "TESTE")
        VB6FileMethods.FileClose6(intNumeroDeArquivo)
        Kill(strDriveDiretorio)

        funValidaCaminhoDestino = True

        Exit Function
Erro:

        ' The supVerificaErro result decides what happens next: 1 retries the failing statement
        ' with Resume, 2 clears the form. Either way the function returns False unless a retry
        ' succeeds.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)

            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select
    End Function

    ''' <summary>
    ''' If closures imported from the TCE file are still unsent, the screen is forced to the
    ''' competence of the first one, with Lotação checked and every other choice locked. Example: a
    ''' competence in month 6 sets ListIndex 5. With none pending, Lotação is unchecked and all
    ''' options are enabled.
    ''' </summary>
    Private Sub HabilitarDesabilitarGeracaoEncerramentoLotacoes()

        Dim encerramentosParaGerar = (New TceSpImportacaoCsvLotacoesEncerrarDAO(glbDatabaseEmpresaODBC)) _
            .ObterLotacoesEncerrarNaoEnviadas(Date.MinValue, Nothing)

        Dim habilitado As Boolean = encerramentosParaGerar.Count > 0

        If habilitado Then
            Me.lblMensagemInformativa.Text =
                "Necessita gerar encerramento de lotações importadas via arquivo do TCE."
            Dim exercicio As Integer = encerramentosParaGerar.First().CompetenciaEncerramento.Year
            Dim mes As Integer = encerramentosParaGerar.First().CompetenciaEncerramento.Month
            Me.mskExercicio.Text = exercicio.ToString()
            Me.cboPeriodo.ListIndex = mes - 1
            Me.chkLotacao.Checked = True
        Else
            Me.chkLotacao.Checked = False
        End If

        Me.lblMensagemInformativa.Visible = habilitado
        Me.mskExercicio.Enabled = Not habilitado
        Me.cboPeriodo.Enabled = Not habilitado
        Me.lblPeriodo.Enabled = Not habilitado
        Me.chkTodos.Enabled = Not habilitado
        Me.chkAtos.Enabled = Not habilitado
        Me.chkAgentes.Enabled = Not habilitado
        Me.chkCargo.Enabled = Not habilitado
        Me.chkFuncao.Enabled = Not habilitado
        Me.chkLotacao.Enabled = Not habilitado

        ' Applied after the period is set, so Quadro ends up disabled and unchecked while closures
        ' are pending, whatever the period Click handler did.
        HabilitarDesabilitarQuadroPessoal(Not habilitado)

        Me.chkTodosRemuneracao.Enabled = Not habilitado
        Me.chkRemuneracao0.Enabled = Not habilitado
        Me.chkRemuneracao1.Enabled = Not habilitado
        Me.chkRemuneracao2.Enabled = Not habilitado
        Me.chkRemuneracao3.Enabled = Not habilitado
        Me.chkRemuneracao4.Enabled = Not habilitado
        Me.chkRemuneracao5.Enabled = Not habilitado
    End Sub

    Public Sub New(ByVal parForm As ISUForm)

        MyBase.New(parForm)

    End Sub

End Class
