' Builds movement objects for a given current-account code and attaches the common-element
' definitions configured for that code. The constructor loads every element definition of type
' Fonte for the fiscal year once and caches it. Each builder creates a concrete subclass and sets
' cdContaCorrenteTCE before calling ObterElementosComuns. That order matters, because the filter
' reads that code, and a movement left at the constructor's 0 would receive only elements defined
' for code 0.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao

Public Class MovimentoContaCorrenteFactory
    Implements IMovimentoContaCorrenteFactory


    ''' <summary>
    ''' Cache shared by every build call on this factory instance; it is assigned only in the
    ''' constructor.
    ''' </summary>
    Private glfListaElementosComuns As New List(Of ElementoContaCorrente)

    ''' <summary>
    ''' An empty result for the fiscal year raises ArgumentException, so a constructed factory holds
    ''' at least one definition.
    ''' </summary>
    Public Sub New(ByVal parExercicio As Short)
        Dim locDAO As New ElementoContaCorrenteDAO(parExercicio)

        glfListaElementosComuns = locDAO.ObterTodosElementosTodasContas(GARMETIX.Financeira.Dominio.enumTipoElementoComum.Fonte)

        If glfListaElementosComuns.Count = 0 Then
            Throw New ArgumentException("MovimentoContaCorrenteFactory. Lista de Elementos Comuns inválida.")
        End If
    End Sub

    Private Sub ObterElementosComuns(ByVal parMovimentoContaCorrente As MovimentoContaCorrente) Implements IMovimentoContaCorrenteFactory.ObterElementosComuns
        Dim locListaElementos As New List(Of ElementoContaCorrente)
        Dim locElementoValor As ElementoComumValor

        ' Nothing is added when the cache is empty; given the constructor check, this branch is
        ' not reached on a constructed factory.
        If glfListaElementosComuns.Count = 0 Then
        Else

            ' Keeps only the definitions whose code equals the movement's cdContaCorrenteTCE,
            ' preserving their cached order.
            locListaElementos = (From locElemento In glfListaElementosComuns
                                 Where locElemento.CdContaCorrenteTCE = parMovimentoContaCorrente.cdContaCorrenteTCE
                                 Select locElemento).ToList()

            For Each locElem As ElementoContaCorrente In locListaElementos

                ' The field type's text form is parsed into SULibrary.enuGridColumnType, so it
                ' must match a member name or numeric value, or Enum.Parse throws.
                Dim locTipo As SULibrary.enuGridColumnType = [Enum].Parse(GetType(SULibrary.enuGridColumnType), locElem.ElementoComum.idTipoCampo.ToString())
                locElementoValor = New ElementoComumValor(locElem.CdContaCorrenteTCE, locElem.IdElementoComum, locElem.ElementoComum.dsElementoComum, locTipo, locElem.ElementoComum.dsCampoElementoComum, locElem.ElementoComum.nrTamanhoCampo)

                parMovimentoContaCorrente.AdicionaElemento(locElementoValor)
            Next
        End If


    End Sub

    Public Function MovimentoMSCImportado(parcdContaCorrente As Integer) As MovimentoContaCorrente Implements IMovimentoContaCorrenteFactory.MovimentoMSCImportado
        Dim locMovimentoContaCorrente As MovimentoContaCorrente

        locMovimentoContaCorrente = New MovimentoContaCorrenteImportado
        locMovimentoContaCorrente.cdContaCorrenteTCE = parcdContaCorrente

        ' The imported movement gets a fixed NC_MSC element before the cached ones are appended,
        ' so it sits first in the list.
        Dim locElemento As New ElementoComumValor(parcdContaCorrente, GARMETIX.Financeira.Dominio.enumElementoComum.NC_MSC, "Nivel Contabil MSC", SULibrary.enuGridColumnType.Texto, "ID_PLANO_CONTA", 8)
        locMovimentoContaCorrente.AdicionaElemento(locElemento)
        ObterElementosComuns(locMovimentoContaCorrente)

        Return locMovimentoContaCorrente
    End Function

    Public Function MovimentoMSC(parcdContaCorrente As Integer) As MovimentoContaCorrente Implements IMovimentoContaCorrenteFactory.MovimentoMSC
        Dim locMovimentoContaCorrente As MovimentoContaCorrente

        ' An MSC movement receives only the cached elements that match its code.
        locMovimentoContaCorrente = New MovimentoContaCorrenteMSC
        locMovimentoContaCorrente.cdContaCorrenteTCE = parcdContaCorrente

        ObterElementosComuns(locMovimentoContaCorrente)

        Return locMovimentoContaCorrente
    End Function

    Public Function MovimentoTCE(parcdContaCorrente As Integer) As MovimentoContaCorrente Implements IMovimentoContaCorrenteFactory.MovimentoTCE
        Return Nothing
    End Function
End Class
