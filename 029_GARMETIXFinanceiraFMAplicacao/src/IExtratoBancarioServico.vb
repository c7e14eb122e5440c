' Declares a disposable contract over ExtratoBancarioViewModel records. Readers use
' parDataBaseMvto, while the writers and the file import use both the Mvto and PPA handles.
' Helpers return Strings or a permission Boolean. ImportarArquivoExtrato is the only member with a
' ByRef parameter, through which it hands back a list of MovimentacaoExtratoBancarioViewModel
' alongside its returned view model.
Option Strict On
Option Explicit On

Imports VBLibrary
Imports GARMETIX.Financeira.FM.Dominio

Public Interface IExtratoBancarioServico

    Inherits IDisposable

    Function Obter(ByVal parId As Integer, _
                   ByVal parDataBaseMvto As DAODatabase) As ExtratoBancarioViewModel

    Function ObterExtratoBancario(ByVal parExtratoBancario As ExtratoBancarioViewModel, _
                                  ByVal parDataBaseMvto As DAODatabase) As ICollection(Of ExtratoBancarioViewModel)


    ''' <summary>
    ''' Returns one view model, while ObterExtratoBancario, with the same parameters, returns a
    ''' collection.
    ''' </summary>
    Function ObterExtratoBancarioAnterior(ByVal parExtratoBancario As ExtratoBancarioViewModel, _
                                          ByVal parDataBaseMvto As DAODatabase) As ExtratoBancarioViewModel

    ''' <summary>
    ''' Returns an Integer rather than a Boolean, unlike Remover, so callers get a number back from
    ''' the add.
    ''' </summary>
    Function Adicionar(ByVal parExtratoBancarioViewModel As ExtratoBancarioViewModel, _
                    ByVal parDataBaseMvto As DAODatabase, _
                    ByVal parDataBasePPA As DAODatabase) As Integer

    Function Remover(ByVal parExtratoBancarioViewModel As ExtratoBancarioViewModel, _
                     ByVal parDataBaseMvto As DAODatabase, _
                     ByVal parDataBasePPA As DAODatabase) As Boolean

    ''' <summary>
    ''' Because parListaMovimentacao is ByRef, the implementation may replace the caller's List
    ''' reference, not only fill it, so callers should read their variable after the call.
    ''' </summary>
    Function ImportarArquivoExtrato(ByVal parExtratoBancario As ExtratoBancarioViewModel, _
                                    ByVal parDiretorio As String, _
                                    ByVal parContaBancaria As String, _
                                    ByVal parCodigoBanco As Integer, _
                                    ByRef parListaMovimentacao As List(Of MovimentacaoExtratoBancarioViewModel), _
                                    ByVal parDataBaseMvto As DAODatabase, _
                                    ByVal parDataBasePPA As DAODatabase) As ExtratoBancarioViewModel

    ''' <summary>
    ''' ObterSituacaoExtrato and ObterLancamentosExtrato both return Strings and take only the Mvto
    ''' handle.
    ''' </summary>
    Function ObterSituacaoExtrato(ByVal parExtratoBancarioViewModel As ExtratoBancarioViewModel, _
                                  ByVal parDataBaseMvto As DAODatabase) As String

    Function ObterLancamentosExtrato(ByVal parConciliacaoExtratoBancario As ConciliacaoExtratoBancarioViewModel, _
                                     ByVal parDataBaseMvto As DAODatabase) As String

    ''' <summary>
    ''' Takes only a bank code and no database, and returns a String.
    ''' </summary>
    Function ObterExtensaoPermitidaArquivo(ByVal parCodigoBanco As Integer) As String

    ''' <summary>
    ''' Uses parIdBanco and the PPA handle only.
    ''' </summary>
    Function ValidarPermissaoImportarArquivo(ByVal parIdBanco As Integer, _
                                             ByVal parDataBasePPA As DAODatabase) As Boolean


End Interface
