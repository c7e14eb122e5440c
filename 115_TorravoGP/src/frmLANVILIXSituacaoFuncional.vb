''' <summary>
''' Windows form with no logic of its own: each control event it handles is passed on to a
''' clrLANVILIXSituacaoFuncional controller, which is given references to the form's combo boxes,
''' grid and button bar. The controller is created on first access to Controlador, so whichever
''' event arrives first builds and wires it.
''' </summary>
Public Class frmLANVILIXSituacaoFuncional
    Implements SULibrary.ISUFormControlado(Of Torravo.GP.clrLANVILIXSituacaoFuncional)

    ''' <summary>
    ''' Backing field; stays Nothing until Controlador is first read.
    ''' </summary>
    Private glfControlador As clrLANVILIXSituacaoFuncional
    Public ReadOnly Property Controlador() As clrLANVILIXSituacaoFuncional Implements SULibrary.ISUFormControlado(Of clrLANVILIXSituacaoFuncional).Controlador
        Get
            ' Because creation is deferred, the controls must already be initialized before first
            ' access, since CriaAssociaControlador copies their current references.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIXSituacaoFuncional Implements SULibrary.ISUFormControlado(Of clrLANVILIXSituacaoFuncional).CriaAssociaControlador
        Dim loControlador As New clrLANVILIXSituacaoFuncional(Me)

        ' The controller gets this form's own control instances, so whatever it changes on them
        ' shows on this form directly.
        loControlador.cmbOpcao = cmbOpcao
        loControlador.cmbSituacaoFuncional = cmbSituacaoFuncional
        loControlador.grdSituacaoFuncional = grdSituacaoFuncional
        loControlador.sbbButtonBar = sbbButtonBar

        Return loControlador
    End Function

    Private Sub cmbOpcao_Leave() Handles cmbOpcao.Leave
        Controlador.cmbOpcao_Leave()
    End Sub

    Private Sub cmbSituacaoFuncional_Leave() Handles cmbSituacaoFuncional.Leave
        Controlador.cmbSituacaoFuncional_Leave()
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    Private Sub grdSituacaoFuncional_ButtonClick() Handles grdSituacaoFuncional.ButtonClick
        Controlador.grdSituacaoFuncional_ButtonClick()
    End Sub

    ''' <summary>
    ''' The row index is passed through unchanged to the controller.
    ''' </summary>
    Private Sub grdSituacaoFuncional_RowInsert(ByVal Row As Integer) Handles grdSituacaoFuncional.RowInsert
        Controlador.grdSituacaoFuncional_RowInsert(Row)
    End Sub

    Private Sub grdSituacaoFuncional_RowDelete(ByVal Row As Integer) Handles grdSituacaoFuncional.RowDelete
        Controlador.grdSituacaoFuncional_RowDelete(Row)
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

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        Me.InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub
End Class
