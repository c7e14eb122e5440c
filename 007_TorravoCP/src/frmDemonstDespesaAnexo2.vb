' Declares the designer-side part of a form: fields for a recordset, a decimal correction amount,
' previous organ and unit codes, and report configuration values, plus construction and disposal.
' The constructor builds the controls while the base form is flagged as initializing, then groups
' five option buttons into one control array ordered 001, 004, 003, 002, 000, so an index does not
' match a button's suffix.
Imports VBLibrary
Imports VBLibrary.DAORecordset
Imports VBLibrary.DBEngine
Imports VBLibrary.DATA
Imports VBLibrary.VB6Global

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.Utils

Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Aplicacao.Utils.MessageBoxUtils
Imports GARMETIX.Financeira.Utils

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstDespesaAnexo2
    Inherits SUControls.SUForm

    'Exigido pelo Windows Form Designer

    Dim snpDespesaCorrecao As DAORecordset
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
    Dim locVlCorrecao As Decimal
    Dim locOrgaoAnterior As Short
    Dim locUnidadeAnterior As Short
    Dim locExercicio As String = ""
    Dim locLinha As String = ""
    Dim locdsDepartamento As String = ""

#Region "Atributos da Configuração de Relatório"
    Dim snpConfiguracaoRelatorio As DAORecordset
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locdsComentario1 As String = ""
    Dim locdsComentario2 As String = ""
    Dim locdsComentario3 As String = ""
    Dim locidImprimeRodape As String = ""
    Dim locnrMargemSuperior As Short
    Dim locnrMargemEsquerda As Short
#End Region

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        optOpcaoRelatorio = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optOpcaoRelatorio_001, optOpcaoRelatorio_004, optOpcaoRelatorio_003, optOpcaoRelatorio_002, optOpcaoRelatorio_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally ensures the base form is disposed even if releasing the component container
        ' throws.
        Try
            ' Components are released only on explicit disposal and only when a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
