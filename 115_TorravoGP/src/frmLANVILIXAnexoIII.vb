' Form that hands user actions to a clrLANVILIXAnexoIII controller, which holds the actual
' behaviour. The controller is created on first access through Controlador and receives the form
' plus references to the controls it drives: progress label, cancel button, destination file box,
' picture box, start and end period boxes, and button bar. Each handler below only forwards its
' event to the controller method of the same name.
Imports SULibrary
Imports SUControls

Partial Public Class frmLANVILIXAnexoIII : Implements ISUFormControlado(Of clrLANVILIXAnexoIII)

#Region "Classe GPLF.clrLANVILIXAnexoIII"

    ''' <summary>
    ''' Stays Nothing until Controlador is first read; afterwards it holds the one controller used
    ''' by all handlers.
    ''' </summary>
    Private glfControlador As clrLANVILIXAnexoIII

    Public ReadOnly Property Controlador() As clrLANVILIXAnexoIII Implements ISUFormControlado(Of clrLANVILIXAnexoIII).Controlador
        Get
            ' The first handler to run builds the controller, and later calls reuse that instance,
            ' so control references are bound only once.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrLANVILIXAnexoIII Implements ISUFormControlado(Of clrLANVILIXAnexoIII).CriaAssociaControlador
        ' The controller reaches the controls only through the properties set here.
        Return New clrLANVILIXAnexoIII(Me) With      _
        {                                        _
                    .lblProgresso = lblProgresso, _
                    .cmdCancelaProcesso = cmdCancelaProcesso, _
                    .mskDestinoArquivo = mskDestinoArquivo, _
                    .pbAnexo = pbAnexo, _
                    .mskdtCompetenciaInicio = mskdtCompetenciaInicio, _
                    .mskdtCompetenciaFim = mskdtCompetenciaFim, _
                    .sbbButtonBar = sbbButtonBar _
                    }
    End Function

    Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
        Me.Controlador.cmdCancelaProcesso_Click()
    End Sub

    Private Sub Form_Load()
        Me.Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint()
        Me.Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel and UnloadMode are passed ByRef, so a value the controller sets reaches this
    ''' handler's caller.
    ''' </summary>
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Me.Controlador.Form_QueryUnload(Cancel, UnloadMode)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        Me.Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskDestinoArquivo_ButtonClick() Handles mskDestinoArquivo.ButtonClick
        Me.Controlador.mskDestinoArquivo_ButtonClick()
    End Sub

    Private Sub mskDestinoArquivo_Leave() Handles mskDestinoArquivo.Leave
        Me.Controlador.mskDestinoArquivo_Leave()
    End Sub

    Private Sub mskdtCompetenciaFim_Leave() Handles mskdtCompetenciaFim.Leave
        Me.Controlador.mskdtCompetenciaFim_Leave()
    End Sub

    Private Sub mskdtCompetenciaInicio_Leave() Handles mskdtCompetenciaInicio.Leave
        Me.Controlador.mskdtCompetenciaInicio_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Me.Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Me.Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' The button bar reports other buttons as a string, and the controller decides how each is
    ''' handled.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Me.Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
