' One bidder of a process: identity, delivery and protocol data, habilitation, qualification and
' classification markers, total proposal value, company size and supplier priority. The Imports
' supplies MarshalAs for inPossuiLances.
Imports System.Runtime.InteropServices

Public Structure glbProponente
    Dim cdFornecedor As Integer
    Dim nmFornecedor As String
    Dim nrCnpjCpfDocumentoEntrangeiro As String
    Dim dtEntregaRecibo As String
    Dim nrProtocolo As String
    Dim inConvidado As Short
    Dim inHabilitacao As String
    Dim inQualificacao As String
    Dim inVencedorGlobal As String
    Dim vlTotalProposta As Decimal
    Dim inClassificado As Short
    Dim dsMotivo As String

    Dim dsProduto As String

    ''' <summary>
    ''' This flag marshals as a two-byte VARIANT_BOOL. inGravacaoPendente has no attribute, so it
    ''' takes the default Boolean marshaling instead.
    ''' </summary>
    <MarshalAs(UnmanagedType.VariantBool)> Dim inPossuiLances As Boolean

    Dim cdPorteEmpresa As Integer
    Dim dsPorteEmpresa As String
    Dim idTipoPrioridadeFornecedor As Integer
    Dim descricaoTipoPrioridadeFornecedor As String


    Dim inRenunciaRecurso As Short

    'Armazena se o proponente está com a gravação no banco de dados pendente
    Dim inGravacaoPendente As Boolean
End Structure
