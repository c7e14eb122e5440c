' Drives the start date of the Abono Permanência on the employee registration form and declares
' the controller's shared state fields. The combo box decides whether the date field can be used:
' leaving it with the second entry selected enables the date, and any other choice disables and
' empties it. The date can be typed and checked when focus leaves the field, or picked through the
' calendar form, which passes its value through the glbdtCalendario global. Each handler catches
' its own exceptions and passes them to supTrataErro instead of raising them.
Imports GP.Dominio
Imports GP.Comum
Imports SysUtils = SULibrary.modSULIB
Imports SUApp = SUControls.modSUControls
Imports GP.DAO
Imports LayoutsESocial

Partial Public Class clrRegistroEmpregado
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Rejects an invalid typed date before the calendar opens, so the calendar starts from either
    ''' empty text or a date that passed supValidaData.
    ''' </summary>
    Public Sub dtaInicioAbonoPermancencia_ButtonClick()
        Try
            If dtaInicioAbonoPermancencia.Text <> "" Then
                If Not SysUtils.supValidaData(dtaInicioAbonoPermancencia) Then
                    SysUtils.supVoltaCampo(dtaInicioAbonoPermancencia)
                    Exit Sub
                End If
            End If

            ' Seeds the shared global the calendar exchange relies on. The position globals are
            ' set only in the desktop environment.
            glbdtCalendario = dtaInicioAbonoPermancencia.Text
            If SysUtils.supAmbienteDesktop() Then
                glbTopCalendario = CObj(MyBase.Form).Top + CObj(dtaInicioAbonoPermancencia).Top + 3200
                glbLeftCalendario = CObj(MyBase.Form).Left + CObj(dtaInicioAbonoPermancencia).Left
            End If

            ' The argument 1 means modal in VB6 terms, so glbdtCalendario is read only after the
            ' calendar has closed.
            GPForms.frmCalendario.Show(1)

            ' A result that does not parse as a date leaves the field's text unchanged and returns
            ' focus to the field.
            If VBLibrary.VB6Methods.IsDate6(glbdtCalendario) Then
                dtaInicioAbonoPermancencia.Text = glbdtCalendario
            Else
                SysUtils.supVoltaCampo(dtaInicioAbonoPermancencia)
                Exit Sub
            End If
            ' Moves focus onward as if the user had pressed Tab.
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub cmbAbonoPermancencia_Leave()
        Try
            If Not SysUtils.supValidaCampo(cmbAbonoPermancencia) Then Exit Sub
            If Not SysUtils.supCampoPreenchido(cmbAbonoPermancencia) Then Exit Sub

            ' Only index 1, the second list entry, enables the date. Any other choice also clears
            ' the text, so no stale date remains.
            If cmbAbonoPermancencia.ListIndex = 1 Then
                dtaInicioAbonoPermancencia.Enabled = True
            Else
                dtaInicioAbonoPermancencia.Enabled = False
                dtaInicioAbonoPermancencia.Text = String.Empty
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub dtaInicioAbonoPermancencia_Leave()


        Try
            If Not SysUtils.supValidaCampo(dtaInicioAbonoPermancencia) Then Exit Sub
            If Not SysUtils.supCampoPreenchido(dtaInicioAbonoPermancencia) Then Exit Sub

            ' modGPLIB.ValidaData runs its own check first. Text that passes it but fails IsDate6
            ' gets the explicit message and focus back.
            If Not modGPLIB.ValidaData(dtaInicioAbonoPermancencia) Then Exit Sub

            If Not VBLibrary.VB6Methods.IsDate6(dtaInicioAbonoPermancencia.Text) Then
                SysUtils.supSMsgBox("Data de Início do Abono Permanência inválida.", 64)
                SysUtils.supVoltaCampo(dtaInicioAbonoPermancencia)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Dim locSql As String = ""
    'Variável temporária para guardar o conteúdo do campo da tabela
    'antes de ser alterado.
    Dim LocDsConteudoAnterior As String = ""
    Dim locMsg As String = ""
    ''' <summary>
    ''' One-character fixed-length strings: a longer value is cut and a shorter one padded to length
    ''' 1.
    ''' </summary>
    Dim glfTpInss As New VBLibrary.VB6FixedString(1)
    Dim glfDtSelec As String = ""
    Dim glfTpINSSAnt As New VBLibrary.VB6FixedString(1)

    ''' <summary>
    ''' Public, so other code can read the employee selection data held here.
    ''' </summary>
    Public dadosSelecaoFuncionario As New Seleciona()

    Public glfMascara As String = ""

    Public glfNomeGPG As String = ""
    Public glfX As String = ""
    Public glfCdLotacao As String = ""
    Public glfDtUltPerFerGoz As String = ""
    Public glfDtAdmissao As String = ""

    Public glfTipoGeracaoFichaRegistro As String = ""
    Public glfDtRef As String = ""

    Public glfdtCopiaContrato As String = ""

    Public glfPesos As String = ""

    Public glfCdFuncaoCargo As String = ""

    'Descrição da UF do título de eleitor.
    Public glfDsUfTituloEleitor = ""

    'Descrição da UF do certificado de reservista.
    Public glfDsUfCartReservista = ""

    '****************************************************************
    '*  Nova situação funcional "Servidor - Suplente", foi criada
    '*  a variável abaixo para guardar a matricula do funcionário
    '*  que está sendo substituido.
    '***************************************************************
    Public glfCdMatriculaSubsCopia As String = ""
    Public glfDarExitSubSubsCopia As String = ""

    'A variável abaixo, foi criada para guardar a data de inicio da próxima parcela do 13 salário
    Public glfDtInicioPeriodo13s = ""

    Public glfInUsoCargosSalarios As New VBLibrary.VB6FixedString(1)

    Dim locString As String = ""

    Public glfdtAdmissaoAnteriorLeitura As String = ""
    Public glfdtAdmissaoAnterior As String = ""

    Public locdtTransfDestino As String = ""
    Public locinServicoDestino As String = ""

    'Variável para a data de Reintegração
    Public glfDtReintegracao As String = ""


End Class
