' Turns a SULibrary clsContainer of program rows into ProgramaDeGoverno objects and saves each one
' through ProgramaDeGovernoDAO. The identity-insert choice is fixed when the service is
' constructed and passed unchanged to every DAO call. The whole container is converted before any
' insert starts, so a conversion error stops the operation with nothing written.
Imports SULibrary

Public Class ProgramaDeGovernoServico
#Region "Atributos"
    Private Property dao As ProgramaDeGovernoDAO
    Private Property DesativarIdentity As Boolean
#End Region

    ''' <summary>
    ''' Leaves DesativarIdentity False, so every row is inserted without its ID and receives a
    ''' database-generated one.
    ''' </summary>
    Public Sub New()
        dao = New ProgramaDeGovernoDAO
    End Sub

    Public Sub New(parDesativarIdentity As Boolean)
        dao = New ProgramaDeGovernoDAO
        DesativarIdentity = parDesativarIdentity
    End Sub

    ''' <summary>
    ''' Returns True once every row has been sent; an empty container yields an empty list and True
    ''' with no inserts. If an insert throws mid-loop, earlier rows have already been executed and
    ''' the remaining ones are skipped.
    ''' </summary>
    Public Function Adicionar(parContainer As clsContainer) As Boolean
        Dim loListaDeDTO As New List(Of ProgramaDeGoverno)
        Try
            loListaDeDTO = ConverteContainerParaObjeto(parContainer)
            For Each dto As ProgramaDeGoverno In loListaDeDTO
                dao.Adicionar(dto, Me.DesativarIdentity)
            Next
            Return True
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function


    Private Function ConverteContainerParaObjeto(parContainer As clsContainer) As List(Of ProgramaDeGoverno)
        Dim loListaDeDTO As New List(Of ProgramaDeGoverno)
        Try
            ' Rewinds first so the result covers all rows regardless of where the cursor stood;
            ' the container is left at EOF afterwards.
            parContainer.MoveFirst()
            While Not parContainer.EOF
                Dim ProgramaDeGoverno As New ProgramaDeGoverno()
                ProgramaDeGoverno.ID = parContainer.FieldByName("ID").AsInteger
                ProgramaDeGoverno.CodigoChavePrimaria = parContainer.FieldByName("cdChavePrimaria").AsInteger
                ProgramaDeGoverno.CodigoPrograma = parContainer.FieldByName("cdPrograma").AsInteger
                ProgramaDeGoverno.CodigoMacroObjetivo = parContainer.FieldByName("cdMacroObjetivo").AsInteger
                ProgramaDeGoverno.CodigoTipoPrograma = parContainer.FieldByName("cdTipoPrograma").AsInteger
                ProgramaDeGoverno.DescricaoPrograma = parContainer.FieldByName("dsPrograma").AsString
                ProgramaDeGoverno.DescricaoObjetivo = parContainer.FieldByName("dsObjetivo").AsString
                ProgramaDeGoverno.DescricaoPublicoAlvo = parContainer.FieldByName("dsPublicoAlvo").AsString
                ProgramaDeGoverno.DescricaoJustificativa = parContainer.FieldByName("dsJustificativa").AsString
                ProgramaDeGoverno.DescricaoAbrangencia = parContainer.FieldByName("dsAbrangencia").AsString
                ProgramaDeGoverno.DescricaoFormaFinanciamento = parContainer.FieldByName("dsFormaFinanciamento").AsString
                ProgramaDeGoverno.inNatureza = parContainer.FieldByName("inNatureza").AsInteger

                ' Empty dtInicial or dtFinal text leaves the property at the Date default, which
                ' the DAO later writes as NULL instead of reading a date from an empty field.
                If parContainer.FieldByName("dtInicial").AsString <> "" Then ProgramaDeGoverno.DataInicial = parContainer.FieldByName("dtInicial").AsDate
                If parContainer.FieldByName("dtFinal").AsString <> "" Then ProgramaDeGoverno.DataFinal = parContainer.FieldByName("dtFinal").AsDate

                ProgramaDeGoverno.CodigoOrgao = parContainer.FieldByName("cdOrgao").AsInteger
                ProgramaDeGoverno.CodigoUnidade = parContainer.FieldByName("cdUnidade").AsInteger
                ProgramaDeGoverno.CodigoDepartamento = parContainer.FieldByName("cdDepartamento").AsInteger
                ProgramaDeGoverno.NumeroVersao = parContainer.FieldByName("nrVersao").AsInteger
                ProgramaDeGoverno.NumeroFundamentoLegal = parContainer.FieldByName("nrFundamentoLegal").AsString
                ProgramaDeGoverno.FundamentoLegal_ID = parContainer.FieldByName("idFundamentoLegal").AsInteger
                ProgramaDeGoverno.IdOperacao = parContainer.FieldByName("idOperacao").AsString
                ProgramaDeGoverno.DescricaoProblema = parContainer.FieldByName("dsProblema").AsString
                ProgramaDeGoverno.DescricaoObjetivoSetorial = parContainer.FieldByName("dsObjetivoSetorial").AsString
                ProgramaDeGoverno.MesCriacao = parContainer.FieldByName("dtMesCriacao").AsInteger
                ProgramaDeGoverno.AnoCriacao = parContainer.FieldByName("dtAnoCriacao").AsInteger
                ' Read as a date unconditionally, unlike the two dates above, so an empty
                ' dtAlteracao field reaches AsDate directly.
                ProgramaDeGoverno.DataAlteracao = parContainer.FieldByName("dtAlteracao").AsDate
                ProgramaDeGoverno.Situacao = parContainer.FieldByName("SITUACAO").AsInteger
                loListaDeDTO.Add(ProgramaDeGoverno)
                ' Must stay at the end of the loop body; without it EOF never becomes True and the
                ' loop never ends.
                parContainer.MoveNext()
            End While
            Return loListaDeDTO
        Catch ex As Exception
            ' Any read or conversion failure becomes this one generic message, without the failing
            ' field, row or original error.
            Throw New Exception("Não foi possível converter o programa de governo.")
        End Try
    End Function
End Class
