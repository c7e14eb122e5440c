''' <summary>
''' Routes every event of this payroll-integration form to one controller object and keeps no logic
''' of its own. The controller is created lazily on the first read of Controlador, and all handlers
''' reach it through that property. On creation it receives the form itself plus references to the
''' form's controls, so it reads and changes the same control instances the user sees. Each handler
''' forwards its event unchanged to the method of the same name on the controller.
''' </summary>
Public Class frmIntegracaoFolhaPagto
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrIntegracaoFolhaPagto)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; after that it holds the only controller this
    ''' form uses.
    ''' </summary>
    Private glfControlador As clrIntegracaoFolhaPagto
    Public ReadOnly Property Controlador As clrIntegracaoFolhaPagto Implements SULibrary.ISUFormControlado(Of clrIntegracaoFolhaPagto).Controlador
        Get
            ' Creating only when the field is empty makes every handler share one controller
            ' instead of building a new one per event.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrIntegracaoFolhaPagto Implements SULibrary.ISUFormControlado(Of clrIntegracaoFolhaPagto).CriaAssociaControlador
        ' Each With assignment copies a control reference into the controller; a control left out
        ' here cannot be reached by the controller through these properties.
        Return New clrIntegracaoFolhaPagto(Me) With { _
            .cboTipoCalculo = Me.cboTipoCalculo, _
            .MskCdVerba = Me.MskCdVerba, _
            .mskNrConvenio = Me.mskNrConvenio, _
            .OptInselecionaPasep = Me.OptInselecionaPasep, _
            .mskdtMovimento = Me.mskdtMovimento, _
            .File1 = Me.File1, _
            .Dir1 = Me.Dir1, _
            .chkIntegrar = Me.chkIntegrar, _
            .sbbButtonBar = Me.sbbButtonBar, _
            .OptInSelecionaPis = Me.OptInSelecionaPis, _
            .CboNmExtensao = Me.CboNmExtensao, _
            .Label4 = Me.Label4, _
            .Drive1 = Me.Drive1, _
            .TxtNmArquivo = Me.TxtNmArquivo}
    End Function

    Private Sub CboNmExtensao_Leave() Handles CboNmExtensao.Leave
        Controlador.CboNmExtensao_Leave()
    End Sub

    Private Sub cboTipoCalculo_Leave() Handles cboTipoCalculo.Leave
        Controlador.cboTipoCalculo_Leave()
    End Sub

    ''' <summary>
    ''' The event name arrives as a string and is passed through as is; the controller decides what
    ''' each name means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub MskCdVerba_ButtonClick() Handles MskCdVerba.ButtonClick
        Controlador.MskCdVerba_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Dir1_Change() Handles Dir1.Change
        Controlador.Dir1_Change()
    End Sub

    Private Sub Drive1_Change() Handles Drive1.Change
        Controlador.Drive1_Change()
    End Sub

    Private Sub File1_DblClick() Handles File1.DblClick
        Controlador.File1_DblClick()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed ByRef, so a value the controller writes to it is returned to this method's
    ''' caller.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub MskCdVerba_Leave() Handles MskCdVerba.Leave
        Controlador.MskCdVerba_Leave()
    End Sub

    Private Sub mskdtMovimento_Leave() Handles mskdtMovimento.Leave
        Controlador.mskdtMovimento_Leave()
    End Sub

    Private Sub mskNrConvenio_Leave() Handles mskNrConvenio.Leave
        Controlador.mskNrConvenio_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
