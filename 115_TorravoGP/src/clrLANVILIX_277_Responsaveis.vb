' Edits the single set of two responsible people, one for elaboration and one for accounting,
' stored in the table LANVILIX_277_RESPONSAVEIS. Each person is entered through a
' clsSelecionarFuncionario helper bound to a name box, a matricula box and a contract mask. The
' helpers' change events turn on the Grava button. Their selection events decide whether a
' matricula may be typed by hand. CarregarDados reads the first row and keeps its Id, and Grava
' then writes either an INSERT, when no row was loaded, or an UPDATE. Form_Load must run first,
' because every other handler uses the helpers it creates.
Imports System.Windows.Forms
Imports VBLibrary
Imports System.Object
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUConst
Imports GP.Comum
Imports SUControls

Public Class clrLANVILIX_277_Responsaveis
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each helper owns one person's three controls and raises the selection and change events
    ''' handled below.
    ''' </summary>
    Private WithEvents SelecaoRespElaboracao As clsSelecionarFuncionario
    Private WithEvents SelecaoRespContabil As clsSelecionarFuncionario

    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the form is cleared only once and
    ''' not on every repaint.
    ''' </summary>
    Private locPrimeiraVez As Boolean

    ''' <summary>
    ''' Id of the row read by CarregarDados; 0 means no row was read, so Grava builds an INSERT
    ''' instead of an UPDATE.
    ''' </summary>
    Private locId As Integer = 0
    ''' <summary>
    ''' True only while CarregarDados runs, so the after-selection routines keep the permission set
    ''' from the record and don't move focus.
    ''' </summary>
    Private locCarregando As Boolean

    Public WithEvents txtCdMatriculaRespElaboracao As ISUMask
    Public WithEvents txtNmRespElaboracao As ISUMask
    Public WithEvents mskSqContratoRespElaboracao As ISUMask
    Public WithEvents txtCdMatriculaRespContabil As ISUMask
    Public WithEvents txtNmRespContabil As ISUMask
    Public WithEvents mskSqContratoRespContabil As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    Public Sub Form_Load()
        Try
            Call ajustaPropriedadesPadrao(Me.Form)

            ' Both helpers are created here, before the form is cleared, because later handlers
            ' dereference them.
            SelecaoRespElaboracao = New clsSelecionarFuncionario(Me.Form, txtNmRespElaboracao, txtCdMatriculaRespElaboracao, mskSqContratoRespElaboracao, "Registro Contrato", False)
            SelecaoRespElaboracao.ManterControlesHabilitados = True
            SelecaoRespContabil = New clsSelecionarFuncionario(Me.Form, txtNmRespContabil, txtCdMatriculaRespContabil, mskSqContratoRespContabil, "Registro Contrato", False)
            SelecaoRespContabil.ManterControlesHabilitados = True

            locPrimeiraVez = True
            Call LimpaFormNovo(Me.Form)
        Catch Exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Public Sub frmResponsaveis_277_Unload(ByRef value As Short)
        SelecaoRespElaboracao.Finalize()
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Public Sub sbbButtonBar_Limpa()
        Try

            ' Contract masks stay read-only; they are filled only by loading a registered
            ' employee.
            mskSqContratoRespElaboracao.Enabled = False
            mskSqContratoRespContabil.Enabled = False

            CarregarDados()


            ' Disabled after the reload so Grava starts off even if loading the helpers raised
            ' change events.
            sbbButtonBar.Buttons("Grava").Enabled = False
            supVoltaCampo(txtNmRespElaboracao)
        Catch Exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------------------------------------------------------

    Public Sub Form_Paint()
        Try

            ' Paint fires repeatedly, and the flag limits supLimpaForm to the first paint.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If

        Catch Exc As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub SelecaoRespElaboracao_AposSelecaoNome(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespElaboracao.AposSelecaoNome
        Call RespElaboracapAposSelecao()
    End Sub

    Public Sub SelecaoRespElaboracao_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespElaboracao.AposSelecaoCompleta
        Call RespElaboracapAposSelecao()
    End Sub

    ''' <summary>
    ''' Outside loading, a selection whose Matricula gives Val 0 (such as empty text) allows a
    ''' hand-typed matricula, while "123" gives 123 and locks the box. The matricula box is then
    ''' enabled to match, and gets focus when free entry is allowed. During loading, the flag set by
    ''' CarregarDados is kept and focus stays put.
    ''' </summary>
    Private Sub RespElaboracapAposSelecao()
        If Not locCarregando Then
            SelecaoRespElaboracao.PermitirInformarMatriculaNaoCadastrada = (Val(SelecaoRespElaboracao.Matricula) = 0)
        End If
        txtCdMatriculaRespElaboracao.Enabled = SelecaoRespElaboracao.PermitirInformarMatriculaNaoCadastrada
        If Not locCarregando AndAlso SelecaoRespElaboracao.PermitirInformarMatriculaNaoCadastrada Then supVoltaCampo(txtCdMatriculaRespElaboracao)
    End Sub

    Public Sub SelecaoRespContabil_AposSelecaoNome(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespContabil.AposSelecaoNome
        Call RespoContabilAposSelecao()
    End Sub

    Public Sub SelecaoRespContabil_AposSelecaoCompleta(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespContabil.AposSelecaoCompleta
        Call RespoContabilAposSelecao()
    End Sub

    ''' <summary>
    ''' Mirrors the elaboration routine for the accounting person: Val(Matricula) = 0 allows hand
    ''' entry, enables the box and focuses it, except while loading.
    ''' </summary>
    Private Sub RespoContabilAposSelecao()
        If Not locCarregando Then
            SelecaoRespContabil.PermitirInformarMatriculaNaoCadastrada = (Val(SelecaoRespContabil.Matricula) = 0)
        End If
        txtCdMatriculaRespContabil.Enabled = SelecaoRespContabil.PermitirInformarMatriculaNaoCadastrada
        If Not locCarregando AndAlso SelecaoRespContabil.PermitirInformarMatriculaNaoCadastrada Then supVoltaCampo(txtCdMatriculaRespContabil)
    End Sub

    Private Sub CarregarDados()
        Dim SQL As String
        Dim rdoRegistro As DAORecordset
        SQL = "SELECT * FROM LANVILIX_277_RESPONSAVEIS"
        Try
            ' Reset in the outer Finally, so it is cleared even when the recordset can't be
            ' created and the method exits early.
            locCarregando = True
            If supCreateRecordset(SQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.somenteLeitura, glbPlataforma, rdoRegistro) = False Then
                Exit Sub
            End If


            Try
                ' An empty table leaves locId and the controls untouched.
                If Not rdoRegistro.EOF Then
                    locId = rdoRegistro("Id").Value


                    ' A contract above 0 means a registered employee, loaded by person, matricula
                    ' and contract. Otherwise only the person is loaded, the stored matricula is
                    ' written straight into the box, and the contract is cleared.
                    If CShort(rdoRegistro("SqContratoRespElaboracao").Value) > 0 Then
                        SelecaoRespElaboracao.PermitirInformarMatriculaNaoCadastrada = False
                        SelecaoRespElaboracao.CarregarFuncionario(rdoRegistro("CdPessoaRespElaboracao").Value, rdoRegistro("CdMatriculaRespElaboracao").Value, rdoRegistro("SqContratoRespElaboracao").Value)
                    Else
                        SelecaoRespElaboracao.PermitirInformarMatriculaNaoCadastrada = True
                        SelecaoRespElaboracao.CarregarPessoa(rdoRegistro("CdPessoaRespElaboracao").Value)
                        txtCdMatriculaRespElaboracao.Text = rdoRegistro("CdMatriculaRespElaboracao").Value
                        mskSqContratoRespElaboracao.Clear()
                    End If

                    ' Same rule as for elaboration, applied to the accounting columns.
                    If CShort(rdoRegistro("SqContratoRespContabil").Value) > 0 Then
                        SelecaoRespContabil.PermitirInformarMatriculaNaoCadastrada = False
                        SelecaoRespContabil.CarregarFuncionario(rdoRegistro("CdPessoaRespContabil").Value, rdoRegistro("CdMatriculaRespContabil").Value, rdoRegistro("SqContratoRespContabil").Value)
                    Else
                        SelecaoRespContabil.PermitirInformarMatriculaNaoCadastrada = True
                        SelecaoRespContabil.CarregarPessoa(rdoRegistro("CdPessoaRespContabil").Value)
                        txtCdMatriculaRespContabil.Text = rdoRegistro("CdMatriculaRespContabil").Value
                        mskSqContratoRespContabil.Clear()
                    End If


                End If
            Finally
                ' The inner Finally closes the recordset even if loading a helper throws.
                rdoRegistro.Close()
            End Try
        Finally
            locCarregando = False
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()
        ' Checked in screen order; the first empty field gets focus and the save stops there.
        If Not ValidarCampoObrigatorio(txtNmRespElaboracao) Then Exit Sub
        If Not ValidarCampoObrigatorio(txtCdMatriculaRespElaboracao) Then Exit Sub
        If Not ValidarCampoObrigatorio(txtNmRespContabil) Then Exit Sub
        If Not ValidarCampoObrigatorio(txtCdMatriculaRespContabil) Then Exit Sub

        Dim SQL As String
        If locId = 0 Then
            ' Values are positional, in column order. Matriculas have hyphens removed and single
            ' quotes doubled, so "12-3" is written as '123'. A contract of 0 or less is written as
            ' SQL null; for example, 5 stays 5 and 0 becomes null.
            SQL = String.Format("INSERT INTO LANVILIX_277_RESPONSAVEIS VALUES(
                         {0},
                         '{1}',
                         {2},
                         {3},
                         '{4}',
                         {5})",
                               SelecaoRespElaboracao.Codigo,
                               txtCdMatriculaRespElaboracao.Text.Replace("-", String.Empty).Replace("'", "''"),
                               IIf(SelecaoRespElaboracao.Contrato > 0, SelecaoRespElaboracao.Contrato, "null"),
                               SelecaoRespContabil.Codigo,
                               txtCdMatriculaRespContabil.Text.Replace("-", String.Empty).Replace("'", "''"),
                               IIf(SelecaoRespContabil.Contrato > 0, SelecaoRespContabil.Contrato, "null"))
        Else
            ' Same six values and the same conversions as the INSERT, assigned to named columns.
            SQL = String.Format("UPDATE LANVILIX_277_RESPONSAVEIS SET
                         CdPessoaRespElaboracao    = {0},
                         CdMatriculaRespElaboracao = '{1}',
                         SqContratoRespElaboracao  = {2},
                         CdPessoaRespContabil      = {3},
                         CdMatriculaRespContabil   = '{4}',
                         SqContratoRespContabil    = {5}",
                               SelecaoRespElaboracao.Codigo,
                               txtCdMatriculaRespElaboracao.Text.Replace("-", String.Empty).Replace("'", "''"),
                               IIf(SelecaoRespElaboracao.Contrato > 0, SelecaoRespElaboracao.Contrato, "null"),
                               SelecaoRespContabil.Codigo,
                               txtCdMatriculaRespContabil.Text.Replace("-", String.Empty).Replace("'", "''"),
                               IIf(SelecaoRespContabil.Contrato > 0, SelecaoRespContabil.Contrato, "null"))
        End If

        ' Focus returns and Grava is turned off only when the statement succeeds, so a failed save
        ' leaves Grava enabled for a retry.
        If supExecutaSQL(SQL, False, glbDatabaseEmpresaODBC) Then

            supVoltaCampo(txtNmRespElaboracao)

            sbbButtonBar.Buttons("Grava").Enabled = False
        End If
    End Sub

    Public Sub SelecaoRespContabil_NomeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespContabil.NomeChanged
        Call NotificaCamposModificados()
    End Sub

    Public Sub SelecaoRespContabil_MatriculaChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespContabil.MatriculaChanged
        Call NotificaCamposModificados()
    End Sub

    Public Sub SelecaoRespElaboracao_NomeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespElaboracao.NomeChanged
        Call NotificaCamposModificados()
    End Sub

    Public Sub SelecaoRespElaboracao_MatriculaChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SelecaoRespElaboracao.MatriculaChanged
        Call NotificaCamposModificados()
    End Sub

    ''' <summary>
    ''' Any name or matricula change in either helper enables Grava; Limpa and a successful Grava
    ''' turn it off again.
    ''' </summary>
    Private Sub NotificaCamposModificados()
        Me.sbbButtonBar.Buttons("Grava").Enabled = True
    End Sub

    ''' <summary>
    ''' Returns False and puts focus on the field when supCampoPreenchido reports it empty, letting
    ''' callers stop with one test.
    ''' </summary>
    Private Function ValidarCampoObrigatorio(ByVal parCampo As Object) As Boolean
        If Not supCampoPreenchido(parCampo) Then
            supVoltaCampo(parCampo)
            Return False
        End If
        Return True
    End Function
End Class
