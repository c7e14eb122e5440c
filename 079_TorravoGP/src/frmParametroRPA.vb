''' <summary>
''' Forwards every user-interface event of this form to a controller of type clrParametroRPA and
''' keeps no logic of its own. The controller is built on first use through the Controlador
''' property. It receives the form itself plus references to its button bar, inputs, option buttons,
''' frame and navigation buttons. Each handler calls the controller method of the same name, so
''' behaviour changes belong in the controller, not here.
''' </summary>
Public Class frmParametroRPA
    Implements SULibrary.ISUFormControlado(Of clrParametroRPA)
    ''' <summary>
    ''' Backing field for Controlador; it stays Nothing until the first handler or property read.
    ''' </summary>
    Private glfControlador As clrParametroRPA

    Public ReadOnly Property Controlador As clrParametroRPA Implements SULibrary.ISUFormControlado(Of clrParametroRPA).Controlador
        Get
            ' Because creation is lazy, whichever handler runs first builds the controller, and
            ' that same instance then serves every later event.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrParametroRPA Implements SULibrary.ISUFormControlado(Of clrParametroRPA).CriaAssociaControlador
        ' Control references are handed over only here, at creation, so any new control the
        ' controller must reach has to be added to this initializer.
        Return New clrParametroRPA(Me) With {.sbbButtonBar = sbbButtonBar, .mskcd = mskcd, .txtDs = txtDs, .optNumAutomatica = optNumAutomatica, .optNumManual = optNumManual, .FraNumeraoEntidade = FraNumeraoEntidade, .OptNumEntidade = OptNumEntidade, .OptNumGeral = OptNumGeral, .cmdAnterior = cmdAnterior, .cmdPrimeiro = cmdPrimeiro, .cmdProximo = cmdProximo, .cmdUltimo = cmdUltimo}
    End Function

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Controlador.cmdAnterior_Click()
    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Controlador.mskcd_ButtonClick()
    End Sub

    Private Sub optNumAutomatica_Click() Handles optNumAutomatica.Click
        Controlador.optNumAutomatica_Click()
    End Sub

    Private Sub optNumManual_Click() Handles optNumManual.Click
        Controlador.optNumManual_Click()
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

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Controlador.cmdPrimeiro_Click()
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Controlador.cmdProximo_Click()
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Controlador.cmdUltimo_Click()
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub mskcd_Leave() Handles mskcd.Leave
        Controlador.mskcd_Leave()
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Controlador.txtDs_Leave()
    End Sub
End Class
