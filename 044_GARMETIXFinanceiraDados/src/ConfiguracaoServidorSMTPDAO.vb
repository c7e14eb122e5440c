Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' DAO da tabela de configurações do servidor SMTP
''' </summary>
Public Class ConfiguracaoServidorSMTPDAO
    Implements IConfiguracaoServidorSMTPDAO

#Region "Construtores/Destruidores"

    ''' <summary>
    ''' Destruir instância (Dispose)
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region 'Construtores/Destruidores

#Region "Funções privadas"
    ''' <summary>
    ''' Conversão de tabela para o modelo de domínio
    ''' </summary>
    ''' <param name="parRecordSet">recordSet com os dados da configuração</param>
    ''' <returns>configurações SMTP</returns>
    Private Function MapToModel(parRecordSet As DAORecordset) As ConfiguracaoServidorSMTP
        ' Returns Nothing when there is no recordset or no row. Only the first row is mapped, and
        ' the recordset is closed only in that case.
        If parRecordSet IsNot Nothing AndAlso Not parRecordSet.EOF Then
            ' USA_AUTENTICACAO and USA_AUTENTICACAO_SSL hold 'S'/'N', and anything other than 'S'
            ' becomes False. The last constructor argument is always False when loading.
            Dim configuracaoSMTP = New ConfiguracaoServidorSMTP(
                CType(parRecordSet("SERVIDOR").Value, String),
                CType(parRecordSet("CD_PORTA").Value, Short),
                CType(parRecordSet("USA_AUTENTICACAO").Value = "S", Boolean),
                CType(parRecordSet("USUARIO").Value, String),
                CType(parRecordSet("SENHA").Value, String),
                CType(parRecordSet("USA_AUTENTICACAO_SSL").Value = "S", Boolean),
                CType(parRecordSet("EMAIL_REMETENTE").Value, String),
                False)

            parRecordSet.Close()
            Return configuracaoSMTP
        End If

        Return Nothing
    End Function

#End Region 'Funções privadas

#Region "Funções públicas"
    ''' <summary>
    ''' Valida existencia
    ''' </summary>
    ''' <param name="parDataBasePPA">instância da DAO da base PPA</param>
    ''' <returns>
    ''' <c>True</c> exitente; <c>False</c> inexistente
    ''' </returns>
    ''' 
    Public Function Existe(parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoServidorSMTPDAO.Existe
        Dim sqlConsole As String
        ' True whenever the table has at least one row, whatever its content.
        sqlConsole = "SELECT 1 FROM CONFIGURACAO_SERVIDOR_SMTP"

        Dim result = supExisteSQL(sqlConsole, 512, parDataBasePPA)
        Return result
    End Function


    ''' <summary>
    ''' obter cnfiguração SMTP
    ''' </summary>
    ''' <param name="parDataBasePPA">Instância da base de dados</param>
    ''' <returns>Dados de configuração do servidor SMTP</returns>
    Public Function Obter(parDataBasePPA As DAODatabase) As ConfiguracaoServidorSMTP Implements IConfiguracaoServidorSMTPDAO.Obter

        Dim sqlConsole As String
        Dim rsMvto As DAORecordset = Nothing

        ' All columns are selected; MapToModel picks them by name, so the column order does not
        ' matter.
        sqlConsole = "SELECT *"
        sqlConsole += "  FROM CONFIGURACAO_SERVIDOR_SMTP"

        supConsultaSQL(sqlConsole, 512, parDataBasePPA, rsMvto)

        Return MapToModel(rsMvto)


    End Function

    ''' <summary>
    ''' Adicionar configurações SMTP
    ''' </summary>
    ''' <param name="parConfiguracaoServidor">Dados da configuração SMTP</param>
    ''' <param name="parDataBasePPA">instância da DAO da base PPA</param>
    ''' <returns>sucesso na inclusão</returns>
    Public Function Adicionar(parConfiguracaoServidor As ConfiguracaoServidorSMTP, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoServidorSMTPDAO.Adicionar
        Dim sqlConsole As String

        sqlConsole = "INSERT INTO CONFIGURACAO_SERVIDOR_SMTP "
        sqlConsole += "("
        sqlConsole += " SERVIDOR,"
        sqlConsole += " CD_PORTA,"
        sqlConsole += " USA_AUTENTICACAO, "
        sqlConsole += " USUARIO,"
        sqlConsole += " SENHA,"
        sqlConsole += " USA_AUTENTICACAO_SSL,"
        sqlConsole += " EMAIL_REMETENTE"
        sqlConsole += ") VALUES ("
        sqlConsole += FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Servidor)
        ' MapToModel reads CD_PORTA back as Short, so a stored port above 32767 makes the
        ' conversion in Obter overflow.
        sqlConsole += "," & CStr(parConfiguracaoServidor.cdPorta)
        ' Flags are written as 'S'/'N' to match the comparison in MapToModel.
        sqlConsole += "," & If(parConfiguracaoServidor.UsaAutenticacao, "'S'", "'N'")
        sqlConsole += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Usuario)
        sqlConsole += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Senha)
        ' UsaAutenticacaoSLL is the model property stored in USA_AUTENTICACAO_SSL.
        sqlConsole += "," & If(parConfiguracaoServidor.UsaAutenticacaoSLL, "'S'", "'N'")
        sqlConsole += "," & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.EmailRemetente)
        sqlConsole += ")"


        Return supExecutaSQL(sqlConsole, 512, parDataBasePPA)

    End Function

    ''' <summary>
    ''' Atualizar configurações
    ''' </summary>
    ''' <param name="parConfiguracaoServidor">Dados da configuração SMTP</param>
    ''' <param name="parDataBasePPA">instância da base PPA</param>
    ''' <returns>Retorna indicando sucesso</returns>
    Public Function Atualizar(parConfiguracaoServidor As ConfiguracaoServidorSMTP, parDataBasePPA As DAODatabase) As Boolean Implements IConfiguracaoServidorSMTPDAO.Atualizar
        Dim sqlConsole As String
        ' No WHERE clause, so all rows receive these values; Existe and Adicionar treat the table
        ' as holding one row.
        sqlConsole = "UPDATE CONFIGURACAO_SERVIDOR_SMTP "
        sqlConsole += "  SET "
        sqlConsole += "  SERVIDOR = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Servidor)
        sqlConsole += "  , CD_PORTA = " & CStr(parConfiguracaoServidor.cdPorta)
        sqlConsole += "  , USA_AUTENTICACAO = " & If(parConfiguracaoServidor.UsaAutenticacao, "'S'", "'N'")
        sqlConsole += "  , USUARIO = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Usuario)
        sqlConsole += "  , SENHA = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.Senha)
        sqlConsole += "  , USA_AUTENTICACAO_SSL = " & If(parConfiguracaoServidor.UsaAutenticacaoSLL, "'S'", "'N'")
        sqlConsole += "  , EMAIL_REMETENTE = " & FormatacaoStrings.fugAjustaConsultaSQLComString(parConfiguracaoServidor.EmailRemetente)

        Return supExecutaSQL(sqlConsole, 512, parDataBasePPA)

    End Function
#End Region 'Funções públicas

End Class
