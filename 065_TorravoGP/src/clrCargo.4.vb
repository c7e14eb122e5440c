' Handles the button-bar actions and navigation buttons of the Cargo (job position) maintenance
' form. These actions save after a chain of field checks, clear the form, print a grouped listing,
' and step to the first, next or last Cargo. The navigation handlers fill the shared SnpCargo
' recordset and hand it to TestaCargoLido to load the form. The save routine later reads
' SnpCargo.EOF to choose the value of locOperacaoLog. sbbButtonBar_Imprime swaps the tabs for the
' print frame and remembers the Exclui state. cmdOK_Click prints the report, and FimRelatorio
' undoes those swaps and restores the buttons.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary

Partial Public Class clrCargo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Runs the checks in a fixed order and stops at the first failure, mostly with focus sent back
    ''' to that field. Only then does it check authorization, set locOperacaoLog and call
    ''' MontaRegistroCargo. The Finally block resets the mouse pointer on every Exit Sub taken
    ''' inside the Try.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        ' Opened only when both a deactivation date and a Cargo code are present, and closed on
        ' both the blocking and the passing path.
        Dim glbsnpCargoLote As DAORecordset

        Try
            'Grava 

            Call TrocaTab(picTabs, 0)

            ' Each supCampoPreenchido check that returns False ends the save with nothing written.
            If Not supCampoPreenchido(txtNmCargo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(txtDsCargo) Then
                Exit Sub
            End If

            ' The deactivation date and the eSocial law number require each other: if either one
            ' is filled, the other becomes mandatory.
            If Trim(mskdtDesativacao.Text) <> "" Then
                If Not supCampoPreenchido(mskNrLei_eSocial) Then
                    Exit Sub
                End If
            End If

            If Trim(mskNrLei_eSocial.Text) <> "" Then
                If Not supCampoPreenchido(mskdtDesativacao) Then
                    Exit Sub
                End If
            End If


            'eSocial
            If cboAcumulacaoCargo.ListIndex <= 0 Or cboCargoDedicacaoExclusiva.ListIndex <= 0 Or cboTpProvimento.ListIndex <= 0 Then
                ' ListIndex -1 means no selection. If any of the three eSocial combos is at 0 or
                ' -1, tab 0 is brought forward before their required checks run.
                Call TrocaTab(picTabs, 0)
            End If

            If Not supCampoPreenchido(cboAcumulacaoCargo) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboCargoDedicacaoExclusiva) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(cboTpProvimento) Then
                Exit Sub
            End If

            ' Unlike the checks above, a blank CBO group shows its own message here and refocuses
            ' the field directly.
            If Trim(mskCdGrupoCboCargo.Text) = "" Then
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                Call supVoltaCampo(mskCdGrupoCboCargo)

                Exit Sub
            End If

            ' The lookup result is stored as the field's Description, and an empty result is read
            ' as an unregistered group.
            mskCdGrupoCboCargo.Description = ProcuraGrupoCboCargo(mskCdGrupoCboCargo.Text)

            If mskCdGrupoCboCargo.Description = "" Then

                Call TrocaTab(picTabs, 0)
                Call supSMsgBox("Grupo do CBO não cadastrado.", MB_EXCLAMATION)
                Call supVoltaCampo(mskCdGrupoCboCargo)

                Exit Sub
            End If

            ' Val("00") is 0, so a CBO code typed as zeros counts as empty.
            If mskCdCboCargo.Text = "" Or Val(mskCdCboCargo.Text) = 0 Then

                Call TrocaTab(picTabs, 0)
                Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)
                Call supVoltaCampo(mskCdCboCargo)

                Exit Sub
            End If

            ' The code is looked up under the group just validated, so the group and code must
            ' exist as a pair.
            mskCdCboCargo.Description = ProcuraCboCargo(mskCdGrupoCboCargo.Text, mskCdCboCargo.Text)

            If mskCdCboCargo.Description = "" Then

                Call supSMsgBox("Código do CBO não cadastrado.", MB_EXCLAMATION)
                Call supVoltaCampo(mskCdCboCargo)

                Exit Sub
            End If

            ' The Cargo group is optional. When a nonzero code is typed, its Description must
            ' already be filled, because this routine does not look it up itself.
            If mskcdCargoGrupo.Text <> "" And Val(mskcdCargoGrupo.Text) <> 0 Then
                If mskcdCargoGrupo.Description = "" Then
                    Call supSMsgBox("Este campo tem conteúdo obrigatório.", MB_EXCLAMATION)

                    Call supVoltaCampo(mskcdCargoGrupo)
                    Exit Sub
                End If
            End If

            ' Deactivation rules apply only to an existing code.
            If mskdtDesativacao.Text <> "" And mskCdCargo.Text <> "" Then
                ' A past date, such as one day before today, is rejected only when the eSocial
                ' S1000 initial load exists and locGuardaDtDesativacao does not hold a date.
                If modeSocial.eSocialFila.TemCargaInicialS1000 And VB6Methods.CDate6(mskdtDesativacao.Text) < VB6Methods.CDate6(Today) And IsDate(locGuardaDtDesativacao) = False Then

                    Call supSMsgBox("Data da Desativação é menor que a Data Atual.", MB_EXCLAMATION)
                    Call supVoltaCampo(mskdtDesativacao)
                    Exit Sub
                End If

                ' Selects the employees of this Cargo whose dtRescisao is null. If the query
                ' cannot be created, the save stops with no message from this routine.
                If Not supCreateRecordset("SELECT cdMatricula " & "FROM Funcionario, Cargo " & "WHERE CARGO.cdCargo = FUNCIONARIO.cdCargo " & "AND dtRescisao IS NULL " & "AND Funcionario.cdcargo = " & Val(mskCdCargo.Text), enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, glbsnpCargoLote) Then
                    Exit Sub
                End If

                ' Any returned row blocks the deactivation, and the recordset is closed before
                ' leaving.
                If Not glbsnpCargoLote.EOF Then
                    Call supSMsgBox("Existem funcionários ativos com este Cargo, não é possível desativá-lo.", MB_EXCLAMATION)
                    Call supVoltaCampo(mskdtDesativacao)

                    glbsnpCargoLote.Close()

                    Exit Sub
                End If

                glbsnpCargoLote.Close()

            End If

            ' Blank numeric fields become "0" so that later code and the record builder see
            ' numbers. These visible changes stay even if the save stops further down.
            If msknrCargaHoraria.Text = "" Then
                msknrCargaHoraria.Text = "0"
            End If

            If mskcdCargoPromocao.Text = "" Then
                mskcdCargoPromocao.Text = "0"
            End If

            If mskNroMeses.Text = "" Then
                mskNroMeses.Text = "0"
            End If

            If mskcdSequenciaFaixa.Text = "" Then
                mskcdSequenciaFaixa.Text = "0"
            End If

            ' After LeituraCargoPromocao, an empty Description means the promotion target was not
            ' found. A locCargoPromocao equal to this Cargo's own code means it promotes to
            ' itself.
            If Val(mskcdCargoPromocao.Text) <> 0 Then
                Call LeituraCargoPromocao()

                If mskcdCargoPromocao.Description = "" Then
                    Call supSMsgBox("Cargo de Promoção não cadastrado.", MB_EXCLAMATION)
                    Call supVoltaCampo(mskcdCargoPromocao)
                    Exit Sub
                ElseIf locCargoPromocao = CShort(mskCdCargo.Text) Then
                    Call supSMsgBox("Cargo de Promoção promove para o cargo atual.", MB_EXCLAMATION)
                    Call supVoltaCampo(mskcdCargoPromocao)
                    Exit Sub
                ElseIf locInstalado Then
                    If Val(mskcdGrupoFaixaSalarial.Text) = 0 Then
                        Call supSMsgBox("Informe o grupo da Faixa para Promoção.", MB_EXCLAMATION)
                        Call supVoltaCampo(mskcdGrupoFaixaSalarial)
                        Exit Sub
                    ElseIf Val(mskcdSequenciaFaixa.Text) = 0 Then
                        Call supSMsgBox("Informe a sequência da Faixa para Promoção.", MB_EXCLAMATION)
                        Call supVoltaCampo(mskcdSequenciaFaixa)
                        Exit Sub
                    End If
                End If
            End If

            ' The TCE field and critique checks run after all local checks, and either one
            ' returning False ends the save.
            If Not locFactoryTriggerTCE.ValidarCampos() Then
                Exit Sub
            End If

            If Not locFactoryTriggerTCE.Critica(locParametrosTCE) Then
                Exit Sub
            End If

            ' The hourglass is set before the authorization check, and the Finally block restores
            ' it if authorization is refused.
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            ' EOF means no Cargo is loaded in SnpCargo, giving 0; a loaded record gives -1.
            If SnpCargo.EOF Then
                locOperacaoLog = 0
            Else
                locOperacaoLog = -1
            End If

            Call MontaRegistroCargo()

            ' On failure the entered data stays for correction; on success the whole form is
            ' cleared.
            If Not (locMontaRegistroCargo) Then
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                Call supLimpaForm(Form)

            End If

        Catch ex As Exception
            ' Any exception is passed to supTrataErro through the Err object.
            Call supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Visibility is flipped, not set, and FimRelatorio flips it back after printing. Imprime,
    ''' Grava and Exclui are disabled meanwhile so the pair stays matched. The defaults are numeric
    ''' order with the deactivated-Cargo box unchecked.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Try
            picTabs.Visible = Not picTabs.Visible
            fraImpressao.Visible = Not fraImpressao.Visible

            ' In the desktop environment the print frame gets a fixed position and height.
            If supAmbienteDesktop() Then
                fraImpressao.Top = 1800
                fraImpressao.Height = 5990
            End If

            OptNumerica.Value = True
            chkCargoDesativado.Value = 0

            ' Saves whether Exclui was enabled, so FimRelatorio re-enables it only in that case.
            If sbbButtonBar.Buttons("Exclui").Enabled = True Then
                lochabilitaexclui = True
            Else
                lochabilitaexclui = False
            End If

            sbbButtonBar.Buttons("Exclui").Enabled = False 'desativa botao excluir
            sbbButtonBar.Buttons("Grava").Enabled = False 'desativa botao gravar
            sbbButtonBar.Buttons("Imprime").Enabled = False

            Call supVoltaCampo(cmdOK)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Returns the form to code entry: Grava, Exclui and both Ato Legal buttons are disabled, the
    ''' code field is enabled, tab 0 is shown and the eSocial combos are cleared.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            cmdAtoLegal.Enabled = False
            mskCdCargo.Enabled = True
            ' Alterado em 28/11/2016: Devido a Ficha de Registro do Empregado não fica aberta após o Limpa.
            picTabs.Visible = True
            Call TrocaTab(picTabs, 0)
            Call Limpa_form()
            Call sequencia()
            Me.cboAcumulacaoCargo.ListIndex = -1
            Me.cboCargoDedicacaoExclusiva.ListIndex = -1
            ' Alteração 09022018
            ' Alterando combo para ficar em de acordo com as novas opções do eSocial
            Me.cboContagemTempoEspecial.ListIndex = -1
            mskNrLei_eSocial.Text = ""
            cmdAtoLegalESocial.Enabled = False
            Call supVoltaCampo(mskCdCargo)

            ' Empties locContainerCargoFuncao so its data does not carry over into the next Cargo.
            Call locContainerCargoFuncao.DeleteAll()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Acts only when cmdOK is the active control. The function and faixa options hand off to their
    ''' own print routines and return at once, so FimRelatorio is not called on those paths here.
    ''' </summary>
    Public Sub cmdOK_Click()

        Dim locContaCargo As Short
        Dim locSQLText As String = ""
        Dim locOrdem As String = ""
        Dim locNomeForm As New VB6FixedString(5)
        Dim locQuebraGrupo As Short
        Dim locLinha As String
        Dim snpRelatorio As DAORecordset

        Try
            If Form.ActiveControl6 Is cmdOK Then
                If optFuncao.Value Then
                    If optGrupoNumerica.Value Then
                        Call ImprimeFuncaoCargo()
                    Else
                        Call ImprimeCargoFuncao()
                    End If
                    Exit Sub
                ElseIf optFaixa.Value = True Then
                    Call ImprimeCargoFaixa()
                    Exit Sub

                End If

                ' The RIGHT JOIN keeps Cargos with no group, which come back with null Grupo and
                ' dsGrupo.
                locSQLText = "SELECT CargoGrupo.cdCargoGrupo AS Grupo, " & "CargoGrupo.dsCargoGrupo AS dsGrupo, Cargo.* " & "FROM CargoGrupo RIGHT JOIN Cargo " & "ON CargoGrupo.cdCargoGrupo = Cargo.cdCargoGrupo"

                ' A checked box limits the listing to Cargos with no deactivation date.
                If chkCargoDesativado.Value <> 0 Then
                    locSQLText = locSQLText & " WHERE Cargo.dtDesativacao IS NULL"
                End If

                ' The group order opens the ORDER BY, and the Cargo order is appended after a
                ' comma. For example, numeric group with alphabetic Cargo gives ORDER BY
                ' CargoGrupo.cdCargoGrupo, dsCargo.
                If optGrupoNumerica.Value Then
                    locSQLText = locSQLText & " ORDER BY CargoGrupo.cdCargoGrupo"
                ElseIf optGrupoAlfabetica.Value Then
                    locSQLText = locSQLText & " ORDER BY CargoGrupo.dsCargoGrupo"
                End If

                If OptNumerica.Value Then
                    locSQLText = locSQLText & ", cdCargo"

                ElseIf OptAlfabetica.Value Then
                    locSQLText = locSQLText & ", dsCargo"

                End If

                ' A failed query exits silently, and an empty result shows a message and closes
                ' the recordset.
                If Not supCreateRecordset(locSQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, snpRelatorio) Then
                    Exit Sub
                ElseIf snpRelatorio.EOF Then
                    Call supSMsgBox("Tabela vazia.", MB_EXCLAMATION)
                    Call snpRelatorio.Close()

                    Exit Sub
                End If

                If OptNumerica.Value Then
                    locOrdem = "Ordem Numérica"
                ElseIf OptAlfabetica.Value Then
                    locOrdem = "Ordem Alfabética"

                End If

                ' The header is passed as <@...@> segments: company name, chosen order, and
                ' reference month formatted mm/yyyy.
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

                ' Alterada chamada de supImprimeRelatorio para supInicializaRelatorio em 26/05/2004.
                If Not supInicializaRelatorio(30, "<@" & glbNomeEmpresa & "@>" & "<@" & locOrdem & "@>" & "<@Data Ref.: " & VB6Methods.Format6(glbdtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    ' Even when initialization fails, FimRelatorio closes the recordset and
                    ' restores the screen and buttons.
                    Call FimRelatorio(snpRelatorio)
                    Exit Sub
                End If

                ' The group code, blank and description columns are filled only when Grupo differs
                ' from the previous row and are blanked otherwise. With groups 1, 1, 2, the header
                ' columns print on the first and third rows. Starting at 0 makes the first row
                ' print its header unless its group is 0.
                locQuebraGrupo = 0

                Do While snpRelatorio.EOF = False
                    ' A cancelled report leaves the loop but still prints the total and finalizes.
                    If glbRelatorioCancelado Then

                        Exit Do
                    End If

                    If locQuebraGrupo <> snpRelatorio("Grupo").Value Then
                        ' A null group prints 0 with an empty description.
                        glbColunas(1).dsTexto = If(IsNull(snpRelatorio("Grupo").Value) = True, 0, snpRelatorio("Grupo").Value)
                        glbColunas(2).dsTexto = " "

                        If IsNull(snpRelatorio("Grupo").Value) Then
                            glbColunas(3).dsTexto = ""
                        Else
                            glbColunas(3).dsTexto = snpRelatorio("dsGrupo").Value
                        End If

                        locQuebraGrupo = snpRelatorio("Grupo").Value
                    Else
                        glbColunas(1).dsTexto = ""
                        glbColunas(2).dsTexto = ""
                        glbColunas(3).dsTexto = ""
                    End If

                    glbColunas(4).dsTexto = " "
                    glbColunas(5).dsTexto = snpRelatorio("cdCargo").Value
                    glbColunas(6).dsTexto = " "
                    glbColunas(7).dsTexto = snpRelatorio("dsCargo").Value
                    glbColunas(8).dsTexto = " "
                    ' The CBO prints as a four-digit group, a dash and a two-digit code, so 2521
                    ' and 5 become "2521-05".
                    glbColunas(9).dsTexto = VB6Methods.Format6(snpRelatorio("cdGrupoCboCargo").Value, "0000", 0, 0) & "-" & VB6Methods.Format6(snpRelatorio("cdCboCargo").Value, "00", 0, 0)
                    glbColunas(10).dsTexto = " "
                    glbColunas(11).dsTexto = snpRelatorio("nrLeiCargo").Value
                    glbColunas(12).dsTexto = " "
                    glbColunas(13).dsTexto = VB6Methods.Format6(snpRelatorio("dtLeiCargo").Value, "dd/mm/yyyy", 0, 0)
                    glbColunas(14).dsTexto = " "
                    ' VagasDoCargo is called once per row and formatted with thousands grouping.
                    glbColunas(15).dsTexto = VB6Methods.Format6(VagasDoCargo(snpRelatorio("cdCargo").Value), "###,###", 0, 0)
                    glbColunas(16).dsTexto = " "
                    glbColunas(17).dsTexto = "     " & snpRelatorio("nrCargaHoraria").Value & "     "

                    Call supMontaImprimeLinhaDetalhe()
                    ' Counts printed detail rows only, so rows skipped by cancellation are left
                    ' out of the total.
                    locContaCargo = locContaCargo + 1
                    Call snpRelatorio.MoveNext()
                Loop

                locLinha = ""
                Call supImprimeLinha(locLinha, "")
                locLinha = "Total de Cargos Listados........... " & locContaCargo
                Call supImprimeLinha(locLinha, "")

                ' Alterado 09/05/2001
                Call supFinalizaRelatorio(Nothing)
                Call FimRelatorio(snpRelatorio)

            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the report recordset and reverses the toggles made by Imprime. If the code field is
    ''' still enabled, no Cargo is loaded and focus returns to it. Otherwise Exclui is restored only
    ''' if it was enabled before printing, Grava is recomputed from permissions and focus goes to
    ''' the name.
    ''' </summary>
    Private Sub FimRelatorio(ByVal snpRelatorio As DAORecordset)

        snpRelatorio.Close()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        sbbButtonBar.Buttons("Imprime").Enabled = True
        fraImpressao.Visible = Not fraImpressao.Visible
        picTabs.Visible = Not picTabs.Visible

        If mskCdCargo.Enabled = True Then
            Call supVoltaCampo(mskCdCargo)
        Else
            If lochabilitaexclui = True Then
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            Else
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)

            Call supVoltaCampo(txtNmCargo)
        End If
    End Sub


    ''' <summary>
    ''' Loads the lowest cdCargo through a MIN subquery into SnpCargo. The button is disabled during
    ''' the query and re-enabled on the found path.
    ''' </summary>
    Public Sub cmdPrimeiroCargo_Click()

        Dim snpCargo_SQLText As String

        Try
            cmdPrimeiroCargo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            snpCargo_SQLText = "SELECT *  " & "FROM Cargo " & "WHERE CdCargo IN " & "(" & "SELECT MIN(cdCargo) " & "FROM cargo" & ")"

            If Not supCreateRecordset(snpCargo_SQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            ' With no Cargo found, the form goes back to code entry.
            If SnpCargo.EOF = True Then
                mskCdCargo.Enabled = True
                Call supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                SnpCargo.MoveFirst()

                ' TestaCargoLido fills the form from SnpCargo. The code is then locked, and Exclui
                ' and Grava follow the permission checks.
                Call TestaCargoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                mskCdCargo.Enabled = False
                cmdAtoLegal.Enabled = True
                Call supVoltaCampo(txtNmCargo)

                cmdPrimeiroCargo.Enabled = True

                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Finds the smallest cdCargo greater than the current one. A blank code gives Val 0, so the
    ''' first positive code is loaded.
    ''' </summary>
    Public Sub cmdProximoCargo_Click()

        Dim snpCargo_SQLText As String

        Try
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            snpCargo_SQLText = "SELECT * " & "FROM Cargo " & "WHERE cdCargo IN " & "(" & "SELECT MIN(cdCargo) " & "FROM Cargo " & "WHERE cdCargo > " & Val(mskCdCargo.Text) & ")"

            If Not supCreateRecordset(snpCargo_SQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            ' Past the last Cargo, the code field is re-enabled instead of wrapping around to the
            ' first record.
            If SnpCargo.EOF Then
                mskCdCargo.Enabled = True
                Call supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                Call TestaCargoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                mskCdCargo.Enabled = False

                cmdAtoLegal.Enabled = True
                Call supVoltaCampo(txtNmCargo)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the highest cdCargo through a MAX subquery, in the same way as the first-record
    ''' handler.
    ''' </summary>
    Public Sub cmdUltimoCargo_Click()

        Dim snpCargo_SQLText As String

        Try
            cmdUltimoCargo.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            snpCargo_SQLText = "SELECT * " & "FROM Cargo " & "WHERE CdCargo IN " & "(" & "SELECT MAX(cdCargo) " & "FROM cargo" & ")"

            If Not supCreateRecordset(snpCargo_SQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, SnpCargo) Then
                Exit Sub
            End If

            If SnpCargo.EOF = True Then
                mskCdCargo.Enabled = True
                Call supVoltaCampo(mskCdCargo)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            Else
                ' The subquery returns only rows with the maximum code, so moving last stays
                ' within that result.
                SnpCargo.MoveLast(0)
                Call TestaCargoLido()

                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                mskCdCargo.Enabled = False
                cmdAtoLegal.Enabled = True

                Call supVoltaCampo(txtNmCargo)

                cmdUltimoCargo.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns -1 when any employee row has this Cargo, with no dtRescisao filter, unlike the
    ''' active-only check in the save. It returns 0 when there is none or the query fails.
    ''' </summary>
    Private Function ConsisteCargoFuncionario() As Short
        Dim snpCargo As DAORecordset
        Dim locSQLText As String

        ConsisteCargoFuncionario = 0

        locSQLText = "SELECT * " & "FROM Funcionario " & "WHERE cdCargo = " & Val(mskCdCargo.Text)

        If Not supCreateRecordset(locSQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, snpCargo) Then
            Exit Function
        End If

        If snpCargo.EOF = False Then
            ConsisteCargoFuncionario = -1
        End If

        snpCargo.Close()
    End Function

    ''' <summary>
    ''' Returns cdCargo of the first Cargo whose promotion target is ParCargo within the same plano
    ''' and padrão salarial, or 0 if none or if the query fails. Concatenating "" turns Nothing into
    ''' an empty string, which Val reads as 0.
    ''' </summary>
    Private Function ConsisteCargoPromocao(ByVal ParCargo As Object, ByVal ParPadraoSal As Object, ByVal ParPlanoSal As Object) As Short
        Dim snpCargo As DAORecordset
        Dim locSQLText As String

        ConsisteCargoPromocao = 0

        locSQLText = "SELECT * " & "FROM Cargo " & "WHERE CdCargoPromocao = " & Val(ParCargo & "") & " AND " & "cdPlanoSal = " & Val(ParPlanoSal & "") & " AND " & "cdPadraoSal = " & Val(ParPadraoSal & "")

        If Not supCreateRecordset(locSQLText, enumSUCreateRecordsetOptions.sucro_Default, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supRSTipoSnapshotSomenteLeitura, glbPlataforma, snpCargo) Then
            Exit Function
        End If

        If snpCargo.EOF = False Then
            ConsisteCargoPromocao = snpCargo("cdCargo").Value
        End If

        snpCargo.Close()
    End Function

End Class
