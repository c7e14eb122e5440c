' Answers every ILeiDiretrizesOrcamentariasWebServiceDAO query with hard-coded sample data and
' never reads parametros or parDataBasePA. Each list method creates a new list holding a single
' DTO with a few fields set; the rest stay at their defaults. The only call between methods is
' ObterDadosAcao filling its meta priorities from ObterDadosMetaPrioridade. ObterDadosAudiencia is
' the only result that changes between calls, because it stamps the current time. Dispose holds no
' resources and only suppresses finalization.
Imports Newtonsoft.Json
Imports JALTENOR.CP.Dominio
Imports VBLibrary


Public Class LeiDiretrizOrcamentariaWebServiceDAOMock
    Implements ILeiDiretrizesOrcamentariasWebServiceDAO

    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns a single law header with year 1, equal send and return dates "2020-01-20", and "1"
    ''' for the text fields; unlike the other methods it returns the object itself, not a list.
    ''' </summary>
    Public Function ObterDadosLeiDiretrizesOrcamentariasPrincipal(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As LeiDiretrizOrcamentariaDTO Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosLeiDiretrizesOrcamentariasPrincipal

        Dim objLei = New LeiDiretrizOrcamentariaDTO
        objLei.anoLDO = 1
        objLei.dataDevolucaoLegislativo = "2020-01-20"
        objLei.dataEnvioLegislativo = "2020-01-20"
        objLei.descricaoEmenta = "1"
        objLei.numeroProtocoloLegislativo = "1"
        objLei.numeroTextoJuridico = "1"

        Return objLei

    End Function

    Public Function ObterDadosAcao(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of AcaoLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAcao

        Dim objAcao = New AcaoLdoDTO
        Dim lista As List(Of AcaoLdoDTO) = New List(Of AcaoLdoDTO)

        objAcao.cdProjetoAtividade = 12
        objAcao.cdDestino = 1
        lista.Add(objAcao)

        ' The nested list comes from this class's own ObterDadosMetaPrioridade, called with
        ' parametros and Nothing for the database, so it holds the same single entry that a direct
        ' call returns.
        objAcao.MetaPrioridade = ObterDadosMetaPrioridade(parametros, Nothing)

        Return lista

    End Function

    ''' <summary>
    ''' Both unit fields are set to the integer 1, including the description field.
    ''' </summary>
    Public Function ObterDadosMetaPrioridade(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of MetaPrioridadeDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosMetaPrioridade

        Dim ojbMetaP = New MetaPrioridadeDTO
        Dim lista As List(Of MetaPrioridadeDTO) = New List(Of MetaPrioridadeDTO)

        ojbMetaP.descricaoUnidadeMedida = 1
        ojbMetaP.quantidadeUnidadeMedida = 1

        lista.Add(ojbMetaP)

        Return lista

    End Function

    ''' <summary>
    ''' Year and type are 1, and the constant, current and prior-years values all carry the same
    ''' Decimal 1009.79, so sums or comparisons across them give equal figures.
    ''' </summary>
    Public Function ObterDadosMetaFiscal(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of MetaFiscalDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosMetaFiscal

        Dim ojbMetaF = New MetaFiscalDTO
        Dim lista As List(Of MetaFiscalDTO) = New List(Of MetaFiscalDTO)

        ojbMetaF.anoMetaFiscal = 1
        ojbMetaF.tipoMetaFiscal = 1
        ojbMetaF.valorConstanteMetaFiscal = 1009.79D
        ojbMetaF.valorMetaFiscal = 1009.79D
        ojbMetaF.valorRealizadoAnosAnteriores = 1009.79D
        lista.Add(ojbMetaF)

        Return lista

    End Function

    ''' <summary>
    ''' Returns one description row for report code 6 at level 1, with the second level set to 0.
    ''' </summary>
    Public Function ObterDadosTabelaDescricao(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of TabelaDescricaoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosTabelaDescricao

        Dim obj = New TabelaDescricaoDTO
        Dim lista As List(Of TabelaDescricaoDTO) = New List(Of TabelaDescricaoDTO)

        obj.cdRelatorio = 6
        obj.cdNivel1 = 1
        obj.cdNivel2 = 0
        lista.Add(obj)

        Return lista

    End Function

    ''' <summary>
    ''' Reuses MetaFiscalDTO but sets only valorConstante to 1; the year, type and value fields stay
    ''' at their defaults.
    ''' </summary>
    Public Function ObterDadosValorConstante(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of MetaFiscalDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosValorConstante

        Dim ojbMetaF = New MetaFiscalDTO
        Dim lista As List(Of MetaFiscalDTO) = New List(Of MetaFiscalDTO)

        ojbMetaF.valorConstante = 1
        lista.Add(ojbMetaF)

        Return lista

    End Function

    ''' <summary>
    ''' Numeric-looking fields here and in the next three methods are assigned as string literals,
    ''' for example valorAlienacao "1009.79" and numeroSequencial "1234".
    ''' </summary>
    Public Function ObterDadosAlienacaoAtivo(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of AlienacaoBemDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAlienacaoAtivo

        Dim obj = New AlienacaoBemDTO
        Dim lista As List(Of AlienacaoBemDTO) = New List(Of AlienacaoBemDTO)

        obj.anoAlienacao = "1"
        obj.descricaoAlienacao = "descrição"
        obj.numeroSequencial = "1234"
        obj.valorAlienacao = "1009.79"
        lista.Add(obj)

        Return lista

    End Function

    Public Function ObterDadosAplicacaoAlienacaoAtivo(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of AplicacaoAlienacaoAtivoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAplicacaoAlienacaoAtivo


        Dim obj = New AplicacaoAlienacaoAtivoDTO
        Dim lista As List(Of AplicacaoAlienacaoAtivoDTO) = New List(Of AplicacaoAlienacaoAtivoDTO)

        obj.anoAplicacaoAlienacao = "1"
        obj.descricaoAplicacao = "descrição"
        obj.numeroSequencial = "1234"
        obj.valorAplicacao = "1009.79"
        lista.Add(obj)

        Return lista

    End Function

    Public Function ObterDadosRenunciaReceita(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of RenunciaReceitaDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosRenunciaReceita

        Dim obj = New RenunciaReceitaDTO
        Dim lista As List(Of RenunciaReceitaDTO) = New List(Of RenunciaReceitaDTO)

        obj.descricaoRenunciaAumentoDespesa = "descrição"
        obj.numeroSequencial = "1234"
        obj.valorRenunciaAumentoDespesa = "1009.79"
        lista.Add(obj)

        Return lista

    End Function

    Public Function ObterDadosCompensacaoRenunciaReceita(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of CompensacaoRenunciaReceitaDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosCompensacaoRenunciaReceita

        Dim obj = New CompensacaoRenunciaReceitaDTO
        Dim lista As List(Of CompensacaoRenunciaReceitaDTO) = New List(Of CompensacaoRenunciaReceitaDTO)

        obj.descricaoCompensacao = "descrição"
        obj.numeroSequencial = "1234"
        obj.valorCompensacao = "1009.79"
        lista.Add(obj)

        Return lista

    End Function

    ''' <summary>
    ''' tipoPassivoContingente is the string "1"; the description and value follow the same pattern
    ''' as the other list methods.
    ''' </summary>
    Public Function ObterDadosPassivoContingente(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of PassivoContingenteDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosPassivoContingente

        Dim obj = New PassivoContingenteDTO
        Dim lista As List(Of PassivoContingenteDTO) = New List(Of PassivoContingenteDTO)

        obj.descricaoPassivoContingente = "descrição"
        obj.tipoPassivoContingente = "1"
        obj.valorPassivoContingente = "1009.79"
        lista.Add(obj)

        Return lista

    End Function

    ''' <summary>
    ''' Returns one file named "exemplo.pdf".
    ''' </summary>
    Public Function ObterDadosDocumento(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of ArquivoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosDocumento

        Dim obj = New ArquivoDTO
        Dim lista As List(Of ArquivoDTO) = New List(Of ArquivoDTO)

        obj.NOME = "exemplo.pdf"
        ' The file content is a fixed 12-byte array, the same on every call.
        obj.ARQUIVO = New Byte() {&H50,
&H40, &H3, &H4, &H14, &H0, &H0, &H0, &H8, &H0, &HC7, &H86}
        lista.Add(obj)

        Return lista

    End Function


    ''' <summary>
    ''' Sequence number and media type are strings here ("1", "9"), while the publicity record in
    ''' the fiscal mock uses numeric codes.
    ''' </summary>
    Public Function ObterDadosPublicidade(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of PublicidadeLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosPublicidade

        Dim obj = New PublicidadeLdoDTO
        Dim lista As List(Of PublicidadeLdoDTO) = New List(Of PublicidadeLdoDTO)

        obj.dataPublicacao = "2020-01-01"
        obj.nomeVeiculoComunicacao = "Exemplar Exemplo"
        obj.numeroSequencial = "1"
        obj.tipoMeioComunicacao = "9"
        obj.urlPublicidade = "http://exemplo.com.br"

        lista.Add(obj)

        Return lista

    End Function

    ''' <summary>
    ''' Both dates come from DateTime.Now at call time, so two calls return different values and
    ''' tests must not compare them to fixed dates; both type codes are 1.
    ''' </summary>
    Public Function ObterDadosAudiencia(parametros As ParametrosLdoDTO, parDataBasePA As DAODatabase) As List(Of AudienciaLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAudiencia


        Dim obj = New AudienciaLdoDTO
        Dim lista As List(Of AudienciaLdoDTO) = New List(Of AudienciaLdoDTO)

        obj.dataAudiencia = DateTime.Now()
        obj.dataPrimeiraConvocacao = DateTime.Now()
        obj.localAudiencia = "Exemplar Exemplo"
        obj.nomeVeiculoComunicacao = "Exemplar Exemplo"
        obj.tipoAudiencia = 1
        obj.tipoMeioComunicacao = 1

        lista.Add(obj)

        Return lista

    End Function

End Class
