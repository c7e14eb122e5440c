' Holds one document record as a flat set of public properties: integers, decimals, strings and
' dates, with three properties given different serialized names through DataMember. Validation
' goes through EhValido, which calls the private Validar. Validar passes the instance to the base
' class Validate and stores the outcome in ValidationResult, and EhValido then returns that
' result's IsValid flag.
Option Strict On
Option Explicit On

Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class DocumentoLiquidacao
   Inherits EntidadeBase(Of DocumentoLiquidacao)

   Public Property cdUnidadeGestora As Integer
   Public Property dtAnoEmissao As Integer
   Public Property nrEmpenho As String
   Public Property nrSequenciaSubempenho As Integer
   Public Property nrSequencia As Integer
   Public Property tpDocumento As Integer
   Public Property nrDocumento As String
   Public Property nrSerie As String
   Public Property vlDocumento As Decimal
   Public Property idEstorno As Integer
   Public Property nrSequenciaSistema As Integer
   Public Property dtEmissaoDocto As DateTime
   Public Property vlLiquidacao As Decimal
   Public Property dtLiquidacao As Date
   Public Property dtAnoLiquidacao As Integer
   Public Property qtCombustivel As Decimal
   Public Property nrModeloNF As String
   Public Property nrAutorizacaoNF As String
   Public Property tpDoctoRestos As Integer
   Public Property nrDoctoRestos As String
   Public Property cdPessoaResponsavel As Integer
   Public Property dsSerie As String
   Public Property qtPneus As Integer
   Public Property cdTipoObjeto As Integer
   Public Property dtVencimento As DateTime
   Public Property nrAIDF As String
   Public Property nrNotaFiscalEletronica As String
   Public Property dtAnoProcessoPagamento As Integer
   Public Property nrProcessoPagamento As String
   Public Property ID_ARQUIVO_ANEXADO As Integer
   Public Property nmPessoa As String
   Public Property vlICMSDestacado As Decimal
   Public Property vlICMSRetido As Decimal
   Public Property nrSerieSeloSEFA As String
   Public Property nrSeloSEFA As String
   Public Property cdCST As Integer
   Public Property CD_TIPO_SERVICO As Integer
   Public Property VL_BASE As Decimal
   Public Property VL_RETENCAO As Decimal
   Public Property VL_SERVICOS20 As Decimal
   Public Property VL_SERVICOS25 As Decimal
   Public Property VL_SERVICOS15 As Decimal
   Public Property VL_RETENCAOSUB As Decimal
   Public Property VL_ADICIONALRET As Decimal
   Public Property VL_ADICIONALRETNR As Decimal
   Public Property VL_RETENCAOPRINNE As Decimal
   Public Property ID_NOTA_FISCAL_SERVICO As Integer

   ''' <summary>
   ''' DataMember gives only these three properties an external name that differs from the property
   ''' name, such as TipoRepasse as CD_TIPO_REPASSE. Every other property here carries no attribute.
   ''' </summary>
   <DataMember(Name:="CD_TIPO_REPASSE")>
   Public Property TipoRepasse As TipoRepasseReinf

   <DataMember(Name:="DS_RECURSO_REPASSADO")>
   Public Property DescricaoRecursoRepassado As String

   <DataMember(Name:="ID_PROCESSO_REINF")>
   Public Property IdProcesso As Integer

   Public Property ST_CONTRIB_PREVID_FOLHAPGTO As String
   Public Property CD_INDICATIVO_AQUISICAO As Integer
   Public Property VL_BRUTO As Decimal
   Public Property VL_CONTRIB_PREVID As Decimal
   Public Property VL_GILRAT As Decimal
   Public Property VL_SENAR As Decimal
   Public Property VL_CONTRIB_PREVID_NAORETIDO As Decimal
   Public Property VL_GILRAT_NAORETIDO As Decimal
   Public Property VL_SENAR_NAORETIDO As Decimal

   Private Sub Validar()

      ' This class registers no RuleFor rules, so the outcome reflects only rules set up by other
      ' code for this validator. Each call replaces any earlier ValidationResult.
      Me.ValidationResult = MyBase.Validate(Me)

   End Sub

   Public Overrides Function EhValido() As Boolean

      ' ValidationResult is refreshed only inside Validar, so skipping this call would return
      ' whatever an earlier validation left, or fail if none has run yet.
      Validar()

      Return Me.ValidationResult.IsValid

   End Function

End Class
