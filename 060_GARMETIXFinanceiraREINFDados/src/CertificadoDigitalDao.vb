' Stores and reads a management unit's digital certificate and a separate backup row that holds an
' XML value. Each method runs one parameterized statement on the database it is given, through the
' SULibrary SQL routines, and keeps no state between calls. The write methods return that
' routine's Boolean result. Certificate and backup rows are written by separate calls, with no
' transaction joining them, so a caller that changes both must make both calls and handle each
' result.
Imports GARMETIX.Financeira.REINF.Dominio
Imports SULibrary.modSUSQL
Imports VBLibrary

''' <summary>
''' Grava e lê o certificado digital de cada unidade gestora (tabela CERTIFICADO_DIGITAL) e o
''' backup dos seus campos protegidos (CERTIFICADO_DIGITAL_BACKUP, coluna XML), como a
''' integridade de CP.Cripto os nomeia.
''' </summary>
Public Class CertificadoDigitalDao
    Implements ICertificadoDigitalDao

    ''' <summary>
    ''' The class holds no resources, so disposing only suppresses finalization.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>O certificado da unidade gestora (com o arquivo); Nothing quando não há.</summary>
    Public Function Obter(parCdUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As CertificadoDigital Implements ICertificadoDigitalDao.Obter
        ' With no ORDER BY, if several rows share the unit, which one FirstOrDefault returns is
        ' not fixed; no row gives Nothing.
        Return supEnumeraSQLParametros(Of CertificadoDigital)("SELECT * FROM CERTIFICADO_DIGITAL WHERE CD_UNIDADE_GESTORA = ?", parDataBasePPA, parCdUnidadeGestora).FirstOrDefault
    End Function

    Public Function Adicionar(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.Adicionar
        With parCertificado
            ' The placeholders are positional, so the eleven values must follow the column list's
            ' order. Both enums go in as Integer. ID is not written here.
            Return supExecutaSQLParametros("INSERT INTO CERTIFICADO_DIGITAL (CD_UNIDADE_GESTORA, ARQUIVO_TIPO, ARQUIVO, ARQUIVO_HASH, ARQUIVO_SENHA, ARQUIVO_INICIO_VALIDADE," &
                                           " ARQUIVO_FIM_VALIDADE, OUTORGADO_TIPO_INSCRICAO, OUTORGADO_CARGO, OUTORGADO_INSCRICAO, DS_HASH)" &
                                           " VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                           parDataBasePPA, .CdUnidadeGestora, CInt(.ArquivoTipo), .Arquivo, .ArquivoHash, .ArquivoSenha, .ArquivoInicioValidade,
                                           .ArquivoFimValidade, CInt(.OutorgadoTipoInscricao), .OutorgadoCargo, .OutorgadoInscricao, .DsHash)
        End With
    End Function

    ''' <summary>Grava o certificado pelo seu ID.</summary>
    Public Function Atualizar(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.Atualizar
        With parCertificado
            ' The same eleven values fill SET in the same order, and Id comes last because it
            ' fills the WHERE placeholder. CdUnidadeGestora is rewritten too, so an update can
            ' move a certificate to another unit.
            Return supExecutaSQLParametros("UPDATE CERTIFICADO_DIGITAL SET CD_UNIDADE_GESTORA = ?, ARQUIVO_TIPO = ?, ARQUIVO = ?, ARQUIVO_HASH = ?, ARQUIVO_SENHA = ?," &
                                           " ARQUIVO_INICIO_VALIDADE = ?, ARQUIVO_FIM_VALIDADE = ?, OUTORGADO_TIPO_INSCRICAO = ?, OUTORGADO_CARGO = ?," &
                                           " OUTORGADO_INSCRICAO = ?, DS_HASH = ? WHERE ID = ?",
                                           parDataBasePPA, .CdUnidadeGestora, CInt(.ArquivoTipo), .Arquivo, .ArquivoHash, .ArquivoSenha, .ArquivoInicioValidade,
                                           .ArquivoFimValidade, CInt(.OutorgadoTipoInscricao), .OutorgadoCargo, .OutorgadoInscricao, .DsHash, .Id)
        End With
    End Function

    Public Function Remover(parIDCertificado As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.Remover
        ' Deletes only the certificate row; the backup row stays until RemoverBackup is called
        ' with the ID.
        Return supExecutaSQLParametros("DELETE FROM CERTIFICADO_DIGITAL WHERE ID = ?", parDataBasePPA, parIDCertificado)
    End Function

    Public Function AdicionarBackup(parCertificadoBackup As CertificadoDigitalBackup, parDatabasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.AdicionarBackup
        ' Unlike the certificate insert, the backup's ID is supplied by the caller.
        Return supExecutaSQLParametros("INSERT INTO CERTIFICADO_DIGITAL_BACKUP (ID, XML) VALUES (?, ?)", parDatabasePPA, parCertificadoBackup.Id, parCertificadoBackup.XML)
    End Function

    Public Function AtualizarBackup(parCertificadoBackup As CertificadoDigitalBackup, parDatabasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.AtualizarBackup
        ' XML comes first and Id second, matching the placeholder order.
        Return supExecutaSQLParametros("UPDATE CERTIFICADO_DIGITAL_BACKUP SET XML = ? WHERE ID = ?", parDatabasePPA, parCertificadoBackup.XML, parCertificadoBackup.Id)
    End Function

    Public Function RemoverBackup(parIDCertificado As Integer, parDataBasePPA As DAODatabase) As Boolean Implements ICertificadoDigitalDao.RemoverBackup
        Return supExecutaSQLParametros("DELETE FROM CERTIFICADO_DIGITAL_BACKUP WHERE ID = ?", parDataBasePPA, parIDCertificado)
    End Function

End Class
