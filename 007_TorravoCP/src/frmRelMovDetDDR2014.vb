' Acts as a thin view over a controller of type clrRelMovDetDDR2014, which holds all of this
' screen's behaviour. The form owns the controls. The controller is built once, when Controlador
' is first read, and is handed references to the masked inputs, lookup buttons, label, frames,
' option control and button bar. Every event handler below only forwards to the controller method
' of the same name, passing on any argument, so behaviour changes belong in the controller. The
' constructor builds the controls before any handler can run, and that order is what lets the
' controller be created with real control references.
Option Strict Off
Option Explicit On

Partial Public Class frmRelMovDetDDR2014
    Implements SULibrary.ISUFormControlado(Of clrRelMovDetDDR2014)

    ''' <summary>
    ''' Backing field for Controlador. It stays Nothing until first access, so code here should read
    ''' the property rather than this field.
    ''' </summary>
    Private glfControlador As clrRelMovDetDDR2014

    ''' <summary>
    ''' Calls InitializeComponents before any event can touch Controlador, so the controls already
    ''' exist when the controller is later built.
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

    ''' <summary>
    ''' Creates the controller lazily on the first read and returns that same instance on every
    ''' later read. Whichever handler fires first triggers the creation.
    ''' </summary>
    Public ReadOnly Property Controlador() As clrRelMovDetDDR2014 Implements SULibrary.ISUFormControlado(Of clrRelMovDetDDR2014).Controlador
        Get
            If glfControlador Is Nothing Then
                glfControlador = CriaAssociaControlador()
            End If
            Return glfControlador
        End Get
    End Property

    ''' <summary>
    ''' Passes Me to the controller and assigns each control reference through the object
    ''' initializer. The references are read at the moment this runs, so calling it before
    ''' InitializeComponent would give the controller Nothing for every control.
    ''' </summary>
    Function CriaAssociaControlador() As clrRelMovDetDDR2014 Implements SULibrary.ISUFormControlado(Of clrRelMovDetDDR2014).CriaAssociaControlador
        Return New clrRelMovDetDDR2014(Me) With {
                                                   .btnCodigoApp = Me.btnCodigoApp,
                                                   .mskCodigoAplicacao = Me.mskCodigoAplicacao,
                                                   .lbldsCodigoDeApp = Me.lbldsCodigoDeApp,
                                                   .btnFonteDeRecurso = Me.btnFonteDeRecurso,
                                                   .mskFonteDeRecurso = Me.mskFonteDeRecurso,
                                                   .lbldsFonteDeRecurso = Me.lbldsFonteDeRecurso,
                                                   .mskConta = Me.mskConta,
                                                   .mskcdUG = Me.mskcdUG,
                                                   .mskDataFinal = Me.mskDataFinal,
                                                   .mskDataInicial = Me.mskDataInicial,
                                                   .sbbButtonBar = Me.sbbButtonBar,
                                                   .optListar_000 = Me.optListar_000,
                                                   .FraListar = Me.FraListar,
                                                   .FraFonteRecurso = Me.FraFonteRecurso
                                               }
    End Function

    ''' <summary>
    ''' Like every handler that follows, this only delegates to the controller through the property.
    ''' No handler adds logic of its own.
    ''' </summary>
    Private Sub btnCodigoApp_Click() Handles btnCodigoApp.Click
        Controlador.btnCodigoApp_Click()
    End Sub

    Private Sub btnFonteDeRecurso_Click() Handles btnFonteDeRecurso.Click
        Controlador.btnFonteDeRecurso_Click()
    End Sub

    Private Sub mskCodigoAplicacao_Change() Handles mskCodigoAplicacao.Change
        Controlador.mskCodigoAplicacao_Change()
    End Sub

    Private Sub mskCodigoAplicacao_ButtonClick() Handles mskCodigoAplicacao.ButtonClick
        Controlador.mskCodigoAplicacao_ButtonClick()
    End Sub

    Private Sub mskCodigoAplicacao_Enter() Handles mskCodigoAplicacao.Enter
        Controlador.mskCodigoAplicacao_Enter()
    End Sub

    Private Sub mskCodigoAplicacao_Leave() Handles mskCodigoAplicacao.Leave
        Controlador.mskCodigoAplicacao_Leave()
    End Sub

    Private Sub mskConta_Change() Handles mskConta.Change
        Controlador.mskConta_Change()
    End Sub

    Private Sub mskConta_ButtonClick() Handles mskConta.ButtonClick
        Controlador.mskConta_ButtonClick()
    End Sub

    Private Sub mskConta_Leave() Handles mskConta.Leave
        Controlador.mskConta_Leave()
    End Sub

    Private Sub mskDataFinal_ButtonClick() Handles mskDataFinal.ButtonClick
        Controlador.mskDataFinal_ButtonClick()
    End Sub

    Private Sub mskDataFinal_Leave() Handles mskDataFinal.Leave
        Controlador.mskDataFinal_Leave()
    End Sub

    Private Sub mskDataInicial_ButtonClick() Handles mskDataInicial.ButtonClick
        Controlador.mskDataInicial_ButtonClick()
    End Sub

    Private Sub mskDataInicial_Leave() Handles mskDataInicial.Leave
        Controlador.mskDataInicial_Leave()
    End Sub

    Private Sub mskFonteDeRecurso_Change() Handles mskFonteDeRecurso.Change
        Controlador.mskFonteDeRecurso_Change()
    End Sub

    Private Sub mskFonteDeRecurso_ButtonClick() Handles mskFonteDeRecurso.ButtonClick
        Controlador.mskFonteDeRecurso_ButtonClick()
    End Sub

    Private Sub mskFonteDeRecurso_Enter() Handles mskFonteDeRecurso.Enter
        Controlador.mskFonteDeRecurso_Enter()
    End Sub

    Private Sub mskFonteDeRecurso_Leave() Handles mskFonteDeRecurso.Leave
        Controlador.mskFonteDeRecurso_Leave()
    End Sub

    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        Controlador.mskcdUG_ButtonClick()
    End Sub

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
        Controlador.sbbButtonBar_Imprime()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub

    ''' <summary>
    ''' Reading Controlador here creates the controller if no earlier event has already done so.
    ''' </summary>
    Private Sub Form_Load() Handles Me.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Paint() Handles Me.Paint
        Controlador.Form_Paint()
    End Sub

    ''' <summary>
    ''' Cancel is passed on ByRef, so any value the controller assigns to it reaches whoever raised
    ''' Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles Me.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        Controlador.mskcdUG_Leave()
    End Sub

    ''' <summary>
    ''' parEvento is forwarded unchanged, and the controller is left to interpret it.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
        Controlador.sbbButtonBar_OutrosEventos(parEvento)
    End Sub

End Class
