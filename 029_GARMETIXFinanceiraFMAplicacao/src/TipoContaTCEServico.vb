' Turns a numeric account-type code into its display label, picking the label table from the value
' of ParametrosSistema.UFPrefeitura. ObterDescricao dispatches to one private Select Case for each
' of the codes RS, RJ, ES, SP and PR, and sends every other value to ObterDescricaoDemaisEstados.
' Each table returns an empty string for codes it does not list, so unknown or zero codes give ""
' rather than an error.
Imports GARMETIX.Financeira.Utils

Public Class TipoContaTCEServico : Implements ITipoContaTCEServico

    ''' <summary>
    ''' Labels carry their numeric prefix; code 3 is matched as a literal and returns '3-RPPS'.
    ''' Unlisted codes return an empty string.
    ''' </summary>
    Private Function ObterDescricaoRS(ByVal parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.RS.PoderExecutivo
                Return "1-Poder Executivo"
            Case TipoContaTCE.RS.PoderLegislativo
                Return "2-Poder Legislativo"
            Case 3
                Return "3-RPPS"
            Case TipoContaTCE.RS.Outros
                Return "9-Outras"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Each label starts with its code digit, for example '9-Outras Contas Contábeis'. Any other
    ''' code returns an empty string.
    ''' </summary>
    Private Function ObterDescricaoRJ(ByVal parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.RJ.ContaBancaria
                Return "1-Conta Bancária"
            Case TipoContaTCE.RJ.ContaDespesa
                Return "2-Conta de Despesa"
            Case TipoContaTCE.RJ.ContaReceita
                Return "3-Conta de Receita"
            Case TipoContaTCE.RJ.Outros
                Return "9-Outras Contas Contábeis"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Four labels numbered 1 to 4. Codes outside the listed members give an empty string.
    ''' </summary>
    Private Function ObterDescricaoES(ByVal parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.ES.MovimentoComum
                Return "1-Conta Movimento/Comum"
            Case TipoContaTCE.ES.MovimentoComumVinculada
                Return "2-Conta Movimento/Comum Vinculada"
            Case TipoContaTCE.ES.AplicacaoComum
                Return "3-Conta de Aplicação/Comum"
            Case TipoContaTCE.ES.AplicacaoVinculada
                Return "4-Conta de Aplicação/Vinculada"
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' Five labels numbered 1 to 5. Unmatched codes give an empty string.
    ''' </summary>
    Private Function ObterDescricaoSP(ByVal parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.SP.ContaComumMovimento
                Return "1-Conta Comum/Conta Movimento"
            Case TipoContaTCE.SP.ContaVinculada
                Return "2-Conta Vinculada"
            Case TipoContaTCE.SP.ContaAplicacao
                Return "3-Conta de Aplicação"
            Case TipoContaTCE.SP.ContaUnica
                Return "4-Conta Única"
            Case TipoContaTCE.SP.ContaC
                Return "5-Conta 'C'"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Unlike the other tables, these labels have no numeric prefix; unmatched codes return an
    ''' empty string.
    ''' </summary>
    Private Function ObterDescricaoPR(ByVal parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.PR.ConsignacoeseaReceber
                Return "Consignações a Receber"
            Case TipoContaTCE.PR.CreditosDiversos
                Return "Créditos Diversos"
            Case TipoContaTCE.PR.DevedoresporReceitaaRealizar
                Return "Devedores por Receita a Realizar"
            Case TipoContaTCE.PR.EntidadesDevedoras
                Return "Entidades Devedoras"
            Case TipoContaTCE.PR.RestosaReceber
                Return "Restos a Receber"
            Case TipoContaTCE.PR.ValoresaRecuperar
                Return "Valores a Recuperar"
            Case Else
                Return ""
        End Select
    End Function  
    
    ''' <summary>
    ''' Fallback table for every UFPrefeitura value not matched in ObterDescricao. Codes outside its
    ''' four members return an empty string.
    ''' </summary>
    Private Function ObterDescricaoDemaisEstados(parCodigo As Integer) As String
        Select Case parCodigo
            Case TipoContaTCE.DemaisEstados.Bancaria
                Return "1-Bancária"
            Case TipoContaTCE.DemaisEstados.Poupanca
                Return "2-Poupança"
            Case TipoContaTCE.DemaisEstados.FundosInvestimento
                Return "3-Fundos Inv."
            Case TipoContaTCE.DemaisEstados.NaoBancaria
                Return "9-Não Bancária"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Empty because the class holds no disposable fields.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)

    End Sub
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(disposing As Boolean).
    Public Sub Dispose() Implements ITipoContaTCEServico.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    ''' <summary>
    ''' UFPrefeitura is read on every call, so a change to it affects the next lookup. Any value
    ''' other than the five listed codes, including an empty one, uses the
    ''' ObterDescricaoDemaisEstados table.
    ''' </summary>
    Function ObterDescricao(ByVal parCodigo As Integer) As String Implements ITipoContaTCEServico.ObterDescricao
        Select Case ParametrosSistema.UFPrefeitura
            Case "RS"
                Return ObterDescricaoRS(parCodigo)
            Case "RJ"
                Return ObterDescricaoRJ(parCodigo)
            Case "ES"
                Return ObterDescricaoES(parCodigo)
            Case "SP"
                Return ObterDescricaoSP(parCodigo)
            Case "PR"
                Return ObterDescricaoPR(parCodigo)
            Case Else
                Return ObterDescricaoDemaisEstados(parCodigo)
        End Select
    End Function
End Class
