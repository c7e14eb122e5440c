' Builds a hash string for a DAO object. It packs the hash version, the product version and
' timestamp taken from the hash row, the conversion flag, and the name and value of each
' hash-marked property into a CriptoData. That object is serialized to JSON with Json.NET and
' passed with a fixed key to supCriptografaMD5.
Imports Newtonsoft.Json

Public Class clsHash
    Const STR_CHAVE_CRIPTO = "<CHAVE_CRIPTO>"
    Const INT_VERSAO_HASH = 1

    Public Class CriptoData
        Public VersaoHash As Integer
        Public VersaoProduto As String
        Public DataHora As Date
        Public HashConversao As Boolean

        Public Campos As List(Of CriptoCampo)
    End Class
    Public Class CriptoCampo
        Public Nome As String
        Public Valor As Object
    End Class

    Public Shared Function Cria(pObject As Object, ByRef pHashDAO As clsDAO_HASH, pInHashConversao As Boolean) As String
        Dim objCripto = New CriptoData
        With objCripto
            .VersaoHash = INT_VERSAO_HASH
            .VersaoProduto = pHashDAO.VERSAO_RELEASE_SISTEMA
            .DataHora = pHashDAO.DATA_GRAVACAO
            .HashConversao = pInHashConversao

            .Campos = New List(Of CriptoCampo)

        End With

        Dim objInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(pObject)
        ' Fields follow the cached hash list order, so the JSON layout stays the same for a given
        ' type.
        For Each objPI In objInfoStatic.LstCampos_Hash
            Dim objCampo = New CriptoCampo With {
                .Nome = objPI.Nome,
                .Valor = objPI.PI.GetValue(pObject, Nothing)
            }
            objCripto.Campos.Add(objCampo)
        Next

        ' Any change to CriptoData's fields, their order or INT_VERSAO_HASH changes the JSON and
        ' therefore the result.
        Return SULibrary.modSUCRYPTO.supCriptografaMD5(JsonConvert.SerializeObject(objCripto), STR_CHAVE_CRIPTO)
    End Function

    Public Shared Function PossuiCamposHash(objeto As Object) As Boolean
        Dim objInfoStatic = clsInfoStatic_BaseDAO.ObterInfoStatic(objeto)
        ' True when the object's type has at least one property marked with AttributeHash.
        Return objInfoStatic.LstCampos_Hash.Count > 0
    End Function

End Class
