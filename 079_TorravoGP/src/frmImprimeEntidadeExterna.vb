' Windows form whose event handlers hold no logic of their own; each one forwards to a
' clrImprimeEntidadeExterna controller. The controller is created the first time Controlador is
' read. It receives the form and references to its input controls and button bar. That same
' instance then handles every later event, so any state it keeps lasts for the life of the form.
' InitializeComponents sets ObjectIsInitializing to True only while InitializeComponent runs.
Partial Public Class frmImprimeEntidadeExterna
    Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExterna)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

#Region "Controles do Formulario"

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the first read, so the controller is
    ''' created at most once per form instance.
    ''' </summary>
    Private glfControlador As clrImprimeEntidadeExterna
    Public ReadOnly Property Controlador As clrImprimeEntidadeExterna Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExterna).Controlador
        Get
            ' The first event handler or caller to reach this builds the controller; later reads
            ' return the cached instance.
            If (glfControlador Is Nothing) Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrImprimeEntidadeExterna Implements SULibrary.ISUFormControlado(Of clrImprimeEntidadeExterna).CriaAssociaControlador
        ' Object initializer assignments run after the constructor returns, so inside the
        ' constructor these control properties are not yet set.
        Return New clrImprimeEntidadeExterna(Me) With {
           .ChkFilial = ChkFilial,
           .optCnpj = optCnpj,
           .mskCdEntidade = mskCdEntidade,
           .mskdtAte = mskdtAte,
           .mskDtDe = mskDtDe,
           .chkParticipaSefip = chkParticipaSefip,
           .ChkProdutoRural = ChkProdutoRural,
           .mskcdVerba = mskcdVerba,
           .sbbButtonBar = sbbButtonBar,
           .optVerba = optVerba,
           .optPagto = optPagto,
           .fraInformar = fraInformar,
           .optCpf = optCpf,
           .lbldsVerba = lbldsVerba
        }
    End Function
#End Region

    Private Sub ChkFilial_Leave() Handles ChkFilial.Leave
        Me.Controlador.ChkFilial_Leave()
    End Sub

    Private Sub chkParticipaSefip_Click() Handles chkParticipaSefip.Click
        Me.Controlador.chkParticipaSefip_Click()
    End Sub

    Private Sub chkParticipaSefip_Leave() Handles chkParticipaSefip.Leave
        Me.Controlador.chkParticipaSefip_Leave()
    End Sub

    Private Sub ChkProdutoRural_Click() Handles ChkProdutoRural.Click
        Me.Controlador.ChkProdutoRural_Click()
    End Sub

    ''' <summary>
    ''' The event name string is passed through unchanged, and the controller decides what it means.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

    Private Sub mskCdEntidade_ButtonClick() Handles mskCdEntidade.ButtonClick
        Me.Controlador.mskCdEntidade_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Me.Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is taken ByRef, so whatever value is left in it after the controller call is what
    ''' this method's caller sees.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdEntidade_Leave() Handles mskCdEntidade.Leave
        Me.Controlador.mskCdEntidade_Leave()
    End Sub

    Private Sub MskDtAte_Leave() Handles mskdtAte.Leave
        Me.Controlador.MskDtAte_Leave()
    End Sub

    Private Sub mskDtDe_Enter() Handles mskDtDe.Enter
        Me.Controlador.mskDtDe_Enter()
    End Sub

    Private Sub mskDtDe_Leave() Handles mskDtDe.Leave
        Me.Controlador.mskDtDe_Leave()
    End Sub

    Private Sub optPagto_Click() Handles optPagto.Click
        Me.Controlador.optPagto_Click()
    End Sub

    Private Sub optPagto_Leave() Handles optPagto.Leave
        Me.Controlador.optPagto_Leave()
    End Sub

    Private Sub optVerba_Click() Handles optVerba.Click
        Me.Controlador.optVerba_Click()
    End Sub

    Private Sub optVerba_Leave() Handles optVerba.Leave
        Me.Controlador.optVerba_Leave()
    End Sub

End Class
