' Declares the shared state of a form derived from frmBase: three DAORecordset fields, short
' counters and flags, a dynamic array of glbFormatacaoArquivo entries, and indexed arrays of
' panels and labels. These declarations hold no logic; every member of the partial class reads and
' writes them.
#Region " Imports "

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Comum
Imports SUControls

#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmFormatacaoArquivoDirf
	Inherits frmBase

#Region " Atributos "

	Dim snpFormatacaoArquivo As DAORecordset
	Dim snpCampoBaseDados As DAORecordset
	Dim snpFormatacao As DAORecordset

	Dim locXAnterior As Short
	Dim locIndexAnterior As Short
	Dim locnrMaxColVisivel As Double
	Dim locnrMaxLinVisivel As Short
	Dim LocnrTamanhoRegistro As Short
	Dim locJanelaAtiva As Boolean
	Dim locJanelaVisivel As Boolean
	Dim locLinha As String
	''' <summary>
	''' Dynamic array with no bounds yet, so it must be sized with ReDim before any element is used.
	''' </summary>
	Dim TabPosicaoCampo() As glbFormatacaoArquivo
	Dim locTabItens() As String
	Dim locPrimeiraVez As Short
	Dim locParametrosBorderoInvalidos As Short
	Dim locMostraLabel As Short
	Dim locTipoRegistro As Short
	Dim locSequenciaTipoRegistro As Short
	Dim locSequencia As Short

	Private Const CN_EXCLUI As String = "EXCLUI"
	Dim locRegistroExiste As Short

#End Region

#Region " Controles "

	Private barraCampos As PainelFormBarraCampos

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Header, detail and trailer each have a matching pair of indexed panel arrays.
	''' </summary>
	Public lbldsCampoDetalhe As VB6ControlArray(Of SUSSPanel)
	Public lblRepeticoesDetalhe As VB6ControlArray(Of SUSSPanel)
	Public lbldsCampoTrailer As VB6ControlArray(Of SUSSPanel)
	Public lblRepeticoesTrailer As VB6ControlArray(Of SUSSPanel)
	Public lbldsCampoHeader As VB6ControlArray(Of SUSSPanel)
	Public lblRepeticoesHeader As VB6ControlArray(Of SUSSPanel)
	Public lblBanco As VB6ControlArray(Of SULabel)

#End Region

End Class
