' Declares the fields and construction code of a form that inherits SUForm. The constructor runs
' InitializeComponents, which builds the controls and then groups three option buttons into the
' optOpcao control array. Dispose releases the component list before handing off to the base form.
Imports SUControls
Imports VBLibrary

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSaldoDespesa
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Stays Nothing until InitializeComponents has run InitializeComponent, because the array
    ''' wraps buttons created there.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

#Region "Estrutura com propriedades e metodos somente neste form"

    Dim snpRelatorio As DAORecordset
    Dim snpDespesa As DAORecordset
    Dim snpUniaoDespesas As DAORecordset
    Dim snpOrgaoUnidade As DAORecordset
    Dim locTipoDespesa As Short
    Dim locLinha As String = ""

    'Organização do exercicio
    Dim locExercicio As String = ""
    Dim locTipoDotacao As Short

    Dim locCdOrgao As Short
    Dim locdsOrgaoUnidade As String = ""

    Dim clsSaldoDespesa As New objSaldoDespesa
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locString As String = ""

#End Region

#Region "Organização do formulário "

    ''' <summary>
    ''' The ObjectIsInitializing flag is raised while the controls and the optOpcao array are built,
    ''' then lowered.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base Dispose runs even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#End Region

End Class
