''' <summary>
''' The screen of clrGrauInstrucaoSistemaTCERO (in no file until now; written after 115's frmSigTipoCargoTC, the same
''' mapping for another court): each handler only forwards to the controller, which holds the logic.
''' </summary>
Partial Public Class frmGrauInstrucaoSistemaTCERO
    Implements SULibrary.ISUFormControlado(Of clrGrauInstrucaoSistemaTCERO)

    ''' <summary>
    ''' Nothing until Controlador first reads it.
    ''' </summary>
    Private glfControlador As clrGrauInstrucaoSistemaTCERO
    ''' <summary>
    ''' The first read calls CriaAssociaControlador and caches the result, so every handler below
    ''' uses one controller.
    ''' </summary>
    Public ReadOnly Property Controlador As clrGrauInstrucaoSistemaTCERO _
    Implements SULibrary.ISUFormControlado(Of clrGrauInstrucaoSistemaTCERO).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Each call makes a new controller, and the bar and trgVinculo are set after its constructor
    ''' returns.
    ''' </summary>
    Public Function CriaAssociaControlador() As clrGrauInstrucaoSistemaTCERO _
    Implements SULibrary.ISUFormControlado(Of clrGrauInstrucaoSistemaTCERO).CriaAssociaControlador
        Return New clrGrauInstrucaoSistemaTCERO(Me) With {.sbbButtonBar = Me.sbbButtonBar, .trgVinculo = Me.trgVinculo}
    End Function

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
    ''' Load reads Controlador, so the controller exists by the time the form is shown.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub trgVinculo_Click() Handles trgVinculo.Click
        Controlador.trgVinculo_Click()
    End Sub

    ''' <summary>
    ''' Row, Col and Botao are ByVal and only Cancel is ByRef, so Cancel is the one value the
    ''' controller can send back to the grid.
    ''' </summary>
    Private Sub trgVinculo_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short, ByRef Cancel As Boolean) Handles trgVinculo.ClickOnPoint
        Controlador.trgVinculo_ClickOnPoint(Row, Col, Botao, Cancel)
    End Sub

    Private Sub trgVinculo_Leave() Handles trgVinculo.Leave
        Controlador.trgVinculo_Leave()
    End Sub

End Class
