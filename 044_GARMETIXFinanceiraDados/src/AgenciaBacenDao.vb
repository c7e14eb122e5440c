' Reads and writes rows of AGENCIA_BACEN for the IAgenciaBacenDAO contract against whichever
' DAODatabase the caller passes, with no state of its own beyond the shared select text. Each
' method sends one SQL statement whose "?" marks are filled, in order, from the arguments that
' follow it. The reads share the Campos column list, and the writes turn the Boolean Ativo into
' 'S' or 'N'. Rows are found by ID or by their ATIVO text, and DesativarTodosCadastros flips every
' active row in one statement.
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Grava e lê as agências do cadastro do Banco Central (tabela AGENCIA_BACEN, a que
''' PPAAGENCIA.ID_AGENCIA_BACEN aponta), como PostoAtendimentoDAO os postos; ATIVO guarda 'S' ou
''' 'N'.
''' </summary>
Public Class AgenciaBacenDao
    Implements IAgenciaBacenDAO

    ''' <summary>
    ''' The aliases give each column the name of the AgenciaBacen property it fills. The CASE reads
    ''' 'S' as 1 and anything else, NULL included, as 0, so Ativo comes back True only for 'S'.
    ''' </summary>
    Private Const Campos As String = "SELECT ID Id, CNPJ_BANCO CnpjBanco, CODIGO_BANCO CodigoBanco, CNPJ_AGENCIA CnpjAgencia," &
                                     " NOME Nome, CODIGO Codigo, CASE WHEN ATIVO = 'S' THEN 1 ELSE 0 END Ativo," &
                                     " ENDERECO Endereco, NUMERO Numero, COMPLEMENTO Complemento, BAIRRO Bairro, CEP CEP," &
                                     " MUNICIPIO Municipio, DATA_INICIO DataInicio, DATA_ULTIMA_IMPORTACAO DataUltimaImportacao," &
                                     " DATA_INCLUSAO DataInclusao" &
                                     " FROM AGENCIA_BACEN"

    ''' <summary>
    ''' Nothing is held open, so there is nothing to release; it only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Public Function Obter(parID As Integer, parDatabasePA As DAODatabase) As AgenciaBacen Implements IAgenciaBacenDAO.Obter
        ' FirstOrDefault gives Nothing when no row has the ID.
        Return supEnumeraSQLParametros(Of AgenciaBacen)(Campos & " WHERE ID = ?", parDatabasePA, parID).FirstOrDefault
    End Function

    Public Function ObterTodos(parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacen) Implements IAgenciaBacenDAO.ObterTodos
        ' Returns every row, active or not, in ID order.
        Return supEnumeraSQL(Of AgenciaBacen)(Campos & " ORDER BY ID", 512, parDataBasePA).ToList
    End Function

    ''' <summary>As agências cujo ATIVO é o valor dado ('S' ou 'N').</summary>
    Public Function ObterTodos(parAtivo As String, parDataBasePA As DAODatabase) As ICollection(Of AgenciaBacen) Implements IAgenciaBacenDAO.ObterTodos
        ' The value is compared as stored text, so only 'S' or 'N' can match; anything else gives
        ' an empty list.
        Return supEnumeraSQLParametros(Of AgenciaBacen)(Campos & " WHERE ATIVO = ? ORDER BY ID", parDataBasePA, parAtivo).ToList
    End Function

    Public Function Adicionar(parAgencia As AgenciaBacen, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenDAO.Adicionar
        With parAgencia
            ' The fifteen placeholders follow the column list one to one, so a change on one side
            ' needs the same change on the other. DataInicio and DataUltimaImportacao keep only
            ' their date part, while DataInclusao keeps its time. ID is not sent.
            Return supExecutaSQLParametros("INSERT INTO AGENCIA_BACEN (CNPJ_BANCO, CODIGO_BANCO, CNPJ_AGENCIA, NOME, CODIGO, ATIVO, ENDERECO, NUMERO," &
                                           " COMPLEMENTO, BAIRRO, CEP, MUNICIPIO, DATA_INICIO, DATA_ULTIMA_IMPORTACAO, DATA_INCLUSAO)" &
                                           " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                           parDataBasePA, .CnpjBanco, .CodigoBanco, .CnpjAgencia, .Nome, .Codigo, If(.Ativo, "S", "N"), .Endereco, .Numero,
                                           .Complemento, .Bairro, .CEP, .Municipio, .DataInicio.Date, .DataUltimaImportacao.Date, .DataInclusao)
        End With
    End Function

    ''' <summary>Grava a agência pelo seu ID; a data de inclusão fica a que era.</summary>
    Public Function Atualizar(parAgencia As AgenciaBacen, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenDAO.Atualizar
        With parAgencia
            ' The argument order follows the SET list, and Id goes last for the WHERE.
            ' DATA_INCLUSAO is not in the SET.
            Return supExecutaSQLParametros("UPDATE AGENCIA_BACEN SET CNPJ_BANCO = ?, CODIGO_BANCO = ?, CNPJ_AGENCIA = ?, NOME = ?, CODIGO = ?, ATIVO = ?," &
                                           " ENDERECO = ?, NUMERO = ?, COMPLEMENTO = ?, BAIRRO = ?, CEP = ?, MUNICIPIO = ?, DATA_INICIO = ?," &
                                           " DATA_ULTIMA_IMPORTACAO = ? WHERE ID = ?",
                                           parDataBasePA, .CnpjBanco, .CodigoBanco, .CnpjAgencia, .Nome, .Codigo, If(.Ativo, "S", "N"),
                                           .Endereco, .Numero, .Complemento, .Bairro, .CEP, .Municipio, .DataInicio.Date,
                                           .DataUltimaImportacao.Date, .Id)
        End With
    End Function

    Public Function DesativarTodosCadastros(parDataBasePPA As DAODatabase) As Boolean Implements IAgenciaBacenDAO.DesativarTodosCadastros
        ' Rows that are already 'N' are left alone.
        Return supExecutaSQL("UPDATE AGENCIA_BACEN SET ATIVO = 'N' WHERE ATIVO = 'S'", 512, parDataBasePPA)
    End Function

    Public Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean Implements IAgenciaBacenDAO.Excluir
        Return supExecutaSQLParametros("DELETE FROM AGENCIA_BACEN WHERE ID = ?", parDataBasePA, parId)
    End Function

End Class
