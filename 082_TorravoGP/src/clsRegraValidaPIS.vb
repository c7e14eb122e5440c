' Reports a missing PIS number unless the worker's employment link has the eSocial category looked
' up by code 901. It reads nrPis through clsRegrasUtils.GetCampoTabelaPessoa. It then resolves
' that category's PKID in the shared database and checks this contract's VINCULOEMPREGATICIO row
' on the company database. The class is a lazily created singleton used through the clsRegra
' interface.
Imports VBLibrary
Imports SULibrary

Public Class clsRegraValidaPIS
    Implements clsRegra

    Private Shared objSingleton As clsRegraValidaPIS

    Private Sub New()

    End Sub

    Public Shared Function getInstance() As clsRegraValidaPIS
        If objSingleton Is Nothing Then
            objSingleton = New clsRegraValidaPIS()
        End If
        Return objSingleton
    End Function

    ''' <summary>
    ''' There is no Return after the checks, so once the item applies the function yields the
    ''' Boolean default, False, whether or not a message was added.
    ''' </summary>
    Private Function Validar(ByRef invalidContent As ConteudoInvalido, ByRef itemValidacao As clsItemValidacao, ByRef Dados As DAORecordset, ByRef Relatorio As clsRelatorioService) As Boolean Implements clsRegra.Validar

        Dim objValidaCampo As New clsRegraValidaCampo
        Dim objValidaUtils As New clsRegrasUtils
        Dim valorPis As String = ""
        Dim rsCategoria As DAORecordset
        Dim rs As DAORecordset

        If Not objValidaUtils.ValidaConteudoInvalido(invalidContent, itemValidacao) Then
            Return True
        End If

        ' CInt requires cdPessoa to convert to an integer; the PIS value comes back as a string.
        valorPis = objValidaUtils.GetCampoTabelaPessoa("nrPis", CInt(Dados("cdPessoa").Value))

        ' A blank value and a value of "0" are both treated as missing.
        If (Trim(valorPis) = "") Or (Trim(valorPis) = "0") Then

            ' The category PKID comes from the first row of this lookup, and the second query
            ' filters on it together with this contract's cdMatricula and sqContrato.
            If (Not supCreateRecordset("select PKID from eSocial_Categoria_Trabalhador where CD_CATEGORIA_TRABALHADOR = 901", 0, Nothing, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsCategoria)) = 0 Then
                If (Not supCreateRecordset("SELECT COALESCE(v.cdCategoriaTrabalhador_eSocial, 0) cdCategoriaTrabalhadoreSocial " &
                                  "  FROM FUNCIONARIO F, VINCULOEMPREGATICIO V" &
                                  " WHERE F.CdVinculoEmpregaticio = V.CdVinculoEmpregaticio" &
                                  "   AND v.cdCategoriaTrabalhador_eSocial = " & rsCategoria("PKID").Value &
                                  "   AND cdMatricula = " & Dados("cdMatricula").Value &
                                  "   AND sqContrato = " & Dados("sqContrato").Value,
                                  0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs)) = 0 Then
                    ' Se nao for estagiário
                    If rs.EOF Then
                        ' An empty result means the contract's link does not carry that category,
                        ' so the missing PIS is reported and counted once.
                        Relatorio.AdicionarMensagemRelatorio("Número de PIS/PASEP não informado.", itemValidacao.GetToaster)
                        itemValidacao.AumentaQuantidadeErros(1)
                    End If
                End If
            End If
        End If
    End Function
End Class
