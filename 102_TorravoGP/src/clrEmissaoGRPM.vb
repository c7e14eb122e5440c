' Holds the fields shared by every method of this partial controller class, which inherits
' SUControlador: DAO recordsets, a GlbTotais level table, address text, Decimal accumulators, and
' work-table and log names.
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP
Imports System

Partial Public Class clrEmissaoGRPM
    Inherits SUControlador

    '*** Variaveis para criar a work
    Private locTabelaWork As Object, snpControleQuebra As DAORecordset

    ''' <summary>
    ''' Estrutura de Variável GlbTotais para parametro de Rotina
    ''' </summary>
    Private locTabNiveis() As GlbTotais
    ''' <summary>
    ''' In VB.NET each name in a comma list takes the trailing type, so all five are Short and start
    ''' at 0.
    ''' </summary>
    Private locIndNivel, locSaltarDePagina, locQuebrouCargo, locImprimeTotal, locImprimeCabecalho As Short
    Private snpEmpresa, snpInstalacao, snpRelatorio, snpWork, snpFicha As DAORecordset

    '*** Outras variaveis
    Private locDtCompetencia, locData As Object
    Private LocNrVias As Short
    Private LocEndereco, LocBairro, LocCep, locUF, LocCidade, locNmEmpresa As String
    Private locNivelCabecalho As Short
    Private LocTamanhoMascara As Short
    Private locMascara As String
    Private locTpCalculo As Short
    ''' <summary>
    ''' All six are Decimal and start at 0, so money sums stay exact, unlike the Double field
    ''' GlfAliquotaSupl.
    ''' </summary>
    Private locVlSoma, LocVlSoma2, LocVlRecolher, locVlContribuicao, locvlSalario, LocVlEmpregado As Decimal
    Private LocVlJuros, LocVlMulta, LocVlSobreCarga, locVlAliquotaSuplementarUm, locVlAliquotaSuplementarDois As Decimal
    Private locIndice As Short
    Private locAbriuRelatorio As Object
    Private locMatriculaAnt As Double
    Private locSeqAnt As Short
    ''' <summary>
    ''' Declared As Object, so these hold any value and stay Nothing until assigned.
    ''' </summary>
    Private LocDtFim, LocDtInicio As Object
    Private locContador As Short
    Private locprivez As Short
    Private LocNaoTransita13Folha As Object
    Private locEmpregados, LocInQuebra, locFilial As Short
    Private locCdFundoAnt, LocInEmpregado, locTamanho, locI As Short
    ''' <summary>
    ''' This dynamic array stays Nothing until it is sized with ReDim, so indexing it first raises
    ''' an error.
    ''' </summary>
    Private locnmFundo() As String
    Private x, P As Short
    Private locvlDeducao() As TypVerbaDeducao
    Private LocTTDeducao As Decimal
    Private locinDeterminaUnica As Short
    Private snpFilterProcesso As DAORecordset
    Private snpFundo As DAORecordset
    Private LocTabelaWork2 As Object
    Private locNmArquivoLog As String
    Private LocNmDiretorio As String
    Private locdetalhe As String
    Private locCriterioPagamento As String
    Private locTabelaWorkTemp As String
    Private GlfAliquotaSupl As Double
    Private GlFTipoVerbas As String

End Class
