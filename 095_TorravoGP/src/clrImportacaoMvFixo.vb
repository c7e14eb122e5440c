' Holds the state of a controller derived from SUControlador: descriptor arrays for table fields,
' two DAO recordsets, Short-typed flags, running counters and last-seen values, plus a
' common-dialog control whose events the class can handle.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Imports GP.DAO
Imports GP.Comum
Imports SULibrary
Imports GP.Dominio

Partial Public Class clrImportacaoMvFixo
    Inherits SUControlador

    Private Const DB_SYSTEMOBJECT As Integer = -2147483646
    Private locTabItens() As String
    Private TabTabelaDBArquivo() As glbCamposTabela
    Private TabArquivoIntegracao() As glbCamposTabela2
    Private locPrimeiraVez As Short
    Private locNumeroArquivo As Short
    Private locNumeroArquivoErro As Object
    Private locProcessoCancelado As Short
    Private locEliminarDados As Short
    Private locInNomesCampos As Short
    Private LocRegistroDuplo As Boolean

    Private Const GRS_CENTER As Short = 1
    Private Const GRS_RIGHT As Short = 2
    ''' <summary>
    ''' GRS_HSAME and GRS_LEFT both equal 0, so a comparison against either matches the same value.
    ''' </summary>
    Private Const GRS_HSAME As Short = 0
    Private Const GRS_HCENTER As Short = 32
    Private Const GRS_LEFT As Short = 0
    Private snpSequenciaImportacao As DAORecordset
    Private snpCampos As DAORecordset

    Private LocSqMovimento As Short
    Private LoccdMatricula As Integer
    Private locSqcontrato As Short
    Private locnrCpf As Double
    Private LocArrayVerbas() As Short
    Private locIndiceCampo As Short
    Private LocNrOcorrencia As Integer
    'Motivos para a geração do erro.
    Private locMotivo As Short
    Private locTotalErros As Short
    ''' <summary>
    ''' Declared as Double, so this sum is not bound by the Short range used by locTotalErros.
    ''' </summary>
    Private locSomaImportados As Double
    Private locUltValor As Double
    Private locUltVerba As Short

    Friend WithEvents cmd As SUControls.SUCommonDialog
End Class
