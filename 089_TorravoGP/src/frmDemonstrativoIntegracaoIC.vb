' Holds the designer-side part of a form derived from frmBase: disposal of its designer
' components, and the form-level fields its other members share, which keep their values for as
' long as the form instance lives.
Imports VBLibrary

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstrativoIntegracaoIC
    Inherits frmBase

    'Observação: o procedimento a seguir é exigido pelo Windows Form Designer
    'Pode ser modificado usando o Windows Form Designer.  
    'Não o modifique usando o editor de códigos.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        ObjectIsInitializing = True
        InitializeComponent()
        ObjectIsInitializing = False
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on an explicit dispose; when disposing is False, only
            ' the base call runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Exigido pelo Windows Form Designer

    Dim dadosSelecaoFuncionario As Seleciona

    'local database variable 
    Dim locBaseDados As DAODatabase
    ''' <summary>
    ''' Recordsets live at form level, so one assigned in one member can be read by another until it
    ''' is reassigned.
    ''' </summary>
    Dim snpFicha As DAORecordset
    Dim snpContaContabil As DAORecordset
    Dim snpContaCorrente As DAORecordset
    Dim snpOrganograma As DAORecordset
    Dim snpFormatacao As DAORecordset
    Dim snpFormatacaoArquivo As DAORecordset
    Dim snpCampo As DAORecordset
    Dim snpFeriado As DAORecordset
    Dim snpTipoIntegracao As DAORecordset
    Dim snpWork As DAORecordset
    Dim snpParametrosIntegracao As DAORecordset

    ''' <summary>
    ''' With no As clause this is typed Object and can hold any value.
    ''' </summary>
    Dim LocdtMovimento
    ''' <summary>
    ''' Short fields span -32768 to 32767; a counter pushed past 32767 raises an overflow.
    ''' </summary>
    Dim locPrimeiraVez As Short
    Dim locBanco As Short
    Dim locNumeroSequencial As Short
    Dim locNrBytesRegistro As Short
    Dim locTotalLancamentos As Short
    Dim locErro As Short
    Dim locNrDiasUteis As Short
    Dim locAgencia As Short
    ''' <summary>
    ''' Decimal keeps this total exact in base ten, unlike the Double locTotal.
    ''' </summary>
    Dim locValorTotal As Decimal
    Dim LocMascara As String
    Dim locTrabalho As String
    Dim locNmUsuario As String
    Dim locchave As String
    Dim locCampoTrabalho As String
    Dim LinhaBordero As String
    Dim locLinha As String
    Dim locCtaCorrente As String
    Dim LocCdOrganogramaContabil As Short
    Dim LocContadorInt As Short
    Dim LocNomeTabela As String
    Dim locTpCalculo As Short
    ''' <summary>
    ''' Declared without bounds, so it is Nothing until sized with ReDim.
    ''' </summary>
    Dim LocTipoObrigacao(,) As String
    Dim LinhaTrabalho() As String
    Dim LocIntegracaoLotacao() As typIntegracaoLotacao
    Dim LocNiveis() As String
    Dim locNivelInteg As Short
    Dim LocIntOk As Short
    Dim LocInTotalFilial As Short
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim snpControleQuebra As DAORecordset
    Dim locImprimeCabecalho As Short
    Dim locImprimeTotal As Short
    Dim LocTamanhoMascara As Short
    Dim LocSaltarPagina As Short
    Dim locContaReg As Double
    Dim locTotal As Double
    Dim locTabelaWork As String
    Dim LocdtInicioProvisao As String
    Dim locTabelaWorkSele As String
    Dim LocUsaCopias As Short
    Dim LocCdTipoIntegracao As Short
    Dim LocCdTipoIntegracaoCopia As String


End Class
