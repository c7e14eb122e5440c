' Selection form that forwards its load and button bar events to a clrFDConteudoInformadoSeleciona
' controller. The controller is created once on first access and given only the grid and the
' button bar.
Partial Public Class frmFDConteudoInformadoSeleciona
    Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformadoSeleciona)

    Private glfControlador As clrFDConteudoInformadoSeleciona
    Public ReadOnly Property Controlador As clrFDConteudoInformadoSeleciona Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformadoSeleciona).Controlador
        Get
            ' The first access creates the controller, and later events share that instance.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return Me.glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrFDConteudoInformadoSeleciona Implements SULibrary.ISUFormControlado(Of clrFDConteudoInformadoSeleciona).CriaAssociaControlador
        ' These controls are assigned after the constructor runs, so they are unavailable inside
        ' it.
        Return New clrFDConteudoInformadoSeleciona(Me) With {.trgGrid = Me.trgGrid, _
                                                            .sbbButtonBar = Me.sbbButtonBar}
    End Function

    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
End Class
