''' <summary>
''' Chooses how a registration key is built by comparing the record's inclusion date with the
''' conversion date stored for the organ.
''' </summary>
Public Class GeradorMatricula

    Private tcMGOrgaoModel As Global.GP.Dominio.TcMGOrgaoModel
    Private tcMGOrgaoDAO As Global.GP.DAO.TcMGOrgaoDAO

    ''' <summary>
    ''' Construtor padrão.
    ''' </summary>
    Public Sub New()
        tcMGOrgaoDAO = New Global.GP.DAO.TcMGOrgaoDAO(modComum.glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Verifica se deve-se utilizar as novas regras de geração de chave.
    ''' </summary>
    ''' <param name="dtInclusaoRegFunc">Data no registro de inclusão do registro funcional.</param>
    Private Function EhGerarNovaChaveMatricula(ByVal dtInclusaoRegFunc As DateTime) As Boolean

        ' True only when a conversion date is set and the inclusion date is strictly earlier. An
        ' unset date (Date.MinValue), or an inclusion on or after it, gives false.
        EhGerarNovaChaveMatricula = False

        ' Read once per instance and reused, so a later change to the conversion date is not seen
        ' by this instance.
        If tcMGOrgaoModel Is Nothing Then
            tcMGOrgaoModel = tcMGOrgaoDAO.Buscar()
        End If

        'Não existe data de conversão cadastrada
        If tcMGOrgaoModel.dtConversao = Date.MinValue Or _
           dtInclusaoRegFunc >= tcMGOrgaoModel.dtConversao Then
            EhGerarNovaChaveMatricula = False
        ElseIf dtInclusaoRegFunc < tcMGOrgaoModel.dtConversao Then 'Usar a nova geração de chave.
            EhGerarNovaChaveMatricula = True
        End If

    End Function

    ''' <summary>
    ''' True selects SAPMatricula; anything else selects BaseMatricula.
    ''' </summary>
    Private Function ObterRegraGeracaoMatricula(ByVal dtInclusaoRegFunc As DateTime) As BaseMatricula
        If EhGerarNovaChaveMatricula(dtInclusaoRegFunc) Then
            Return New SAPMatricula()
        End If
        Return New BaseMatricula()
    End Function

    ''' <summary>
    ''' Gera uma matrícula SAP ou ISS de acordo com o contrato. 
    ''' </summary>
    ''' <param name="cdEmpresa">Código da empresa.</param>
    ''' <param name="cdMatricula">Código da matrícula.</param>
    ''' <param name="sqContrato">Sequência do contrato.</param>
    ''' <returns>Uma matrícula SAP ou ISS.</returns>
    Public Function GerarMatricula(ByVal cdEmpresa As Integer, _
                                   ByVal cdMatricula As Integer, _
                                   ByVal sqContrato As Integer, _
                                   ByVal dtInclusaoReg As DateTime) As String

        Return ObterRegraGeracaoMatricula(dtInclusaoReg).Gerar(cdEmpresa, cdMatricula, sqContrato)

    End Function

End Class
