' Builds the form's designer controls, groups its date-lookup buttons into control arrays and
' keeps private state fields for the form.
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SUControls
Imports SULibrary
Imports SULibrary.SUDatas
Imports SULibrary.SUMoney
Imports SULibrary.SUBase
Imports SULibrary.SUUtils
Imports SULibrary.SUTexts
Imports VBLibrary
Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    'Required by the Windows Form Designer

    Dim locMvtoBloqueado As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(1)
    Dim locDtLiquidacao As String = ""
    Dim locDtExigibilidade As String = ""
    Dim locDescricao As String = ""
    Dim locnrEmpenhoAnt As VBLibrary.VB6FixedString = New VBLibrary.VB6FixedString(6)
    Dim locdtPagamento As String = ""

    ''' <summary>
    ''' The constructor calls InitializeComponents, which builds the button arrays only after
    ''' InitializeComponent has created the individual buttons; several arrays list them out of
    ''' suffix order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        cmdConsultaDataDoc = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataDoc_004, cmdConsultaDataDoc_003, cmdConsultaDataDoc_002, cmdConsultaDataDoc_001, cmdConsultaDataDoc_000})
        cmdConsultaDataDiaria = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataDiaria_002, cmdConsultaDataDiaria_001, cmdConsultaDataDiaria_000})
        cmdConsultaDataFolha = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataFolha_002})
        cmdConsultaDataBilhete = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataBilhete_003, cmdConsultaDataBilhete_002, cmdConsultaDataBilhete_001, cmdConsultaDataBilhete_000})
        cmdConsultaDataRecibo = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataRecibo_002, cmdConsultaDataRecibo_003, cmdConsultaDataRecibo_004, cmdConsultaDataRecibo_001, cmdConsultaDataRecibo_000})
        cmdConsultaDataNota = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {cmdConsultaDataNota_003, cmdConsultaDataNota_002, cmdConsultaDataNota_001, cmdConsultaDataNota_004, cmdConsultaDataNota_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally makes base disposal run even if disposing components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
