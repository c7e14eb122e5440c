Imports System.Math
Imports Torravo.VBLibrary.DataSource
Imports Torravo.VBLibrary.MDIFramePrincipal
Imports System.Data.SqlClient
Imports Torravo.VB6.Version
Imports Torravo.VB6.Picture
Imports Torravo.VBLibrary
Imports Torravo.Dominio
Imports Torravo.DAO
Imports Torravo.VB6
Imports Torravo.VBTypes

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmDemonstrativoINSSFolha
    Inherits Torravo.GP.frmBase

    'Exigido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Built only in InitializeComponents, after InitializeComponent has created Label3_000, and
    ''' holds just that one label. It is Nothing until then, so don't use it from code that runs
    ''' during designer setup.
    ''' </summary>
    Public Label3 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

    Private dadosSelecaoFuncionario As Seleciona
    Private locSaltarDePagina As Short
    Private snpControleQuebra As DAORecordset
    Private snpFuncionario As DAORecordset
    Private snpLotacao As DAORecordset
    Private SnpRelatorio As DAORecordset ' guarda recordSet das verbas
    Private snpTipoCalculo As DAORecordset
    Private locTabNiveis() As GlbTotais
    Private LocPrimVez As Short        ' controla a quantidade de vezes que a rotina Quebra_registro é chamada
    ''' <summary>
    ''' These two-dimensional arrays are declared without bounds, so they are Nothing until sized
    ''' with ReDim. Reading an element before that throws.
    ''' </summary>
    Private LocVerbasNivelAt(,) As typverbas
    Private LocVerbasNivelAp(,) As typverbas
    Private LocVerbasNivelPe(,) As typverbas
    Private LocVerbasNivelD(,) As typverbas
    Private LocVerbasNivelDAt(,) As typverbas
    Private LocVerbasNivelDAp(,) As typverbas
    Private LocVerbasNivelDPe(,) As typverbas
    Private locIndNivel As Short       ' Increnta o indice de niveis e limpa a variavel ultimo_nivel quando quebra
    Private locMascara As String                           ' mascara do registro
    Private LocTamanhoMascara As Short
    Private locNivelCabecalho As Short
    Private locDataReferencia As Object 'Date
    Private locDataReferenciaFim As Object 'Date
    Private locNomeTabela As String
    Private locRetorno As Short
    Private LocCdLotacao As String
    Private loccdVerbaProvento As Short
    Private loccdVerbaDesconto As Short
    Private loccdVerbaVantagem As Short
    Private loccdVerbaLiquido As Short
    Private locData As String
    Private locVerbas() As typQualquer
    Private locTotNivelAt() As typQualquer
    Private locTotNivelAp() As typQualquer
    Private locTotNivelPe() As typQualquer
    Private locTotNivelFAt() As typQualquer
    Private locTotNivelFAp() As typQualquer
    Private locTotNivelFPe() As typQualquer
    Private LocTotalGeralAt As typQualquer
    Private LocTotalGeralAp As typQualquer
    Private LocTotalGeralPe As typQualquer
    Private locLinha As String
    Private locLinhaLotacao As String
    Private locTabItens() As String
    Private LocTotalVerbas As Short
    ''' <summary>
    ''' Dim at class level is Private in a class, so these three fields work like the Private fields
    ''' around them.
    ''' </summary>
    Dim locHrMes As Integer
    Dim locnrDepIR As Short
    Dim locnrDepSF As Short
    Private LocRegLidos As Integer 'número de registros carregados na grid
    Private LocDtFim As Object 'data de fim
    Private LocDtInicio As Object 'data de inicio
    Private LocDatas() As typQualquer 'array de datas
    'Variavel para salvar as opções default
    Private ArraySalvaOpcoes() As String
    'locDt vai servir como contador de looping
    Private locDt As Short

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        Label3 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label3_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    'Descartar substituições de formulário para limpar a lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even when disposing the components throws, so the
        ' base form is always released.
        Try
            ' components stays Nothing when the designer adds no components. When disposing is
            ' False the call comes from the finalizer, so managed objects are not touched then.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
