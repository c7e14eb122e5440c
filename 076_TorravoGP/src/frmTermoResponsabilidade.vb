''' <summary>
''' The screen of clrTermoResponsabilidade (in no file until now; laid out after the report screens
''' of 070 such as frmCertidao): the kind of term (salário-família with its text, family for income
''' tax, abono-família with its text), the dependants' options and the bar (Imprime, Seleciona,
''' Limpa). Each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmTermoResponsabilidade
    Implements SULibrary.ISUFormControlado(Of clrTermoResponsabilidade)

    ''' <summary>
    ''' Holds the controller once it is created; every handler reaches it through Controlador, never
    ''' through this field directly.
    ''' </summary>
    Private glfControlador As clrTermoResponsabilidade
    Public ReadOnly Property Controlador As clrTermoResponsabilidade Implements SULibrary.ISUFormControlado(Of clrTermoResponsabilidade).Controlador
        Get
            ' Created lazily on first read, so whichever handler runs first builds it, and later
            ' reads reuse the same instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes the form itself and copies the references of its controls into the controller's
    ''' fields, so the controller acts on these very controls; a second call builds a separate
    ''' controller that Controlador does not keep.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTermoResponsabilidade Implements SULibrary.ISUFormControlado(Of clrTermoResponsabilidade).CriaAssociaControlador
        Return New clrTermoResponsabilidade(Me) With {.chkSemDependente = Me.chkSemDependente,
                                                      .chkDepDataLimite = Me.chkDepDataLimite,
                                                      .mskcdTexto = Me.mskcdTexto,
                                                      .mskcdTexto2 = Me.mskcdTexto2,
                                                      .sbbButtonBar = Me.sbbButtonBar,
                                                      .optTipoTermo0 = Me.optTipoTermo0,
                                                      .optTipoTermo1 = Me.optTipoTermo1,
                                                      .optTipoTermo2 = Me.optTipoTermo2}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Cancel is passed by reference, so a value set by the controller reaches the code that raised
    ''' Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    ''' <summary>
    ''' The Leave handlers give the controller a point to act on a field as the focus moves on; they
    ''' pass nothing but the call.
    ''' </summary>
    Private Sub chkDepDataLimite_Leave() Handles chkDepDataLimite.Leave
        Controlador.chkDepDataLimite_Leave()
    End Sub

    Private Sub chkSemDependente_Leave() Handles chkSemDependente.Leave
        Controlador.chkSemDependente_Leave()
    End Sub

    Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
        Controlador.mskcdTexto_ButtonClick()
    End Sub

    Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
        Controlador.mskcdTexto_Leave()
    End Sub

    Private Sub mskcdTexto2_ButtonClick() Handles mskcdTexto2.ButtonClick
        Controlador.mskcdTexto2_ButtonClick()
    End Sub

    Private Sub mskcdTexto2_Leave() Handles mskcdTexto2.Leave
        Controlador.mskcdTexto2_Leave()
    End Sub

    ''' <summary>
    ''' Each kind of term has its own Click and Leave handler, matching the three buttons handed
    ''' over separately in CriaAssociaControlador.
    ''' </summary>
    Private Sub optTipoTermo0_Click() Handles optTipoTermo0.Click
        Controlador.optTipoTermo0_Click()
    End Sub

    Private Sub optTipoTermo1_Click() Handles optTipoTermo1.Click
        Controlador.optTipoTermo1_Click()
    End Sub

    Private Sub optTipoTermo2_Click() Handles optTipoTermo2.Click
        Controlador.optTipoTermo2_Click()
    End Sub

    Private Sub optTipoTermo0_Leave() Handles optTipoTermo0.Leave
        Controlador.optTipoTermo0_Leave()
    End Sub

    Private Sub optTipoTermo1_Leave() Handles optTipoTermo1.Leave
        Controlador.optTipoTermo1_Leave()
    End Sub

    Private Sub optTipoTermo2_Leave() Handles optTipoTermo2.Leave
        Controlador.optTipoTermo2_Leave()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Bar events without their own handler arrive here with their name, which the controller
    ''' interprets.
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
