' Drives the Forma combo, which appears only for modality 8. It fills the combo from
' enuFormaClassificacaoProposta and converts between the form id callers use and the combo value.
' RetornaIdForma and SelecionaConteudo are inverse mappings: when the maior-desconto-tabela flag
' is set, one turns 3 into 2 and the other turns 2 into 3. Both must change together.
Imports [AS].Comum

Public Class clsFormaService
    ''' <summary>
    ''' Combo row holding the enum value as Short in Forma and its description text in Descricao.
    ''' </summary>
    Private Class clsTipo
        Public Sub New(descricao As String, forma As Short)
            Me.Descricao = descricao
            Me.Forma = forma
        End Sub

        <AttributeCampoCombo(False)>
        Public Property Descricao() As String

        <AttributeCampoCombo(True)>
        Public Property Forma() As Short

    End Class

    ''' <summary>
    ''' Same modality-8 test that PreencheComboForma uses, so the field shows exactly when the combo
    ''' gets filled.
    ''' </summary>
    Public Shared Function MostraCampo(ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade) As Boolean
        Return codigoTipoModalidade = CType(8, modEnuProcessoLC.enuTipoModalidade)
    End Function

    Public Shared Sub PreencheComboForma(ByVal codigoTipoModalidade As modEnuProcessoLC.enuTipoModalidade,
                                         ByVal isRP As Boolean,
                                         ByVal isMaiorDescTabela As Boolean,
                                         ByVal comboBox As SUControls.ISUComboBox)
        Dim lista As List(Of clsFormaService.clsTipo)

        If codigoTipoModalidade = CType(8, modEnuProcessoLC.enuTipoModalidade) Then
            lista = New List(Of clsFormaService.clsTipo)
            Dim carregaLista = Sub(tipo As enuFormaClassificacaoProposta)
                                   lista.Add(New clsFormaService.clsTipo(clsEnumValueUtils.BuscaDescricao(tipo), CShort(tipo)))
                               End Sub

            ' Options are added in order: global (skipped for RP), lote, then tabela or unitario.
            ' The last one added becomes the default selection; for example, with
            ' isMaiorDescTabela the tabela option is preselected.
            If Not isRP Then
                carregaLista(enuFormaClassificacaoProposta.CLASSIFICACAO_GLOBAL)
            End If
            carregaLista(enuFormaClassificacaoProposta.CLASSIFICACAO_POR_LOTE)

            If isMaiorDescTabela Then
                carregaLista(enuFormaClassificacaoProposta.CLASSIFICACAO_POR_TABELA)
            Else
                carregaLista(enuFormaClassificacaoProposta.CLASSIFICACAO_UNITARIO)
            End If

            clsComboBoxService.LoadFromList(comboBox, lista)

            'Seleciona o ultimo item
            comboBox.ListIndex = lista.Count - 1
        End If
    End Sub

    ''' <summary>
    ''' Example: with isMaiorDescontoTabela True, a selected 3 is returned as 2; every other value
    ''' passes through unchanged.
    ''' </summary>
    Public Shared Function RetornaIdForma(ByVal cboForma As SUControls.SUComboBox, ByVal isMaiorDescontoTabela As Boolean) As Short

        Dim forma As Short = clsComboBoxService.ValorSelecionado(cboForma).Value

        If isMaiorDescontoTabela And forma = 3 Then forma = 2

        Return forma
    End Function

    ''' <summary>
    ''' Reverses RetornaIdForma: with the flag set, an id of 2 selects combo value 3.
    ''' </summary>
    Public Shared Sub SelecionaConteudo(ByVal cboForma As SUControls.SUComboBox, ByVal idForma As Short, ByVal isMaiorDescontoTabela As Boolean)

        If isMaiorDescontoTabela AndAlso idForma = 2 Then idForma = 3

        clsComboBoxService.SelecionaConteudo(cboForma, idForma)

    End Sub

End Class
