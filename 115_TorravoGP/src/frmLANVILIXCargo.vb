' Forwards this form's load, the Exclui, Grava and Limpa events of sbbButtonBar, and the Click and
' Leave events of trgVinculo to a clrLANVILIXCargo controller. Controlador builds that controller
' on first use through CriaAssociaControlador and keeps it in glfControlador, so all handlers
' share one instance.
Option Explicit On

''' <summary>
''' Cadastro usado no TC-RJ
''' </summary>
Partial Public Class frmLANVILIXCargo
    Inherits frmBase
    Implements SULibrary.ISUFormControlado(Of clrLANVILIXCargo)

    'Get é feito para realizar a CriaAssociaControlador de maneira generica (evitando erros de referencia nula)

    Dim glfControlador As clrLANVILIXCargo 'Declara Objeto
    ''' <summary>
    ''' The Nothing check makes creation happen once per form, and later reads return the cached
    ''' object.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrLANVILIXCargo Implements SULibrary.ISUFormControlado(Of clrLANVILIXCargo).Controlador
        <System.Diagnostics.DebuggerStepThrough()>
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Gives the constructor the form and sets the controller's sbbButtonBar and trgVinculo to this
    ''' form's controls. Every call makes a new instance.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrLANVILIXCargo Implements SULibrary.ISUFormControlado(Of clrLANVILIXCargo).CriaAssociaControlador
        'Associar os controles usados no controlador
        Return New clrLANVILIXCargo(Me) With {
         .sbbButtonBar = sbbButtonBar,
         .trgVinculo = trgVinculo
        }
    End Function

#Region "Código Específico deste formulário"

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
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub
#End Region
End Class
