' Defines how digital certificates and their backup copies are stored, read, updated and removed,
' keyed by managing-unit code or certificate ID. Every member takes the DAODatabase to run
' against, so the caller supplies the connection. The IDisposable base lets callers release an
' implementation with Using.
Option Strict Off

Imports GARMETIX.Financeira.REINF.Dominio
Imports VBLibrary

Public Interface ICertificadoDigitalDao
    Inherits IDisposable

    Function Obter(parCdUnidadeGestora As Integer, parDataBasePPA As DAODatabase) As CertificadoDigital
    Function Adicionar(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parCertificado As CertificadoDigital, parDataBasePPA As DAODatabase) As Boolean
    Function Remover(parIDCertificado As Integer, parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Backup writes take a CertificadoDigitalBackup, but RemoverBackup uses the same integer ID
    ''' form as Remover.
    ''' </summary>
    Function AdicionarBackup(parCertificadoBackup As CertificadoDigitalBackup, parDatabasePPA As DAODatabase) As Boolean
    Function AtualizarBackup(parCertificadoBackup As CertificadoDigitalBackup, parDatabasePPA As DAODatabase) As Boolean
    Function RemoverBackup(parIDCertificado As Integer, parDataBasePPA As DAODatabase) As Boolean
End Interface
