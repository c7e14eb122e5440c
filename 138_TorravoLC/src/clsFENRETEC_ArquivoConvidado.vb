' Holds one invited-bidder record with four fields, each carrying an attribute that sets its text
' width, integer width or date form. Equals compares the four fields one by one through
' PossuiDiferencaComum, with the edital pre-publication subject and the invitee table.
' ChaveComparacao returns the CIC code as the record's key. A validation method adds an error
' critique when no invitation date was set, and names Fornecedor in its message.
Imports Torravo.PC
Imports Torravo.ES

Public Class clsFENRETEC_ArquivoConvidado
    Inherits clsFENRETEC_ArquivoBase

    Private _codigoCICConvidado As String
    Private _dataEnvioConvite As Date
    Private _nomeConvidado As String
    Private _tipoPessoa As Byte
    ''' <summary>
    ''' Has no layout attribute and takes no part in Equals; it only fills the supplier name in the
    ''' missing-date message.
    ''' </summary>
    Public Property Fornecedor As String

    <PC_AttributeTexto(14)>
    Public Property codigoCICConvidado() As String
        Get
            Return _codigoCICConvidado
        End Get
        Set(ByVal value As String)
            _codigoCICConvidado = value
        End Set
    End Property

    <PC_AttributeData()>
    Public Property dataEnvioConvite() As Date
        Get
            Return _dataEnvioConvite
        End Get
        Set(ByVal value As Date)
            _dataEnvioConvite = value
        End Set
    End Property

    <PC_AttributeTexto(100)>
    Public Property nomeConvidado() As String
        Get
            Return _nomeConvidado
        End Get
        Set(ByVal value As String)
            _nomeConvidado = value
        End Set
    End Property

    <PC_AttributeInteiro(2)>
    Public Property tipoPessoa() As Byte
        Get
            Return _tipoPessoa
        End Get
        Set(ByVal value As Byte)
            _tipoPessoa = value
        End Set
    End Property

    ''' <summary>
    ''' The key is only the CIC code, so two invitees with the same code but different names share a
    ''' key.
    ''' </summary>
    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            Return codigoCICConvidado
        End Get
    End Property

    <PC_AttributeValidacao()>
    Public Sub ValidaDataRecebimentoConvite()
        ' A Date that was never assigned holds DateTime.MinValue, so this finds a date that was
        ' never filled in rather than a real date.
        If (dataEnvioConvite.Equals(DateTime.MinValue)) Then
            ' If Fornecedor is Nothing, String.Format renders it as empty text and the message
            ' still builds.
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro, String.Format("Não há data de entrega do recibo para o Fornecedor {0}.", Fornecedor)))
        End If
    End Sub

    ''' <summary>
    ''' Fixes the subject and table codes, so Equals passes only the field name and the two values.
    ''' </summary>
    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        Return PossuiDiferencaComum(clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL, clsESfingeEnumerator.enuTabelaTCE.CONVIDADO_LICITACAO, nomeCampo, campoObjeto, campoComparacao)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' obj must be a non-null clsFENRETEC_ArquivoConvidado. Any other type throws
        ' InvalidCastException, and Nothing fails on the first field access.
        Dim objetoComparar As clsFENRETEC_ArquivoConvidado = DirectCast(obj, clsFENRETEC_ArquivoConvidado)
        ' Como o método PossuiDiferenca possui código de criticas, não colocar no IF
        If PossuiDiferenca("codigoCICConvidado", codigoCICConvidado, objetoComparar.codigoCICConvidado) Or
            PossuiDiferenca("dataEnvioConvite", dataEnvioConvite, objetoComparar.dataEnvioConvite) Or
            PossuiDiferenca("nomeConvidado", nomeConvidado, objetoComparar.nomeConvidado) Or
            PossuiDiferenca("tipoPessoa", tipoPessoa, objetoComparar.tipoPessoa) Then

            ' Or, unlike OrElse, does not short-circuit, so all four PossuiDiferenca calls have
            ' run before this point; switching to OrElse would skip the fields after the first
            ' difference.
            Return False
        End If

        Return True
    End Function

    Public Overrides Function ToString() As String
        ' Returns the invitee name as stored, which can be Nothing if it was never set.
        Return nomeConvidado
    End Function

End Class
