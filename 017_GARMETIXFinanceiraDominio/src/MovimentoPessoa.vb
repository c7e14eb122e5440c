' Holds, for a management unit and sequence number, the Short person codes for each role, mostly
' in main and secondary pairs, with no validation rules of its own.
Imports GARMETIX.Financeira.Dominio.Core

Public Class MovimentoPessoa
    Inherits EntidadeBase(Of MovimentoPessoa)
    ''' <summary>
    ''' Together with nrSequencia, this identifies the record that the role codes belong to.
    ''' </summary>
    Property cdUnidadeGestora As Short
    Property nrSequencia As Integer
    Property cdOrdenadorPrincipal As Short
    Property cdOrdenadorSecundario As Short
    Property cdRespLiqPrincipal As Short
    Property cdRespLiqSecundario As Short
    Property cdRespPagPrincipal As Short
    Property cdRespPagSecundario As Short
    Property cdContadorPrincipal As Short
    Property cdContadorSecundario As Short
    Property cdControleInternoPrincipal As Short
    Property cdControleInternoSecundario As Short
    Property cdPrefeito As Short
    Property cdTesoureiro As Short
    Property cdRespElaboracao As Short
    Property cdRespSetorContabil As Short
    Property cdEmissorDocumento As Short
End Class
