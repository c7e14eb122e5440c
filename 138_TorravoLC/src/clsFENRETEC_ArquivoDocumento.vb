' Represents a document attached to a bid: nature code, file name, URL text and an id, plus raw
' bytes and a local name that have no layout attribute. The comparison subject is not fixed.
' RetornaTipoAssunto picks the edital pre-publication subject when the name starts with "EDIT" and
' contracts otherwise, and PossuiDiferenca passes that subject along with the document table.
' Equals compares only nature, name and URL, so the id, bytes and local name never affect
' equality. Two validations add error critiques, one for a zero nature code and one for an empty
' byte array.
Imports Torravo.PC
Imports Torravo.ES

Public Class clsFENRETEC_ArquivoDocumento
    Inherits clsFENRETEC_ArquivoBase

    Private _codigoNaturezaArquivo As Byte
    Private _nomeArquivo As String
    Private _urlArquivoTexto As String
    Private _idArquivo As String
    Private _arquivoBytes As Byte()
    Private _nomeArquivoLC As String

    <PC_AttributeInteiro(2)>
    Public Property codigoNaturezaArquivo() As Byte
        Get
            Return _codigoNaturezaArquivo
        End Get
        Set(ByVal value As Byte)
            _codigoNaturezaArquivo = value
        End Set
    End Property

    <PC_AttributeTexto(100)>
    Public Property nomeArquivo() As String
        Get
            Return _nomeArquivo
        End Get
        Set(ByVal value As String)
            _nomeArquivo = value
        End Set
    End Property

    <PC_AttributeTexto(100)>
    Public Property urlArquivoTexto() As String
        Get
            Return _urlArquivoTexto
        End Get
        Set(ByVal value As String)
            _urlArquivoTexto = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the other text fields, this one is declared with width 0, False and the option that
    ''' keeps special characters.
    ''' </summary>
    <PC_AttributeTexto(0, False, clsTceMg.enuFormataCampo.NaoRemoveCaracteresEspeciais)>
    Public Property idArquivo() As String
        Get
            Return _idArquivo
        End Get
        Set(ByVal value As String)
            _idArquivo = value
        End Set
    End Property

    ''' <summary>
    ''' Has no layout attribute. It is used only by ValidaArquivo to detect an empty attachment.
    ''' </summary>
    Public Property arquivoBytes() As Byte()
        Get
            Return _arquivoBytes
        End Get
        Set(ByVal value() As Byte)
            _arquivoBytes = value
        End Set
    End Property

    ''' <summary>
    ''' Used only in the empty-file message; ChaveComparacao and ToString use nomeArquivo instead.
    ''' </summary>
    Public Property nomeArquivoLC() As String
        Get
            Return _nomeArquivoLC
        End Get
        Set(ByVal value As String)
            _nomeArquivoLC = value
        End Set
    End Property

    Public ReadOnly Property NaturezaArquivo As clsESfingeEnumerator.enuTab59NaturezaArquivoTexto
        Get
            ' A plain cast with no range check: any byte becomes an enum value, even one with no
            ' named member. A code of 0 gives value 0, which ValidaNaturezaArquivo reports.
            Return CType(codigoNaturezaArquivo, clsESfingeEnumerator.enuTab59NaturezaArquivoTexto)
        End Get
    End Property

    Public Overrides ReadOnly Property ChaveComparacao As String
        Get
            ' Documents with the same file name share a key, whatever their nature or URL.
            Return nomeArquivo
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return String.Format("Nome: {0}", nomeArquivo)
    End Function

    Private Function PossuiDiferenca(ByVal nomeCampo As String, ByVal campoObjeto As Object, ByVal campoComparacao As Object) As Boolean
        ' The subject comes from this object's name on every call, not from the compared object's
        ' name. If only one of the two names starts with "EDIT", the left side decides the
        ' subject.
        Return PossuiDiferencaComum(RetornaTipoAssunto(),
                                    clsESfingeEnumerator.enuTabelaTCE.DOCUMENTO_LICITACAO,
                                    nomeCampo,
                                    campoObjeto,
                                    campoComparacao)
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' A non-null object of another type makes this cast throw InvalidCastException.
        Dim objetoComparar As clsFENRETEC_ArquivoDocumento = DirectCast(obj, clsFENRETEC_ArquivoDocumento)
        ' Como o método PossuiDiferenca possui código de criticas, não colocar no IF
        If PossuiDiferenca("codigoNaturezaArquivo", codigoNaturezaArquivo, objetoComparar.codigoNaturezaArquivo) Or
            PossuiDiferenca("nomeArquivo", nomeArquivo, objetoComparar.nomeArquivo) Or
            PossuiDiferenca("urlArquivoTexto", urlArquivoTexto, objetoComparar.urlArquivoTexto) Then

            ' Or runs all three comparisons, so each differing field is checked even after the
            ' first.
            Return False
        End If

        Return True
    End Function

    <PC_AttributeValidacao()>
    Sub ValidaNaturezaArquivo()
        ' Zero is the Byte default, so a document whose nature was never set lands here.
        If codigoNaturezaArquivo = 0 Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                            String.Format(
                                "Arquivo sem Tipo de Anexo do TCE/SC informado. Acesse a funcionalidade {0} e informe o tipo de anexo correspondente ou acesse a funcionalidade {1} e desmarque a coluna TCE.",
                                "'GARMETIX LC - Principal > Cadastros > Processo > Tipo de Anexo'",
                                "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'")))
        End If
    End Sub

    <PC_AttributeValidacao()>
    Sub ValidaArquivo()
        ' Only an allocated, empty array triggers the critique. An arquivoBytes left as Nothing
        ' throws on .Length instead.
        If arquivoBytes.Length = 0 Then
            AdicionaCritica(New clsFENRETEC_Critica(clsPC_CriticaBase.enuTipoOcorrencia.Erro,
                            String.Format("Arquivo {0} vazio. Acesse a funcionalidade {1} e verifique o arquivo anexado.",
                            nomeArquivoLC, "'GARMETIX LC - Processos > Fases do Processo > Menu Auxiliar > Anexos'")))
        End If
    End Sub

    Public Function RetornaTipoAssunto() As clsESfingeEnumerator.enuAssuntoTCE
        ' Left returns the whole string when the name is shorter than 4 characters. For example,
        ' "EDITAL_01.pdf" gives pre-publication and "Contrato.pdf" gives contracts.
        If Left(nomeArquivo, 4) = "EDIT" Then
            Return clsESfingeEnumerator.enuAssuntoTCE.PRE_PUBLICACAO_EDITAL
        Else
            Return clsESfingeEnumerator.enuAssuntoTCE.CONTRATOS
        End If
    End Function

End Class
