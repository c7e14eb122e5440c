' Declares the retroactive salary calculation form's designer controls, data-access objects and
' working lists for ranges, pay items, installments and financial record rows, plus flags that
' persist between events. InitializeComponents raises the base class's initializing flag while the
' designer builds the controls. Dispose releases the designer component container before handing
' off to the base disposal.
Imports GP.Comum
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCalcSalRetroativo
    Inherits frmBase

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnConfirmaParametrizacaoVerba As SUControls.SUCommandButton
    Friend WithEvents GroupBoxOpcoesCalculo As System.Windows.Forms.GroupBox
    Friend WithEvents TabResumoCalculo As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxDadosOperacaoResumo As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxDadosFuncionarioResumo As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxParcelasResumo As System.Windows.Forms.GroupBox

    Private dadosSelecaoFuncionario As Seleciona

    ''' <summary>
    ''' Captions come in pairs: one text for the action and one for its reverse. Here that is
    ''' calculate versus delete the calculation, and confirm versus edit the range and pay-item
    ''' parametrization.
    ''' </summary>
    Private Const MSG_BTN_CALCULAR_SALARIO_RETROATIVO As String = "Calcular Salário Retroativo"
    Private Const MSG_BTN_CALCULAR_SALARIO_RETROATIVO_EXCLUIR As String = "Excluir Cálculo do Salário Retroativo"
    Private Const MSG_BTN_CONFIRMACAO_FAIXA As String = "Confirmar parametrização das faixas"
    Private Const MSG_BTN_CONFIRMACAO_FAIXA_EDITAR As String = "Editar parametrização das faixas"
    Private Const MSG_BTN_CONFIRMACAO_VERBA As String = "Confirmar parametrização das verbas"
    Private Const MSG_BTN_CONFIRMACAO_VERBA_EDITAR As String = "Editar parametrização das verbas"
    ''' <summary>
    ''' Placeholder text meaning "not applicable", kept for summary entries that have no value.
    ''' </summary>
    Private Const MSG_RESUMO_PADRAO As String = "Não se aplica"
    Private Const TAMANHO_FORM_MAXIMO As Integer = 612

    Private funcionarioDAO As Global.GP.DAO.FuncionarioDAO
    Private salarioFaixaDao As Global.GP.DAO.SalarioFaixaDAO

    ''' <summary>
    ''' Range parametrization per employee, with a single-employee entry held separately in the next
    ''' field.
    ''' </summary>
    Private listaFaixas As List(Of Global.GP.Dominio.ParametrizacaoFaixasVerbasFuncionario)
    Private funcionario As Global.GP.Dominio.ParametrizacaoFaixasVerbasFuncionario

    Private listaVerbas As List(Of Global.GP.Dominio.ParametrizacaoVerbasSalario)

    Private calculoRetroFuncionario As Global.GP.Dominio.CalculoRetroFuncionarioModel

    ''' <summary>
    ''' Each calculation part (payment and installments) pairs its DAO with the model it loads or
    ''' saves.
    ''' </summary>
    Private calculoRetroFuncionarioPagtoDao As Global.GP.DAO.CalculoRetroFuncionarioPagtoDAO
    Private calculoRetroFuncionarioPagto As Global.GP.Dominio.CalculoRetroFuncionarioPagtoModel

    Private calculoRetroFuncionarioParcelaDao As Global.GP.DAO.CalculoRetroFuncionarioParcelaDAO
    Private calculoRetroFuncionarioParcela As List(Of Global.GP.Dominio.CalculoRetroFuncionarioParcelasModel)

    Private fichaFinanceiraCalculoDao As Global.GP.DAO.FichaFinanceiraCalculoDAO
    Private habilitacaoDAO As Global.GP.DAO.HabilitacaoCalculoDAO

    Private fichaFinanceiraCalculoTodos As List(Of Global.GP.Dominio.DataModels.FichaFinanceiraModel)
    Private fichaFinanceiraCalculo1013 As List(Of Global.GP.Dominio.DataModels.FichaFinanceiraModel)
    Private fichaFinanceiraCalculoVerbasMovtoFixo As List(Of Global.GP.Dominio.DataModels.FichaFinanceiraModel)

    Private movimentoVariavelDao As Global.GP.DAO.MovimentoVariavelDAO

    Private numeroParcelasOnEnter As Integer
    Private valorMaximoParcelaOnEnter As Decimal

    Private evitarEventoClickRadionButton As Boolean

    Private travaSegurancaCriada As Boolean

    ''' <summary>
    ''' Both report paths start with a backslash, so they are relative fragments meant to be
    ''' appended to a base folder rather than used as full paths.
    ''' </summary>
    Private Const CaminhoArquivoRelatorioRetroativoAnalitico As String =
            "\Relatorios\CalculoRetroativoAnalitico.mrt"
    Private Const CaminhoArquivoRelatorioRetroativoSintetico As String =
            "\Relatorios\CalculoRetroativoSintetico.mrt"


    Private LocTabWorkFuncionario As String
    Private locTabelaWork As String

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    'Form sobrescreve o Dispose para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Managed components are released only on an explicit Dispose call, not on a finalizer
            ' pass. The null check covers forms whose designer never created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Inside Finally, the base disposal still runs even when releasing the container
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
