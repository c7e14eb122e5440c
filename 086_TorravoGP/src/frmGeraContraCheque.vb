' Declares the per-instance state of a form class that inherits frmBase: payroll figures,
' page-layout counters, message texts, output-file names and registers, recordsets, typed arrays,
' and public VB6-style control arrays of SUControls. Every field lives as long as the form
' instance, and any instance member in the partial class can read or change it. A value stays
' until it is reassigned, so what one member leaves in a field is what the next member that reads
' it sees.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum.BO
Imports GP.Comum
Imports VBLibrary
Imports VBLibrary.GeralFacade
Imports VBLibrary.Constantes

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmGeraContracheque : Inherits frmBase

  ''' <summary>
  ''' Dim at class level makes these Private instance fields. Until assigned, numeric fields hold
  ''' zero, Boolean fields False, and String and reference fields Nothing.
  ''' </summary>
  Dim dadosSelecaoFuncionario As Seleciona
  Dim loccaminhoFigura As String
  ''' <summary>
  ''' Declared As Object, so any value fits and member access on it is late-bound. The same holds
  ''' for locData, LocDtInicio and the three bookmark fields.
  ''' </summary>
  Dim locTabelaWork As Object
  Dim locTpCalculo As Short
  Dim locRetorno As String
  Dim locXOcorrencia As Short
  ''' <summary>
  ''' Short holds -32768 to 32767. Counters declared Short throw an overflow exception if they pass
  ''' 32767, unless overflow checks are off.
  ''' </summary>
  Dim locXlinha As Short
  Dim locLinhaAux As String
  Dim locConteudoCampo As String
  Dim locLinhaNova As Short
  Dim locSalvaLinha As Short
  Dim locLinhaImpressao As String
  Dim locLinhaCcheque As Short
  Dim loccdVerba As Short
  Dim locidRetificacao As String
  Dim locTemRepeticao As Short
  Dim locSQL As String
  Dim locProximaVerba As Short
  Dim locProximaRetificacao As String
  Dim locProximaMatricula As Integer
  Dim locProximasqContrato As Short

  'TIPOS DE LINHAS 
  Dim locPPVerba As Short
  ''' <summary>
  ''' These four groups of six Short fields (PP, PD, PV, PX) share the same suffixes for verba, its
  ''' D variant, valor, quantidade, categoria and retificacao. Code that handles one group needs the
  ''' matching change in the other three.
  ''' </summary>
  Dim locPPDVerba As Short
  Dim locPPValor As Short
  Dim locPPQuantidade As Short
  Dim locPPCategoria As Short
  Dim locPPRetificacao As Short

  Dim locPDVerba As Short
  Dim locPDDVerba As Short
  Dim locPDValor As Short
  Dim locPDQuantidade As Short
  Dim locPDCategoria As Short
  Dim locPDRetificacao As Short

  Dim locPVVerba As Short
  Dim locPVDVerba As Short
  Dim locPVValor As Short
  Dim locPVQuantidade As Short
  Dim locPVCategoria As Short
  Dim locPVRetificacao As Short

  Dim locPXVerba As Short
  Dim locPXDVerba As Short
  Dim locPXValor As Short
  Dim locPXQuantidade As Short
  Dim locPXCategoria As Short
  Dim locPXRetificacao As Short

  Dim locNumRepeticoes As Short
  Dim locEstouraCcheque As Short
  Dim locEstouraProventos As Short
  Dim locEstouraDescontos As Short
  Dim locUltimoCcheque As Short
  Dim locPrimeiraMensagem As String
  Dim locSegundaMensagem As String
  Dim locTerceiraMensagem As String
  Dim locQuartaMensagem As String
  Dim locPrimeiroExtenso As String
  Dim locSegundoExtenso As String
  Dim locVlExtenso As String
  Dim locExtenso As String
  Dim locCalculo As Short
  Dim locTamanho As Short
  Dim locI As Short
  Dim locParametrosInvalidos As Short
  Dim loccdMatriculaInicial As Integer
  Dim loccdMatriculaFinal As Integer
  Dim locSequencia As Short
  Dim locMatricula As Integer
  Dim locSqcontrato As Short
  Dim LocNrViasImpressas As Short
  Dim locSqlCadastro As String
  ''' <summary>
  ''' Arrays declared without bounds stay Nothing until ReDim. Calling UBound, Length or an index on
  ''' them before that throws.
  ''' </summary>
  Dim TabSelecao() As glbAlteracaoProgramada
  Dim TabPosicaoCampo() As glbPosicaoCampo
  Dim TabProvento() As typverbas
  Dim TabDesconto() As typverbas
  Dim TabVantagem() As typverbas
  Dim TabProvvant() As typverbas
  ''' <summary>
  ''' DAORecordset fields start as Nothing and must be assigned before their members are used.
  ''' </summary>
  Dim snpCampoBoletim As DAORecordset
  Dim snpPosicaoCampo As DAORecordset
  Dim snpSelecao As DAORecordset
  Dim snpEmpresa As DAORecordset
  Dim snpEnderecoFilial As DAORecordset
  Dim snpLogradouroFilial As DAORecordset
  Dim snpVerbasEspec As DAORecordset
  Dim snpCEF As DAORecordset
  Dim snpSB As DAORecordset
  ''' <summary>
  ''' In VB.NET both x and Y here are Short, because the As clause covers every name in the
  ''' declaration list.
  ''' </summary>
  Dim x, Y As Short
  ''' <summary>
  ''' These two Const fields have no As clause, so each takes its type, String, from its literal.
  ''' They are fixed when compiled and cannot be reassigned.
  ''' </summary>
  Const CN_CRESCENTE = "Crescente"
  Const CN_DECRESCENTE = "Decrescente"

  ''' <summary>
  ''' A two-dimensional String array. It stays Nothing until ReDim gives it both bounds, and ReDim
  ''' Preserve can only change the last dimension.
  ''' </summary>
  Dim locLinha(,) As String
  Dim locnrLinha As Short
  Dim locInicioCampo As Short
  Dim locInicioImpressao As Short
  Dim locNrLinhaCcheque As Short
  Dim locnrColunaCcheque As Short
  Dim locnrOcorrenciaCcheque As Short
  Dim locnrLinhaEntreCcheque As Short
  Dim locnrColunaEntreCcheque As Short
  Dim LocNrVias As Short
  Dim locnrMensagemGeral As Short
  Dim locnrMensagemAniversario As Short
  Dim LocMascara As String
  Dim LocTamanhoMascara As Short
  Dim locTipoContraCheque As String
  ''' <summary>
  ''' The running totals are Double, so their sums use binary floating point rather than Decimal
  ''' arithmetic.
  ''' </summary>
  Dim LocProventos As Double
  Dim LocDescontos As Double
  Dim LocArredAtual As Double
  Dim LocVantagens As Double
  Dim LocLiquido As Double
  Dim LocProvVant As Double
  Dim locHoras As Double
  Dim locnmImpressoraPadrao As String
  Dim locParametrosImpressoraPadrao() As SULibrary.typDEVMODE
  Dim locInMensagemEspecifica As Short
  Dim locInMensagem As Short
  Dim locBookMark As Object
  Dim locProximoBookMark As Object
  Dim locBookMarkRepet As Object
  Dim locLen As Short
  ''' <summary>
  ''' These two counters are Double, unlike most counters here, so they do not hit the 32767 limit
  ''' of Short.
  ''' </summary>
  Dim LocnrCChequeImp As Double
  Dim locnrSequencia As Double
  Dim locNivelCabecalho As Short
  Dim LocSqlCampos As String
  Dim LocVerbasEspec As String
  Dim LocEndereco As String
  Dim LocCep As String
  Dim LocBairro As String
  Dim LocnmMunicipio As String
  Dim locUF As String
  Dim LocUsaEndereco As Short
  ''' <summary>
  ''' typQualquer arrays, like the other array fields, are Nothing until dimensioned. Each
  ''' locVerbas* array below holds its own separate list.
  ''' </summary>
  Dim LocArrayFaixa() As typQualquer
  Dim LocinImprimeCChDemitidos As Short
  Dim LocItemSelect As String
  Dim snpInstalacaoCredito As DAORecordset
  Dim locArquivoSaida As Short
  Dim locRegistro As String
  Dim locTotalRegistro As Double
  Dim locData As Object
  Dim locNome As String
  Dim snpFuncionario As DAORecordset
  Dim locExtrato() As String
  Dim locDt As Short
  Dim locLinhasExtras As Short
  Dim locVerbas() As typQualquer
  Dim locVerbasSB() As typQualquer
  Dim locVerbasINSS() As typQualquer
  Dim locVerbasFGTS() As typQualquer
  Dim locVerbasIRRF() As typQualquer
  Dim locVerbasFgtsR() As typQualquer
  Dim locVerbasDepSF() As typQualquer
  Dim locVerbasDepIR() As typQualquer
  Dim locMensagemCCWeb As Short
  Dim LocMensagemEspecifica As String
  Dim LocMensagemGeral As String
  Dim LocMensagemAniversario As String
  Dim LocMensagemSenhaContraCheque As String
  Dim locdsLogon As String
  Dim snpBradesco As DAORecordset
  Dim locnmArquivoBB As String
  Dim locdsCaminhoBB As String
  Dim locnmArquivoBradesco As String
  Dim locnmArquivoSB As String
  Dim locdsCaminhoSB As String
  Dim locdsCaminhoBradesco As String
  Dim locQtdeRegistro As Double
  Dim LocRegBradesco As String
  Dim LocRegCEF As String
  Dim LocRegSB As String
  Dim LocVlProventos As Double
  Dim LocVlVantagens As Double
  Dim LocVlDescontos As Double
  Dim LocVlLiquido As Double
  Dim LocVlBaseSlr As Double
  Dim LocVlBaseFGTS As Double
  Dim LocVlFGTS As Double
  Dim LocVlBaseINSS As Double
  Dim LocVlBaseFPAS As Double
  Dim LocVlBaseIRRF As Double
  Dim LocVlIRRF As String
  Dim LocVlMargemC As Double
  Dim locContador As Double
  Dim locnrLote As Short
  Dim LocX As String
  ''' <summary>
  ''' Boolean flags start as False, so each one reads as not set until some member assigns True.
  ''' </summary>
  Dim LocinBradesco As Boolean
  Dim LocSantanderBanespa As Boolean
  Dim snpSantanderBanespa As DAORecordset
  Dim LocinCEF As Boolean
  Dim LocVlProventos2 As Double
  Dim LocVlDescontos2 As Double
  Dim LocIndicadores() As String
  Dim locTabelaIndicador As String
  Dim LocDtInicio As Object
  ''' <summary>
  ''' Starts as False on each new form instance. A flag like this only works if every member that
  ''' sets it True also sets it back.
  ''' </summary>
  Dim glfCarregandoForm As Boolean

  'Required by the Visual Basic Form Designer
  Private components As IContainer

  ''' <summary>
  ''' These control arrays are Public, so other classes can reach them through the form instance.
  ''' Each one is Nothing until it is created and filled, and indexing it before that throws.
  ''' </summary>
  Public cboSqCalculo As VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)
  Public cboTpCalculo As VBLibrary.VB6ControlArray(Of SUControls.SUComboBox)
  Public mskDtCredito As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
  Public mskDataCompetencia As VBLibrary.VB6ControlArray(Of SUControls.SUMask)
  Public Label6 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)
  Public lstMensagem As VBLibrary.VB6ControlArray(Of SUControls.SUListBox)
  Public lstPrioridade As VBLibrary.VB6ControlArray(Of SUControls.SUListBox)
  Public picVerbaSB As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public trgVerbas As VBLibrary.VB6ControlArray(Of SUControls.SUGrid)
  Public picVerbaDepIr As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public picVerbaDepSF As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public picVerbaFGTSR As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public picVerbaIRRF As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public picVerbaFGTS As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public PicVerbaInss As VBLibrary.VB6ControlArray(Of SUControls.SUPictureBox)
  Public label1 As VBLibrary.VB6ControlArray(Of SUControls.SULabel)

End Class
