' Declares the fields of one part of a form class built on SUControls.SUForm: public button
' control arrays, event-bound tab helpers, recordset fields, and state values that any other
' Partial part of the same class can read and change.
Imports VBLibrary.Constantes
Imports VBLibrary.Funcoes
Imports VBLibrary.ADODB
Imports VBLibrary
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    Private components As System.ComponentModel.IContainer
    Public cmdConsultaDataDoc As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Public cmdConsultaDataDiaria As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Public cmdConsultaDataFolha As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Public cmdConsultaDataBilhete As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Public cmdConsultaDataRecibo As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    Public cmdConsultaDataNota As VBLibrary.VB6ControlArray(Of SUControls.SUFocusButton)
    ''' <summary>
    ''' WithEvents lets Handles clauses in this class bind to events raised by these tab helpers.
    ''' </summary>
    Friend WithEvents SuTabAssist1 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist2 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist5 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist7 As SUControls.SUTabAssist
    Friend WithEvents SuTabAssist9 As SUControls.SUTabAssist

    ''' <summary>
    ''' Class-level Dim makes these fields private, yet still visible to every Partial part of this
    ''' class.
    ''' </summary>
    Dim snpEmpenho As DAORecordset
    Dim snpSubempenho As DAORecordset
    Dim snpDataLiquidacao As DAORecordset
    Dim snpDataExigibilidade As DAORecordset
    Dim snpValoresEmpenho As DAORecordset
    Dim snpFornecedor As DAORecordset
    Dim snpSCDocumentoNotaFiscal As DAORecordset
    Dim snpSCDocumentoRecibo As DAORecordset
    Dim snpSCDocumentoBilhete As DAORecordset
    Dim snpSCDocumentoFolhaPagto As DAORecordset
    Dim snpSCDocumentoDiarias As DAORecordset
    Dim snpSCDocumentoDiversos As DAORecordset
    Dim snpDocumentos As DAORecordset
    Dim locUpdate As Short
    Dim locPeloMenu As Short
    Dim locPrimeiraVez As Short
    Dim LocControle As Short
    ''' <summary>
    ''' Typed as Object, so each can hold Nothing or any value and needs a conversion before date
    ''' use.
    ''' </summary>
    Dim locData As Object
    Dim locDataSaida As Object
    Dim locTabAtivo As Short
    Dim locdtEmissaoEmpenho As Object
    ''' <summary>
    ''' Decimal keeps these sums exact, with no binary floating-point rounding.
    ''' </summary>
    Dim locValorComprovado As Decimal
    Dim locValorAnterior As Decimal
    Dim locvlCalculo As Decimal
    Dim locAltera As Short
    Dim locTipoEmpenho As Short
    Dim locCatEmpenho As Short
    Dim locPrimeira As Short
    Dim locConsultaValor As Short
    ''' <summary>
    ''' This array stays Nothing until some code assigns it.
    ''' </summary>
    Dim locTabItens As String()
End Class
