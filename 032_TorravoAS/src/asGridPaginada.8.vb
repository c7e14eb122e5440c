' Part of a user control that wraps a data grid and a one-button control array. The array is built
' after the designer setup runs, and disposal releases the designer components. Showing or hiding
' a column by name also triggers a width recalculation.
Imports SUControls
Imports SULibrary

Partial Public Class asGridPaginada
    Inherits SUControls.SUUserControl

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Holds only the index-0 button; it is filled after InitializeComponent creates that button.
    ''' </summary>
    Public ofbCadastraNovo As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Private WithEvents ofbCadastraNovo_000 As SUControls.SUFocusButton 'índice: 0

#Region "Funções Públicas"
    Public Sub AtualizaVisibilidadeColuna(ByVal coluna As String, ByVal visivel As Boolean)
        If ExisteColuna(coluna) Then
            ' The name is resolved to an index only after its existence is confirmed; widths are
            ' then readjusted because the visible set changed.
            trgDados.ColumnVisible(funRetornaIndiceColuna(coluna)) = visivel
            subAtualizaTamanhoColunaAjustavel()
        End If
    End Sub
#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        ofbCadastraNovo = New VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)(New SUControls.SUFocusButton() {ofbCadastraNovo_000})
        Me.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base disposal still happens if components.Dispose throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
