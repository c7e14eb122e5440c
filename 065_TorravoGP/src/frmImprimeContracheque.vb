' Screen for printing payslips in which the form only holds the controls and hands all work to a
' clrImprimeContracheque controller. The controller is created lazily the first time Controlador
' is read, and at that moment it receives a reference to each control it works with. Every event
' handler below then forwards to the controller method of the same name. ByRef arguments are
' passed straight through, so values the controller sets reach the event's raiser.
Imports SULibrary
Imports GP.Dominio
Partial Public Class frmImprimeContracheque
    Implements ISUFormControlado(Of clrImprimeContracheque)

    ''' <summary>
    ''' Cached controller; it stays Nothing until Controlador is first read and is then reused for
    ''' the life of the form.
    ''' </summary>
    Private glfControlador As clrImprimeContracheque


#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs InitializeComponent with the base class's ObjectIsInitializing flag set, and clears the
    ''' flag once the controls are built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

    ''' <summary>
    ''' Shadows the base member so callers get the typed controller; any handler's first call
    ''' creates it.
    ''' </summary>
    <CLSCompliant(False)>
    Public Shadows ReadOnly Property Controlador As clrImprimeContracheque Implements ISUFormControlado(Of clrImprimeContracheque).Controlador
        Get
            ' The check makes creation happen once, so every handler talks to the same controller
            ' and the state it holds.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new controller and wires it; only the instance stored by Controlador is
    ''' the one the handlers reach.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrImprimeContracheque Implements ISUFormControlado(Of clrImprimeContracheque).CriaAssociaControlador
        Dim X = New clrImprimeContracheque(Me)
        ' The control references are copied before the controller is returned, so no handler can
        ' reach it with them unset. A control the controller must use has to be added to this
        ' list.
        X.lstPrioridade = Me.lstPrioridade
        X.pnlAviso = Me.pnlAviso
        X.txtNmArquivo = Me.txtNmArquivo
        X.chkAcentuacao = Me.chkAcentuacao
        X.mskSequenciaFinal = Me.mskSequenciaFinal
        X.cboSqCalculo = Me.cboSqCalculo
        X.mskCdRelatorio = Me.mskCdRelatorio
        X.cboTpCalculo = Me.cboTpCalculo
        X.mskDataCompetencia = Me.mskDataCompetencia
        X.chkImprimeFormadoras = Me.chkImprimeFormadoras
        X.txtDescricaoFormadoras = Me.txtDescricaoFormadoras
        X.DtCredito = Me.DtCredito
        X.sbbButtonBar = Me.sbbButtonBar
        X.cmdAchaArquivo = Me.cmdAchaArquivo
        X.cmdCancela = Me.cmdCancela
        X.txtMatriculaFinal = Me.txtMatriculaFinal
        X.txtMatriculaInicial = Me.txtMatriculaInicial
        X.mskSequenciaInicial = Me.mskSequenciaInicial
        X.mskDtAte = Me.mskDtAte
        ' The two print-type option buttons are passed separately, and each has its own Click
        ' handler below.
        X.optTipoImpressao_000 = Me.optTipoImpressao_000
        X.picFigura = Me.picFigura
        X.lstMensagem = Me.lstMensagem
        X.optTipoImpressao_001 = Me.optTipoImpressao_001
        X.msknrTeste = Me.msknrTeste
        X.fraRecuperacao = Me.fraRecuperacao
        X.txtCdMatricula = Me.txtCdMatricula
        X.mskSqContrato = Me.mskSqContrato
        X.txtNmFuncionario = Me.txtNmFuncionario
        X.TxtNrControle = Me.TxtNrControle
        Return X
    End Function

    Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
        Controlador.cboTpCalculo_Leave()
    End Sub

    Private Sub chkAcentuacao_Leave() Handles chkAcentuacao.Leave
        Controlador.chkAcentuacao_Leave()
    End Sub
    Private Sub chkImprimeFormadoras_Click() Handles chkImprimeFormadoras.Click
        Controlador.chkImprimeFormadoras_Click()
    End Sub

    Private Sub chkImprimeFormadoras_Leave() Handles chkImprimeFormadoras.Leave
        Controlador.chkImprimeFormadoras_Leave()
    End Sub
    Private Sub DtCredito_Leave() Handles DtCredito.Leave
        Controlador.DtCredito_Leave()
    End Sub
    ''' <summary>
    ''' The bar's extra events arrive as a name in parEvento, which is passed on unchanged for the
    ''' controller to act on.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub txtDescricaoFormadoras_Leave() Handles txtDescricaoFormadoras.Leave
        Controlador.txtDescricaoFormadoras_Leave()
    End Sub
    Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
        Controlador.txtNmArquivo_ButtonClick()
    End Sub
    Private Sub cmdCancela_Click() Handles cmdCancela.Click
        Controlador.cmdCancela_Click()
    End Sub
    Private Sub txtMatriculaFinal_ButtonClick() Handles txtMatriculaFinal.ButtonClick
        Controlador.txtMatriculaFinal_ButtonClick()
    End Sub
    Private Sub txtMatriculaInicial_ButtonClick() Handles txtMatriculaInicial.ButtonClick
        Controlador.txtMatriculaInicial_ButtonClick()
    End Sub
    Private Sub mskCdRelatorio_ButtonClick() Handles mskCdRelatorio.ButtonClick
        Controlador.mskCdRelatorio_ButtonClick()
    End Sub
    Private Sub mskSequenciaFinal_ButtonClick() Handles mskSequenciaFinal.ButtonClick
        Controlador.mskSequenciaFinal_ButtonClick()
    End Sub
    Private Sub mskSequenciaInicial_ButtonClick() Handles mskSequenciaInicial.ButtonClick
        Controlador.mskSequenciaInicial_ButtonClick()
    End Sub
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
    ''' <summary>
    ''' Load is normally the first event raised, so in practice the controller is created and wired
    ''' here.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    ''' <summary>
    ''' Cancel is ByRef, so a value the controller writes to it is seen by the code that raised
    ''' Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub lstMensagem_DblClick() Handles lstMensagem.DblClick
        Controlador.lstMensagem_DblClick()

    End Sub

    Private Sub lstPrioridade_DblClick() Handles lstPrioridade.DblClick
        Controlador.lstPrioridade_DblClick()
    End Sub

    ''' <summary>
    ''' Visual Basic ignores case in names, so this handler still binds to mskCdRelatorio.
    ''' </summary>
    Private Sub mskcdRelatorio_Leave() Handles mskCdRelatorio.Leave
        Controlador.mskcdRelatorio_Leave()
    End Sub

    ''' <summary>
    ''' Reacts on every change to mskDtAte, not only when focus leaves it.
    ''' </summary>
    Private Sub mskDtAte_Change() Handles mskDtAte.Change
        Controlador.mskDtAte_Change()
    End Sub

    Private Sub msknrTeste_Leave() Handles msknrTeste.Leave
        Controlador.msknrTeste_Leave()
    End Sub

    Private Sub mskSequenciaFinal_Enter() Handles mskSequenciaFinal.Enter
        Controlador.mskSequenciaFinal_Enter()

    End Sub

    Private Sub mskSequenciaFinal_Leave() Handles mskSequenciaFinal.Leave
        Controlador.mskSequenciaFinal_Leave()
    End Sub

    Private Sub mskSequenciaInicial_Enter() Handles mskSequenciaInicial.Enter
        Controlador.mskSequenciaInicial_Enter()
    End Sub

    Private Sub mskSequenciaInicial_Leave() Handles mskSequenciaInicial.Leave
        Controlador.mskSequenciaInicial_Leave()
    End Sub

    Private Sub optTipoImpressao_000_Click() Handles optTipoImpressao_000.Click
        Controlador.optTipoImpressao_000_Click()
    End Sub

    Private Sub optTipoImpressao_001_Click() Handles optTipoImpressao_001.Click
        Controlador.optTipoImpressao_001_Click()
    End Sub

    Private Sub txtMatriculaFinal_Enter() Handles txtMatriculaFinal.Enter
        Controlador.txtMatriculaFinal_Enter()
    End Sub

    ''' <summary>
    ''' KeyAscii is ByRef, so the controller can replace or clear the typed key before the text box
    ''' gets it.
    ''' </summary>
    Private Sub txtMatriculaFinal_KeyPress(ByRef KeyAscii As Short) Handles txtMatriculaFinal.KeyPress
        Controlador.txtMatriculaFinal_KeyPress(KeyAscii)
    End Sub

    Private Sub txtMatriculaFinal_Leave() Handles txtMatriculaFinal.Leave
        Controlador.txtMatriculaFinal_Leave()
    End Sub

    Private Sub txtMatriculaInicial_Enter() Handles txtMatriculaInicial.Enter
        Controlador.txtMatriculaInicial_Enter()
    End Sub

    ''' <summary>
    ''' Same pass-through as the final-registration key handler, applied to the initial one.
    ''' </summary>
    Private Sub txtMatriculaInicial_KeyPress(ByRef KeyAscii As Short) Handles txtMatriculaInicial.KeyPress
        Controlador.txtMatriculaInicial_KeyPress(KeyAscii)
    End Sub

    Private Sub txtMatriculaInicial_Leave() Handles txtMatriculaInicial.Leave
        Controlador.txtMatriculaInicial_Leave()
    End Sub

    ''' <summary>
    ''' Forwards the file-name field's Leave event so the controller can act on the name once
    ''' editing is done.
    ''' </summary>
    Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
        Controlador.txtNmArquivo_Leave()
    End Sub

End Class
