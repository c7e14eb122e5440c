' Collects the arguments for a contract search in a modal form and hands them back to the caller
' through a read-only ArgumentosContratoDTO. The caller builds the form with the unit, movement
' date, default year and contracting type, then calls MostraTela. The Consulta button runs
' SubConsultaContrato, which calls fugConsultaContrato with the form's fields and then copies the
' year and number into the DTO. The form closes once the DTO reports its values filled, and
' MostraTela returns that state.
Imports VB6 = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Aplicacao

Public Class frmArgumentosContrato
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Set on Load and consumed by the first Paint, so supLimpaForm clears the fields only once,
    ''' after the form is shown.
    ''' </summary>
    Private glfInPrimeiraVez As Boolean
    Private _UG As String
    Private _DataMovimento As Date
    Private _AnoContrato As Integer
    Private _TipoContratacao As Short

    ''' <summary>
    ''' Filled by SubConsultaContrato and read by sbbButtonBar_Consulta, MostraTela and the caller
    ''' after the form closes.
    ''' </summary>
    Private _ArgumentosContratoDTO As ArgumentosContratoDTO = New ArgumentosContratoDTO
    Private _ObjCredor As objCredor = New objCredor

    Public ReadOnly Property ArgumentosContratoDTO() As ArgumentosContratoDTO
        Get
            Return _ArgumentosContratoDTO
        End Get
    End Property

    ''' <summary>
    ''' The default year and type are only stored here; they reach the fields when Limpa runs, and
    ''' only if they are positive.
    ''' </summary>
    Public Sub New(parUG As String, parDataMovimento As Date, parAnoContrato As Short, parTipoContratacao As Short)
        MyBase.New()

        'Chamada exigida pelo Windows Form Designer.
        InitializeComponent()

        _UG = parUG
        _DataMovimento = parDataMovimento
        _AnoContrato = parAnoContrato
        _TipoContratacao = parTipoContratacao
    End Sub

    Private Sub Form_Load() Handles Me.Load
        Try
            supTornaLabelTransparente(Me)

            supAtribuiPermissaoBotoes(Me)

            supCentralizaForm(Me)

            glfInPrimeiraVez = True
        Catch Exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), VBOKOnly + VBCritical)
        End Try
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        If glfInPrimeiraVez = True Then
            glfInPrimeiraVez = False
            supLimpaForm(Me)
        End If
    End Sub

    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        Try
            SubConsultaContrato()
            ' If the DTO is not filled, the form stays open so the user can change the arguments
            ' and search again.
            If ArgumentosContratoDTO.ValoresPreenchidos = True Then supFechaForm2(Me)

        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), VBOKOnly + VBCritical)
        End Try
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskCdCredor.Text = String.Empty
        mskDtAnoContrato.Text = String.Empty
        txtNrContrato.Text = String.Empty

        ' A zero from the constructor means no default, so the field stays empty.
        If _AnoContrato > 0 Then mskDtAnoContrato.Text = _AnoContrato
        If _TipoContratacao > 0 Then
            Me.mskcdTipoContratacao.Text = CStr(_TipoContratacao)
            subPreencheDescricaoTipoContratacao()
        End If
    End Sub

    Private Sub mskcdTipoContratacao_ButtonClick() Handles mskcdTipoContratacao.ButtonClick
        Dim objDTOTipoContratacao = DirectCast(New TipoContratacaoServico(False), ITipoContratacaoServico).Consultar(glbDataBasePAODBC)

        If objDTOTipoContratacao IsNot Nothing Then
            Me.mskcdTipoContratacao.Text = objDTOTipoContratacao.Codigo
            ' Tab moves focus out of the field, which raises its Leave handler to validate the
            ' code and fill its description.
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    Private Sub mskcdTipoContratacao_Leave() Handles mskcdTipoContratacao.Leave
        If supValidaCampo(Me.mskcdTipoContratacao) = True Then
            If supCampoPreenchido(Me.mskcdTipoContratacao) = True Then
                Call subPreencheDescricaoTipoContratacao()
                ' An empty description means the lookup found no contracting type for the code, so
                ' focus returns to the field.
                If Me.mskcdTipoContratacao.Description.Length = 0 Then
                    supSMsgBox("Tipo Contratação não cadastrado!", VBOKOnly + VBInformation)
                    supVoltaCampo(Me.mskcdTipoContratacao)
                End If
            End If
        End If
    End Sub

    Private Sub subPreencheDescricaoTipoContratacao()
        Dim strSQL As String

        strSQL = "SELECT nmTipoContratacao FROM TipoContratacao "
        ' Val turns the text into a number, so "3" gives "WHERE cdTipoContratacao = 3", and an
        ' empty field gives 0.
        strSQL = strSQL & "WHERE cdTipoContratacao = " & VB6.Val(Me.mskcdTipoContratacao.Text)

        Me.mskcdTipoContratacao.Description = SULibrary.modSUSQL.supValorSQL(strSQL, 512, glbDatabaseMvtoODBC, "nmTipoContratacao", "")
    End Sub

    Private Sub SubConsultaContrato()
        Dim auxAnoContrato As Integer
        Dim auxNumeroContrato As String

        Try
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An empty year field leaves auxAnoContrato at 0.
            If Me.mskDtAnoContrato.Text <> "" Then
                auxAnoContrato = Me.mskDtAnoContrato.Text
            End If

            fugConsultaContrato(_DataMovimento, _UG, auxAnoContrato, auxNumeroContrato, "", VB6.Val(Me.mskcdTipoContratacao.Text), VB6.Val(Me.mskCdCredor.Text), "")

            ' Year and number are stored from the local variables after the lookup, whatever
            ' values the call left in them.
            ArgumentosContratoDTO.AnoContrato = auxAnoContrato
            ArgumentosContratoDTO.NumeroContrato = auxNumeroContrato

        Catch exception As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), VBOKOnly + VBCritical)
        Finally
            ' Runs in Finally, so the default cursor returns even when the lookup throws.
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Function MostraTela() As Boolean
        ' Show(1, ...) opens the form modally, so the check below runs only after the form has
        ' closed.
        Me.Show(1, Nothing)

        If Me.ArgumentosContratoDTO.ValoresPreenchidos = True Then
            MostraTela = True
        Else
            MostraTela = False
        End If
    End Function

    Private Sub spnAnoContrato_DownClick() Handles spnAnoContrato.DownClick
        ' An empty field starts from glbExercicio; otherwise the year steps down by one, so N
        ' becomes N - 1.
        If Me.mskDtAnoContrato.Text = "" Then
            Me.mskDtAnoContrato.Text = glbExercicio
        Else
            Me.mskDtAnoContrato.Text = CInt(Me.mskDtAnoContrato.Text) - 1
        End If
    End Sub

    Private Sub spnAnoContrato_UpClick() Handles spnAnoContrato.UpClick
        ' Same as DownClick but steps up, so N becomes N + 1.
        If Me.mskDtAnoContrato.Text = "" Then
            Me.mskDtAnoContrato.Text = glbExercicio
        Else
            Me.mskDtAnoContrato.Text = CInt(Me.mskDtAnoContrato.Text) + 1
        End If
    End Sub

    Private Sub mskCdCredor_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fugValidaCampo(Me, Me.mskCdCredor)
    End Sub

    Private Sub mskCdCredor_ButtonClick() Handles mskCdCredor.ButtonClick
        ' Opens the creditor lookup for mskCdCredor through the form's shared objCredor instance.
        _ObjCredor.subChamaConsultaCredor(Me.mskCdCredor, -1, "")
    End Sub
End Class
