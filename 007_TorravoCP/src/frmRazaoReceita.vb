' Declares the designer half of a form derived from SUForm. It holds the form's check boxes and
' option buttons, the recordsets and working fields the rest of the class uses, and the code that
' builds and disposes the form. The constructor calls InitializeComponents. That method creates
' the controls and then wraps the numbered ones in VB6-style control arrays, so they can be
' reached by index.
Imports VBLibrary
Imports SUControls

Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmRazaoReceita
    Inherits SUForm

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Index n holds chkTipo_00n. The array is filled only after InitializeComponent has created
    ''' the controls; built earlier, it would hold Nothing.
    ''' </summary>
    Public chkTipo As VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)

    ''' <summary>
    ''' Built from optListar_001 and then optListar_000, so index 0 is the _001 button and index 1
    ''' is the _000 button.
    ''' </summary>
    Public optListar As VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)

    Public WithEvents chkTipo_000 As SUControls.SUCheckBox
    Public WithEvents chkTipo_001 As SUControls.SUCheckBox
    Public WithEvents chkTipo_002 As SUControls.SUCheckBox
    Public WithEvents chkTipo_003 As SUControls.SUCheckBox
    Public WithEvents optListar_001 As SUControls.SUOptionButton
    Public WithEvents optListar_000 As SUControls.SUOptionButton

    Private snpReceita As DAORecordset
    Private snpMovimento As DAORecordset
    Private snpMovtoAcumulado As DAORecordset
    Private snpSaldoReceita As DAORecordset
    Private snpParametrosMovimento As DAORecordset
    Private snpSaldoAnterior As DAORecordset
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    Dim locdtMovimento As Date
    Dim locTotalDia As Decimal
    Dim locTotalGeral As Decimal
    Dim locSaltouPagina As Short
    Dim ImprimeNomeConta As Short

    Dim locLinha As String = ""
    Dim locExercicio As String = ""
    Dim locDataInicial As Date
    Dim locDataFinal As Date
    Dim locBloqueiaCota As Short
    Dim loccdCategoria As String = ""
    Dim locUmTipo As Short
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = "", locdsTitulo2 As String = ""
    Dim locidNumeraLancamento As String = ""

    Dim glfFiltroTipoRegistro As New clsFiltroTipoRegMovto

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        chkTipo = New VBLibrary.VB6ControlArray(Of SUControls.SUCheckBox)(New SUControls.SUCheckBox() {chkTipo_000, chkTipo_001, chkTipo_002, chkTipo_003})
        optListar = New VBLibrary.VB6ControlArray(Of SUControls.SUOptionButton)(New SUControls.SUOptionButton() {optListar_001, optListar_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes sure the base form is disposed even if releasing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
