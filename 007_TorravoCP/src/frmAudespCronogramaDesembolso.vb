' Declares the fields and setup of a form built on SUForm. Four option buttons are grouped into
' one indexed control array. A recordset pair, many integer, short and string fields, and Decimal
' accumulators live for the life of the form instance. Construction runs InitializeComponents,
' which creates the controls and only then builds the array from them. Dispose releases the
' component container before handing off to the base form.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.Rotinas
Imports VBLibrary.Rotinas
Imports VBLibrary.Events
Imports SULibrary.Classes
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.FM.Dominio
Imports GARMETIX.Financeira.FM.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.REINF.Aplicacao

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmAudespCronogramaDesembolso
    Inherits SUControls.SUForm

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Lets code reach the four buttons by index. The array is built in reverse order, so index 0
    ''' is optOpcao_003 and index 3 is optOpcao_000.
    ''' </summary>
    Public optOpcao As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)
    Public WithEvents optOpcao_003 As SUControls.SUOptionButton
    Public WithEvents optOpcao_002 As SUControls.SUOptionButton
    Public WithEvents optOpcao_001 As SUControls.SUOptionButton
    Public WithEvents optOpcao_000 As SUControls.SUOptionButton

    Dim snpRelatorio As VBLibrary.DAORecordset

    ''' <summary>
    ''' Created with each form instance, as a field initializer that runs before the constructor
    ''' body.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Dim locLinhaXLS As Integer
    Dim locTodasFonteRecurso As Integer
    Dim locLinhaAtualXLS As Double
    Dim loccdFonteRecurso As Integer
    Dim LocCdAplicacao As Integer
    Dim loccdGrupo As Short
    Dim locCdUG As Integer
    Dim locContador As Integer
    Dim locIndice As Short
    Dim locResumo As Boolean
    Dim locContadorPagina As Short
    Dim locFonte As Short
    ''' <summary>
    ''' Starts as an empty string rather than Nothing, so string operations on it work before it is
    ''' first assigned.
    ''' </summary>
    Dim locQuebraPagina As String = ""
    Dim locvlFonte As Decimal
    Dim locvlAplicacao As Decimal
    Dim locvlTotalFonte As Decimal
    Dim locvlTotalUG As Decimal
    Dim locVlOrcado As Decimal
    Dim locvlLiberado As Decimal
    Dim locvlTotalOrcado As Decimal
    Dim locvlTotalLiberado As Decimal
    Dim locvlOrcadoUG As Decimal
    Dim locvlLiberadoUG As Decimal
    Dim locVlCalculo As Decimal
    Dim locvlEmpenhado As Decimal
    Dim locvlReservado As Decimal
    Dim locvlDisponivel As Decimal
    Dim locvlTotalEmpenhado As Decimal
    Dim locvlTotalReservado As Decimal
    Dim locvlTotalDisponivel As Decimal
    Dim locvlTotalEmpenhadoUG As Decimal
    Dim locvlTotalReservadoUG As Decimal
    Dim locvlTotalDisponivelUG As Decimal
    ''' <summary>
    ''' Holds a string of a fixed length of three characters, in the VB6 style.
    ''' </summary>
    Dim locExisteUG As New VBLibrary.VB6FixedString(3)
    Dim locCdOrgao As Short
    Dim locCdUnidade As Integer
    Dim locCdDepartamento As Integer
    Dim locVlOrgao As Decimal 'soma pra impressao por orgao
    Dim locVlUnidade As Decimal 'soma pra impressao por unidade
    Dim locVlUnidadeExecutora As Decimal 'soma pra impressao por ue
    Dim locImprimeFonte_Aplicacao As Boolean
    Dim locUG As Short
    Dim locVlAplicacaoOrcado As Decimal
    Dim locVlAplicacaoLiberado As Decimal
    Dim locVlAplicacaoEmpenhado As Decimal
    Dim locVlAplicacaoReservado As Decimal
    Dim locvlAplicacaoDisponivel As Decimal
    Dim locVlFonteOrcado As Decimal
    Dim locVlFonteLiberado As Decimal
    Dim locVlOrgaoOrcado As Decimal
    Dim locVlOrgaoLiberado As Decimal
    Dim locVlUnidadeOrcado As Decimal
    Dim locVlUnidadeLiberado As Decimal
    Dim locVlUEOrcado As Decimal 'VALORES DE UE
    Dim locVlUELiberado As Decimal
    Dim locVlUEEmpenhado As Decimal
    Dim locVlUEReservado As Decimal
    Dim locvlUEDisponivel As Decimal
    Dim locVlOrgaoEmpenhado As Decimal
    Dim locVlOrgaoReservado As Decimal
    Dim locVlOrgaoDisponivel As Decimal
    Dim locVlUnidadeEmpenhado As Decimal
    Dim locVlUnidadeReservado As Decimal
    Dim locVlUnidadeDisponivel As Decimal
    Dim locColunaFinal As Short
    Dim locImprimeCabecalhoUE As Boolean
    Dim locImprimeCabecalhoUnidade As Boolean
    Dim locGrupoUG As String = ""
    Dim locTodosCodigosAplicacao As Integer
    Dim snpConfiguracaoRelatorio As VBLibrary.DAORecordset
    Dim loccdRelatorio As Short
    Dim locdsTitulo As String = ""
    Dim locnrSaltoLinhas As Short
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short
    ''' <summary>
    ''' These glf fields are private to this form, despite the prefix, and start at zero.
    ''' </summary>
    Dim glfIdCodigoAplicacao As Short
    Dim glfCdAplicacaoAtual As Integer
    Dim glfCdContaFixacaoInicial As Integer
    Dim glfCdContaAlteracaoAdicional As Integer
    Dim glfCdContaEmpenhado As Integer
    Dim glfCdContaReservado As Integer
    Dim glfCdContaDisponivel As Integer

    ''' <summary>
    ''' The constructor's only work is to delegate to the overridable setup routine below.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcao = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcao_003, optOpcao_002, optOpcao_001, optOpcao_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form's Dispose run even if disposing the component
        ' container throws.
        Try
            ' The container is released only on an explicit Dispose (disposing True) and only when
            ' it was created. Otherwise a null container would throw here.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs on both the explicit and the finalizer path, so the base form always gets
            ' its own cleanup.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
