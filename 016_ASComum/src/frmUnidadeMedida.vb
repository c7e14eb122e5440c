' Windows form for units of measure that hands all its behaviour to a clrUnidadeMedida controller.
' The controller is created the first time Controlador is read and gets the form plus references
' to its controls. Each event handler forwards to the controller method of the same name.
' Form_Load also picks a help context for the running system and moves the TCE field for some
' states.
Imports SULibrary

Partial Public Class frmUnidadeMedida
    Implements ISUFormControlado(Of clrUnidadeMedida)

    ''' <summary>
    ''' Stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrUnidadeMedida

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public ReadOnly Property Controlador() As clrUnidadeMedida Implements SULibrary.ISUFormControlado(Of clrUnidadeMedida).Controlador
        Get
            ' Lazy creation: the controller copies control references, so Controlador must not be
            ' read before InitializeComponent has created the controls, or it would hold Nothing
            ' for them.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property


    Public Function CriaAssociaControlador() As clrUnidadeMedida Implements SULibrary.ISUFormControlado(Of clrUnidadeMedida).CriaAssociaControlador
        ' The controller receives the form and the same control instances the designer created, so
        ' it can change the screen directly.
        Return New clrUnidadeMedida(Me) With {.mskcdUnidadeMedida = mskcdUnidadeMedida,
                                              .mskSGUnidadeMedidaTCE = mskSGUnidadeMedidaTCE,
                                              .sbbButtonBar = sbbButtonBar,
                                              .txtdsUnidadeMedida = txtdsUnidadeMedida,
                                              .txtsgUnidadeMedida = txtsgUnidadeMedida,
                                              .lblTipoDeslocamentoTCE = lblTipoDeslocamentoTCE,
                                              .cboTipoDeslocamentoTCE = cboTipoDeslocamentoTCE}
    End Function

    Private Sub mskcdUnidadeMedida_ButtonClick() Handles mskcdUnidadeMedida.ButtonClick
        Controlador.mskcdUnidadeMedida_ButtonClick()
    End Sub

    Private Sub mskSGUnidadeMedidaTCE_ButtonClick() Handles mskSGUnidadeMedidaTCE.ButtonClick
        Controlador.mskSGUnidadeMedidaTCE_ButtonClick()
    End Sub

    Private Sub mskSGUnidadeMedidaTCE_Leave() Handles mskSGUnidadeMedidaTCE.Leave
        Controlador.mskSGUnidadeMedidaTCE_Leave()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        ' The controller's load logic runs before the help context and layout changes below.
        Controlador.Form_Load()
        ' AF uses 2, CM uses 105000000, and LC and PP share 407020000. Any other system keeps the
        ' HelpContextID it already had.
        If [glbSistema].Sistema = enuSistemas.AF Then
            HelpContextID = 2
        ElseIf glbSistema.Sistema = enuSistemas.CM Then
            HelpContextID = 105000000
        ElseIf glbSistema.Sistema = enuSistemas.LC Then
            HelpContextID = 407020000
        ElseIf glbSistema.Sistema = enuSistemas.PP Then
            HelpContextID = 407020000
        End If
        ' For RS, RJ and ES the TCE unit field is moved to Top 1710; in other states it keeps its
        ' designer position.
        If glbPrefeitura.UF = enuUF.RS Or glbPrefeitura.UF = enuUF.RJ Or glbPrefeitura.UF = enuUF.ES Then
            mskSGUnidadeMedidaTCE.Top = 1710
        End If

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Cancel is passed on to the controller's Form_Unload.
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdUnidadeMedida_Leave() Handles mskcdUnidadeMedida.Leave
        Controlador.mskcdUnidadeMedida_Leave()
    End Sub

    Private Sub txtdsUnidadeMedida_Leave() Handles txtdsUnidadeMedida.Leave
        Controlador.txtdsUnidadeMedida_Leave()
    End Sub

    Private Sub txtsgUnidadeMedida_Leave() Handles txtsgUnidadeMedida.Leave
        Controlador.txtsgUnidadeMedida_Leave()
    End Sub

    Private Sub cboTipoDeslocamentoTCE_Leave() Handles cboTipoDeslocamentoTCE.Leave

        ' Focus leaving the TCE travel-type combo is handled entirely by the controller.
        Controlador.cboTipoDeslocamentoTCE_Leave()

    End Sub
End Class
