' Holds the instance state of a partial controller class that derives from SUControlador.
' Recordsets, counters, flags, running totals and arrays are kept in fields so the class's other
' methods can share them between calls. A lazily created container and an event-bound dialog field
' complete the state.
#Region "Imports"

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports Torravo.GP.Comum

#End Region

Partial Public Class clrImportacaoMv
    Inherits SUControlador

#Region "Declarações"
    ''' <summary>
    ''' These arrays are declared without a size, so they stay Nothing until they are assigned or
    ''' sized with ReDim.
    ''' </summary>
    Private locTabItens() As String
    Private TabTabelaDBArquivo() As glbCamposTabela
    Private TabArquivoIntegracao() As glbCamposTabela2
    Private locPrimeiraVez As Short
    Private locNumeroArquivo As Short
    Private locNumeroArquivoErro As Short
    Private locNumeroArquivoRetorno As Short
    Private locProcessoCancelado As Short
    Private LocCarregaPad As Boolean


    ''' <summary>
    ''' The two flags use separate bits, 2 and 32, so they can be combined with Or, giving 34.
    ''' </summary>
    Private Const GRS_RIGHT As Short = &H2S
    Private Const GRS_HCENTER As Short = &H20S

    Private Y As Short
    Private i As Short
    Private snpSequenciaImportacao As DAORecordset
    Private snpCritica As DAORecordset
    Private LocSqMovimento As Short
    Private LoccdMatricula As Integer
    Private locSqcontrato As Short
    Private locnrCpf As Double

    Private LocArrayVerbas() As Short
    Private locNrDiasFaltaBloqueio As Short
    Private locNrDiasAfastamentoBloqueio As Short
    Private locNrDiasAfastamentoMes As Short
    Private locNrDiasAusenciaMes As Short
    Private locFilial As Short
    Private LocEscala As Short
    Private locBloqueio As Boolean

    Private locvlrTotalImportado As Decimal
    Private locvlrTotalBloqueado As Decimal
    Private locTotRegRejeitados As Short
    Private locVlrTotalNaoCriticado As Decimal
    Private loccdCritica As Short
    Private locCdAfastComBloqueio As Boolean
    Private locCdFaltaComBloqueio As Boolean
    Private locTotalErros As Short
    Private locSomaImportados As Double
    Private locUltValor As Double

    Private funcDAO As FuncionarioDAO

#End Region

#Region "Variáveis Controle"
    Private glfTamanhoCampos_lazy As clsContainer

    ''' <summary>
    ''' The first Get creates an empty container. Setting the property to Nothing makes the next Get
    ''' create a fresh one.
    ''' </summary>
    Private Property glfTamanhoCampos As clsContainer
        Get
            If glfTamanhoCampos_lazy Is Nothing Then
                glfTamanhoCampos_lazy = New clsContainer()
            End If
            Return glfTamanhoCampos_lazy
        End Get
        Set(value As clsContainer)
            glfTamanhoCampos_lazy = value
        End Set
    End Property
#End Region

#Region "Propriedades"
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new dialog moves any Handles-bound handlers to
    ''' that instance.
    ''' </summary>
    Friend WithEvents cmd As SUCommonDialog

#End Region

End Class
