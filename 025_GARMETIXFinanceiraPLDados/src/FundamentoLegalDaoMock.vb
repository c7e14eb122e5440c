' Implements IFundamentoLegalDao with fixed in-memory results, so code written against that
' interface can run without a database. No method reads its parameters, including the DAODatabase
' handles, SQL fragments, predicates and ids, so a result depends only on which method is called.
' Methods that return one FundamentoLegal build a record with the same arguments as the second
' entry of the nine-entry lists, and the list methods return those nine entries. Boolean methods
' return True and the SQL-building methods return one constant SELECT text. The class keeps no
' state between calls, so call order does not matter and every call builds new objects.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports VBLibrary
Imports VBLibrary.DAOUtil

Partial Public Class FundamentoLegalDaoMock
    Implements IFundamentoLegalDao


    ''' <summary>
    ''' Returns the nine-entry sample list whatever db is passed. The list is built fresh on each
    ''' call, so a caller may add, remove or edit entries without affecting later calls.
    ''' </summary>
    Function ObterRelatorio(db As DAODatabase) As System.Collections.Generic.ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterRelatorio
        ' One Ementa instance is created per call and passed to all nine records below. They
        ' therefore share it: changing the Ementa through one record shows up in every record of
        ' the same returned list, but not in lists from other calls.
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        ' The entries differ only in the TipoFundamentoLegalEnum value, the number string, the PPA
        ' label and the integer that follows the two False flags (67, 64, 66 or 69). All other
        ' arguments are identical. The first and ninth entries have identical arguments, so a
        ' caller that groups or removes duplicates by value sees eight distinct records, not nine.
        ' LeiOrdinaria appears three times and each other type appears once.
        Return New List(Of FundamentoLegal) From {
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Resolucao, "02/2016", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 66, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto_SemNrML, "01/2014", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2013", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 69, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Lei_SemNrML, "02/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo_SemNrML, "06/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1")
        }
    End Function

    ''' <summary>
    ''' Ignores obj and returns a newly built record instead of the one passed in. A caller that
    ''' checks that the returned record carries its input values, or an assigned id, will see the
    ''' fixed DecretoLegislativo "03/2012" record with 0 as its first argument.
    ''' </summary>
    Function Adicionar(obj As FundamentoLegal, db As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Adicionar
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        ' Same argument values as the second entry of the list methods, so tests can match
        ' single-record results against list results.
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Reports success for any obj and db. The record built below is not returned or stored, so
    ''' nothing about the update can be observed afterward.
    ''' </summary>
    Function Atualizar(obj As FundamentoLegal, db As DAODatabase) As Boolean Implements IFundamentoLegalDao.Atualizar
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Dim fl As FundamentoLegal = New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
        ' Returns True whatever obj holds, so update failure paths in callers are never reached
        ' through this class.
        Return True
    End Function

    ''' <summary>
    ''' Always answers that an association exists, for any id. Callers that refuse an operation when
    ''' a lei autorizativa association exists will always take that refusing branch.
    ''' </summary>
    Function JaExisteAssociacaoLeiAutorizativa(idFundamentoLegal As Integer, db As DAODatabase) As Boolean Implements IFundamentoLegalDao.JaExisteAssociacaoLeiAutorizativa
        Return True
    End Function

    ''' <summary>
    ''' Reports removal as successful for any id, including ids that were never returned by this
    ''' class. Later lookups still return the same fixed data, so the removal has no visible effect.
    ''' </summary>
    Function Remover(id As Integer, db As DAODatabase) As Boolean Implements IFundamentoLegalDao.Remover
        Return True
    End Function

    ''' <summary>
    ''' The predicate expression is never compiled or evaluated, so filtering does not happen. For
    ''' example, a predicate that keeps only LeiOrdinaria records still yields all nine entries, not
    ''' the three LeiOrdinaria ones.
    ''' </summary>
    Function Buscar(predicate As System.Linq.Expressions.Expression(Of System.Func(Of FundamentoLegal, Boolean))) As IEnumerable(Of FundamentoLegal) Implements IFundamentoLegalDao.Buscar
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        ' The return type is IEnumerable, but the concrete object is a new List with the same nine
        ' entries as ObterRelatorio.
        Return New List(Of FundamentoLegal) From {
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Resolucao, "02/2016", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 66, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto_SemNrML, "01/2014", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2013", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 69, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Lei_SemNrML, "02/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo_SemNrML, "06/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1")
        }
    End Function

    ''' <summary>
    ''' The sql text, unit code, exercicio and database are all ignored. The query always yields the
    ''' single DecretoLegislativo "03/2012" record and never Nothing, so "not found" handling in
    ''' callers cannot be triggered here.
    ''' </summary>
    Function ConsultaFundamentoLegal(sql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ConsultaFundamentoLegal
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Returns True for any id without touching related data.
    ''' </summary>
    Function RemoverUnidadesGestorasRelacionadas(idFundamentoLegal As Integer, db As DAODatabase) As Boolean Implements IFundamentoLegalDao.RemoverUnidadesGestorasRelacionadas
        Return True
    End Function

    ''' <summary>
    ''' The code list and number string are not parsed or matched. The returned record's number is
    ''' "03/2012" even when another nrFundamentoLegal is requested.
    ''' </summary>
    Function ObterLeiAutorizativa(codigosUnidadesGestoras As String, nrFundamentoLegal As String, db As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ObterLeiAutorizativa
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Returns the same nine entries as ObterRelatorio for any id. None of them is filtered by an
    ''' association to the given idFundamentoLegal.
    ''' </summary>
    Function ObterListaFundamentoLegalAssociadoALeiAutorizativa(idFundamentoLegal As Integer, db As DAODatabase) As System.Collections.Generic.ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalAssociadoALeiAutorizativa
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New List(Of FundamentoLegal) From {
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Resolucao, "02/2016", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 66, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto_SemNrML, "01/2014", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2013", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 69, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Lei_SemNrML, "02/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo_SemNrML, "06/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1")
        }
    End Function

    ''' <summary>
    ''' Releases nothing. The only effect is telling the runtime not to call a finalizer for this
    ''' instance. Calling it more than once is harmless, since the call has no other side effect.
    ''' </summary>
    Sub Dispose() Implements IFundamentoLegalDao.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Always reports that the record was used, for any id and any of the three databases.
    ''' parFuncionalidade is ByRef but is not assigned, so the caller's variable keeps whatever
    ''' value it held before the call.
    ''' </summary>
    Function FundamentoLegalFoiUtilizado(idFundamentoLegal As Integer, ByRef parFuncionalidade As String, DataBaseCPE As DAODatabase, DataBaseTC As DAODatabase, DataBasePPA As DAODatabase) As Boolean Implements IFundamentoLegalDao.FundamentoLegalFoiUtilizado
        Return True
    End Function

    ''' <summary>
    ''' The unit code, number and condicaoSQL are ignored. The nine entries returned include numbers
    ''' other than nrFundamentoLegal, for example "02/2016" and "06/2011", so callers that expect
    ''' every item to match the requested number will see mismatches.
    ''' </summary>
    Function ObterListaFundamentoLegalPorUgNrFundamentoLegal(cdUnidadeGestora As Integer, nrFundamentoLegal As String, condicaoSQL As String, db As DAODatabase) As System.Collections.Generic.ICollection(Of FundamentoLegal) Implements IFundamentoLegalDao.ObterListaFundamentoLegalPorUgNrFundamentoLegal
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New List(Of FundamentoLegal) From {
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Resolucao, "02/2016", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 66, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto_SemNrML, "01/2014", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Decreto, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2013", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 69, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.Lei_SemNrML, "02/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo_SemNrML, "06/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1"),
            New FundamentoLegal(0, TipoFundamentoLegalEnum.LeiOrdinaria, "01/2011", _ementa, "PPA 2010/2013", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 67, 3, 10, #5/10/2011#, 2022, "1")
        }
    End Function

    ''' <summary>
    ''' The input collection is not read and may be empty or Nothing. The result is the same single
    ''' record either way.
    ''' </summary>
    Function ConsultaFundamentoLegalPorListaFundamento(listaFundamentoLegal As System.Collections.Generic.ICollection(Of FundamentoLegal), db As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.ConsultaFundamentoLegalPorListaFundamento
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' The UG list, type list and additional SQL are not appended. The text has no WHERE clause, so
    ''' it selects the whole table if it is ever run.
    ''' </summary>
    Function ObterSQLRestricaoUGeTipoeCamposAdicionais(parListaUGs As String, parListaTipos As String, parSQLAdicional As String) As String Implements IFundamentoLegalDao.ObterSQLRestricaoUGeTipoeCamposAdicionais
        ' The same constant text is returned by ObterSqlConsultaFundamentoLegal.
        Return "SELECT * FROM FUNDAMENTO_LEGAL"
    End Function

    ''' <summary>
    ''' Always reports the number as used, for any number and exercicio. Callers that reject
    ''' duplicate numbers will therefore reject every number.
    ''' </summary>
    Function NumeroFundamentoLegalFoiUtilizado(parNumeroFundamentoLegal As String, parExercicio As Short, parDb As DAODatabase) As Boolean Implements IFundamentoLegalDao.NumeroFundamentoLegalFoiUtilizado
        Return True
    End Function

    ''' <summary>
    ''' Reports the attachment as deleted for any pair of ids.
    ''' </summary>
    Function ExcluirArquivoAnexado(idFundamentoLegal As Integer, idArquivoAnexado As Integer, db As DAODatabase) As Boolean Implements IFundamentoLegalDao.ExcluirArquivoAnexado
        Return True
    End Function

    ''' <summary>
    ''' Lookup by id: parid is ignored, and the returned record still has 0 as its first constructor
    ''' argument rather than the requested id.
    ''' </summary>
    Function Obter(parid As Integer, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' The six Obter overloads from here down differ only in their parameter lists, which include
    ''' unit code, number, type, ementa code, creation date and SQL condition. Every overload
    ''' returns the same fixed record. Overload resolution in the caller therefore never changes the
    ''' result.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Same as the previous overload but without the creation date. The returned record's type is
    ''' DecretoLegislativo even when partipo asks for another type.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parCondicaoSQL As String, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Takes the creation date instead of a SQL condition. The date is ignored like every other
    ''' argument.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Shortest keyed overload, with unit code, number and type only. It returns the same record as
    ''' the others.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Adds parcdEmenta to the previous overload. The ementa in the result always has code 29,
    ''' whatever parcdEmenta holds.
    ''' </summary>
    Function Obter(parcdUnidadeGestora As Short, parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' The only overload without a unit code. It still returns the same fixed record.
    ''' </summary>
    Function Obter(parnrFundamentoLegal As String, partipo As TipoFundamentoLegalEnum, parcdEmenta As Short, pardtCriacao As Date, parDataBasePPA As DAODatabase) As FundamentoLegal Implements IFundamentoLegalDao.Obter
        Dim _ementa As Ementa = New Ementa(29, "Abre Crédito Suplementar - Convênio", #5/10/2011#, #12/12/2014#, "SC")
        Return New FundamentoLegal(0, TipoFundamentoLegalEnum.DecretoLegislativo, "03/2012", _ementa, "PPA 2012/2014", 0, CStr(1), 0, 0, 0D, 0D, 2000, #5/10/2011#, #7/10/2013#, #5/10/2011#, False, False, 64, 3, 10, #5/10/2011#, 2022, "1")
    End Function

    ''' <summary>
    ''' Returns the same constant SELECT as ObterSQLRestricaoUGeTipoeCamposAdicionais. parSql, the
    ''' unit code and the exercicio are not merged into the text.
    ''' </summary>
    Function ObterSqlConsultaFundamentoLegal(parSql As String, cdUnidadeGestora As Integer, parExercicio As Short, parDatabasePPA As DAODatabase) As String Implements IFundamentoLegalDao.ObterSqlConsultaFundamentoLegal
        Return "SELECT * FROM FUNDAMENTO_LEGAL"
    End Function
End Class
