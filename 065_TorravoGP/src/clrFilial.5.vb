' Maintains branch (Filial) records: renumbering employee registration numbers (fichas), picking a
' municipality, deleting a branch with its dependent rows and eSocial notifications, and stepping
' back to the previous branch code. Renumbering starts in the button bar event, passes the
' capacity check in ValidaNroFichaInicial, then goes to GeraFichaRegistro, which rewrites numbers
' row by row in admission order. Deletion refuses while employees, the default employee or
' holidays point to the branch, then removes rows in one transaction before queuing eSocial
' exclusions. Query results go into shared recordsets (snpWork, glbSnapShot), not locals. With
' Option Strict Off, mixed-type comparisons such as a Short result against True are converted at
' run time.
Option Strict Off
Option Explicit On

Imports GARMETIX.eSocial
Imports SULibrary
Imports VBLibrary

Partial Public Class clrFilial
    Inherits SULibrary.SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    ''' <summary>
    ''' Shown while GeraFichaRegistro runs; lblPnlAviso inside it carries the "n de total" progress
    ''' text.
    ''' </summary>
    Public WithEvents pnlAviso As SUControls.ISUPictureBox
    Public WithEvents lblPnlAviso As SUControls.ISULabel
    ''' <summary>
    ''' Shows the country name picked through the municipality lookup, with the UF text appended
    ''' after "  -  ".
    ''' </summary>
    Public WithEvents lblNmPais As SUControls.ISULabel
    ''' <summary>
    ''' Disabled while its click handler runs, so a second click cannot start an overlapping lookup.
    ''' </summary>
    Public WithEvents cmdFilialAnterior As SUControls.ISUCommandButton

    ''' <summary>
    ''' Returns False only when the numbers left between pNroinicial and the ceiling 9999999999 are
    ''' fewer than the flagged employees (inGeraNrFichaRegistro = -1) whose ficha is at least
    ''' pApartirDe. A non-zero pPreenchimento, a failed query or a zero count all pass. Example:
    ''' pNroinicial 9999999990 leaves 9 numbers, so 15 matching employees give False.
    ''' </summary>
    Private Function ValidaNroFichaInicial(pTipoGeracao As Object, PFilial As Object, pPreenchimento As Object, pNroinicial As Double, pApartirDe As Object) As Boolean
        Dim lComandoSql As String

        lComandoSql = ""

        If pPreenchimento = 0 Then
            ' Type "G" counts across all branches. Any other type limits the count to the branch
            ' in PFilial.
            If pTipoGeracao = "G" Then
                lComandoSql = "Select count(NrFichaRegistro) as TotalFicha from funcionario"
                lComandoSql = lComandoSql + " where inGeraNrFichaRegistro = -1"
                lComandoSql = lComandoSql & " and NrFichaRegistro >=" & pApartirDe
            Else
                lComandoSql = "Select count(NrFichaRegistro) as TotalFicha from funcionario"
                lComandoSql = lComandoSql + " where inGeraNrFichaRegistro = -1"
                lComandoSql = lComandoSql & " and CdFilial = " & Val(PFilial)
                lComandoSql = lComandoSql & " and NrFichaRegistro >=" & pApartirDe
            End If

            ' The count is read through the shared snpWork recordset. If the query cannot be
            ' opened, the check does not block renumbering.
            If Not supCreateRecordset(lComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, snpWork) Then
                ValidaNroFichaInicial = True
            ElseIf snpWork.EOF Then
                ValidaNroFichaInicial = True
                snpWork.Close()
            ElseIf snpWork("totalficha").Value = 0 Then
                ValidaNroFichaInicial = True
                snpWork.Close()
            ElseIf (9999999999.0R - pNroinicial) < snpWork("totalficha").Value Then
                ValidaNroFichaInicial = False
                snpWork.Close()
            Else
                ValidaNroFichaInicial = True
                snpWork.Close()
            End If
        Else
            ValidaNroFichaInicial = True
        End If

    End Function

    Public Sub ocxTab_Click(ByRef PreviousTab As Short)
        Try

            ' Ignored while locPrimeiraVez is True, so setting the tab during loading does not
            ' move focus.
            If locPrimeiraVez = True Then Exit Sub

            Select Case ocxTab.Tab
                Case 0
                    supVoltaCampo(txtNaFilial)
                Case 1
                    ' On the address tab, the current country, UF and municipality are kept in the
                    ' *Ant fields before the user edits them.
                    loccdPaisAnt = LocCdPaisLogradouro
                    loccdUFAnt = LocCdUFLogradouro
                    locCdMunicipioAnt = Val(txtCdMunicipio.Text) ' Conversao necessária pelo problema de arredondamento
                Case 2
                    supVoltaCampo(mskNrBancoContaCor)
                Case 3
                    supVoltaCampo(cboRegPt)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs renumbering for the branch in mskCdFilial. Cmd_Gravarenumera_Click runs first and must
    ''' leave LocGravaRenumeracao at 0; any other value stops the flow right after the user
    ''' confirms.
    ''' </summary>
    Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
        Try
            If mskCdFilial.Text = "0" Or mskCdFilial.Text = "" Then
                supSMsgBox("Selecione a Filial para renumeração.", vbOKOnly + vbInformation)
                Exit Sub
            End If
            LocGravaRenumeracao = 0
            Select Case parEvento
                Case "Renumerar"
                    Call Cmd_Gravarenumera_Click()

                    If supFMsgBox("Deseja renumerar as fichas de registro?", vbYesNo + vbQuestion, 0) = vbYes Then
                        If LocGravaRenumeracao <> 0 Then Exit Sub
                        ' The four actions stay disabled while renumbering. The Finally block
                        ' re-enables them on every exit, including Exit Sub and errors.
                        sbbButtonBar.Buttons("Renumerar").Enabled = False
                        sbbButtonBar.Buttons("grava").Enabled = False
                        sbbButtonBar.Buttons("Limpa").Enabled = False
                        sbbButtonBar.Buttons("Exclui").Enabled = False
                        ' A positive start asks whether lower fichas are included. Yes renumbers
                        ' every flagged employee of the branch (pInicial 0), No renumbers only
                        ' those already at or above the start, and Cancel shows the cancel
                        ' message. Example: start 100 with Yes gives all flagged employees 100,
                        ' 101, ... in admission order; No leaves fichas below 100 untouched.
                        If Val(MsknrRegistroFichaInicial.Text) > 0 Then
                            Select Case supFMsgBox("Deseja renumerar as fichas com número menor que " & (MsknrRegistroFichaInicial.Text) & "?", _
                                   vbYesNoCancel + vbDefaultButton1, 0)
                                Case vbYes
                                    If ValidaNroFichaInicial("F", mskCdFilial.Text, 0, MsknrRegistroFichaInicial.Text, 0) = False Then
                                        supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado.", vbOKOnly + vbInformation)
                                        GoTo L0
                                    End If
                                    ' GeraFichaRegistro returns -1, which equals True here, once
                                    ' its query opened. A return of 0 means the employee query
                                    ' failed, and the flow ends with no further message.
                                    If GeraFichaRegistro(0, MsknrRegistroFichaInicial.Text, mskCdFilial.Text) = True Then
                                        GoTo L0
                                    Else
                                        Exit Sub
                                    End If
                                Case vbNo
                                    If ValidaNroFichaInicial("F", mskCdFilial.Text, 0, MsknrRegistroFichaInicial.Text, MsknrRegistroFichaInicial.Text) = False Then
                                        supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado.", vbOKOnly + vbInformation)
                                        GoTo L0
                                    End If
                                    If GeraFichaRegistro(MsknrRegistroFichaInicial.Text, MsknrRegistroFichaInicial.Text, mskCdFilial.Text) = True Then
                                        GoTo L0
                                    Else
                                        Exit Sub
                                    End If
                                Case vbCancel
                                    GoTo L1
                                Case Else
                                    GoTo L0
                            End Select

L1:
                            supSMsgBox("Processo de renumeração cancelado.", vbOKOnly + vbInformation)

                        End If

L0:

                        ' Reached after every path through the positive-start branch and when the
                        ' start is not positive. Only the literal text "0" triggers renumbering
                        ' from 1, so an empty field or a positive start does nothing more here.
                        If MsknrRegistroFichaInicial.Text = "0" Then
                            If ValidaNroFichaInicial("F", mskCdFilial.Text, 0, MsknrRegistroFichaInicial.Text, 0) = False Then
                                supSMsgBox("Número inicial da ficha de registro inválido para alocar os funcionários. Processo de renumeração cancelado.", vbOKOnly + vbInformation)
                            Else
                                Call GeraFichaRegistro(0, MsknrRegistroFichaInicial.Text, mskCdFilial.Text)
                            End If
                        End If
                    End If
            End Select
            Exit Sub
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
            Exit Sub
        Finally
            sbbButtonBar.Buttons("Renumerar").Enabled = True
            sbbButtonBar.Buttons("grava").Enabled = True
            sbbButtonBar.Buttons("Limpa").Enabled = True
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Renumbers the flagged employees of branch PFilial whose current ficha is at least pInicial,
    ''' ordered by admission date and then old number. They receive pFichaInicial, pFichaInicial+1,
    ''' ... (1 onward when pFichaInicial is 0). Each row is updated by CdMatricula and SqContrato,
    ''' then passed to DeletaFiltroResultadoCod. Returns -1 once the query opened, including after a
    ''' failed update, and 0 only when the query fails.
    ''' </summary>
    Private Function GeraFichaRegistro(pInicial As Object, pFichaInicial As Object, PFilial As Object) As Short
        Dim lValorFicha As Object, lValor As Object
        Dim lComandoSql As String
        Dim lSnpRenum As DAORecordset

        lComandoSql = ""
        lValorFicha = Nothing : lValor = Nothing

        GeraFichaRegistro = 0

        pnlAviso.Visible = True
        ' DoEvents lets the panel paint before the query blocks the UI thread.
        VB6Methods.DoEvents6()

        lComandoSql = "select * from Funcionario"
        lComandoSql = lComandoSql & " where inGeraNrFichaRegistro = -1 "
        lComandoSql = lComandoSql & " and NrFichaRegistro >= " & pInicial
        lComandoSql = lComandoSql & " and cdfilial = " & Val(PFilial)
        lComandoSql = lComandoSql & " order by DtAdmissao,NrFichaRegistro"

        If supCreateRecordset(lComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma, lSnpRenum) = True Then
            ' pFichaInicial may arrive as mask text; with Option Strict Off, "0" compares equal to
            ' 0.
            If pFichaInicial = 0 Then
                lValorFicha = 1
            Else
                lValorFicha = pFichaInicial
            End If
            lValor = 1

            While Not lSnpRenum.EOF
                VB6Methods.DoEvents6()
                ' Progress text such as "3 de 40", using the recordset's RecordCount as the total.
                lblPnlAviso.Text = lValor & " de " & lSnpRenum.RecordCount

                If Not supCreateRecordset("UPDATE Funcionario SET " & "NrFichaRegistro = " & lValorFicha & " WHERE " & "CdMatricula = " & lSnpRenum("cdMatricula").Value & " AND SqContrato = " & lSnpRenum("Sqcontrato").Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                    ' A failed update calls supRollback and returns at once with -1.
                    supRollback()
                    GeraFichaRegistro = -1
                    Exit Function
                End If
                DeletaFiltroResultadoCod(lSnpRenum("cdMatricula").Value, lSnpRenum("Sqcontrato").Value, 0)
                lSnpRenum.MoveNext()
                lValorFicha = lValorFicha + 1
                lValor = lValor + 1
            End While

            lSnpRenum.Close()
            pnlAviso.Visible = False
            VB6Methods.DoEvents6()

            GeraFichaRegistro = -1
        End If
    End Function

    ''' <summary>
    ''' Opens the municipality lookup. When an item is chosen, it fills the municipality, its UF and
    ''' country and the country label, then moves focus to mskCdLogradouro.
    ''' </summary>
    Public Sub txtCdMunicipio_ButtonClick()
        Try

            ' Função de consulta

            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Municipio", "")

            If glbItemSelect <> "" Then

                ' Each supRetiraRetorno call yields the next returned value, so these assignments
                ' (code, description, UF, country) must stay in the lookup's return order.
                txtCdMunicipio.Text = supRetiraRetorno()
                txtCdMunicipio.Description = supRetiraRetorno()
                LocCdUFLogradouro = supRetiraRetorno()
                LocCdPaisLogradouro = supRetiraRetorno()
                lblNmPais.Caption = ProcuraPais(LocCdPaisLogradouro)
                ' glbItemSelect is overwritten with ProcuraUF's result. The two reads that follow
                ' fill ufFilialAtual and the text appended to the country label.
                glbItemSelect = ProcuraUF(LocCdPaisLogradouro, LocCdUFLogradouro) 'Procura e localiza UF
                glbSQL = supRetiraRetorno()
                ufFilialAtual = glbSQL
                glbSQL = supRetiraRetorno()
                lblNmPais.Caption = lblNmPais.Caption & "  -  " & glbSQL
                supVoltaCampo(mskCdLogradouro)
            Else
                ' Nothing chosen, so focus stays on the municipality field.
                supVoltaCampo(txtCdMunicipio)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the loaded branch. It refuses while Existe finds it in Funcionario,
    ''' FuncionarioPadrao or Feriado, or while the eSocial check reports payroll financial records
    ''' for it.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim linscricao As String, lcomandoSql As String
        Dim tipoinscricao As Short
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Existe("Funcionario") Then
            supSMsgBox("Existem funcionários nesta filial.", vbExclamation + vbOKOnly)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Existe("FuncionarioPadrao") Then
            supSMsgBox("O Funcionário padrão indica esta filial.", vbExclamation + vbOKOnly)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Existe("Feriado") Then
            supSMsgBox("Existem feriados cadastrados para esta filial.", vbExclamation + vbOKOnly)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Only the cursor is reset on this path; this method shows no message.
        If eSocial_TemFichaFinanceira_FolhaPagamento_Filial(CShort(mskCdFilial.Text)) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        On Error GoTo ExclusaoDesfeita

        linscricao = ""
        lcomandoSql = ""
        ' LocInclui = 0 means an existing record is loaded; otherwise there is nothing to delete.
        If LocInclui = 0 Then
            If supConfirmaExclusao() Then
                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
                ' The Filial, EnderecoFilial and FILIAL_ENTIDADEEDUCATIVA deletes and the TCE
                ' exclusion share one transaction. A failed delete rolls back and jumps to
                ' clearing the form.
                supBeginTrans()
                lcomandoSql = "Delete from Filial where CdFilial = " & mskCdFilial.Text
                If Not supCreateRecordset(lcomandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                    supRollback()
                    GoTo LimpaFormulario
                End If

                lcomandoSql = "Delete from EnderecoFilial where CdFilial = " & mskCdFilial.Text
                If Not supCreateRecordset(lcomandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecuteSQL, glbPlataforma) Then
                    supRollback()
                    GoTo LimpaFormulario
                End If
                supLogAtualizacao(sbbButtonBar.Menu, "EXC FILIAL-CdFilial:" & Me.mskCdFilial.Text)

                ' Called with 25 and zero matricula and contract, unlike the per-employee calls in
                ' GeraFichaRegistro.
                DeletaFiltroResultadoCod(0, 0, 25)

                lcomandoSql = "DELETE FROM FILIAL_ENTIDADEEDUCATIVA WHERE CD_FILIAL = " & Me.mskCdFilial.Text
                If supExecutaSQL(lcomandoSql, 0, glbDatabaseEmpresaODBC) = False Then
                    supRollback()
                    GoTo LimpaFormulario
                End If

                ' The TCE exclusion gets the branch code through locParametrosTCE before the
                ' commit.
                locParametrosTCE.FieldByName("cdFilial").Value = Val(Me.mskCdFilial.Text)
                locFactoryTriggerTCE.Excluir(locParametrosTCE)

                ' The eSocial log and queue steps run after the commit, so they only follow a
                ' committed deletion.
                supCommitTrans()
                eSocial_LogParametrosCalculo_Grava("Cadastro de Filial", _
                  "EXC FILIAL - CdFilial: " & Me.mskCdFilial.Text & ", NomeFilial: " & Me.txtNmFilial.Text)

                tipoinscricao = CShort(Val(glbTpInscricao))
                ' The inscription joins the first 8 characters of the company inscription with
                ' this branch's number. S-1005 is queued only when eSocial_ValidaEmpresaAgrupadora
                ' passes. S-1020 is always queued and pads the branch part to six digits: company
                ' 12345678000199 with branch 1 gives 12345678000001.
                linscricao = Mid(glbNrInscricao, 1, 8) & Me.mskNrInscricao.Text

                If eSocial_ValidaEmpresaAgrupadora() = True Then 'código necessário por causa do tempo de processamento.
                    EnviarParaFilaEsocial_S1005(CRUD.Excluir, CShort(Val(Me.mskCdFilial.Text)), tipoinscricao, linscricao, #1/1/1900#)
                End If

                EnviarParaFilaEsocial_S1020(CRUD.Excluir, CShort(Val(Me.mskCdFilial.Text)), Mid(glbNrInscricao, 1, 8) & VB6Methods.Format6(Me.mskNrInscricao.Text, "000000", 0, 0), #1/1/1900#)

' Failed deletes also land here, so the form is cleared whether or not the transaction committed.
LimpaFormulario:
                supLimpaForm(Me.Form)
            End If
        Else
            supSMsgBox("Registro não existe para exclusão.", vbExclamation + vbOKOnly)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Call sequencia()
        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 clears the
' form, and other values end the method with the form unchanged.
ExclusaoDesfeita:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select

    End Sub

    ''' <summary>
    ''' Loads the branch with the highest code below the one in mskCdFilial. The first query only
    ''' proves that Filial has rows and warns "Tabela vazia." otherwise. Example: with codes 1, 3
    ''' and 7 and 5 entered, it loads 3; with 1 entered there is no lower code, and nothing changes.
    ''' </summary>
    Public Sub cmdFilialAnterior_Click()
        Try

            cmdFilialAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' supCreateRecordset without a recordset argument leaves its result in glbSnapShot,
            ' which is read below.
            If Not supCreateRecordset("Select top 1 CdFilial from Filial", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then
                cmdFilialAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                cmdFilialAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                supSMsgBox("Tabela vazia.", vbExclamation + vbOKOnly)
                Exit Sub
            End If
            glbSnapShot.Close()

            If Not supCreateRecordset("Select cdFilial from Filial where cdFilial in " & "(Select max(cdFilial) from Filial where CdFilial < " & Val(mskCdFilial.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenSnapShot, glbPlataforma) Then

                cmdFilialAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                cmdFilialAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' The found code is placed in mskCdFilial before MostraDados(True) and HabilitaBotoes
            ' run.
            mskCdFilial.Text = glbSnapShot("cdFilial").Value
            MostraDados(True)
            Call HabilitaBotoes()

            cmdFilialAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
