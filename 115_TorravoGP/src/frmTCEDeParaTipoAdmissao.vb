''' <summary>
''' Routes every sbbButtonBar, Load and trgVinculo event of this form to a clrTCEDeParaTipoAdmissao
''' controller. The controller is created once, on first access, and keeps references to the form
''' and to those two controls.
''' </summary>
Public Class frmTCEDeParaTipoAdmissao
    Implements SULibrary.ISUFormControlado(Of clrTCEDeParaTipoAdmissao)

    ''' <summary>
    ''' Holds the cached controller. It is Nothing until Controlador is first read and is not
    ''' cleared afterwards.
    ''' </summary>
    Private glfControlador As clrTCEDeParaTipoAdmissao
    Public ReadOnly Property Controlador As clrTCEDeParaTipoAdmissao Implements SULibrary.ISUFormControlado(Of clrTCEDeParaTipoAdmissao).Controlador
        Get
            ' Because of this check, later event handlers reuse the instance that the first
            ' handler created.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property
    ''' <summary>
    ''' Calling this directly bypasses the cache and returns a fresh controller.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrTCEDeParaTipoAdmissao Implements SULibrary.ISUFormControlado(Of clrTCEDeParaTipoAdmissao).CriaAssociaControlador

        ' The same sbbButtonBar and trgVinculo whose events arrive here are passed in, so the
        ' controller works on the live controls.
        Return New clrTCEDeParaTipoAdmissao(Me) With {
            .sbbButtonBar = sbbButtonBar,
            .trgVinculo = trgVinculo
        }

    End Function

    ''' <summary>
    ''' The handlers only forward to the matching controller methods.
    ''' </summary>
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
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
