' Checks which licitation commissions still need a legal basis (Fundamento Legal) and drives the
' screen that adjusts them. VerificaAjusteFundamentoComissao reads the commissions from the
' repository query and turns each type code into its description through
' MontaDictionaryTipoComissao. It lists them in a grid message and, if the user confirms, opens
' frmAjusteFundamentoComissao. That form calls ValidaSelecao on each checkbox click and
' ValidaDadosGravacao before saving. Both work on the list of clsAjusteFundamentoComissaoObject
' that the form holds. Message rows are collected in a clsContainer that is created on first use
' and passed ByRef.
Option Strict Off
Option Explicit On

Imports [AS].Comum
Imports SULibrary

Public Class clsFundamentoComissaoService


#Region "Props"
    ''' <summary>
    ''' Row type given to clsListToContainer. Each property's InfoCamposContainerConsulta attribute
    ''' carries the caption and the string data type for its column.
    ''' </summary>
    Private Class clsComissaoConversao

        <InfoCamposContainerConsulta("Número da Portaria", 0, SULibrary.enuContainerDataType.TIPO_STRING, False)>
        Public Property NumeroPortaria() As String

        <InfoCamposContainerConsulta("Tipo da Comissão", 0, SULibrary.enuContainerDataType.TIPO_STRING, False)>
        Public Property TipoComissao() As String

        Public Sub New(ByVal numeroPortaria As String, ByVal tipoComissao As String)
            Me.NumeroPortaria = numeroPortaria
            Me.TipoComissao = tipoComissao
        End Sub
    End Class

#End Region

#Region "Métodos Públicos"

    ''' <summary>
    ''' Maps the one-letter inTipoComissao codes to their descriptions. A new dictionary is built on
    ''' each call, so a caller never changes a copy shared with others.
    ''' </summary>
    Public Shared Function MontaDictionaryTipoComissao() As Dictionary(Of String, String)
        Return New Dictionary(Of String, String) From {
                                                            {"P", "Comissão Permanente de Licitação"},
                                                            {"E", "Comissão Especial de Licitação"},
                                                            {"R", "Comissão de Registro Cadastral"},
                                                            {"G", "Pregoeiro Oficial"},
                                                            {"S", "Servidor Designado"},
                                                            {"A", "Leiloeiro Administrativo"},
                                                            {"O", "Leiloeiro Oficial"}
                                                        }
    End Function

    ''' <summary>
    ''' pSelecionado is the value the row would take after the click. Only when a row is being
    ''' turned on does it search the list for an already selected row with the same portaria number.
    ''' For example, if rows 0 and 2 both have portaria "15" and row 0 is checked, checking row 2
    ''' calls LancaMsgInterrupcao. Turning a row off is not checked.
    ''' </summary>
    Friend Shared Function ValidaSelecao(ByVal pIndice As Integer, ByVal pSelecionado As Boolean, ByVal pLista As List(Of clsAjusteFundamentoComissaoObject)) As Boolean
        Dim comissaoAtual = pLista(pIndice)

        If pSelecionado Then
            If (pLista.Exists(Function(x) x.NumeroPortariaComissao = comissaoAtual.NumeroPortariaComissao And x.Selecionado = True)) Then
                LancaMsgInterrupcao("Já existe um Fundamento Legal selecionado para esta Comissão de Licitação.")
            End If

        End If

        Return True
    End Function


    Friend Shared Sub ValidaDadosGravacao(ByVal pLista As List(Of clsAjusteFundamentoComissaoObject))
        Dim containerComissoes As clsContainer
        ' Groups by portaria number and commission type, so each commission gives one entry
        ' however many fundamento rows it has.
        Dim comissoesObtidas = From comissao In pLista Group comissao By comissao.NumeroPortariaComissao, comissao.TipoComissao Into Group

        For Each comissao In comissoesObtidas
            ' Example: portaria "10" has two rows with none selected, and portaria "11" has one
            ' selected row. Only "10" gets a message row.
            If Not (pLista.Exists(Function(x) x.NumeroPortariaComissao = comissao.NumeroPortariaComissao And x.Selecionado = True)) Then
                AdicionaComissaoContainerMensagem(comissao.NumeroPortariaComissao, comissao.TipoComissao, containerComissoes)
            End If
        Next

        ' containerComissoes stays Nothing until the first commission without a selection is
        ' added, hence the Nothing test.
        If Not IsNothing(containerComissoes) AndAlso containerComissoes.Count > 0 Then
            frmMsgBoxGrid.ShowForm("As Comissões de Licitação listadas abaixo não tiveram um Fundamento Legal selecionado." & vbNewLine & "Informe os registros para proceder com a gravação." & vbNewLine, "Comissão de Licitação", containerComissoes)
            LancaSilentAbort()
        End If

    End Sub

    ''' <summary>
    ''' ByRef lets the first call create the container here and hand it back to ValidaDadosGravacao
    ''' for the following calls.
    ''' </summary>
    Private Shared Sub AdicionaComissaoContainerMensagem(ByVal pNumeroPortariaComissao As String, ByVal pTipoComissao As String, ByRef pContainerMensagem As clsContainer)
        If IsNothing(pContainerMensagem) Then MontaContainerMensagem(pContainerMensagem)

        ' The field names must match those added in MontaContainerMensagem.
        pContainerMensagem.Insert()
        pContainerMensagem.Fields("Número da Portaria").AsString = pNumeroPortariaComissao
        pContainerMensagem.Fields("Tipo de Comissão").AsString = pTipoComissao
    End Sub

    Private Shared Sub MontaContainerMensagem(ByRef pContainerMensagem As clsContainer)
        pContainerMensagem = New clsContainer
        pContainerMensagem.AddField("Número da Portaria", SULibrary.enuContainerDataType.TIPO_STRING)
        pContainerMensagem.AddField("Tipo de Comissão", SULibrary.enuContainerDataType.TIPO_STRING)
    End Sub

    Public Shared Sub VerificaAjusteFundamentoComissao(ByVal pMensagem As String)
        Dim comissoesAAjustar As New List(Of clsComissaoConversao)

        Using query As New clsQuery
            query.Open(clsFundamentoComissaoRepository.MontaSqlComissoesAAjustar())

            ' With no rows, no message is shown and the adjustment form is not opened.
            If query.Empty Then Exit Sub

            Dim tiposDeComissao As Dictionary(Of String, String) = MontaDictionaryTipoComissao()

            query.Iterate(Sub()
                              ' An inTipoComissao code outside the seven dictionary keys makes the
                              ' indexer raise KeyNotFoundException.
                              comissoesAAjustar.Add(New clsComissaoConversao(query.Field("nrPortariaComissao").AsString, tiposDeComissao(query.Field("inTipoComissao").AsString)))
                          End Sub)

        End Using

        If (comissoesAAjustar.Count >= 0) Then
            Dim container As New clsListToContainer

            container.MontaContainer(comissoesAAjustar, True)

            ' The Boolean that ShowForm returns decides whether the adjustment form opens.
            ' ShowDialog shows it modally, so this method returns only after the form closes.
            Dim resp As Boolean = frmMsgBoxGrid.ShowForm(pMensagem, "Comissões de Licitação", container.Container, True)

            If resp Then

                Dim frm As New frmAjusteFundamentoComissao()

                frm.ShowDialog()

            End If
        End If
    End Sub

#End Region

End Class
