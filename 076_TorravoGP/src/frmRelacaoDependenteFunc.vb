' A Windows form whose event handlers contain no logic of their own; each one forwards to a
' clrRelacaoDependenteFunc controller. The controller is built lazily on first access to
' Controlador and is handed references to the form's grid, checkbox, option buttons, label and
' button bar, so it can work on those controls directly.
Imports VBLibrary.Events
Imports GP
Imports SUControls
Imports SULibrary

Partial Public Class frmRelacaoDependenteFunc
    Inherits Torravo.GP.frmBase
    Implements ISUFormControlado(Of clrRelacaoDependenteFunc)

    ''' <summary>
    ''' Filled on the first read of Controlador and kept for the form's lifetime; nothing shown
    ''' replaces it.
    ''' </summary>
    Private glfControlador As clrRelacaoDependenteFunc

    ''' <summary>
    ''' The constructor builds the controls through InitializeComponents, which keeps the base
    ''' class's ObjectIsInitializing flag True only while InitializeComponent runs.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    Public Shadows ReadOnly Property Controlador() As clrRelacaoDependenteFunc _
        Implements ISUFormControlado(Of clrRelacaoDependenteFunc).Controlador
        Get
            ' Each handler goes through this property, so the first event to fire creates the
            ' controller.
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If

            Return glfControlador
        End Get


    End Property


    Public Function CriaAssociaControlador() As clrRelacaoDependenteFunc Implements ISUFormControlado(Of clrRelacaoDependenteFunc).CriaAssociaControlador
        ' Copies the control instances made by InitializeComponent, so this must run after
        ' construction; the lazy property guarantees that.
        Return New clrRelacaoDependenteFunc(Me) With
        {
            .trgMotivo = trgMotivo, _
           .chkImprime = chkImprime, _
          .optAmbosSexo = optAmbosSexo, _
         .optFeminino = optFeminino, _
        .optMasculino = optMasculino, _
        .Label1 = Label1, _
        .sbbButtonBar = sbbButtonBar, _
        .optAmbos = optAmbos, _
        .optPai = optPai, _
        .optMae = optMae _
        }
    End Function


    Private Sub chkImprime_Click() Handles chkImprime.Click
        Controlador.chkImprime_Click(
        )

    End Sub


    ''' <summary>
    ''' The event name string is passed through unchanged for the controller to interpret.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento) 

    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime(
        )

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa(
        )

    End Sub

    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load(
        )

    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint(
        )

    End Sub

    Private Sub optAmbos_Leave() Handles optAmbos.Leave
        Controlador.optAmbos_Leave(
        )

    End Sub

    Private Sub optAmbosSexo_Leave() Handles optAmbosSexo.Leave
        Controlador.optAmbosSexo_Leave(
        )

    End Sub

    Private Sub optFeminino_Leave() Handles optFeminino.Leave
        Controlador.optFeminino_Leave(
        )

    End Sub

    Private Sub optMae_Leave() Handles optMae.Leave
        Controlador.optMae_Leave(
        )

    End Sub

    Private Sub optMasculino_Leave() Handles optMasculino.Leave
        Controlador.optMasculino_Leave(
        )

    End Sub

    Private Sub optPai_Leave() Handles optPai.Leave
        Controlador.optPai_Leave(
        )

    End Sub


    ''' <summary>
    ''' Row, Col and Value are passed ByRef, so whatever the controller assigns to Value reaches the
    ''' grid.
    ''' </summary>
    Private Sub trgMotivo_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgMotivo.Fetch
        Controlador.trgMotivo_Fetch(Row, Col, Value) 

    End Sub

    ''' <summary>
    ''' Setting Cancel in the controller flows back to the grid's validation.
    ''' </summary>
    Private Sub trgMotivo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgMotivo.CellValidate
        Controlador.trgMotivo_CellValidate(Row, Col, Value, Cancel) 

    End Sub

End Class
