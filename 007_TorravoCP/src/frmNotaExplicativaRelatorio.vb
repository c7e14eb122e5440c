' Connects a report-note form to its controller object, which holds all of the form's behaviour.
' The controller is created lazily the first time the Controlador property is read. It receives
' the form itself and references to its frames, masked inputs and button bar. Each load, activate,
' unload, field and button-bar event handler here forwards straight to the same-named method on
' that one controller instance.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio

Partial Public Class frmNotaExplicativaRelatorio
    Implements ISUFormControlado(Of clrNotaExplicativaRelatorio)

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        'Chamada requerida pelo Windows Form Designer.
        InitializeComponents()

        'Adicione qualquer inicialização depois da chamada InitializeComponent()

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

#Region " Controlador "

    ''' <summary>
    ''' Stays Nothing until Controlador is first read, then holds the single controller used by
    ''' every handler.
    ''' </summary>
    Private glfControlador As clrNotaExplicativaRelatorio

    Public ReadOnly Property Controlador() As clrNotaExplicativaRelatorio Implements ISUFormControlado(Of clrNotaExplicativaRelatorio).Controlador
        Get
            ' Builds the controller only once: the first access, typically from Form_Load, creates
            ' it, and every later event reuses that same instance and its state.
            If glfControlador Is Nothing Then glfControlador = CriaAssociaControlador()
            Return glfControlador
        End Get
    End Property

    Public Function CriaAssociaControlador() As clrNotaExplicativaRelatorio Implements SULibrary.ISUFormControlado(Of clrNotaExplicativaRelatorio).CriaAssociaControlador
        ' Captures the control references as they are at this moment, so it relies on
        ' InitializeComponent having already created them.
        Return New clrNotaExplicativaRelatorio(Me) With {
                .fraXML = fraXML,
                .fraNotaExplicativa = fraNotaExplicativa,
                .mskCdGrupoUG = mskCdGrupoUG,
                .mskDtInicial = mskDtInicial,
                .mskDtFinal = mskDtFinal,
                .mskNomeArquivo = mskNomeArquivo,
                .sbbButtonBar = sbbButtonBar,
                .mskDsNotaExplicativa = mskDsNotaExplicativa
            }
    End Function

#End Region


    Private Sub Form_Load() Handles MyBase.Load
        Controlador.Form_Load()
    End Sub

    Private Sub Form_Activate() Handles MyBase.Activate
        Controlador.Form_Activate()
    End Sub

    ''' <summary>
    ''' Cancel is ByRef, so a value set by the controller reaches the caller that raised Unload.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Controlador.Form_Unload(Cancel)
    End Sub

    Private Sub mskCdGrupoUG_ButtonClick() Handles mskCdGrupoUG.ButtonClick
        Controlador.mskCdGrupoUG_ButtonClick()
    End Sub
    Private Sub mskCdGrupoUG_Leave() Handles mskCdGrupoUG.Leave
        Controlador.mskCdGrupoUG_Leave()
    End Sub

    Private Sub mskdtInicial_ButtonClick() Handles mskDtInicial.ButtonClick
        Controlador.mskdtInicial_ButtonClick()
    End Sub

    Private Sub mskdtInicial_Leave() Handles mskDtInicial.Leave
        Controlador.mskdtInicial_Leave()
    End Sub

    Private Sub mskdtFinal_ButtonClick() Handles mskDtFinal.ButtonClick
        Controlador.mskdtFinal_ButtonClick()
    End Sub

    Private Sub mskdtFinal_Leave() Handles mskDtFinal.Leave
        Controlador.mskdtFinal_Leave()
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Controlador.sbbButtonBar_Grava()
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Controlador.sbbButtonBar_Exclui()
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Controlador.sbbButtonBar_Limpa()
    End Sub
End Class
