' Declares read access to PPACC_TCE records, either unfiltered or narrowed by a reference date.
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities

Namespace Interfaces
    Public Interface IRepositoryPPACC_TCE

        Function GetAll() As IEnumerable(Of PPACC_TCE)

        ''' <summary>
        ''' Date-filtered counterpart of GetAll.
        ''' </summary>
        Function GetAllByDataReferencia(parDtReferencia As Date) As IEnumerable(Of PPACC_TCE)

    End Interface
End Namespace
