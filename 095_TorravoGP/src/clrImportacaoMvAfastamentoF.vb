' Holds the class-level state of a controller derived from SUControlador: DAO recordsets,
' field-definition arrays, Short flags and counters, and bit-mask alignment constants.
Option Strict Off
Option Explicit On

Imports VBLibrary

Partial Public Class clrImportacaoMvAfastamento
	Inherits SULibrary.SUControlador
    Const DB_SYSTEMOBJECT As Integer = -2147483646
	Dim TabTabelaDBArquivo() As glbCamposTabela
	Dim TabArquivoIntegracao() As glbCamposTabela2
	Dim locPrimeiraVez As Short '' Para Saber Se e a chamada da Dialog
	Dim locNumeroArquivo As Short
	Dim locNumeroArquivoErro As Object
	Dim locProcessoCancelado As Short
	Dim locEliminarDados As Short
	Dim locInNomesCampos As Short
	''' <summary>
	''' The GRS values are single bits that can be combined with Or, so GRS_HCENTER Or GRS_RIGHT
	''' gives 34; GRS_HSAME and GRS_LEFT are both 0 and cannot be told apart by a bit test.
	''' </summary>
	Const GRS_CENTER As Short = 1 '//=0000 0000 0001
	Const GRS_RIGHT As Short = 2 '//=0000 0000 0010
	Const GRS_HSAME As Short = 0 '//=0000 0000 0000
	Const GRS_HCENTER As Short = 32 '//=0000 0010 0000
	Const GRS_LEFT As Short = 0
	Dim Y As Short
	Dim i As Short
	Dim snpSequenciaImportacao As VBLibrary.DAORecordset
	Dim snpWorkMovimentoAfast As VBLibrary.DAORecordset
	Dim snpCampos As VBLibrary.DAORecordset
	Dim LocSqMovimento As Short
	Dim LoccdMatricula As Integer
	Dim locSqcontrato As Short
	Dim LocArrayVerbas() As Short
    Dim locIndiceCampo As Short
    Dim LocNrOcorrencia As Integer
    Dim LocMotivoAfastamento As Short

    ''' <summary>
    ''' WithEvents lets methods declared with Handles cmd receive this dialog's events.
    ''' </summary>
    Friend WithEvents cmd As SUControls.SUCommonDialog

End Class
