' Converts supplier data between the SULibrary.clsContainer record format and
' PPAFornecedorViewModel, with both directions exposed as Shared functions so no instance or state
' is involved. MapToFornecedorViewModel reads a filled container field by field and copies only
' the fields it finds. MapToFornecedorContainerRetorno goes the other way in shape only: it
' declares a fixed list of typed fields, including an object slot and an error text slot, and
' returns the container after its insert call.
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

Public Class FornecedorServicoMapper

    ''' <summary>
    ''' Mapeia um container para o view model do fornecedor
    ''' </summary>
    ''' <param name="fornecedorContainer">Container a ser usado para fazer o map</param>
    ''' <returns>O view model do fornecedor</returns>
    ''' <remarks>A partir de agora, faça o mapeamento de container para objeto aqui</remarks>
    Public Shared Function MapToFornecedorViewModel(ByVal fornecedorContainer As SULibrary.clsContainer) As PPAFornecedorViewModel

        ' Starts from a new view model, so any property whose field is absent from the container
        ' keeps the view model's default value.
        Dim fornecedorViewModel As New PPAFornecedorViewModel

        ' Every read is guarded by FieldExists, so a container carrying only some of the columns
        ' still maps without asking for a field it does not have; the order of these blocks does
        ' not matter because each touches a different property.
        If fornecedorContainer.FieldExists("cdUnidadeGestora") Then
            ' The integer read is narrowed to Int16, so only values from -32768 to 32767 fit; a
            ' code such as 40000 cannot be held by this property.
            fornecedorViewModel.cdUnidadeGestora = CType(fornecedorContainer.FieldByName("cdUnidadeGestora").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("nmFornecedor") Then
            fornecedorViewModel.nmFornecedor = fornecedorContainer.FieldByName("nmFornecedor").AsString
        End If

        If fornecedorContainer.FieldExists("nmFantasia") Then
            fornecedorViewModel.nmFantasia = fornecedorContainer.FieldByName("nmFantasia").AsString
        End If

        If fornecedorContainer.FieldExists("idTipoFornecedor") Then
            fornecedorViewModel.idTipoFornecedor = CType(fornecedorContainer.FieldByName("idTipoFornecedor").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("nrCgcCpf") Then
            ' Read as Double rather than Integer, so document numbers with 11 or 14 digits fit;
            ' Double holds whole numbers exactly up to 2^53, roughly 16 digits.
            fornecedorViewModel.nrCgcCpf = fornecedorContainer.FieldByName("nrCgcCpf").AsDouble
        End If

        If fornecedorContainer.FieldExists("nrInscricaoEstadual") Then
            fornecedorViewModel.nrInscricaoEstadual = fornecedorContainer.FieldByName("nrInscricaoEstadual").AsString
        End If

        If fornecedorContainer.FieldExists("nrInscricaoMunicipal") Then
            fornecedorViewModel.nrInscricaoMunicipal = fornecedorContainer.FieldByName("nrInscricaoMunicipal").AsString
        End If

        If fornecedorContainer.FieldExists("cdAtividade") Then
            fornecedorViewModel.cdAtividade = fornecedorContainer.FieldByName("cdAtividade").ashort
        End If
        If fornecedorContainer.FieldExists("nrTelefone") Then
            fornecedorViewModel.nrTelefone = fornecedorContainer.FieldByName("nrTelefone").AsString
        End If

        If fornecedorContainer.FieldExists("nrFaxTelex") Then
            fornecedorViewModel.nrFaxTelex = fornecedorContainer.FieldByName("nrFaxTelex").AsString
        End If


        If fornecedorContainer.FieldExists("edInternet") Then
            fornecedorViewModel.edInternet = fornecedorContainer.FieldByName("edInternet").AsString
        End If

        If fornecedorContainer.FieldExists("nrSegmento") Then
            fornecedorViewModel.nrSegmento = CType(fornecedorContainer.FieldByName("nrSegmento").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("nrLogradouro") Then
            ' The numeric value is converted to text for the view model, so a stored 125 becomes
            ' "125" and any leading zeros are lost.
            fornecedorViewModel.nrLogradouro = CType(fornecedorContainer.FieldByName("nrLogradouro").AsInteger, String)
        End If

        If fornecedorContainer.FieldExists("dtAnoCriacao") Then
            ' Treated as a number, not a date, despite the dt prefix; a year such as 1998 fits
            ' comfortably in Int16.
            fornecedorViewModel.dtAnoCriacao = CType(fornecedorContainer.FieldByName("dtAnoCriacao").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("nrPIS") Then
            ' Like nrCgcCpf, this field and cdCI below are read as Double to allow long numeric
            ' identifiers.
            fornecedorViewModel.nrPIS = fornecedorContainer.FieldByName("nrPIS").AsDouble
        End If

        If fornecedorContainer.FieldExists("cdCI") Then
            fornecedorViewModel.cdCI = fornecedorContainer.FieldByName("cdCI").AsDouble
        End If

        If fornecedorContainer.FieldExists("cdGrupoCboCargo") Then
            fornecedorViewModel.cdGrupoCboCargo = CType(fornecedorContainer.FieldByName("cdGrupoCboCargo").AsInteger, Integer)
        End If

        If fornecedorContainer.FieldExists("cdCboCargo") Then
            fornecedorViewModel.cdCboCargo = CType(fornecedorContainer.FieldByName("cdCboCargo").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("idOperacao") Then
            fornecedorViewModel.idOperacao = fornecedorContainer.FieldByName("idOperacao").AsString
        End If

        If fornecedorContainer.FieldExists("idAptoReceberRecursosAntecipados") Then
            fornecedorViewModel.idAptoReceberRecursosAntecipados = CType(fornecedorContainer.FieldByName("idAptoReceberRecursosAntecipados").AsInteger, Int16)
        End If

        If fornecedorContainer.FieldExists("idTipoInstituicaoCredora") Then
            ' Assigned directly without narrowing, unlike most other code fields here, which are
            ' cast to Int16.
            fornecedorViewModel.idTipoInstituicaoCredora = fornecedorContainer.FieldByName("idTipoInstituicaoCredora").AsInteger
        End If

        Return fornecedorViewModel

    End Function

    ''' <summary>
    ''' Faz o mapping do container de retorno do fornecedor
    ''' </summary>
    ''' <param name="fornecedorViewModel">O view model a ser usado para o mapping</param>
    ''' <returns>O container de retorno de fornecedor</returns>
    ''' <remarks>Enquanto não houver migração de tudo para APS.Net, deixar o utils pois há depedência com VBLibrary! </remarks>
    Public Shared Function MapToFornecedorContainerRetorno(ByVal fornecedorViewModel As PPAFornecedorViewModel) As SULibrary.clsContainer

        ' Builds the container that is handed back to callers; the field names match the ones
        ' MapToFornecedorViewModel looks up, plus extra return-only fields.
        Dim fornecedorContainer As New SULibrary.clsContainer
        fornecedorContainer.AddField("cdUnidadeGestora", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("cdFornecedor", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nmFornecedor", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("nmFantasia", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("cdFornecedor", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("idTipoFornecedor", SULibrary.enuContainerDataType.ctInteger)
        ' Every numeric field in this list is declared ctInteger, including nrCgcCpf, nrPIS and
        ' cdCI, which MapToFornecedorViewModel reads with AsDouble.
        fornecedorContainer.AddField("nrCgcCpf", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nrInscricaoEstadual", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("nrInscricaoMunicipal", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("cdAtividade", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nrTelefone", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("nrFaxTelex", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("edInternet", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("nmContato", SULibrary.enuContainerDataType.ctString)
        fornecedorContainer.AddField("cdLogradouro", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nrSegmento", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nrLogradouro", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("dtAnoCriacao", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("nrPIS", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("cdCI", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("cdGrupoCboCargo", SULibrary.enuContainerDataType.ctInteger)
        fornecedorContainer.AddField("cdCboCargo", SULibrary.enuContainerDataType.ctInteger)
        ' Declared as ctObject, so this slot is typed to carry an object rather than a scalar,
        ' next to the flat supplier columns.
        fornecedorContainer.AddField("PPAFornecedorViewModel", SULibrary.enuContainerDataType.ctObject)
        ' Text slot for error information alongside the data fields.
        fornecedorContainer.AddField("ErroDescricao", SULibrary.enuContainerDataType.ctString)
        ' Called after the last AddField, so the complete field list is declared before the row is
        ' inserted.
        fornecedorContainer.insert()
        Return fornecedorContainer

    End Function

End Class
