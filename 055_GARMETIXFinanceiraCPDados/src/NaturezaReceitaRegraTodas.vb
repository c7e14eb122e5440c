''' <summary>
''' The "Todas" filter of each municipal tax in a rule set: the rule set's own filters for the
''' tax (principal, fines and interest, active debt and its fines, monetary update) joined by OR,
''' so that a rule set that names every part of a tax also has their whole.
''' </summary>
Friend Module NaturezaReceitaRegraTodas

    ''' <summary>
    ''' Builds one OR condition from per-part filters. Pieces that are Nothing or whitespace are
    ''' dropped, and the rest are joined by " OR " inside spaced parentheses. For pieces "A",
    ''' Nothing, "  ", "B" the result is " (A OR B) ". When every piece is blank the result is " ()
    ''' ", not Nothing. The order of the pieces only sets the order of the text.
    ''' </summary>
    Private Function Juntar(ParamArray parFiltros() As String) As String
        ' If the text is later combined with AND, the parentheses keep the OR group whole, since
        ' AND binds tighter than OR in SQL. The outer spaces let it be concatenated without extra
        ' separators.
        Return " (" & String.Join(" OR ", parFiltros.Where(Function(f) Not String.IsNullOrWhiteSpace(f))) & ") "
    End Function

    ''' <summary>
    ''' Combines five IPTU pieces: the tax, its fines and interest, fines and interest on its active
    ''' debt, its active debt, and its monetary update. It reads only per-part properties, never a
    ''' Todas property, so an implementer that passes Me does not call back into itself.
    ''' </summary>
    Friend Function ObterIPTUTodas(parRegra As INaturezaReceitaRegraDAO) As String
        Return Juntar(parRegra.ObterSQLFiltroReceitaImpostoPropriedadePredialTerritorialUrbana, parRegra.ObterSQLFiltroReceitaMultaJuroMoraIPTU,
                      parRegra.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTU, parRegra.ObterSQLFiltroReceitaReceitaDividaAtivaIPTU,
                      parRegra.ObterSQLFiltroReceitaAtualizacaoMonetariaIPTU)
    End Function

    ''' <summary>
    ''' ITBI has four pieces, with no monetary-update piece in this combination.
    ''' </summary>
    Friend Function ObterITBITodas(parRegra As INaturezaReceitaRegraDAO) As String
        Return Juntar(parRegra.ObterSQLFiltroReceitaImpostoTransmissaoInterVivos, parRegra.ObterSQLFiltroReceitaMultaJuroMoraITBI,
                      parRegra.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaITBI, parRegra.ObterSQLFiltroReceitaReceitaDividaAtivaITBI)
    End Function

    ''' <summary>
    ''' Has the same five-piece shape as IPTU, over the ISS properties.
    ''' </summary>
    Friend Function ObterISSTodas(parRegra As INaturezaReceitaRegraDAO) As String
        Return Juntar(parRegra.ObterSQLFiltroReceitaImpostoSobreServicosQualquerNatureza, parRegra.ObterSQLFiltroReceitaMultaJuroMoraISS,
                      parRegra.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISS, parRegra.ObterSQLFiltroReceitaReceitaDividaAtivaISS,
                      parRegra.ObterSQLFiltroReceitaAtualizacaoMonetariaISS)
    End Function

    ''' <summary>
    ''' The active-debt piece here is ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN, not
    ''' a plain ReceitaDividaAtiva property as for IPTU, ITBI and ISS.
    ''' </summary>
    Friend Function ObterISQNTodas(parRegra As INaturezaReceitaRegraDAO) As String
        Return Juntar(parRegra.ObterSQLFiltroReceitaImpostoSobreRendaProventosQualquerNatureza, parRegra.ObterSQLFiltroReceitaMultaJuroMoraISQN,
                      parRegra.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaISQN, parRegra.ObterSQLFiltroReceitaReceitaDividaAtivaMultaJuroMoraISQN,
                      parRegra.ObterSQLFiltroReceitaAtualizacaoMonetariaISQN)
    End Function

    ''' <summary>
    ''' Has four pieces. The active-debt piece is ObterSQLFiltroReceitaDividaAtivaIPTR, without the
    ''' doubled Receita of the other taxes.
    ''' </summary>
    Friend Function ObterIPTRTodas(parRegra As INaturezaReceitaRegraDAO) As String
        Return Juntar(parRegra.ObterSQLFiltroReceitaImpostoSobrePropriedadeTerritorialRural, parRegra.ObterSQLFiltroReceitaMultaJuroMoraIPTR,
                      parRegra.ObterSQLFiltroReceitaMultaJuroMoraDividaAtivaIPTR, parRegra.ObterSQLFiltroReceitaDividaAtivaIPTR)
    End Function

End Module

Partial Public Class NaturezaReceitaRegra13DAO

    ''' <summary>
    ''' Private, so it is reachable only through an INaturezaReceitaRegraDAO reference. The getter
    ''' rebuilds the text on each read.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            ' Passing Me makes the helper read this class's own implementations, so rule set 13's
            ' filters decide what goes inside the parentheses.
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    ''' <summary>
    ''' Only the Regra13 and Regra18 parts give ISS a combined filter.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaISSTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            Return ObterISSTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class

Partial Public Class NaturezaReceitaRegra18DAO

    ''' <summary>
    ''' Wired the same way as in NaturezaReceitaRegra13DAO; the text differs only as far as rule set
    ''' 18's per-part filters differ.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISSTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISSTodas
        Get
            Return ObterISSTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class

Partial Public Class NaturezaReceitaRegra19DAO

    ''' <summary>
    ''' From rule set 19 on, these parts combine IPTU, ITBI, ISQN and IPTR, each through the shared
    ''' module helper.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class

Partial Public Class NaturezaReceitaRegra20DAO

    ''' <summary>
    ''' A change to ObterIPTUTodas in the module reaches this property and every other rule set's
    ''' IPTU combination at once.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class

Partial Public Class NaturezaReceitaRegra21DAO

    ''' <summary>
    ''' Rule set 21's IPTU pieces are read at the moment of the call, so a change to one of its
    ''' per-part filters shows here without further edits.
    ''' </summary>
    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class

Partial Public Class NaturezaReceitaRegra22DAO

    Private ReadOnly Property ObterSQLFiltroReceitaIPTUTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTUTodas
        Get
            Return ObterIPTUTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaITBITodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaITBITodas
        Get
            Return ObterITBITodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaISQNTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaISQNTodas
        Get
            Return ObterISQNTodas(Me)
        End Get
    End Property

    Private ReadOnly Property ObterSQLFiltroReceitaIPTRTodas() As String Implements INaturezaReceitaRegraDAO.ObterSQLFiltroReceitaIPTRTodas
        Get
            ' If rule set 22 returns Nothing or whitespace for all four IPTR pieces, this property
            ' yields " () ".
            Return ObterIPTRTodas(Me)
        End Get
    End Property

End Class
