' Plain data holder deriving from DominioBase with auto-properties only: numeric fields are
' Double, Short or Integer, and every flag and date is a free-form String, so no parsing or
' validation happens here.
Imports GP.Dominio

Public Class ConcursoClassificado
    Inherits DominioBase
   ''' <summary>
   ''' Identifiers and numeric values are Double rather than Integer, so callers comparing them with
   ''' integral keys must convert.
   ''' </summary>
   Public Property ID() As Double
   Public Property nrClassificacao() As Double
   Public Property nrNota() As Double
   Public Property cdInscricao() As Double
   Public Property dsNome() As String
   Public Property cdTipoDeficiencia() As Short
   Public Property dsTipoDeficiencia() As String
   Public Property inContratado() As String
   Public Property dsObs() As String
   Public Property nrCPF() As String
   Public Property NR_RG() As String
   Public Property inHomologado() As String
   Public Property inDeferido() As String
   Public Property inConvocado() As String
   Public Property inAprovado() As String
   Public Property inAdmitido() As String
   ''' <summary>
   ''' Date-like values are plain strings whose format depends entirely on whoever fills them.
   ''' </summary>
   Public Property dtDesistencia() As String
   Public Property inIndio() As String
   Public Property inAfrodescendente() As String
   Public Property inCotaRacial() As String
   Public Property DtPedidoProrrogacaoPosse() As String
   Public Property DtPrevistaPosse() As String
   Public Property DtPrevistaExercicio() As String
   Public Property DtPedidoProrrogacaoExercicio() As String
   Public Property DtPrevistaExercicioProrrogado() As String
   Public Property DtOcorrenciaExercicio() As String
   Public Property cdSituacaoVagaServidor() As Short
   Public Property NR_CPF_INFORMADO() As String
   Public Property cdTipoAlteracaoPosse() As Integer

   ''' <summary>
   ''' Like every numeric property here, it reads zero until assigned.
   ''' </summary>
   Public Property nrClassifReservaVaga() As Double

End Class
