' Partial form class holding designer disposal, a four-page tab control and fields for CSV
' importers of cargos, funções and atos normativos, two DAOs and grouped-company data.
' InitializeComponents wraps the designer's InitializeComponent so ObjectIsInitializing is True
' while it runs and False once it returns.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmTCSPImportacaoAtosPessoal
    Inherits frmBase

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Container components are released only on explicit disposal, and only if the
            ' designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so base disposal still runs when releasing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents suTabImportacao As SUControls.SUTab
    Friend WithEvents tabPrincipal As System.Windows.Forms.TabPage
    Friend WithEvents tabCargo As System.Windows.Forms.TabPage
    Friend WithEvents TabFuncao As System.Windows.Forms.TabPage
    Friend WithEvents tabAtoNormativo As System.Windows.Forms.TabPage

    Private Const CHK_UTILIZA_CODIGO_POR_EMPRESA As String = "Utiliza código por empresa"

    Private _importadorCargos As ImportadorCsvBaixaLogicaCargos
    Private _importadorFuncoes As ImportadorCsvBaixaLogicaFuncoes
    Private _importadorAtosNormativos As ImportadorCsvBaixaLogicaAtosNormativos

    Private documentoLegalDao As Global.GP.DAO.DocumentoLegalDAO
    Private cargoDao As Global.GP.DAO.CargoDAO

    Private empresaAgrupada As clsEmpresaAgrupada
    Private empresasAgrupadas As List(Of Global.GP.Dominio.TceSpEmpresaAgrupadaDTO)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
