' Gives the partial form class read access to its data container, plus private helpers that turn
' numeric codes into display text. Dotation types and expense groups are looked up in the
' glfTipoDotacao and glfGruposDespesa datasets. Commitment types and identifiers map to fixed
' labels. Bidding-type lookups run one-row SQL queries against BancoEmpenho.
' funRetornaValorDigitado reads a value from glfCampoValor and then restores that dataset's
' position.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports SUControls
Partial Public Class frmDetalhamentoContaCorrenteTCE
	Inherits SUForm

    Public ReadOnly Property DadosFormulario() As SULibrary.clsContainer
        Get
            DadosFormulario = glfDadosFormulario
        End Get
    End Property

    Private Function funbuscaTipoDotacao(ByVal parcdTipoDotacao As Short) As String

        funbuscaTipoDotacao = ""

        ' A code with no matching row leaves the empty string set just above.
        If glfTipoDotacao.LocateWhere("cdTipoDotacao=" & parcdTipoDotacao, True) = True Then

            funbuscaTipoDotacao = glfTipoDotacao.FieldByName("dsTipoDotacao").AsString
        End If

    End Function

    Private Function funbuscaGrupoDespesa(ByVal parCdGrupo As Short) As String

        funbuscaGrupoDespesa = ""

        If glfGruposDespesa.LocateWhere("cdGrupo=" & parCdGrupo, True) = True Then

            funbuscaGrupoDespesa = glfGruposDespesa.FieldByName("nmGrupo").AsString

        End If

    End Function

    Private Function funbuscaTipoEmpenho(ByVal parcdTipo As Short) As String

        funbuscaTipoEmpenho = ""

        ' Any code other than 1, 2 or 3 returns an empty string.
        If parcdTipo = 1 Then
            funbuscaTipoEmpenho = "Ordinário"
        ElseIf parcdTipo = 2 Then
            funbuscaTipoEmpenho = "Global"
        ElseIf parcdTipo = 3 Then
            funbuscaTipoEmpenho = "Estimativa"
        End If

    End Function

    Private Function funbuscaidEmpenho(ByVal paridEmpenho As Short) As String

        funbuscaidEmpenho = ""

        ' Values other than 1 or 2 fall through to the empty string.
        If paridEmpenho = 1 Then
            funbuscaidEmpenho = "Orçamentário/Restos"
        ElseIf paridEmpenho = 2 Then
            funbuscaidEmpenho = "Extra"
        End If

    End Function

    Private Function funBuscaTipoLicitacaoDescricao(ByVal parcdTipoOrdem As Short) As String
        Dim lstrSql As String
        Dim lrst As RecordSetFinanceira

        ' The code is joined straight into the SQL text and only the first matching row is read;
        ' with no row, nothing is assigned and the String function returns Nothing.
        lstrSql = "Select top 1 dsTipoLicitacao From TipoLicitacao " & _
                    "WHERE cdtipoLicitacaoOrdem = " & parcdTipoOrdem

        lrst = New RecordSetFinanceira
        Call lrst.ExecSQL(lstrSql, enuBancoFinanceira.BancoEmpenho)

        With lrst
            If Not .EOF Then
                funBuscaTipoLicitacaoDescricao = CStr(lrst("dsTipoLicitacao"))
            End If
        End With

        lrst = Nothing

    End Function

    Private Function funBuscaTipoLicitacaoOrdem(ByVal parcdTipo As Short) As String
        Dim lstrSql As String
        Dim lrst As RecordSetFinanceira

        ' Same pattern as the description lookup, but keyed by cdTipoLicitacao and returning the
        ' ordering code as text.
        lstrSql = "Select top 1 cdtipoLicitacaoOrdem From TipoLicitacao " & _
                    "WHERE cdtipoLicitacao = " & parcdTipo

        lrst = New RecordSetFinanceira
        Call lrst.ExecSQL(lstrSql, enuBancoFinanceira.BancoEmpenho)

        With lrst
            If Not .EOF Then
                funBuscaTipoLicitacaoOrdem = CStr(lrst("cdTipoLicitacaoOrdem"))
            End If
        End With

        lrst = Nothing

    End Function

    Private Function funRetornaValorDigitado(ByVal parElementoColumn As enumElementoComum) As Integer

        ' The position is saved so that LoadIndex can restore it on both branches, leaving the
        ' caller's cursor where it was.
        glfCampoValor.SaveIndex()

        ' When no row has this element, the function returns 0, the Integer default.
        If glfCampoValor.LocateWhere("idElementoComum=" & CInt(parElementoColumn), True) = False Then
            glfCampoValor.LoadIndex()
        Else
            funRetornaValorDigitado = glfCampoValor.FieldByName("idValor").AsInteger
            glfCampoValor.LoadIndex()
        End If

    End Function
End Class
