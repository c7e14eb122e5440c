''' <summary>
''' Ties the organ registration form to a controller that owns its behaviour. Each control event
''' handler shown only forwards the call to that controller, so the form itself holds no business
''' logic. The controller is created on first use and then kept for the life of the form, so every
''' handler works with the same instance and the same state. It is built with references to the
''' form's own controls, which lets it read and change them directly.
''' </summary>
Public Class frmTCMGOrgao
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrTCMGOrgao)

    ''' <summary>
    ''' Stays Nothing until the Controlador property is first read.
    ''' </summary>
    Private glfControlador As clrTCMGOrgao

    Public ReadOnly Property Controlador As clrTCMGOrgao Implements SULibrary.ISUFormControlado(Of clrTCMGOrgao).Controlador
        Get
            ' Lazy creation means no controller exists before the first read, and later reads
            ' reuse the cached one.
            If glfControlador Is Nothing Then
                glfControlador = Me.CriaAssociaControlador
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrTCMGOrgao Implements SULibrary.ISUFormControlado(Of clrTCMGOrgao).CriaAssociaControlador
        ' The initializer runs after the constructor, so these control references are not yet set
        ' inside the clrTCMGOrgao constructor.
        Return New clrTCMGOrgao(Me) With {.cboTipoOrgao = Me.cboTipoOrgao,
                                          .mskdtConversao = Me.mskdtConversao,
                                          .mskMunicipioTCEMG = Me.mskMunicipioTCEMG,
                                          .mskCdOrgao = Me.mskCdOrgao,
                                          .sbbButtonBar = Me.sbbButtonBar}
    End Function


    Private Sub cboTipoOrgao_Click() Handles cboTipoOrgao.Click
        Controlador.cboTipoOrgao_Click()
    End Sub

    Private Sub cboTipoOrgao_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short) Handles cboTipoOrgao.KeyUp
        Controlador.cboTipoOrgao_KeyUp(KeyCode, Shift)
    End Sub

    Private Sub cboTipoOrgao_Leave() Handles cboTipoOrgao.Leave
        Controlador.cboTipoOrgao_Leave()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub mskCdOrgao_Change() Handles mskCdOrgao.Change
        Controlador.mskCdOrgao_Change()
    End Sub

    Private Sub mskCdOrgao_Leave() Handles mskCdOrgao.Leave
        Controlador.mskCdOrgao_Leave()
    End Sub

    Private Sub mskMunicipioTCEMG_Change() Handles mskMunicipioTCEMG.Change
        Controlador.mskMunicipioTCEMG_Change()
    End Sub

    Private Sub mskMunicipioTCEMG_Leave() Handles mskMunicipioTCEMG.Leave
        Controlador.mskMunicipioTCEMG_Leave()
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

    ''' <summary>
    ''' Only this handler passes sender and e through to the controller.
    ''' </summary>
    Private Sub mskdtConversao_Leave(sender As Object, e As EventArgs) Handles mskdtConversao.Leave
        Controlador.mskdtConversao_Leave(sender, e)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
