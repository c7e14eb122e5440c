' Designer half of a partial form class: it releases the components container on disposal and
' wraps InitializeComponent with the base class's ObjectIsInitializing flag, which is set true
' before the call and false after it.
Imports VBLibrary
Imports CP.Geral

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPPAProjetoAtividade2010
Inherits SUControls.SUForm

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Components are released only when disposing is true, not during finalization; the base
        ' Dispose below runs in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist

#Region "DECLARACOES"

    Private snfProjetoAtividade As DAORecordset

    Private glfAlteraProduto As Boolean
    Private glfPrimeiraVez As Boolean
    Private glfExisteRegistroProjetoAtividade As Boolean
    Private glfProjetoAtividadeID As Short

    Private loccdRelatorio As Integer

    Private Const BOTAO_CADASTRAR_REGIAO As String = "Cadastro de Região"

#End Region

End Class
