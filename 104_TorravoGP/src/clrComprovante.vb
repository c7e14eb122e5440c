Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports VBLibrary
Imports SULibrary.SharedDB
Imports GP.SharedGPRO
Imports GP

Partial Public Class clrComprovante
	Inherits SULibrary.SUControlador
	
	Dim LocTamanhoMascara As Short
	
	Dim locNivelCabecalho As Short
	
	Dim locFilial As Short
	
	Dim locSeq As Short
	
	Dim LinhasBrancoComprov As Short
	Dim LinhasBrancoExtrato As Short
	Dim locAcerto As Double
	Dim locPrimeiraVez As Short
	Dim locMes As Short
	Dim locValor As Double
	
	Dim snpFilial As VBLibrary.DAORecordset
	Dim snpTopico As VBLibrary.DAORecordset
	Dim snpTopicoExt As VBLibrary.DAORecordset
	Dim snpValor As VBLibrary.DAORecordset
	Dim snpWk As VBLibrary.DAORecordset
	
	Dim LocContador1 As Double
	
	Dim snpFuncionario As VBLibrary.DAORecordset
	
	Dim locTabelaCampo() As typQualquer
	Dim locAnoBase As Short
	Dim locCdPessoaAnt As Double
	Dim snpEmpresa As VBLibrary.DAORecordset
	Dim snpResponsavel As VBLibrary.DAORecordset
	Dim locVia As Short
	Dim LocRelAberto As Short
	''' <summary>
	''' Both dates are declared As Object, so neither is checked as a date at compile time; under
	''' Option Strict Off any value can be assigned and conversions happen at run time.
	''' </summary>
	Dim LocDtFim, LocDtInicio As Object
	Dim snpwkDirfVerba As VBLibrary.DAORecordset
	Dim locTemAcerto As Short
	Dim locLen As Short
	Dim loccdMatriculaInicial As Integer
	Dim loccdMatriculaFinal As Integer
	Dim locTemAlgumAcerto As Short
	Dim snpAcerto As VBLibrary.DAORecordset
	Dim snpBeneficiarioSemAcerto As VBLibrary.DAORecordset
	Dim locvlApurado() As Double
	Dim locvlAcerto() As String
	Dim locvlFinal() As Double
	Dim locconta2 As Short
	Dim locMatriculaAnt As Double
	Dim locSqcontrato As Short
	Dim x As Short
	
	Dim locvl30() As Double
	Dim locvl31() As Double
	Dim locvl32() As Double
	Dim locvl33() As Double
	Dim locvl34() As Double
	Dim locvl35() As Double
	Dim locvl36() As Double
	Dim locvl40() As Double
	Dim locvl41() As Double
	Dim locvl42() As Double
	Dim locvl43() As Double
	Dim locvl44() As Double
	Dim locvl45() As Double
	Dim locvl46() As Double
	Dim locvl47() As Double
	''' <summary>
	''' All three work tables are Object here, because VB gives every name in this declaration the
	''' type after the last one, not just the last name.
	''' </summary>
	Dim locTabelaWork, LocTabelaWork2, LocTabelaWork3 As Object
	Dim snpFilterAcerto As VBLibrary.DAORecordset
	Dim snpFilterTabDirf As VBLibrary.DAORecordset
	Dim snpFilterBenef As VBLibrary.DAORecordset
	Dim snpFilterFichaBenef As VBLibrary.DAORecordset
	Dim snpFilterTransfer As VBLibrary.DAORecordset
	Dim snpFilterValorWK2 As VBLibrary.DAORecordset
	Dim snpFilter6000 As VBLibrary.DAORecordset
	Dim locRetorno As Short
	Dim locGeraLaser As Boolean
	
	Dim locCancela As Boolean
	
	Dim snpFormato As VBLibrary.DAORecordset
	Dim locClassificacao() As typQualquer
	
	Dim locControlebeneficiario As Short
	Dim locCamposBeneficiario() As typQualquer
	Dim locIndex As Short
	Dim locinDescontaIR As Short
	Dim locContador As Short
	
	'20.08.003 - 11/04/2011 - DEFINE SE DEVE-SE GERAR ARQUIVO PARA WEB
	Dim locGeraWEB As Boolean
	
	'25.13.010 - 20/04/2012 - DEFINE SE DEVE-SE GERAR NO FORMATO WEB SOMENTE PARA OS MESES E
	'BENEFICIARIOS QUE NÃO POSSUAM COMPROVANTE NO BANCO DE DADOS
	Dim locSomenteSemComprovanteWEB As Boolean
	
	'08.03.003.004 - 03/05/2012 - ATRIBUTOS USADOS PARA RECUPERAR DATAS INFORMADAS NO GRID EM ORDEM INVERSA
	
	'08.03.003.005 - 24/08/2012 - ATRIBUTO USADO PARA CARREGAR LISTA DE MATRICULAS DE TITULAR
	
	'26.08.002.002 - 12/02/2013 - ATRIBUTOS USADOS PARA GERAÇÃO DE DOC E DIRF COM MESMO  Nº SEQUENCIAL
	Dim locMatriculaSeq() As typQualquer
	Dim locMaiorMatricula() As typQualquer
	
	'27.03.001 - ATRIBUTOS USADOS PARA CRIAÇÃO DOS TÓPICOS NO NOVO COMPROVANTE DE IR DA NATUREZA RENDIMENTO 3208
	Private topico As Short
	Private subTopico As Short
	''' <summary>
	''' Declared As Object, so with Option Strict Off every member call on it is late bound; a
	''' misspelled member only fails at run time.
	''' </summary>
	Private comprovanteRendimentosPagos As Object
	''' <summary>
	''' Pension-fund and alimony entries share topic 3 and differ only by subtopic (3 versus 4), so
	''' both constants of a pair must be checked together to tell them apart.
	''' </summary>
	Private Const FUNDO_PREVIDENCIA_TOPICO As Short = 3
	Private Const FUNDO_PREVIDENCIA_SUBTOPICO As Short = 3
	Private Const PENSAO_ALIMENTICIA_TOPICO As Short = 3
	Private Const PENSAO_ALIMENTICIA_SUBTOPICO As Short = 4
	
	''' <summary>
	''' The Private fields from here on are visible only within this class, like the Dim fields
	''' above.
	''' </summary>
	Private glftpRegimeIRCaixa As Boolean
	
	'44.12.019 - 14/11/2018 - ATRIBUTO USADO PARA COMPROVANTE COM NOVOS SUBTOPICOS E SEM BENEFICIO DE VALOR DE PORTABILIDADE
	Dim locUtilizaTerceirosCP As Short
	
	Private glfCdPessoa As Double
	
	
End Class
