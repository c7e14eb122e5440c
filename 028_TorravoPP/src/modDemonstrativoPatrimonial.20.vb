' Declares two value types in a partial module and no logic. TpContaContabil groups three Short
' fields. TpDemonstrativo is a flat record: mask data, account and level codes, text fields, a
' Boolean flag, and many Decimal amounts, including numbered ingresso and baixa series. Code
' elsewhere must fill and read these fields.
#Region " Imports "

Imports VB = Microsoft.VisualBasic

#End Region

Partial Public Module modDemonstrativoPatrimonial
#Region " Structures Usadas no Processamento "


    ''' <summary>
    ''' As a Structure, it is copied on assignment, and a fresh instance has all three Short fields
    ''' at zero.
    ''' </summary>
    Friend Structure TpContaContabil
        Dim PosInicial As Short
        Dim PosFinal As Short
        Dim QtDigitos As Short
    End Structure


    ''' <summary>
    ''' Estrutura que guarda os valores dos Demonstrativos
    ''' </summary>
    Public Structure TpDemonstrativo
        ''' <summary>
        ''' The String fields in a new instance are Nothing, not empty, so callers must test for
        ''' Nothing before using string members.
        ''' </summary>
        Dim AnoInicioVigenciaMascaraClassificacao As Short
        Dim dsMascara As String
        Dim TmMascara As Short

        Dim CdContaContabil As Integer
        Dim CdClasseRed As Integer
        Dim CdNivel As String
        Dim CdNivelFormatado As String
        Dim InNatureza As String
        Dim DsNivel As String
        ''' <summary>
        ''' Decimal keeps base-10 amounts exact, so sums of these balances carry no binary rounding
        ''' drift.
        ''' </summary>
        Dim VlSaldoAnterior As Decimal
        Dim VlIngresso As Decimal
        Dim VlAvaliacao As Decimal
        Dim VlDepreciacao As Decimal
        Dim VlBaixa As Decimal
        Dim VlSaldoAtual As Decimal

        Dim VlEntradaClassificacao As Decimal
        Dim VlSaidaClassificacao As Decimal
        Dim VlEntradaLocalizacao As Decimal
        Dim VlSaidaLocalizacao As Decimal
        Dim VlEntradaNaturezaBem As Decimal
        Dim VlSaidaNaturezaBem As Decimal
        Dim VlProcessoAquisicao As Decimal
        ''' <summary>
        ''' VariantBool affects only marshaling to unmanaged code, where the value becomes a
        ''' two-byte VARIANT_BOOL (-1 true, 0 false). Managed reads are unchanged.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VariantBool)> Dim InPossuiVinculoClassificacao As Boolean

        Dim VlDepreciacaoOriginal As Decimal
        Dim VlDepreciacaoEstorno As Decimal
        Dim VlBaixaOriginal As Decimal
        Dim VlBaixaEstorno As Decimal
        Dim VlIngressoOriginal As Decimal
        Dim VlIngressoEstorno As Decimal
        ''' <summary>
        ''' These are separate named fields, not an array, so code cannot index or loop over them
        ''' and must name each one.
        ''' </summary>
        Dim VlIngresso1 As Decimal
        Dim VlIngresso2 As Decimal
        Dim VlIngresso3 As Decimal
        Dim VlIngresso4 As Decimal
        Dim VlIngresso5 As Decimal
        Dim VlIngresso6 As Decimal
        Dim VlIngresso7 As Decimal
        Dim VlIngresso8 As Decimal
        Dim VlIngresso9 As Decimal
        Dim VlIngresso10 As Decimal
        Dim VlIngresso11 As Decimal
        Dim VlIngresso12 As Decimal
        Dim VlIngresso13 As Decimal
        Dim VlIngresso14 As Decimal

        Dim VlBaixa1 As Decimal
        Dim VlBaixa2 As Decimal
        Dim VlBaixa3 As Decimal
        Dim VlBaixa4 As Decimal
        Dim VlBaixa5 As Decimal
        Dim VlBaixa6 As Decimal
        Dim VlBaixa7 As Decimal
        Dim VlBaixa8 As Decimal
        Dim VlBaixa9 As Decimal
        Dim VlBaixa10 As Decimal
        Dim VlBaixa11 As Decimal

        Dim vlAvaliacaoEntrada As Decimal
        Dim vlAvaliacaoSaida As Decimal
    End Structure
#End Region

End Module
