''' <summary>
''' The screen of clrImprimeEntidadeExternaA (in no file until now): the report of third parties imported from CP, by pay
''' item or by payment, its entity, pay item and period, the branch break, the kind of document (CPF,
''' CNPJ) and the SEFIP / rural producer options, and the bar (Imprime, Seleciona, Limpa). Each handler
''' only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmImprimeEntidadeExternaA
    Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExternaA)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the one controller for the life of
    ''' this form, so every handler below reaches the same object and whatever state it keeps
    ''' between events.
    ''' </summary>
    Private glfControlador As clrImprimeEntidadeExternaA
    ''' <summary>
    ''' Builds the controller on first read, not in the constructor; whichever handler runs first
    ''' triggers it, and the controls copied into it must already exist by then.
    ''' </summary>
    Public ReadOnly Property Controlador As clrImprimeEntidadeExternaA Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExternaA).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImprimeEntidadeExternaA Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExternaA).CriaAssociaControlador
        ' The constructor receives the form first, and the With block assigns the controls only
        ' after it returns, so the controller's constructor cannot use these fields yet. Calling
        ' this function directly yields a second controller that is not stored in glfControlador
        ' and that the handlers never reach.
        Return New clrImprimeEntidadeExternaA(Me) With {.sbbButtonBar = Me.sbbButtonBar,
                                                 .optVerba = Me.optVerba,
                                                 .optPagto = Me.optPagto,
                                                 .mskCdEntidade = Me.mskCdEntidade,
                                                 .mskcdVerba = Me.mskcdVerba,
                                                 .mskDtDe = Me.mskDtDe,
                                                 .mskdtAte = Me.mskdtAte,
                                                 .ChkFilial = Me.ChkFilial,
                                                 .fraInformar = Me.fraInformar,
                                                 .optCpf = Me.optCpf,
                                                 .optCnpj = Me.optCnpj,
                                                 .chkParticipaSefip = Me.chkParticipaSefip,
                                                 .ChkProdutoRural = Me.ChkProdutoRural}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Paint is raised on every repaint, so the controller's Form_Paint runs again each time the
    ''' window is drawn, not once.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        Controlador.Form_Paint()
    End Sub

    Private Sub ChkFilial_Leave() Handles ChkFilial.Leave
        ' VB names are case-insensitive, so chkFilial_Leave here and MskDtAte_Leave below are the
        ' controller members matching these controls despite the differing case.
        Controlador.chkFilial_Leave()
    End Sub

    Private Sub chkParticipaSefip_Click() Handles chkParticipaSefip.Click
        Controlador.chkParticipaSefip_Click()
    End Sub

    Private Sub chkParticipaSefip_Leave() Handles chkParticipaSefip.Leave
        Controlador.chkParticipaSefip_Leave()
    End Sub

    Private Sub ChkProdutoRural_Click() Handles ChkProdutoRural.Click
        Controlador.ChkProdutoRural_Click()
    End Sub

    Private Sub mskCdEntidade_ButtonClick() Handles mskCdEntidade.ButtonClick
        Controlador.mskCdEntidade_ButtonClick()
    End Sub

    Private Sub mskCdEntidade_Leave() Handles mskCdEntidade.Leave
        Controlador.mskCdEntidade_Leave()
    End Sub

    Private Sub mskdtAte_Leave() Handles mskdtAte.Leave
        Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_Enter() Handles mskDtDe.Enter
        Controlador.mskDtDe_Enter()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Controlador.mskDtDe_Leave()
    End Sub

    Private Sub optPagto_Click() Handles optPagto.Click
        Controlador.optPagto_Click()
    End Sub

    Private Sub optPagto_Leave() Handles optPagto.Leave
        Controlador.optPagto_Leave()
    End Sub

    Private Sub optVerba_Click() Handles optVerba.Click
        Controlador.optVerba_Click()
    End Sub

    Private Sub optVerba_Leave() Handles optVerba.Leave
        Controlador.optVerba_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Whatever event string the bar raises here is passed on unchanged; the controller alone
    ''' decides which values it acts on.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
