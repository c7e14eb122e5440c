' Maintains RMIPManutencaoCadastral entries for employees, picked by matrícula, by cargo or by a
' selection, depending on which option button is set. Deletion either removes every row for one
' matrícula and contract, or walks the LocMovimento grid and removes the tpRegistro 0 rows of each
' listed employee, all inside one transaction. The gera and substitui checkboxes exclude each
' other and show or hide the "para" cargo combo. Leaving either cargo combo reloads data through
' ReabreArquivo. Lookup buttons hand their query to shared dialogs through glb* globals and read
' the choice back from glbItemSelect.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmRMIPManutCadastral
    Inherits frmBase

    Private dadosSelecaoFuncionario As Seleciona

    Dim LocNomeTabela As String 'Tabelas Temporárias
    Dim LocNomeTabela2 As String 'Tabelas Temporárias

    Dim locPrimeiraVez As Short

    Dim snpMovimento As DAORecordset

    Dim snpVerbaMVFixo As DAORecordset

    ''' <summary>
    ''' Grid of employees for deletion, indexed (row, column): row 1 holds the matrícula text,
    ''' possibly with a "-" check digit, row 2 the contract number, and columns start at 1.
    ''' </summary>
    Dim LocMovimento(,) As Object

    ''' <summary>
    ''' Matrícula used by the single-employee delete; the grid delete overwrites it on each
    ''' processed column.
    ''' </summary>
    Dim LoccdMatricula As Integer
    Dim locNomePessoa As String

    Dim locContador As Short

    Dim ArrayAnterior(,) As Object

    ''' <summary>
    ''' Set by the cancel button to True (-1 as Short) on confirmation or False (0) otherwise.
    ''' </summary>
    Dim locCancelaProcesso As Short

    Dim locUtilizaAtoLegal As Short

    Dim snpDataControl As DAORecordset

    Private Declare Function GetSystemMetrics Lib "user32" Alias "GetSystemMetrics" (ByVal nIndex As Short) As Short

    'Required by the Visual Basic Form Designer
    Private components As System.ComponentModel.IContainer

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.SUFocusButton
    Public WithEvents mskSqContrato As SUControls.SUMask
    Public WithEvents txtCdMatricula As SUControls.SUMask
    Public WithEvents cmdCancelaProcesso As SUControls.SUCommandButton
    Public WithEvents chkSubstitui As SUControls.SUCheckBox
    Public WithEvents chkgera As SUControls.SUCheckBox
    Public WithEvents cboExerceCargoPara As SUControls.SUComboBox
    Public WithEvents cboExerceCargo As SUControls.SUComboBox
    Public WithEvents lblPara As SUControls.SULabel
    Public WithEvents optExerceCargo As SUControls.SUOptionButton
    Public WithEvents optSeleciona As SUControls.SUOptionButton
    Public WithEvents optMatricula As SUControls.SUOptionButton
    Public WithEvents sbbButtonBar As SUControls.SUButtonBar


    ''' <summary>
    ''' Only records the user's answer in locCancelaProcesso; it stops nothing by itself.
    ''' </summary>
    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        'Essa rotina faz com que o botão cancela processar funcione de uma   *
        'para cancelar o processamento.                                      *
        '*********************************************************************
        Try

            If supFMsgBox("M0001 - Confirma a Cancelamento?", vbQuestion + vbYesNo, 0) = vbYes Then
                locCancelaProcesso = True
            Else
                locCancelaProcesso = False
            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Resets the pointer to default while over the button, so an hourglass left by running work
    ''' does not hide that the button can be clicked.
    ''' </summary>
    Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
        Try

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(cmdCancelaProcesso)

        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub


    ''' <summary>
    ''' Deletes after a confirmation prompt. Selection mode goes to ExcluiSeleciona; the other modes
    ''' check authorization, open a transaction, delete and then commit and clear the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        'Rotina referente a Delecao do Registro
        '*******************************************************************

        If MsgBox6("Excluir todos os lançamentos? " & Chr(13) & "Para excluir individualmente, utilize as teclas shift+del", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Mensagem") = vbNo Then Exit Sub

        ' Selection mode leaves before the authorization check and before any transaction is
        ' opened here.
        If optSeleciona.Value = True Then
            ExcluiSeleciona()
            Exit Sub
        End If

        On Error GoTo error_Renamed
        On Error GoTo 0

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then Exit Sub

        ' Every delete below runs in this transaction, committed at termina_exclui.
        supBeginTrans()

        If optMatricula.Value = True Then
            ' Matrícula mode removes all rows for the matrícula and contract, with no tpRegistro
            ' filter, unlike the grid loop.
            glbSQL = "DELETE from RMIPManutencaoCadastral where cdMatricula = " & LoccdMatricula & " and sqContrato = " & Val(mskSqContrato.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapshot, glbPlataforma) Then GoTo error_Renamed
            GoTo termina_exclui
        End If

        ' Visits every grid column and skips those whose matrícula cell is blank.
        For locContador = 1 To UBound6(LocMovimento, 2)
            If LocMovimento(1, locContador) <> "" Then

                glbSQL = "DELETE FROM RMIPManutencaoCadastral WHERE"

                ' The character before the last one is cut out: "123456-7" has length 8, so Mid(1,
                ' 6) gives "123456" and Mid(8, 1) gives "7", giving 1234567.
                If InStr(LocMovimento(1, locContador), "-") Then
                    glbSQL = glbSQL & " CdMatricula = " & Val(Mid(LocMovimento(1, locContador), 1, Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), Len6(LocMovimento(1, locContador)), 1))

                    LoccdMatricula = Mid(LocMovimento(1, locContador), 1, Len6(LocMovimento(1, locContador)) - 2) & Mid(LocMovimento(1, locContador), Len6(LocMovimento(1, locContador)), 1)
                Else
                    glbSQL = glbSQL & " CdMatricula = " & Val(LocMovimento(1, locContador))

                    LoccdMatricula = LocMovimento(1, locContador)
                End If

                glbSQL = glbSQL & " AND SqContrato = " & Val(LocMovimento(2, locContador))

                ' Only tpRegistro 0 rows are removed in this mode.
                glbSQL = glbSQL & " AND tpRegistro = 0"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TipoSnapshot, glbPlataforma) Then GoTo error_Renamed
            End If
        Next locContador

termina_exclui:
        supCommitTrans()

        supLimpaForm(Me)

        Exit Sub

' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2 falls
' through to clear the form, and anything else leaves the form as it is.
error_Renamed:

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2

            Case Else
                Exit Sub
        End Select

        supLimpaForm(Me)
    End Sub

    ''' <summary>
    ''' The navigation buttons all pass the form and 0 to modGPLIB, which moves between employees.
    ''' </summary>
    Private Sub cmdFuncionarioAnterior_Click() Handles cmdFuncionarioAnterior.Click
        Try
            modGPLIB.Objeto_cmdFuncionarioAnterior(Me, 0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioPrimeiro_Click() Handles cmdFuncionarioPrimeiro.Click
        Try
            modGPLIB.Objeto_cmdFuncionarioPrimeiro(Me, 0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioProximo_Click() Handles cmdFuncionarioProximo.Click
        Try
            modGPLIB.Objeto_cmdFuncionarioProximo(Me, 0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdFuncionarioUltimo_Click() Handles cmdFuncionarioUltimo.Click
        Try
            modGPLIB.Objeto_cmdFuncionarioUltimo(Me, 0)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Gera and substitui exclude each other: checking gera clears substitui and hides the target
    ''' cargo combo, and unchecking it shows the combo again.
    ''' </summary>
    Private Sub chkGera_Click() Handles chkgera.Click
        Try
            If chkgera.Value = 1 Then
                chkSubstitui.Value = 0

                cboExerceCargoPara.Visible = False
                lblPara.Visible = False
            Else
                cboExerceCargoPara.Visible = True
                lblPara.Visible = True
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checking substitui clears gera and shows the target combo. If substitui is unchecked while
    ''' gera is checked, the combo is hidden. With both unchecked, visibility is left as it is.
    ''' </summary>
    Private Sub chkSubstitui_Click() Handles chkSubstitui.Click
        Try
            If chkSubstitui.Value = 1 Then
                chkgera.Value = 0
                cboExerceCargoPara.Visible = True
                lblPara.Visible = True
            ElseIf chkgera.Value = 1 Then
                cboExerceCargoPara.Visible = False
                lblPara.Visible = False
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the shared query globals, opens supConsultaTabela and copies the chosen matrícula and
    ''' contract into the fields. The button is disabled while the dialog is open.
    ''' </summary>
    Private Sub CmdBotaoConsultaEspecifica_Click() Handles CmdBotaoConsultaEspecifica.Click
        '*********************************************************************
        '* Comportamento:                                                    *
        '*    - Seleção da Matrícula através de Consulta                     *
        '*********************************************************************
        Try

            CmdBotaoConsultaEspecifica.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Platform 1 identifies the database by its DAO name with an empty connect string.
            ' Other platforms pass the ODBC connect string and an empty name.
            If glbPlataforma = 1 Then

                glbConnect = ""

                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""

                glbConnect = glbDatabaseEmpresaODBC.Connect

            End If

            glbTituloConsulta = "Cadastro Diária"
            glbNomeTabela = "TORSATECMovimentoDiaria"
            ' The three field names match the three column titles and the widths 30, 9 and 5.
            glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
            glbNomeColunas = "[Nome] [Matr.] [Contr.]  "
            glbTamanhoColunas = "30 9 5 "
            glbRetorno = "cdmatricula sqContrato"
            ' Only contracts with at least one TORSATECMovimentoDiaria row are offered.
            glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
            glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL & " and EXISTS(select TORSATECMovimentoDiaria.cdMatricula from TORSATECMovimentoDiaria "
            glbSQL = glbSQL & "                   where (Funcionario.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
            glbSQL = glbSQL & "                      and Funcionario.sqContrato = TORSATECMovimentoDiaria.sqContrato))"

            supConsultaTabela("", Nothing)

            CmdBotaoConsultaEspecifica.Enabled = True

            ' supRetiraRetorno returns the matrícula, and whatever is left in glbItemSelect is
            ' then taken as the contract number.
            If glbItemSelect <> "" Then 'glbItemSelect contém os dados da seleção
                glbCdMatricula = supRetiraRetorno()
                glbSqContrato = glbItemSelect
            Else 'Como não selecionou retorna branco e a linha anterior
                glbCdMatricula = ""
                glbSqContrato = 0
                supVoltaCampo(txtCdMatricula)
                Exit Sub
            End If

            ' The mask turns 1234567 into "123456-7", the same dashed form that the grid delete
            ' strips back out.
            txtCdMatricula.Text = Format6(glbCdMatricula, "######-#", 0, 0)
            mskSqContrato.Text = glbSqContrato

            supVoltaCampo(mskSqContrato)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub mskSqContrato_ButtonClick() Handles mskSqContrato.ButtonClick
        Try
            modGPLIB.Objeto_cmdBotaoConsultaContrato(Me)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only "Seleciona" is handled; other events are ignored. Errors here show a translated
    ''' critical message instead of going through supTrataErro.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Try

            Select Case parEvento
                Case "Seleciona"
                    cmdSeleciona_Click()
            End Select

        Catch e As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

        End Try
    End Sub


    Private Sub txtCdMatricula_ButtonClick() Handles txtCdMatricula.ButtonClick
        Try

            ' Passes 0 and "MV Variavel" on to the shared matrícula lookup.
            modGPLIB.Objeto_cmdBotaoConsultaMatricula(Me, 0, "MV Variavel")

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub txtNmFuncionario_ButtonClick() Handles txtNmFuncionario.ButtonClick
        Try

            modGPLIB.Objeto_cmdBotaoConsultaPessoa(Me, False, -1, "MV Variavel")

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' No reload happens when focus moves to a mode option or checkbox, so switching mode does not
    ''' reload. In selection mode a reload needs gera checked and a cargo chosen; in other modes
    ''' leaving the combo always reloads.
    ''' </summary>
    Private Sub cboExerceCargo_Leave() Handles cboExerceCargo.Leave
        Try

            If ActiveControl6 Is optMatricula Then Exit Sub
            If ActiveControl6 Is optExerceCargo Then Exit Sub
            If ActiveControl6 Is optSeleciona Then Exit Sub
            If ActiveControl6 Is chkgera Then Exit Sub
            If ActiveControl6 Is chkSubstitui Then Exit Sub

            If optSeleciona.Value = True Then
                If chkgera.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    If cboExerceCargo.ListIndex <> -1 Then ReabreArquivo()
                End If
            Else
                ReabreArquivo()
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' With substitui checked, both the source and target cargo must be chosen before reloading;
    ''' otherwise leaving the combo always reloads.
    ''' </summary>
    Private Sub cboExerceCargoPara_Leave() Handles cboExerceCargoPara.Leave
        Try

            If ActiveControl6 Is optMatricula Then Exit Sub
            If ActiveControl6 Is optExerceCargo Then Exit Sub
            If ActiveControl6 Is optSeleciona Then Exit Sub
            If ActiveControl6 Is chkgera Then Exit Sub
            If ActiveControl6 Is chkSubstitui Then Exit Sub

            If chkSubstitui.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If Not cboExerceCargo.ListIndex = -1 And Not cboExerceCargoPara.ListIndex = -1 Then ReabreArquivo()
            Else
                ReabreArquivo()
            End If

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
