' Builds a fixed list of allowed combinations of a modalidade code, a numeric tipo and a
' finalidade, with each part resolved to a database id for the prefeitura's country and the "RS"
' unit. GetDados is the single entry point. It returns an empty list when the unit code is 0;
' otherwise it runs each per-modalidade Add method in a fixed order. Every Add method feeds
' hard-coded triples through AdicionaItemListaRelacionamento, which looks up the three ids and
' keeps a triple only when all three are positive. cdPais and cdUF are the instance state shared
' by every lookup, and both are fixed when the object is created.
Imports [AS].Comum

''' <summary>
''' Supplies its rows to the base clsTabelaFixa through the overridden Tabela, CamposKey and
''' GetDados members. The generic argument binds the base to the nested clsItem, so each row
''' GetDados produces carries exactly the three foreign-key properties declared at the bottom of
''' this class.
''' </summary>
Public Class clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE
    Inherits clsTabelaFixa(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem)

    ''' <summary>
    ''' Table name exposed through Tabela; nothing in this class assigns the field after its
    ''' initializer runs, so each instance reports the same text.
    ''' </summary>
    Private _Tabela As String = "MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE"
    ''' <summary>
    ''' Overrides the base member with the fixed name above; it is read-only, so callers cannot
    ''' redirect an instance to another table.
    ''' </summary>
    Public Overrides ReadOnly Property Tabela() As String
        Get
            Return _Tabela
        End Get
    End Property

    ''' <summary>
    ''' One key column per clsItem property, spelled exactly like those properties and in the same
    ''' order. Renaming a clsItem property without editing this array, or the reverse, leaves the
    ''' key names and the row properties out of step.
    ''' </summary>
    Private _CamposKey() As String = {"FK_MODALIDADE_TCE", "FK_TIPOLICITACAO_TCE", "FK_FINALIDADE_PROCESSO_TCE"}
    ''' <summary>
    ''' Hands back the field array itself rather than a copy, so a caller that writes into an
    ''' element changes the key list that every later call on this instance sees.
    ''' </summary>
    Public Overrides ReadOnly Property CamposKey() As String()
        Get
            Return _CamposKey
        End Get
    End Property

    ''' <summary>
    ''' Resolved once, while the instance is being constructed, from the prefeitura's country code
    ''' and the literal "RS". Nothing recomputes it, so an instance built while this lookup yields 0
    ''' returns an empty list from every GetDados call for its whole life; only a new instance picks
    ''' up a later value. The initializer reads glbPrefeitura.cdPais directly, so it does not depend
    ''' on cdPais below being initialized first.
    ''' </summary>
    Private Property cdUF As Short = clsUnidadeFederacaoRepository.RetornaCodigoUF(modXLIB.glbPrefeitura.cdPais, "RS")

    ''' <summary>
    ''' Captured at construction and passed, together with cdUF, to each of the three repository
    ''' lookups made for every row. A later change to glbPrefeitura.cdPais is not seen by an
    ''' instance that already exists.
    ''' </summary>
    Private Property cdPais As Short = modXLIB.glbPrefeitura.cdPais


    ''' <summary>
    ''' Wraps three ids that have already been resolved into a new clsItem. Its only caller invokes
    ''' it after IdentificadorPossuiValorValido has passed, so every clsItem in GetDados's result
    ''' holds three positive ids.
    ''' </summary>
    Private Function Item(idModalidadeTce As Integer, idTipoLicitacaoTce As Integer, idFinalidadeProcessoTce As Integer) As clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem
        Return New clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem With {
            .FK_MODALIDADE_TCE = idModalidadeTce,
            .FK_TIPOLICITACAO_TCE = idTipoLicitacaoTce,
            .FK_FINALIDADE_PROCESSO_TCE = idFinalidadeProcessoTce
        }
    End Function

    ''' <summary>
    ''' Rebuilds the result from scratch on each call, with no caching in this class, so each call
    ''' goes through every repository lookup again. The Add methods make 267
    ''' AdicionaItemListaRelacionamento calls in all, with three lookups each. The returned list
    ''' therefore holds anywhere from 0 to 267 rows, depending on how many triples resolve to
    ''' positive ids for this country and unit.
    ''' </summary>
    Public Overrides Function GetDados() As IEnumerable(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem)
        ' A new list on every call, so a caller can add to or remove from what it receives without
        ' affecting the next call.
        Dim Dados As New List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem)

        ' With a unit code of 0 no repository lookup is attempted at all. The caller still
        ' receives an empty list rather than Nothing, so it can enumerate the result without a
        ' null check.
        If cdUF = 0 Then Return Dados
        ' Se não carregou a prefeitura, não carregamos a tabela, bug da demanda#41100

        AddConcorrenciaLei14133EletronicaCCE(Dados)
        ' This method and the CCE call just above add the same 40 tipo/finalidade pairs, in the
        ' same order, and differ only in the modalidade code. Editing one list without the other
        ' makes the two sets of rows diverge.
        AddConcorrenciaLei14133PresencialCCP(Dados)
        ' PCE, PCP (next line), PRE and PRP each add the same 11 pairs: tipo 2 with five
        ' finalidades, and tipo 9 with those five plus JulgamentoDaPropostaDeLance. Only the order
        ' of calls inside these methods differs, which changes row order but not content.
        AddPregaoLei14133EletronicaPCE(Dados)
        AddPregaoLei14133PresencialPCP(Dados)
        AddChamamentoPublicoCHP(Dados)
        AddChamamentoPublicoCredenciamentoCPC(Dados)
        AddConcorrenciaCNC(Dados)
        AddConcursoCNS(Dados)
        AddConviteCNV(Dados)
        ' LEI adds two tipo 3 rows, FaseDePropostaOuLance and JulgamentoDaPropostaDeLanceDeLeilao.
        ' LEE on the next line adds only the first of these.
        AddLeilaoPresencialLEI(Dados)
        AddLeilaoEletronicoLEE(Dados)
        AddPregaoEletronicoPRE(Dados)
        AddPregaoPresencialPRP(Dados)
        AddProcessoDispensaPRD(Dados)
        AddProcessoDispensaEletronicaPDE(Dados)
        AddProcessoInexigibilidadePRI(Dados)
        AddRegistroPrecoOutroOrgaoRPO(Dados)
        ' The order of the result follows this call sequence and, inside each method, the order of
        ' its Add calls. The declaration order of the methods below has no effect on it.
        AddTomadaPrecosTMP(Dados)

        ' An empty list comes back both for a zero unit code and when every lookup fails, and the
        ' result alone does not tell these two cases apart.
        Return Dados
    End Function

    ''' <summary>
    ''' Adds twenty "TMP" rows. They are the same pairs that AddConviteCNV adds, except at tipo 9,
    ''' where this method uses FaseDeJulgamento and CNV uses FaseIsoladaDeAberturaDeEnvelope
    ''' instead.
    ''' </summary>
    Private Sub AddTomadaPrecosTMP(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        ' Tipos 3, 6, 7, 4 and 8 get one row each, always with JulgamentoDaPropostaDeLance. Their
        ' listing order, 3, 6, 7, 4, 8, carries through into the result.
        AdicionaItemListaRelacionamento(Dados, "TMP", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 11 takes three finalidades. The same three appear for tipo 11 in AddConviteCNV,
        ' AddConcorrenciaLei14133PresencialCCP and AddConcorrenciaLei14133EletronicaCCE.
        AdicionaItemListaRelacionamento(Dados, "TMP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "TMP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "TMP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 9 takes five finalidades, so if one FinalidadeTCE text resolves to id 0, this block
        ' yields four rows instead of five and raises no error.
        AdicionaItemListaRelacionamento(Dados, "TMP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "TMP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "TMP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "TMP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "TMP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipos 12, 13 and 14 again take only JulgamentoDaPropostaDeLance, one row each.
        AdicionaItemListaRelacionamento(Dados, "TMP", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "TMP", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 16 takes four finalidades, the same four that AddRegistroPrecoOutroOrgaoRPO pairs
        ' with tipo 15.
        AdicionaItemListaRelacionamento(Dados, "TMP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "TMP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "TMP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "TMP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Covers only tipo 15, with four finalidades. AddProcessoInexigibilidadePRI holds these same
    ''' four plus FaseDeJulgamento.
    ''' </summary>
    Private Sub AddRegistroPrecoOutroOrgaoRPO(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "RPO", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "RPO", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "RPO", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "RPO", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Five rows, all for tipo 15. The FaseDeJulgamento row first is what separates this set from
    ''' the RPO set.
    ''' </summary>
    Private Sub AddProcessoInexigibilidadePRI(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PRI", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRI", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRI", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRI", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRI", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Adds seventeen rows over tipos 2, 3, 4 and 9. Tipos 2 and 9 carry exactly the pairs shared
    ''' by PRE, PRP, PCE and PCP. Tipos 3 and 4 add rows built on FaseIsoladaDeAberturaDeEnvelope
    ''' among others.
    ''' </summary>
    Private Sub AddProcessoDispensaEletronicaPDE(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PDE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PDE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PDE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PDE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PDE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 3 takes four finalidades. These are the four that AddConcorrenciaCNC pairs with
        ' tipo 3, minus CNC's extra JulgamentoDaPropostaDeLanceDeLeilao row.
        AdicionaItemListaRelacionamento(Dados, "PDE", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
        AdicionaItemListaRelacionamento(Dados, "PDE", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "PDE", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PDE", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 4 gets only two finalidades here, against three for tipo 4 in AddConcorrenciaCNC.
        AdicionaItemListaRelacionamento(Dados, "PDE", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "PDE", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 9 takes six finalidades, identical to the tipo 9 block in AddPregaoEletronicoPRE
        ' apart from call order.
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PDE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
    End Sub
    ''' <summary>
    ''' All eight rows use tipo 15, one for each finalidade used in this class except
    ''' FaseIsoladaDeAberturaComHabilitacao, JulgamentoDaPropostaDeLanceDeLeilao and
    ''' JulgamentoTecnicaPonderadaPelasDemais.
    ''' </summary>
    Private Sub AddProcessoDispensaPRD(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PRD", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
    End Sub

    ''' <summary>
    ''' Adds eleven "PRP" rows over tipos 2 and 9. The set is identical to PRE's; only the call
    ''' order inside the tipo 9 block differs.
    ''' </summary>
    Private Sub AddPregaoPresencialPRP(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PRP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PRP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
    End Sub

    ''' <summary>
    ''' Adds eleven "PRE" rows over tipos 2 and 9; the same pairs also come from PRP, PCE and PCP.
    ''' </summary>
    Private Sub AddPregaoEletronicoPRE(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PRE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' The tipo 9 block starts with FaseDaInversaoComHabilitacao before TodasOpcoesAplicaveis,
        ' the reverse of the tipo 2 block above. Only the row order is affected.
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PRE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))

    End Sub

    ''' <summary>
    ''' Two rows, both for tipo 3. This method and AddConcorrenciaCNC are the only ones that use
    ''' JulgamentoDaPropostaDeLanceDeLeilao.
    ''' </summary>
    Private Sub AddLeilaoPresencialLEI(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "LEI", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
        AdicionaItemListaRelacionamento(Dados, "LEI", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLanceDeLeilao))
    End Sub

    ''' <summary>
    ''' A single row. If any of its three lookups yields 0, "LEE" contributes nothing to the result.
    ''' </summary>
    Private Sub AddLeilaoEletronicoLEE(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "LEE", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
    End Sub

    ''' <summary>
    ''' Adds twenty "CNV" rows, grouped by tipo like AddTomadaPrecosTMP: one
    ''' JulgamentoDaPropostaDeLance row each for tipos 3, 6, 7, 4, 8, 12, 13 and 14, and several
    ''' finalidades for 11, 9 and 16.
    ''' </summary>
    Private Sub AddConviteCNV(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CNV", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNV", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNV", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 9 here ends with FaseIsoladaDeAberturaDeEnvelope and has no FaseDeJulgamento row.
        ' This is the one point where this method differs from AddTomadaPrecosTMP.
        AdicionaItemListaRelacionamento(Dados, "CNV", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNV", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNV", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNV", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CNV", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNV", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNV", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 16 takes the same four finalidades as tipo 16 in AddTomadaPrecosTMP, in the same
        ' order.
        AdicionaItemListaRelacionamento(Dados, "CNV", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNV", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNV", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNV", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Five rows over tipos 1, 11 and 15, using only FaseIsoladaDaVenceComHabilitacao and
    ''' FaseRecursalDasAnteriores. Tipo 1 gets only the latter.
    ''' </summary>
    Private Sub AddConcursoCNS(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CNS", 1, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CNS", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNS", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CNS", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNS", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' At 50 rows this is the largest block, covering tipos 2, 3, 6, 7, 4, 8, 11, 9, 12, 13, 14 and
    ''' 16. Its tipo 3 block contains the only use of JulgamentoDaPropostaDeLanceDeLeilao outside
    ''' AddLeilaoPresencialLEI.
    ''' </summary>
    Private Sub AddConcorrenciaCNC(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        ' Tipo 2 takes the five finalidades that every method using tipo 2 gives it.
        AdicionaItemListaRelacionamento(Dados, "CNC", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNC", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CNC", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 3 takes five finalidades: the four that AddProcessoDispensaEletronicaPDE uses for
        ' tipo 3, plus JulgamentoDaPropostaDeLanceDeLeilao.
        AdicionaItemListaRelacionamento(Dados, "CNC", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CNC", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 3, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLanceDeLeilao))
        ' Tipos 6, 7, 4, 8 and 12 each get the same three finalidades. Where TMP and CNV give
        ' these tipos only JulgamentoDaPropostaDeLance, this method adds both
        ' FaseIsoladaDeAbertura rows as well.
        AdicionaItemListaRelacionamento(Dados, "CNC", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 11 is the CCP/CCE tipo 11 set plus an extra FaseDePropostaOuLance row.
        AdicionaItemListaRelacionamento(Dados, "CNC", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDePropostaOuLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNC", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 9 takes seven finalidades: the CCP/CCE tipo 9 set plus
        ' FaseIsoladaDeAberturaDeEnvelope.
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' JulgamentoTecnicaPonderadaPelasDemais is paired with tipos 9, 13, 14 and 16 here. CCP
        ' and CCE pair it with the same four tipos, and no other method uses it.
        AdicionaItemListaRelacionamento(Dados, "CNC", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CNC", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipos 13 and 14 take four finalidades each: the three given to tipo 12 plus
        ' JulgamentoTecnicaPonderadaPelasDemais.
        AdicionaItemListaRelacionamento(Dados, "CNC", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CNC", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CNC", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CNC", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 16 takes six finalidades. Compared with the CCP/CCE tipo 16 blocks it adds
        ' FaseIsoladaDeAberturaDeEnvelope.
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaDeEnvelope))
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CNC", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
    End Sub

    ''' <summary>
    ''' A single tipo 15 row with FaseRecursalDasAnteriores. A failed lookup therefore removes "CPC"
    ''' from the result entirely.
    ''' </summary>
    Private Sub AddChamamentoPublicoCredenciamentoCPC(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CPC", 15, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Ten rows over tipos 11, 9 and 16. Tipos 11 and 16 get the same three finalidades, and tipo 9
    ''' adds FaseDeJulgamento to them.
    ''' </summary>
    Private Sub AddChamamentoPublicoCHP(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CHP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CHP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CHP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CHP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CHP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CHP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CHP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CHP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CHP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CHP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
    End Sub

    ''' <summary>
    ''' Eleven "PCP" rows; the pairs and their order match AddPregaoLei14133EletronicaPCE exactly.
    ''' </summary>
    Private Sub AddPregaoLei14133PresencialPCP(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
    End Sub

    ''' <summary>
    ''' Eleven "PCE" rows, the same pairs as PCP, PRE and PRP.
    ''' </summary>
    Private Sub AddPregaoLei14133EletronicaPCE(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "PCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "PCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
    End Sub
    ''' <summary>
    ''' Forty rows over tipos 2, 4, 6, 7, 10, 1, 8, 11, 9, 14, 12, 13 and 16.
    ''' AddConcorrenciaLei14133EletronicaCCE repeats them pair for pair and in the same order.
    ''' </summary>
    Private Sub AddConcorrenciaLei14133PresencialCCP(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipos 4, 6, 7, 8 and 12 each pair with FaseIsoladaDeAberturaComHabilitacao and
        ' JulgamentoDaPropostaDeLance. Unlike AddConcorrenciaCNC, this method adds no
        ' FaseIsoladaDeAberturaDeEnvelope row for them.
        AdicionaItemListaRelacionamento(Dados, "CCP", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCP", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCP", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 10 appears only in this method and in AddConcorrenciaLei14133EletronicaCCE, each
        ' time with four finalidades.
        AdicionaItemListaRelacionamento(Dados, "CCP", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCP", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 1 gets a single FaseRecursalDasAnteriores row, as it does in AddConcursoCNS and in
        ' the CCE method.
        AdicionaItemListaRelacionamento(Dados, "CCP", 1, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCP", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        ' Tipo 9 takes six finalidades, ending with JulgamentoTecnicaPonderadaPelasDemais instead
        ' of the JulgamentoDaPropostaDeLance used by PRE, PRP, PCE and PCP.
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCP", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        ' Tipos 14 and 13 take three finalidades each: FaseIsoladaDeAberturaComHabilitacao,
        ' JulgamentoTecnicaPonderadaPelasDemais and JulgamentoDaPropostaDeLance.
        AdicionaItemListaRelacionamento(Dados, "CCP", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CCP", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCP", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCP", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CCP", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        ' Tipo 16 takes five finalidades, the TMP/CNV tipo 16 set plus
        ' JulgamentoTecnicaPonderadaPelasDemais.
        AdicionaItemListaRelacionamento(Dados, "CCP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCP", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
    End Sub
    ''' <summary>
    ''' Forty "CCE" rows whose tipo/finalidade pairs and order are identical to
    ''' AddConcorrenciaLei14133PresencialCCP.
    ''' </summary>
    Private Sub AddConcorrenciaLei14133EletronicaCCE(Dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem))
        AdicionaItemListaRelacionamento(Dados, "CCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 2, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 4, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 6, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 7, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCE", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 10, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 1, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 8, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCE", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 11, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDeJulgamento))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 9, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CCE", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CCE", 14, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 12, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDeAberturaComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
        AdicionaItemListaRelacionamento(Dados, "CCE", 13, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoDaPropostaDeLance))
        AdicionaItemListaRelacionamento(Dados, "CCE", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseDaInversaoComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.TodasOpcoesAplicaveis))
        AdicionaItemListaRelacionamento(Dados, "CCE", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseIsoladaDaVenceComHabilitacao))
        AdicionaItemListaRelacionamento(Dados, "CCE", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.FaseRecursalDasAnteriores))
        AdicionaItemListaRelacionamento(Dados, "CCE", 16, clsTceRS.FinalidadeTCE(clsTceRS.enuFinalidadeProcessoTCE.JulgamentoTecnicaPonderadaPelasDemais))
    End Sub


    ''' <summary>
    ''' Resolves one hard-coded triple into ids and appends it when valid. Each part goes through
    ''' its own repository with the shared cdPais and cdUF. The triple is appended only when
    ''' IdentificadorPossuiValorValido accepts all three ids. A rejected triple is dropped silently:
    ''' no exception, no marker row, and the caller's list is left unchanged.
    ''' </summary>
    Private Sub AdicionaItemListaRelacionamento(dados As List(Of clsTabelaFixa_TCERS_MODALIDADE_X_TIPO_LICITACAO_X_FINALIDADE.clsItem), cdModalidadeTce As String,
                                                cdTipoLicitacaoTce As Short, cdFinalidadeProcessoTce As String)

        ' Me.cdPais and Me.cdUF are the same members the next two lines use without the prefix.
        ' All three lookups always run, even when this one has already returned 0.
        Dim idModalidadeTce As Integer = clsModalidadeRepository.RetornaIdModalidadeTce(Me.cdPais, Me.cdUF, cdModalidadeTce)
        ' The tipo arrives as a Short, so the integer literals at the call sites must fit the
        ' Short range (-32768 to 32767).
        Dim idTipoLicitacaoTce As Integer = clsTipoLicitacaoRepository.RetornaIDTipoLicitacaoTCE(cdPais, cdUF, cdTipoLicitacaoTce)
        ' The finalidade code is the String produced by clsTceRS.FinalidadeTCE; this class passes
        ' it through without inspecting it.
        Dim idFinalidadeProcessoTce As Integer = clsFinalidadeProcessoRepository.RetornaIDFinalidadeProcessoTCE(cdPais, cdUF, cdFinalidadeProcessoTce)

        ' Worked example: lookups returning 12, 0 and 5 make the check false, so the triple is
        ' skipped and the list keeps its previous count.
        If IdentificadorPossuiValorValido(idModalidadeTce, idTipoLicitacaoTce, idFinalidadeProcessoTce) Then
            ' No duplicate check is made, so two calls with the same arguments add two equal rows.
            dados.Add(Item(idModalidadeTce, idTipoLicitacaoTce, idFinalidadeProcessoTce))
        End If
    End Sub

    ''' <summary>
    ''' A pure check with no side effects; it looks only at the three ids already resolved by its
    ''' caller.
    ''' </summary>
    Private Function IdentificadorPossuiValorValido(idModalidadeTce As Integer, idTipoLicitacaoTce As Integer,
                           idFinalidadeProcessoTce As Integer) As Boolean

        ' Zero and negative ids are both rejected. AndAlso stops at the first comparison that
        ' fails; for example, (4, 7, -1) evaluates all three comparisons and returns False, while
        ' (0, 7, 9) returns False after the first.
        Return idModalidadeTce > 0 AndAlso idTipoLicitacaoTce > 0 AndAlso idFinalidadeProcessoTce > 0
    End Function

    ''' <summary>
    ''' Plain row carrier with no constructor logic. Its Integer properties start at 0 until
    ''' assigned, which is why Item sets all three from values checked to be positive.
    ''' </summary>
    Public Class clsItem

        ''' <summary>
        ''' Property names must stay equal to the entries of _CamposKey, which lists them in this
        ''' same order.
        ''' </summary>
        Public Property FK_MODALIDADE_TCE As Integer
        Public Property FK_TIPOLICITACAO_TCE As Integer
        Public Property FK_FINALIDADE_PROCESSO_TCE As Integer

    End Class
End Class
