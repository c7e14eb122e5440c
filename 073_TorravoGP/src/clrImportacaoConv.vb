' Declares only the fields and constants that hold state for this partial class derived from
' SULibrary.SUControlador: integer flags and counters, DAO recordsets, and unsized arrays.
Imports GP.Comum
Imports VBLibrary


Partial Public Class clrImportacaoConv
    Inherits SULibrary.SUControlador

    Private Const DB_SYSTEMOBJECT = -2147483646
    
    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until sized with ReDim, so they must be sized
    ''' before any element is read.
    ''' </summary>
    Dim TabTabelaDBArquivoAnt() As glbCamposTabela
    Dim TabArquivoIntegracao() As glbCamposTabela2
    Dim locPrimeiraVez As Short
    Dim locNumeroArquivo As Short
    Dim locProcessoCancelado As Short
    Dim locEliminarDados As Short
    Dim locInNomesCampos As Short
    Dim locSubstitui As Boolean
    Dim locPassou As Boolean
    Dim locBanco As Short
    
    Const GRS_CENTER As Short = 1
    Const GRS_RIGHT As Short = 2
    ''' <summary>
    ''' GRS_HSAME and GRS_LEFT share the value 0, so a comparison cannot tell them apart.
    ''' </summary>
    Const GRS_HSAME As Short = 0
    Const GRS_HCENTER As Short = 32
    Const GRS_LEFT As Short = 0
    
    ''' <summary>
    ''' In VB.NET the As clause applies to every name in the list, so both Y and i are Short.
    ''' </summary>
    Dim Y, i As Short
    Dim LocSqMovimento As Short
    Dim LoccdMatricula As Integer
    Dim locSqcontrato As Short
    Dim snpIntegridade As DAORecordset
    Dim LocCamposFonte() As typQualquer
    Dim LocCamposAlvo() As String
    Dim snpMunicipio As DAORecordset
    Dim locnrSequencia As Short
    Dim LocNrSequencia2 As Short
    ''' <summary>
    ''' Short holds -32768 to 32767, so this counter overflows past 32767.
    ''' </summary>
    Dim LocNrLinhas As Short
    Dim LocCdMatricula2 As Integer
    Dim LocsqContrato2 As Short
    Dim locControleAnotacoes As Short
    Dim locPassou2 As Boolean
    Dim LocCancela As Boolean
    Dim loccdPais As Short
    Dim LocCdLogradouro As Integer
    Dim LocNrSegmento As Integer
    Dim locCdCEP As Integer
    Dim loccdMunicipio As Integer
    Dim loccdBairro As Short
    Dim loccdUf As Short
    
    ''' <summary>
    ''' A Double holds every whole number up to 2^53 exactly.
    ''' </summary>
    Dim locnrCPF As Double
    
    Dim ArrayMunicipio() As typMunicipioWork
    
    Dim TabTabelaDBArquivo() As glbCamposTabela

End Class
