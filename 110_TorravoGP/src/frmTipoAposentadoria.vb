' A form for the TipoAposentadoria record that keeps no logic of its own: every control event is
' handed to a clrTipoAposentadoria controller method of the same name. The controller is created
' lazily on first use and given references to the form's code, description and abbreviation
' fields, button bar and four navigation buttons. Control therefore always goes from the UI event
' to the form handler, then through the Controlador property, then to the controller.
Option Explicit On


Partial Public Class frmTipoAposentadoria
    Inherits Torravo.GP.frmBase
    Implements SULibrary.ISUFormControlado(Of clrTipoAposentadoria)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until the property is first read or
    ''' explicitly assigned.
    ''' </summary>
    Private glfControlador As clrTipoAposentadoria
    Public Property Controlador() As clrTipoAposentadoria Implements SULibrary.ISUFormControlado(Of clrTipoAposentadoria).Controlador
        Get
            ' The first handler to run builds the controller. Later events reuse that same
            ' instance, so any state the controller keeps carries over between events.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
        Set(ByVal value As clrTipoAposentadoria)
            ' Assigning Nothing here makes the next read build a fresh controller through
            ' CriaAssociaControlador.
            glfControlador = value
        End Set
    End Property
    Public Function CriaAssociaControlador() As clrTipoAposentadoria Implements SULibrary.ISUFormControlado(Of clrTipoAposentadoria).CriaAssociaControlador
        ' The references are taken when this runs, so it must follow InitializeComponent. Before
        ' that, the WithEvents control fields are still Nothing and the controller would receive
        ' Nothing.
        Return New clrTipoAposentadoria(Me) With {.mskcdTipoAposentadoria = mskcdTipoAposentadoria,
                                                                            .txtdsTipoAposentadoria = txtdsTipoAposentadoria,
                                                                            .sbbButtonBar = sbbButtonBar,
                                                                            .txtdsAbreviada = txtdsAbreviada,
                                                                            .cmdPrimeiroTipoAposentadoria = cmdPrimeiroTipoAposentadoria,
                                                                            .cmdProximoTipoAposentadoria = cmdProximoTipoAposentadoria,
                                                                            .cmdTipoAposentadoriaAnterior = cmdTipoAposentadoriaAnterior,
                                                                            .cmdUltimoTipoAposentadoria = cmdUltimoTipoAposentadoria}
    End Function
#Region "Declarações SUGrid"
#End Region

#Region "CABEÇALHO"
   

    ''' <summary>
    ''' Each handler below only forwards the event, so behaviour changes belong in the controller.
    ''' </summary>
    Private Sub mskcdTipoAposentadoria_ButtonClick() Handles mskcdTipoAposentadoria.ButtonClick
        Controlador.mskcdTipoAposentadoria_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    Private Sub cmdPrimeiroTipoAposentadoria_Click() Handles cmdPrimeiroTipoAposentadoria.Click
        Controlador.cmdPrimeiroTipoAposentadoria_Click()
    End Sub
    Private Sub cmdProximoTipoAposentadoria_Click() Handles cmdProximoTipoAposentadoria.Click
        Controlador.cmdProximoTipoAposentadoria_Click()
    End Sub
    Private Sub cmdTipoAposentadoriaAnterior_Click() Handles cmdTipoAposentadoriaAnterior.Click
        Controlador.cmdTipoAposentadoriaAnterior_Click()
    End Sub
    Private Sub cmdUltimoTipoAposentadoria_Click() Handles cmdUltimoTipoAposentadoria.Click
        Controlador.cmdUltimoTipoAposentadoria_Click()
    End Sub
    ''' <summary>
    ''' KeyAscii is passed on as received, with the same ByRef parameter.
    ''' </summary>
    Private Sub Form_KeyPress(ByRef KeyAscii As Short)
        Controlador.Form_KeyPress(KeyAscii)
    End Sub

    Private Sub Form_Load()
        Controlador.Form_Load()
    End Sub

    ''' <summary>
    ''' Losing focus on the code, abbreviation or description field is forwarded to the controller.
    ''' </summary>
    Private Sub mskCdTipoAposentadoria_Leave() Handles mskcdTipoAposentadoria.Leave
        Controlador.mskCdTipoAposentadoria_Leave()
    End Sub

    Private Sub txtdsAbreviada_Leave() Handles txtdsAbreviada.Leave
        Controlador.txtdsAbreviada_Leave()
    End Sub

    Private Sub txtdsTipoAposentadoria_Leave() Handles txtdsTipoAposentadoria.Leave
        Controlador.txtdsTipoAposentadoria_Leave()
    End Sub
#End Region

#Region "GRID"

#End Region
End Class
