' Plain record structures with sequential layout for movements, accounting entries, item-to-entry
' links, summary rows and integration settings. TpMovimentoContabilCP and TpLancamentoContabilCP
' share most accounting fields, and each adds its own extras. TpItemXMovimentoContabilCP pairs an
' item code with an accounting movement key and a provisional entry number. typMovimento carries
' much of what IMovimento exposes, but keeps the date and legal-basis number as strings and
' amounts as Decimal. The structures declare no methods.
Imports System.Runtime.InteropServices
''' <summary>
''' Sequential layout keeps fields in declaration order when the structure is marshalled to
''' unmanaged code, so reordering or inserting fields changes that layout.
''' </summary>
<StructLayout(LayoutKind.Sequential)> _
Public Structure TpMovimentoContabilCP
    Public NrLancamentoContabilCP As Integer
    Public NrLancamentoContabilCPProvisorio As Integer
    Public CdTpOperacao As Short
    Public CdSubTpOperacao As Short
    Public DsOperacao As String
    Public CdEventoContabil As Short
    Public CdClasseReduzido As Integer
    Public CdClasseReduzidoDest As Integer
    Public CdContaContabilDebito As Integer
    Public CdContaContabilCredito As Integer
    ''' <summary>
    ''' Amounts here are Decimal, while IItem and IMovimento use Double, so moving values between
    ''' them involves a conversion.
    ''' </summary>
    Public VlLancamentoContabilCP As Decimal
    Public VlLancamentoContabil As Decimal
    Public DsHistoricoLancamentoContabilCP As String
    Public NrSequencia As Short
    Public CdTpIngresso As Short
    Public DsTpIngresso As String
    Public NrProtocoloRegra As String
    Public CdUnidadeGestora As Integer
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure TpLancamentoContabilCP
    Public NrLancamentoContabilCP As Integer
    Public NrLancamentoContabilCPProvisorio As Integer
    Public CdTpOperacao As Short
    Public CdSubTpOperacao As Short
    Public DsOperacao As String
    Public CdEventoContabil As Short
    Public CdClasseReduzido As Integer
    Public CdContaContabilDebito As Integer
    Public CdContaContabilCredito As Integer
    Public VlLancamentoContabilCP As Decimal
    Public NrProtocoloRegra As String
    Public CdUnidadeGestora As Integer
    Public InMovtoAjuste As Short
    Public CdContaContabilReferencia As Integer
    Public CdClassificacaoOrigem As Integer
    Public CdClassificacaoDestino As Integer
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure TpItemXMovimentoContabilCP
    Public CdItem As Integer
    Public ChMovimentoContabilCP As Integer
    Public NrLancamentoContabilCPProvisorio As Integer
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure typMovimento
    Public tpItem As Short
    Public inTipoMovimento As String
    Public CdItem As Integer
    ''' <summary>
    ''' A String here, while IMovimento exposes a Date, so code filling this field decides the text
    ''' format; nothing in the structure fixes it.
    ''' </summary>
    Public DtMovimento As String
    Public cdMotivo As Short
    Public cdTipoBaixa As Short
    Public dsObservacao As String
    Public vlAnterior As Decimal
    Public VlAReavaliar As Decimal
    Public cdLocalAnterior As Integer
    Public CdLocalAtual As Integer
    Public ChMovimento As Integer
    Public Retorno As Short
    Public Tag As String
    Public NrFundamentoLegal As String
    Public cdTipoModalidade As Integer
    Public dtAnoProcesso As Integer
    Public nrProcesso As Integer
    Public ChMovimentoContabilCP As Integer
    Public ChMovimentoReferencia As Integer
    Public AnoFundamentoLegal As String
    Public tpFundamentoLegal As String
    Public dsFundamentoLegal As String
    Public VL_ALIENACAO As Decimal
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure glbTpResumo
    ''' <summary>
    ''' Dim inside a Structure declares Public fields, so these are as accessible as the explicitly
    ''' Public ones elsewhere; counts and amounts come in Qt/Val Decimal pairs.
    ''' </summary>
    Dim Nivel As Short
    Dim MASCARA As String
    Dim Nome As String
    Dim ItAntQt As Decimal
    Dim ItAntVal As Decimal
    Dim ItAdqQt As Decimal
    Dim ItAdqVal As Decimal
    Dim ItBaiQt As Decimal
    Dim ItBaiVal As Decimal
    Dim ItXferInQt As Decimal
    Dim itXferInVal As Decimal
    Dim itXferOutQt As Decimal
    Dim itXferOutVal As Decimal
    Dim itReaVal As Decimal
    Dim itValorizVal As Decimal
    Dim itDeprecVal As Decimal
    Dim ItAtuQt As Decimal
    Dim ItAtuVal As Decimal
End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure tpIntegracaoPPCP
    Public CdUG As Integer
    Public AnoExercicio As Short
    Public DsCaminho As String
    Public DsCaminhoPA As String
    ''' <summary>
    ''' VariantBool marshals the Boolean as a 2-byte VARIANT_BOOL (-1 true, 0 false) instead of the
    ''' default 4-byte Win32 BOOL, matching receivers that expect COM-style booleans.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Public InIntegrado As Boolean
    Public NmDataBaseCP As String
    Public NmDataBasePA As String
    <MarshalAs(UnmanagedType.VariantBool)> Public InVerificarContaContabilCP As Boolean
    Public MascaraContaContabil As String
    <MarshalAs(UnmanagedType.VariantBool)> Public InIntegracaoAtiva As Boolean

End Structure

<StructLayout(LayoutKind.Sequential)> _
Public Structure typItensEmpenho
    Dim cdItem As Integer
End Structure
