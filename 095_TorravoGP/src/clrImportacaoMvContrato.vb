' Holds the shared state of a partial controller class deriving from SUControlador: field tables,
' file numbers, status flags, a recordset and counters for its methods.
Option Strict Off
Option Explicit On

Imports SUControls.Extensions

Imports VB = Microsoft.VisualBasic
Imports VBLibrary.Extensions
Imports VBLibrary.VBConverter
Imports VBLibrary.DAO
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrImportacaoMvContrato

	Inherits SUControlador

    Private Const DB_SYSTEMOBJECT As Integer = -2147483646
    ''' <summary>
    ''' These arrays are declared without bounds, so they stay Nothing until ReDim sizes them, and
    ''' indexing them before that throws.
    ''' </summary>
    Private TabTabelaDBArquivo() As glbCamposTabela
    Private TabArquivoIntegracao() As glbCamposTabela2
    Private glfPrimeiraVez As Short
    Private glfNumeroArquivo As Short
    ''' <summary>
    ''' Typed Object, so with Option Strict Off any use of it binds at run time.
    ''' </summary>
    Private glfNumeroArquivoErro As Object
    Private glfProcessoCancelado As Short

    Private Const GRS_CENTER As Short = 1
    Private Const GRS_RIGHT As Short = 2

    Private Const GRS_HSAME As Short = &H0S
    Private Const GRS_HCENTER As Short = 32
    ''' <summary>
    ''' GRS_LEFT and GRS_HSAME both equal 0, so the two cannot be told apart by value.
    ''' </summary>
    Private Const GRS_LEFT As Short = &H0S
    Private Y As Short
    Private i As Short
    Private snpCampos As DAORecordset
    Private glfSqMovimento As Short
    Private glfCdMatricula As Integer
    Private glfSqcontrato As Short
    Private glfArrayVerbas() As Short

	Private glfIndiceCampo As Short
    



End Class
