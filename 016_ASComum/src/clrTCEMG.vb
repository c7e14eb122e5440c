Imports SULibrary
Imports SUControls
Imports VBLibrary

Imports [AS].XLIB.modXLIB


Public Class clrTCEMG
    Inherits SUControlador

#Region "Contrucao"
    Dim locData As String = ""

    ''' <summary>
    ''' Inicializador da classe
    ''' </summary>
    ''' <paramname="parForm">Formulário a ser controlado</param>

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)

    End Sub

#End Region

#Region "Propriedades Públicas"

    Public WithEvents mskdtAlteracao As ISUMask

    Public WithEvents mskdsJustificativa As ISUMask

    Public WithEvents sbbButtonBar As ISUButtonBar

#End Region


#Region "Variaveis"
    Private locPrimeiraVez As Short
#End Region

#Region "Eventos do formulario"

    Public Sub Form_Load()

        On Error GoTo Err_Form_Load

        'Força o acionamento do Paint
        locPrimeiraVez = True

        supAtribuiPermissaoBotoes(Form)

        subInicializaForm(Form)

        supCentralizaForm(Form)

        Exit Sub

Err_Form_Load:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Sub Form_Paint()

        On Error GoTo Err_Form_Paint

        'A rotina ao lado foi inserida para que os eventos do Form.Paint
        'não sejam chamados sempre.
        If locPrimeiraVez Then

            locPrimeiraVez = False

            supLimpaForm(Form)

        End If

        Exit Sub

Err_Form_Paint:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        'DESCRICAO: Esta procedure e utilizada para perguntar ao usuario se ele
        'deseja realmente abandonar o formulario, quando a atribuicao de
        'conteudo ao formulario nao esta sendo realizada de acordo com as
        'normas e parametros estabelecidos.

        On Error GoTo Err_Form_Unload

        If supAmbienteDesktop() Then

            ' Both values being empty means nothing was saved in this session, so confirmation is
            ' asked. No keeps the form open. The prompt only appears in the desktop environment.
            If glbdtAlteracao = "" AndAlso glbdsJustificativa = "" Then

                If supFMsgBox("Informações podem não ter sido gravadas. Deseja realmente abandonar o formulário? ", vbQuestion + vbYesNo, 0) = vbYes Then

                    glbdtAlteracao = ""
                    glbdsJustificativa = ""

                Else

                    Cancel = True

                End If

            End If

        End If

        Exit Sub

Err_Form_Unload:
        supTrataErro(Err, Nothing)

    End Sub
#End Region


#Region "SELLENOR_MODELO"


    Public Sub mskdtAlteracao_Leave()
        'DESCRICAO: Esta procedure e utilizada para verificar se o usuario 
        '           informou uma data de alteração válida, o que não ocorre 
        '           com datas inferiores à última alteração 

        On Error GoTo Err_mskdtAlteracao_Leave

        'Verifica se o conteudo digitado no controle e valido de acordo com 
        'seu tipo de dado. 
        'Caso o conteudo digitado nao seja valido, o cursor ficara posicionado
        'neste controle. 
        If Not supValidaCampo(mskdtAlteracao) Then
            Exit Sub
        End If

        'Data propriamente dita, apenas no caso de o conteúdo já ter sido digitado 
        If (mskdtAlteracao.Text = "") Then
            ' An empty date leaves the save button as it was.
            Exit Sub
        End If

        ' Years before 1753 are rejected before the comparison below. Text that CDate cannot
        ' convert goes to the error handler.
        If CDate(mskdtAlteracao.Text).Year() < 1753 Then
            supSMsgBox("Ano inválido.", vbExclamation)
            supVoltaCampo(mskdtAlteracao)
            Exit Sub
        End If


        If glfAlteracao <> "" Then
            ' DateDiff counts days from the typed date to the last change. A positive result means
            ' the typed date is earlier and is rejected: 10/03 against 15/03 gives 5. The same day
            ' gives 0 and is accepted. The field is then reset to the last change date.
            If VB6VariantMethods.DateDiff6("D", mskdtAlteracao.Text, glfAlteracao, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) > 0 Then

                supSMsgBox("Data de Alteração não pode ser inferior a última alteração.", vbExclamation)
                mskdtAlteracao.Text = glfAlteracao
                supVoltaCampo(mskdtAlteracao)
                Exit Sub
            End If
        End If


        ' Saving is enabled only after the date passes every check above.
        sbbButtonBar.Buttons("Grava").Enabled = True

        Exit Sub

Err_mskdtAlteracao_Leave:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public WriteOnly Property DtAlteracao As Date
        Set(value As Date)
            ' The Date is stored as text. Until this property is set, glfAlteracao stays empty and
            ' the last-change check is skipped.
            glfAlteracao = value
        End Set
    End Property
    Private glfAlteracao As String

    ''' <summary>
    ''' Dispara do mskdsJustificativa.Leave
    ''' </summary>

    Public Sub mskdsJustificativa_Leave()

        On Error GoTo Err_mskdsJustificativa_Leave

        If Not supValidaCampo(mskdsJustificativa) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskdtAlteracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskdsJustificativa) Then
            Exit Sub
        End If


        Exit Sub

Err_mskdsJustificativa_Leave:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    Public Sub sbbButtonBar_Grava()

        On Error GoTo Err_sbbButtonBar_Grava

        If Not supCampoPreenchido(mskdtAlteracao) Then
            Exit Sub
        End If

        If Not supCampoPreenchido(mskdsJustificativa) Then
            Exit Sub
        End If

        ' The values are stored only when both fields are filled.
        glbdtAlteracao = mskdtAlteracao.Text
        glbdsJustificativa = mskdsJustificativa.Text

        sbbButtonBar.Buttons("Grava").Enabled = False

        supFechaForm(Form)

        Exit Sub

Err_sbbButtonBar_Grava:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

    ''' <summary>
    ''' Limpar o formulário de cadastro
    ''' </summary>

    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Err_sbbButtonBar_Limpa

        ' A previously saved date is shown again. Clearing the stored values makes the close
        ' prompt appear again.
        If glbdtAlteracao <> "" Then
            mskdtAlteracao.Text = glbdtAlteracao
        Else
            mskdtAlteracao.Clear()
        End If

        mskdsJustificativa.Clear()

        glbdtAlteracao = ""
        glbdsJustificativa = ""


        sbbButtonBar.Buttons("Grava").Enabled = False

        supVoltaCampo(mskdtAlteracao)

        Exit Sub

Err_sbbButtonBar_Limpa:
        supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

    End Sub

#End Region

End Class
