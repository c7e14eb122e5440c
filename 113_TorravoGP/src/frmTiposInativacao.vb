''' <summary>
''' Holds no logic of its own: each event handler, Form_Load included, passes straight to the
''' controller returned by Controlador, which builds it on first access through
''' CriaAssociaControlador and keeps it in glfControlador. CriaAssociaControlador gives the
''' controller this form along with the mskCdTpInativacao and mskNmTpInativacao fields and the
''' button bar, so the controller works on the same control instances that raise the events.
''' InitializeComponents sets the base ObjectIsInitializing flag while the designer code runs and
''' clears it afterwards. Creation is lazy, so the first call to Controlador, from a handler or from
''' elsewhere, is what creates the controller.
''' </summary>
Public Class frmTiposInativacao
    Implements SULibrary.ISUFormControlado(Of clrTiposInativacao)

#Region "Atributos de Controle"

    Private WithEvents glfControlador As clrTiposInativacao

#End Region

#Region "Construtores"

    Public Function CriaAssociaControlador() As clrTiposInativacao Implements SULibrary.ISUFormControlado(Of clrTiposInativacao).CriaAssociaControlador

        Return New clrTiposInativacao(Me) With _
                {.mskCdTpInativacao = Me.mskCdTpInativacao _
                , .mskNmTpInativacao = Me.mskNmTpInativacao _
                , .sbbButtonBar = Me.sbbButtonBar}

    End Function

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#End Region

#Region "Propriedades"

    Public ReadOnly Property Controlador() As clrTiposInativacao Implements SULibrary.ISUFormControlado(Of clrTiposInativacao).Controlador
        Get
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

#End Region

#Region "Eventos de Tela"

    Private Sub mskCdTpInativacao_ButtonClick() Handles mskCdTpInativacao.ButtonClick
        Controlador.mskCdTpInativacao_ButtonClick()
    End Sub

    Private Sub mskCdTpInativacao_Leave() Handles mskCdTpInativacao.Leave
        Controlador.mskCdTpInativacao_Leave()
    End Sub

    Private Sub mskNmTpInativacao_Leave() Handles mskNmTpInativacao.Leave
        Controlador.mskNmTpInativacao_Leave()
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

    Private Sub Form_Load()
        controlador.Form_Load()
    End Sub

#End Region

End Class
