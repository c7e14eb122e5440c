' Holds one row of the view as plain auto-properties with no logic. Every numeric column is a
' non-nullable Integer, unlike the Integer? values of MovimentoCC_TCE, so none of them can hold
' Nothing. Only the String columns can.
Namespace Global.Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
    ''' <summary>
    ''' One row of view QueryContaContabil: the chart-of-accounts occurrence in force in the
    ''' movement database's year.
    ''' </summary>
    Public Class QueryContaContabil
        Public Property CdContaContabil As Integer
        Public Property IdContaContabil As String
        Public Property DsContaContabil As String
        Public Property IdContaCorrente As String
        Public Property IdSistemaConta As String
        Public Property IdNaturezaConta As String
        Public Property IdInversaoSaldo As String
        Public Property IdContaDeposito As String
        Public Property IdOperacao As String
        Public Property CdGrupoUnidadeGestora As Integer
        Public Property CdUGVinculada As Integer
        Public Property CdFonteRecurso As Integer
        Public Property CdAplicacao As Integer
        Public Property IdTipoContaTC As String
        Public Property IdContaContabilTC As String
        Public Property CdElencoPadraoTC As Integer
        Public Property CdSubtipoLancamento As Integer
        Public Property IdContaOriginaltc As String
        Public Property CdUnidadeGestora As Integer
        Public Property CdUGCriacao As Integer
        ''' <summary>
        ''' CdNivelContabil is a String, although the other Cd* columns are Integers.
        ''' </summary>
        Public Property CdNivelContabil As String
        Public Property CdContaOriginal As Integer
        Public Property CdOrigemDestino As Integer
        Public Property IdContaTransito As String
        Public Property IdContaRetificadora As String
        Public Property CdGrupoContabil As Integer
        Public Property IdVerificaLancamento As String
        Public Property IdEventoAutomatico As String
        Public Property CdContraAutomatica As Integer
        Public Property CdContaContabilPNAFM As Integer
        ''' <summary>
        ''' There are eight category levels, one Integer property each, from CdCategoriaNivel1 to
        ''' CdCategoriaNivel8. Another level would need its own property.
        ''' </summary>
        Public Property CdCategoriaNivel1 As Integer
        Public Property CdCategoriaNivel2 As Integer
        Public Property CdCategoriaNivel3 As Integer
        Public Property CdCategoriaNivel4 As Integer
        Public Property CdCategoriaNivel5 As Integer
        Public Property CdCategoriaNivel6 As Integer
        Public Property CdCategoriaNivel7 As Integer
        Public Property CdCategoriaNivel8 As Integer
        ''' <summary>
        ''' The year and month of creation are kept as two separate Integers, not as one date value.
        ''' </summary>
        Public Property DtAnoCriacao As Integer
        Public Property DtMesCriacao As Integer
        ''' <summary>
        ''' Despite the Id prefix, these two are Integers, unlike the String Id* columns above them.
        ''' </summary>
        Public Property IdPlanoContaVigencia As Integer
        Public Property IdPlanoContaNivel As Integer
        Public Property IdIndicadorSuperavit As String
    End Class
End Namespace
