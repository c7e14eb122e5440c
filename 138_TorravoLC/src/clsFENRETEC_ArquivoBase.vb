' Provides the shared base for file record objects: a JSON text, a flag for skipping the list-item
' record, an overridable comparison key and the common field-difference routine. Subclasses wrap
' PossuiDiferencaComum with their own subject and table and call it field by field from their
' Equals. Each call that finds a difference records it through
' clsFENRETEC_AlteraCancelaService.AdicionaDiferenca, so comparing records has the side effect of
' accumulating differences.
Imports [AS].Comum


Public MustInherit Class clsFENRETEC_ArquivoBase
    Inherits clsPC_ArquivoBase


#Region "Propriedades"


    Private _Json As String
    Private _IgnorarGeracaoItemLista As Boolean

    Protected Sub New()
        MyBase.New()
        IgnorarGeracaoItemLista = False
    End Sub

    Property Json() As String
        Get
            Return _Json
        End Get
        Set(ByVal value As String)
            _Json = value
        End Set
    End Property

    ''' <summary>
    ''' Não irá gerar o registro de item de lista no conteudo do arquivo. 
    ''' Alguns arquivos não se esperam esperar a tag JSON-GRAVARITEM. Caso seja verdadeiro, não irá gerar o registro do item da lista (Default = Falso)
    ''' </summary>
    Public Property IgnorarGeracaoItemLista() As Boolean
        Get
            Return _IgnorarGeracaoItemLista
        End Get
        Set(ByVal value As Boolean)
            _IgnorarGeracaoItemLista = value
        End Set
    End Property

    ''' <summary>
    ''' The base key is the empty string; subclasses override it to return the fields that identify
    ''' a record, as the consortium participant does with its CNPJ.
    ''' </summary>
    Overridable ReadOnly Property ChaveComparacao() As String
        Get
            Return String.Empty
        End Get
    End Property

    Protected Function PossuiDiferencaComum(ByVal assunto As clsESfingeEnumerator.enuAssuntoTCE, ByVal arquivo As clsESfingeEnumerator.enuTabelaTCE, _
                                            ByVal nomeCampo As String, ByVal campoOriginal As Object, ByVal campoComparacao As Object, _
                                            Optional ByVal RetornaDescDetalhada As Func(Of Object, String) = Nothing) As Boolean

        Dim tamanhoCasasDecimais As Integer

        ' Object.Equals accepts Nothing on either side and compares boxed values by value, so two
        ' Nothing values, or equal dates, strings or decimals, return False without recording
        ' anything.
        If Object.Equals(campoOriginal, campoComparacao) Then
            Return False
        End If

        ' With a description function both values become text such as "3 - description", so the
        ' Decimal branch below no longer applies to them.
        If IsNothing(RetornaDescDetalhada) = False Then
            campoOriginal = String.Format("{0} - {1}", campoOriginal, RetornaDescDetalhada(campoOriginal))
            campoComparacao = String.Format("{0} - {1}", campoComparacao, RetornaDescDetalhada(campoComparacao))
        End If

        If campoComparacao IsNot Nothing AndAlso campoOriginal IsNot Nothing AndAlso campoComparacao.GetType Is GetType(Decimal) Then
            ' Counts the characters after the comma in the original's text to reuse its decimal
            ' places: for "12,345" IndexOf gives 2, plus 2 is the 1-based start 4, Mid yields
            ' "345" and the length is 3. Without a comma the start is 1, so "100" gives 3.
            tamanhoCasasDecimais = campoOriginal.ToString.IndexOf(",") + 2
            tamanhoCasasDecimais = Len(Mid(campoOriginal.ToString, tamanhoCasasDecimais))
            campoComparacao = clsString.FmtMoeda(campoComparacao, tamanhoCasasDecimais)
        End If

        ' Only the original becomes an empty string; a Nothing comparison value is passed on as it
        ' is.
        If IsNothing(campoOriginal) Then
            campoOriginal = String.Empty
        End If

        clsFENRETEC_AlteraCancelaService.AdicionaDiferenca(New clsFENRETEC_DiferencaArquivo(1, assunto, arquivo, nomeCampo, campoOriginal, campoComparacao))

        ' True tells the caller that a difference existed and has been recorded.
        Return True

    End Function


#End Region



End Class
