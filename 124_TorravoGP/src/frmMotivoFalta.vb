' Connects the absence-reason form to its controller: the form owns the controls and the
' controller holds the behavior. On first use the form builds one clrMotivoFalta, passing itself
' and a reference to each control it needs, and keeps that single instance. Every event handler
' below only calls the controller method of the same name. So reactions to leaving fields, lookup
' buttons, record navigation and the button bar's actions all run in the controller against the
' shared control references.
Imports SUControls
Imports VBLibrary.VB6Util
Imports SULibrary

Partial Public Class frmMotivoFalta
    Implements ISUFormControlado(Of clrMotivoFalta)

#Region " Gerador Automático de Controladores - N Camadas "

    ''' <summary>
    ''' Backing field for Controlador; stays Nothing until the property is first read.
    ''' </summary>
    Private glfControlador As clrMotivoFalta

    ''' <summary>
    ''' Exposes the controller required by ISUFormControlado; every handler in this form reaches the
    ''' controller through this property, not through the field.
    ''' </summary>
    Public ReadOnly Property Controlador As clrMotivoFalta Implements ISUFormControlado(Of clrMotivoFalta).Controlador
        Get
            ' The controller is created on first read, and later reads return the same instance,
            ' so controller state carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Also required by the interface; a direct call builds a new controller without storing it in
    ''' glfControlador, so the property's cached instance is unaffected.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrMotivoFalta Implements ISUFormControlado(Of clrMotivoFalta).CriaAssociaControlador
        ' The form itself goes to the constructor, and the object initializer copies each control
        ' reference into the controller member of the same name; a control left out here is not
        ' handed to the controller by this code.
        Return New clrMotivoFalta(Me) With {.mskqtLimiteFaltasMes = mskqtLimiteFaltasMes, _
           .mskqtLimiteFaltasAno = mskqtLimiteFaltasAno, _
           .chkInDeduzHorasTrab = chkInDeduzHorasTrab, _
           .chkPagaProporcional = chkPagaProporcional, _
           .chkinPerde13Sal = chkinPerde13Sal, _
           .chkinPerdeFeriado = chkinPerdeFeriado, _
           .chkinPerdeFerias = chkinPerdeFerias, _
           .chkinPerdeRepouso = chkinPerdeRepouso, _
           .chkinPerdeTempoServico = chkinPerdeTempoServico, _
           .chkinPerdeValeTransporte = chkinPerdeValeTransporte, _
           .chkPagaProporcionalV = chkPagaProporcionalV, _
           .chkPerdeAdiantamento = chkPerdeAdiantamento, _
           .cmdAusenciaAnterior = cmdAusenciaAnterior, _
           .mskcdAusencia = mskcdAusencia, _
           .sbbButtonBar = sbbButtonBar, _
           .txtdsAusencia = txtdsAusencia, _
           .mskcdVerba_000 = mskcdVerba_000, _
           .mskcdVerba_001 = mskcdVerba_001, _
           .mskcdVerba_002 = mskcdVerba_002, _
           .mskcdVerba_003 = mskcdVerba_003, _
           .lblCategoria = lblCategoria, _
           .mskdtLimiteFaltasAno = mskdtLimiteFaltasAno, _
           .chkAvaliacao = chkAvaliacao, _
           .chkinBloqueioImportacaoFalta = chkinBloqueioImportacaoFalta, _
           .chkinContaAte31 = chkinContaAte31, _
           .chkinContaFevAte30 = chkinContaFevAte30, _
           .cmdPrimeiroAusencia = cmdPrimeiroAusencia, _
           .cmdProximoAusencia = cmdProximoAusencia, _
           .cmdUltimoAusencia = cmdUltimoAusencia}
    End Function

    ''' <summary>
    ''' The deduct-hours checkbox is the only checkbox whose Click is forwarded; the others forward
    ''' only Leave.
    ''' </summary>
    Private Sub chkInDeduzHorasTrab_Click() Handles chkInDeduzHorasTrab.Click
        Controlador.chkInDeduzHorasTrab_Click()
    End Sub

    Private Sub chkInDeduzHorasTrab_Leave() Handles chkInDeduzHorasTrab.Leave
        Controlador.chkInDeduzHorasTrab_Leave()
    End Sub

    ''' <summary>
    ''' Each Leave handler fires when focus leaves its control, letting the controller act on the
    ''' value the user just set.
    ''' </summary>
    Private Sub chkinPerde13Sal_Leave() Handles chkinPerde13Sal.Leave
        Controlador.chkinPerde13Sal_Leave()
    End Sub

    Private Sub chkinPerdeFeriado_Leave() Handles chkinPerdeFeriado.Leave
        Controlador.chkinPerdeFeriado_Leave()
    End Sub

    Private Sub chkinPerdeFerias_Leave() Handles chkinPerdeFerias.Leave
        Controlador.chkinPerdeFerias_Leave()
    End Sub

    Private Sub chkinPerdeRepouso_Leave() Handles chkinPerdeRepouso.Leave
        Controlador.chkinPerdeRepouso_Leave()
    End Sub

    Private Sub chkinPerdeTempoServico_Leave() Handles chkinPerdeTempoServico.Leave
        Controlador.chkinPerdeTempoServico_Leave()
    End Sub

    Private Sub chkinPerdeValeTransporte_Leave() Handles chkinPerdeValeTransporte.Leave
        Controlador.chkinPerdeValeTransporte_Leave()
    End Sub

    Private Sub chkPagaProporcional_Leave() Handles chkPagaProporcional.Leave
        Controlador.chkPagaProporcional_Leave()
    End Sub

    Private Sub chkPagaProporcionalV_Leave() Handles chkPagaProporcionalV.Leave
        Controlador.chkPagaProporcionalV_Leave()
    End Sub

    Private Sub chkPerdeAdiantamento_Leave() Handles chkPerdeAdiantamento.Leave
        Controlador.chkPerdeAdiantamento_Leave()
    End Sub

    Private Sub cmdAusenciaAnterior_Click() Handles cmdAusenciaAnterior.Click
        Controlador.cmdAusenciaAnterior_Click()
    End Sub

    ''' <summary>
    ''' ButtonClick is raised by the masked field's own button; what it does is decided by the
    ''' controller.
    ''' </summary>
    Private Sub mskcdAusencia_ButtonClick() Handles mskcdAusencia.ButtonClick
        Controlador.mskcdAusencia_ButtonClick()
    End Sub

    ''' <summary>
    ''' Each of the four verba fields, numbered 000 to 003, has its own controller method for
    ''' ButtonClick and for Leave rather than one shared method taking an index.
    ''' </summary>
    Private Sub mskcdVerba_000_ButtonClick() Handles mskcdVerba_000.ButtonClick
        Controlador.mskcdVerba_000_ButtonClick()
    End Sub

    Private Sub mskcdVerba_001_ButtonClick() Handles mskcdVerba_001.ButtonClick
        Controlador.mskcdVerba_001_ButtonClick()
    End Sub

    Private Sub mskcdVerba_002_ButtonClick() Handles mskcdVerba_002.ButtonClick
        Controlador.mskcdVerba_002_ButtonClick()
    End Sub

    Private Sub mskcdVerba_003_ButtonClick() Handles mskcdVerba_003.ButtonClick
        Controlador.mskcdVerba_003_ButtonClick()
    End Sub

    Private Sub mskcdVerba_000_Leave() Handles mskcdVerba_000.Leave
        Controlador.mskcdVerba_000_Leave()
    End Sub

    Private Sub mskcdVerba_001_Leave() Handles mskcdVerba_001.Leave
        Controlador.mskcdVerba_001_Leave()
    End Sub

    Private Sub mskcdVerba_002_Leave() Handles mskcdVerba_002.Leave
        Controlador.mskcdVerba_002_Leave()
    End Sub

    Private Sub mskcdVerba_003_Leave() Handles mskcdVerba_003.Leave
        Controlador.mskcdVerba_003_Leave()
    End Sub

    Private Sub mskdtLimiteFaltasAno_Leave() Handles mskdtLimiteFaltasAno.Leave
        Controlador.mskdtLimiteFaltasAno_Leave()
    End Sub

    Private Sub mskqtLimiteFaltasAno_Leave() Handles mskqtLimiteFaltasAno.Leave
        Controlador.mskqtLimiteFaltasAno_Leave()
    End Sub

    Private Sub mskqtLimiteFaltasMes_Leave() Handles mskqtLimiteFaltasMes.Leave
        Controlador.mskqtLimiteFaltasMes_Leave()
    End Sub

    ''' <summary>
    ''' The button bar raises one event per action, and each is forwarded unchanged, so delete,
    ''' save, print and clear logic lives in the controller.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' With cmdAusenciaAnterior, these first, next and last buttons step through absence records
    ''' via the controller.
    ''' </summary>
    Private Sub cmdPrimeiroAusencia_Click() Handles cmdPrimeiroAusencia.Click
        Controlador.cmdPrimeiroAusencia_Click()
    End Sub

    Private Sub cmdProximoAusencia_Click() Handles cmdProximoAusencia.Click
        Controlador.cmdProximoAusencia_Click()
    End Sub

    Private Sub cmdUltimoAusencia_Click() Handles cmdUltimoAusencia.Click
        Controlador.cmdUltimoAusencia_Click()
    End Sub

    ''' <summary>
    ''' Unlike the other handlers, this one has no Handles clause, so in the shown code it runs only
    ''' if something calls it.
    ''' </summary>
    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskcdAusencia_Leave() Handles mskcdAusencia.Leave
        Controlador.mskcdAusencia_Leave()
    End Sub

    Private Sub txtdsAusencia_Leave() Handles txtdsAusencia.Leave
        Controlador.txtdsAusencia_Leave()
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
