' Partial form class that holds designer-declared controls and the state fields used by the rest
' of the form. The constructor runs InitializeComponents, which calls InitializeComponent and then
' groups the two option buttons into an indexable array, while ObjectIsInitializing stays True.
' Dispose releases the component container.
Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRelacaoDespesa
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Filled in InitializeComponents with optOpcao_001 first and optOpcao_000 second, so array
    ''' position does not follow the numeric suffix.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton

    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Dim snpSaldoDespesaMes As VBLibrary.DAORecordset
    Dim snpResumoDespesaMes As VBLibrary.DAORecordset
    Dim snpResumoAplicacaoMes As VBLibrary.DAORecordset

    Dim locLinha As String = ""
    Dim locExercicio As String = ""
    Dim DepartamentoAnterior, OrgaoAnterior, UnidadeAnterior As Short, AplicacaoAnterior As Integer
    ''' <summary>
    ''' Fixed-length buffer sized to 132 characters.
    ''' </summary>
    Dim locLinhaSalva As New VBLibrary.VB6FixedString(132)
    Dim PorFonteRecurso As Boolean
    Dim locFonteRecurso, locTodasFonteRecurso As Integer
    Dim locTodosCodigoAplicacao As Integer
    Dim PorCodigoAplicacao As Boolean
    Dim locCodigoAplicacao As Integer
    Dim loccdRelatorio As Short

    Dim locdsTitulo1 As String = "", locdsTitulo2 As String = ""
    Dim locExisteUG As New VBLibrary.VB6FixedString(3)
    Dim glfIdCodigoAplicacao As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        ' Base construction must finish before InitializeComponents touches inherited members.
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components can be Nothing, and it is released only on explicit disposal, not
            ' finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so base disposal still runs if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
