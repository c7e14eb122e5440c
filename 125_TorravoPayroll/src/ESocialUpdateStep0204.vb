' Brings the ESOCIAL_EVENTOCARGAINICIAL table in the company database to its expected shape and
' content, reporting progress through the notifier. When the audit check does not find the table,
' it is created and filled with twelve fixed layout rows numbered 1 to 12. Otherwise row 11 is
' corrected in place if it still carries the S-2100 code. Either way, a table of the same name
' found through the GPG audit is then dropped over the GPG connection. Every SQL text passes
' through the shared glbSQL, and the result is True only when every executed step succeeds.
Imports SULibrary
Imports VBLibrary

Friend Class ESocialUpdateStep0204 : Implements IeSocialAtualizaVersao


    ''' <summary>
    ''' Error details are read back through the ErrNumber, ErrDescription and ErrSql properties;
    ''' they keep these initial values until TrataErro fills them.
    ''' </summary>
    Private lofErrNumber As Double = 0
    Private lofErrDescription As String = ""
    Private lofErrSql As String = ""

    Public ReadOnly Property ErrNumber As Double
        Get
            ErrNumber = lofErrNumber
        End Get

    End Property

    Public ReadOnly Property ErrDescription As String
        Get
            ErrDescription = lofErrDescription
        End Get

    End Property

    Public ReadOnly Property ErrSql As String
        Get
            ErrSql = lofErrSql
        End Get

    End Property

    Public Function AtualizaVersao(parNotificador As clsNotificador) As Boolean Implements IeSocialAtualizaVersao.AtualizaVersao
        AtualizaVersao = AtualizaTabela_eSocialEventoCargaInicial(parNotificador)
    End Function

    ''' <summary>
    ''' Starts from False and leaves through Sai_Erro on any failed call, skipping the True
    ''' assignment at the end. A partial run therefore reports failure while the statements already
    ''' executed stay applied.
    ''' </summary>
    Private Function AtualizaTabela_eSocialEventoCargaInicial(parNotificador As clsNotificador) As Boolean

        Dim rst As DAORecordset
        parNotificador.Notifica("Atualiza Carga Inicial")

        AtualizaTabela_eSocialEventoCargaInicial = False

        If Not AuditaBaseDados_AuditaDB("GP", "ESOCIAL_EVENTOCARGAINICIAL", " ", " ", 0) Then

            glbSQL = "CREATE TABLE ESOCIAL_EVENTOCARGAINICIAL ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " DS_SIGLALAYOUT VARCHAR(10),"
            glbSQL = glbSQL & " DS_LAYOUT VARCHAR(100),"
            glbSQL = glbSQL & " DT_ENVIO DATETIME,"
            glbSQL = glbSQL & " PRIMARY KEY(ID)"
            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.dbSnapshot, glbPlataforma) Then GoTo Sai_Erro
            ' Inserts stop at the first failure. For example, call 3 runs INSERT ... VALUES
            ' (3,'S-1010','Tabela de Rubricas', NULL), and DT_ENVIO is always left NULL.
            If Not zzzInsere_EventoCargaInicial(1, "S-1000", "Informações do Empregador/Contribuinte") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(2, "S-1005", "Tabela de Estabelecimentos, Obras de Construção Civil ou Unidades de Órgãos Públicos") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(3, "S-1010", "Tabela de Rubricas") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(4, "S-1020", "Tabela de Lotações Tributárias") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(5, "S-1030", "Tabela de Cargos/Empregos Públicos") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(6, "S-1035", "Tabela de Carreiras Públicas") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(7, "S-1040", "Tabela de Funções/Cargos em Comissão") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(8, "S-1050", "Tabela de Horários/Turnos de Trabalho") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(9, "S-1060", "Tabela de Ambientes de Trabalho") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(10, "S-1070", "Tabela de Processos Administrativos/Judiciais") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(11, "S-2200", "Cadastramento Inicial do Vínculo e Admissão/Ingresso de Trabalhador") Then GoTo Sai_Erro
            If Not zzzInsere_EventoCargaInicial(12, "S-2300", "Cadastramento Inicial de Trabalhador Sem Vínculo de Emprego/Estatutário") Then GoTo Sai_Erro

        Else
            'Versão Incorreta
            'Verifica se já não está atualizado
            glbSQL = "SELECT ID, DS_SIGLALAYOUT FROM ESOCIAL_EVENTOCARGAINICIAL WHERE ID = 11"

            If Not supConsultaSQL(glbSQL, 0, glbDatabaseEmpresaODBC, rst) Then GoTo Sai_Erro

            ' An empty result, meaning there is no row 11, leaves the table untouched. Only a row
            ' still holding S-2100 is rewritten, and its DT_ENVIO is cleared together with the new
            ' code and text.
            If Not rst.EOF Then

                If rst("DS_SIGLALAYOUT").Value = "S-2100" Then

                    glbSQL = "UPDATE ESOCIAL_EVENTOCARGAINICIAL "
                    glbSQL = glbSQL & " SET DS_SIGLALAYOUT = 'S-2200',"
                    glbSQL = glbSQL & " DS_LAYOUT = 'Cadastramento Inicial do Vínculo e Admissão/Ingresso de Trabalhador',"
                    glbSQL = glbSQL & " DT_ENVIO = NULL"
                    glbSQL = glbSQL & " WHERE ID = " & rst("ID").Value

                    If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then GoTo Sai_Erro

                End If
            End If

            rst.Close()

        End If

Sai_DDL:

        ' Runs after both branches above, so the table reached through the GPG audit is dropped
        ' whether the company table was just created or only corrected; when that audit finds
        ' nothing, no drop happens.
        If AuditaBaseDados_AuditaDB("GPG", "Esocial_EventoCargaInicial", "", "", 0) Then

            glbSQL = " DROP TABLE Esocial_EventoCargaInicial "

            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then GoTo Sai_Erro
        Else
            'Já está atualizado
        End If

        AtualizaTabela_eSocialEventoCargaInicial = True

Sai_Erro:

    End Function
    ''' <summary>
    ''' Builds one INSERT with the ID as a bare number and the code and description wrapped in
    ''' single quotes, and returns True unless supExecutaSQL reports failure.
    ''' </summary>
    Private Function zzzInsere_EventoCargaInicial(parID As Short, parSigla As String, parDescricao As String) As Boolean

        zzzInsere_EventoCargaInicial = True

        glbSQL = "INSERT INTO ESOCIAL_EVENTOCARGAINICIAL ("
        glbSQL = glbSQL & " ID,"
        glbSQL = glbSQL & " DS_SIGLALAYOUT,"
        glbSQL = glbSQL & " DS_LAYOUT,"
        glbSQL = glbSQL & " DT_ENVIO"
        glbSQL = glbSQL & ") VALUES ("
        glbSQL = glbSQL & parID & ","
        glbSQL = glbSQL & "'" & parSigla & "',"
        glbSQL = glbSQL & "'" & parDescricao & "', NULL)"

        If Not supExecutaSQL(glbSQL, 0, glbDatabaseEmpresaODBC) Then
            zzzInsere_EventoCargaInicial = False
        End If

    End Function
    ''' <summary>
    ''' Copies the current Err number and description, plus the last SQL text held in glbSQL, into
    ''' the fields behind the error properties.
    ''' </summary>
    Private Sub TrataErro()
        lofErrNumber = Err.Number
        lofErrDescription = Err.Description
        lofErrSql = glbSQL
    End Sub
End Class
