' Declares the controls and form-level state of a form built on SUForm, and overrides how its
' components are initialized and released. InitializeComponents raises the base
' ObjectIsInitializing flag, runs the designer's InitializeComponent, then wraps two option
' buttons into the optNatureza array. This grouping must come after InitializeComponent, because
' the buttons are created there. Dispose releases the components container before base disposal.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPAPrograma2010
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds nothing until InitializeComponents builds it from optNatureza_001 and optNatureza_000,
    ''' in that order.
    ''' </summary>
    Public optNatureza As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbConcluido As System.Windows.Forms.RadioButton
    Friend WithEvents rbParalisado As System.Windows.Forms.RadioButton
    Friend WithEvents rbEmAndamento As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox

#Region "Variaveis Globais"
    Private snpPPADefinicao As VBLibrary.DAORecordset
    Private locFechaform As Boolean
    Private locRetorno As String

    'Novo PPA - Sub-Programas
    Dim glfIdUsaDepartamento As String
    Dim glfDsDepartamento As String
    Private glfUsaDepartamento As Boolean
    Dim glfnrMascaraUnidade As Short
    Dim glfnrMascaraDepartamento As Short
    Dim glfSufixoView As String
    Dim glfVersaoPPA As Short

    'Módulo
    Dim locPrimeiraVez As Short 'Flag para alimentar o Combo de Abrangência via Script SQL do banco de dados
    Dim locContador As Short
    Dim locIndicadores() As typIndicadores
    Dim glfDtInicio As Date
    Dim locIndiceAtual As Decimal
    Dim locIndicePrevisto As Decimal
    Dim locIndiceAno1 As Decimal
    Dim locIndiceAno2 As Decimal
    Dim locIndiceAno3 As Decimal
    Dim locIndiceAno4 As Decimal
    Dim glfExisteRegistroProgramaGoverno As Boolean
    Dim glfStatusPPA As String
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optNatureza = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optNatureza_001, optNatureza_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base Dispose run even if releasing the container throws.
        Try
            ' Managed components are only released when disposing is True, not on the finalizer
            ' path.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
