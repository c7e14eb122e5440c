' Checks that the PPA and CPE repositories pass requests through to the context they are built on
' and return what it gives. The test doubles at the end stand in for those contexts.
' NaturezaDoContexto and ContextoCPE record the arguments they receive, so the tests can compare
' them with what the repository was asked. Two further tests cover cloning: PLANO_CONTA copies its
' values into a separate instance, while a PPACC_TCE clone sees common elements added to the
' original after cloning.
Imports Torravo.Financeira.Comum
Imports Torravo.Financeira.Contabilidade.Repositorios.CPE
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA
Imports Torravo.Financeira.Contabilidade.Repositorios.PPA.POCOEntities
Imports Xunit
Imports CPEInterfaces = Torravo.Financeira.Contabilidade.Repositorios.CPE.Interfaces
Imports CPEPOCO = Torravo.Financeira.Contabilidade.Repositorios.CPE.POCOEntities
Imports PPAInterfaces = Torravo.Financeira.Contabilidade.Repositorios.PPA.Interfaces

Namespace Testes.RepositoriosPPA

    Public Class RepositoriosPPATestes

        <Fact>
        Public Sub RepositoryNATUREZA_getByVigencia_LeDoContextoPeloAno()
            Dim natureza As New NATUREZA With {.ID = 7, .CODIGO = "3.1.90.11"}
            Dim repositorioDoContexto As New NaturezaDoContexto(natureza)

            ' The repository is given a context whose NATUREZA property is the recording double,
            ' so the call has to travel repository → context → double.
            Dim lidas = New RepositoryNATUREZA(New ContextoPPA(repositorioDoContexto)).getByVigencia(2021).ToList()

            ' The year reaches the context as a Short, 2021S, so a repository that changed or
            ' dropped the exercise would fail here.
            Assert.Equal(2021S, repositorioDoContexto.AnoPedido)
            ' Assert.Same requires the repository to hand back the very object the context
            ' returned, not a mapped copy.
            Assert.Same(natureza, Assert.Single(lidas))
        End Sub

        <Fact>
        Public Sub RepositoryMovimentoCC_TCE_RepassaOPedidoAoContextoCPE()
            Dim contexto As New ContextoCPE()
            Dim ugs As New List(Of Short) From {1, 2}

            ' The arguments are the exercise 2021, month 5, SaldoFinal, only accounts with
            ' movement, current account 107, two UGs and UG 8000.
            Dim lidos = New RepositoryMovimentoCC_TCE(contexto).GetAllByDtMesTipoMovimentoMovimento(2021, 5, enuTipoMovimento.SaldoFinal, True, 107, ugs, 8000S).ToList()

            ' The expected text follows the order of the join in the double. CInt(SaldoFinal)
            ' gives 4, the Boolean prints as True, and the UG list reduces to its count, 2.
            Assert.Equal("2021;5;4;True;107;2;8000", contexto.Pedido)
            ' The double echoes the requested current account into its single row, so 107 here
            ' proves the argument reached it.
            Assert.Equal(107, Assert.Single(lidos).CdContaCorrenteTCE)
        End Sub

        <Fact>
        Public Sub Repositorio_ComContextoQueNaoEPPA_Falha()
            ' The exception comes from the constructor alone, before any query: the repository
            ' casts its context to the PPA kind and a CPE context fails that cast.
            Assert.Throws(Of InvalidCastException)(Function() New RepositoryPLANO_CONTA(New ContextoCPE()))
        End Sub

        <Fact>
        Public Sub PLANO_CONTA_Clone_CopiaOsValoresNumaNovaInstancia()
            Dim original As New PLANO_CONTA With {.ID = 3, .ID_PLANO_CONTA_NIVEL = 9, .CODIGO = "1.1.1", .DsHash = "h", .Tipo = "A"c, .cdContaCorrenteTC = 104}

            Dim copia = DirectCast(original.Clone(), PLANO_CONTA)
            ' Tipo is changed on the copy only. The original keeping 'A' below shows that the copy
            ' is a separate instance, at least for this field.
            copia.Tipo = "S"c

            Assert.NotSame(original, copia)
            ' The integer fields are compared as one array, in the order ID, level, current
            ' account.
            Assert.Equal({3, 9, 104}, {copia.ID, copia.ID_PLANO_CONTA_NIVEL, copia.cdContaCorrenteTC})
            Assert.Equal("1.1.1", copia.CODIGO)
            Assert.Equal("A"c, original.Tipo)
        End Sub

        <Fact>
        Public Sub PPACC_TCE_CloneCompartilhaOsElementosComuns_EListaSeusCampos()
            Dim conta As New PPACC_TCE With {.CdContaCorrenteTCE = 104}
            ' The clone is taken before any common element is added to the original.
            Dim copia = DirectCast(conta.Clone(), PPACC_TCE)

            ' Entries added to the original after cloning must show up through the copy. The copy
            ' therefore works on the same collection, not on a snapshot.
            conta.PPAElementoComum.Add(1, New PPAElementoComum With {.IdElementoComum = 1, .DsCampoElementoComum = "PODER_ORGAO"})
            conta.PPAElementoComum.Add(4, New PPAElementoComum With {.IdElementoComum = 4, .DsCampoElementoComum = "ID_FONTEDESTINACAO"})

            ' The field names are expected in the order their entries were added, keys 1 then 4.
            Assert.Equal(New List(Of String) From {"PODER_ORGAO", "ID_FONTEDESTINACAO"}, copia.GetCamposElementosComuns())
            Assert.Equal(104, copia.CdContaCorrenteTCE)
        End Sub

        ' Test doubles for the contexts that the data layer supplies.

        Private Class NaturezaDoContexto
            Implements PPAInterfaces.IRepositoryNATUREZA
            ''' <summary>
            ''' This single instance is returned by both queries.
            ''' </summary>
            Private ReadOnly _Natureza As NATUREZA
            ''' <summary>
            ''' Holds the last year passed to getByVigencia, and stays 0 until that is called.
            ''' </summary>
            Public AnoPedido As Short

            Public Sub New(parNatureza As NATUREZA)
                _Natureza = parNatureza
            End Sub

            Public Function GetAll() As IEnumerable(Of NATUREZA) Implements PPAInterfaces.IRepositoryNATUREZA.GetAll
                Return {_Natureza}
            End Function

            Public Function getByVigencia(parExercicio As Short) As IEnumerable(Of NATUREZA) Implements PPAInterfaces.IRepositoryNATUREZA.getByVigencia
                AnoPedido = parExercicio
                Return {_Natureza}
            End Function
        End Class

        ''' <summary>
        ''' Only NATUREZA is set, by the constructor. Every other repository property stays Nothing,
        ''' so a call path that reaches one of them fails with a null reference.
        ''' </summary>
        Private Class ContextoPPA
            Implements IPPAContext

            Public Sub New(parNatureza As PPAInterfaces.IRepositoryNATUREZA)
                NATUREZA = parNatureza
            End Sub

            Public ReadOnly Property NomeBancoDados As String = "PPA" Implements IDbContext.NomeBancoDados
            Public ReadOnly Property NATUREZA As PPAInterfaces.IRepositoryNATUREZA Implements IPPAContext.NATUREZA
            Public ReadOnly Property FONTEDESTINACAO As PPAInterfaces.IRepositoryFONTEDESTINACAO Implements IPPAContext.FONTEDESTINACAO
            Public ReadOnly Property PLANO_CONTA As PPAInterfaces.IRepositoryPLANO_CONTA Implements IPPAContext.PLANO_CONTA
            Public ReadOnly Property PLANO_CONTA_RELACIONAMENTO As PPAInterfaces.IRepositoryPLANO_CONTA_RELACIONAMENTO Implements IPPAContext.PLANO_CONTA_RELACIONAMENTO
            Public ReadOnly Property PPACC_TCE As PPAInterfaces.IRepositoryPPACC_TCE Implements IPPAContext.PPACC_TCE
            Public ReadOnly Property PPACC_TCE_Elementos As PPAInterfaces.IRepositoryPPACC_TCE_Elementos Implements IPPAContext.PPACC_TCE_Elementos
            Public ReadOnly Property PPAElementoComum As PPAInterfaces.IRepositoryPPAElementoComum Implements IPPAContext.PPAElementoComum
            Public ReadOnly Property PPAHierarquiaPlanoConta As PPAInterfaces.IRepositoryPPAHierarquiaPlanoConta Implements IPPAContext.PPAHierarquiaPlanoConta
            Public ReadOnly Property PPAPlanoConta As PPAInterfaces.IRepositoryPPAPlanoConta Implements IPPAContext.PPAPlanoConta
            Public ReadOnly Property FUNCAO_DESPESA As PPAInterfaces.IRepositoryFUNCAO_DESPESA Implements IPPAContext.FUNCAO_DESPESA
            Public ReadOnly Property SUBFUNCAO_DESPESA As PPAInterfaces.IRepositorySUBFUNCAO_DESPESA Implements IPPAContext.SUBFUNCAO_DESPESA
            Public ReadOnly Property COMPLEMENTOFONTE As PPAInterfaces.IRepositoryCOMPLEMENTOFONTE Implements IPPAContext.COMPLEMENTOFONTE
        End Class

        ''' <summary>A CPE context whose movement repository records the request it gets.</summary>
        Private Class ContextoCPE
            Implements ICPEContext, CPEInterfaces.IRepositoryMovimentoCC_TCE
            ''' <summary>
            ''' Holds the arguments of the last GetAllByDtMesTipoMovimentoMovimento call, joined
            ''' with semicolons.
            ''' </summary>
            Public Pedido As String

            Public ReadOnly Property NomeBancoDados As String = "CPE2021" Implements IDbContext.NomeBancoDados
            Public ReadOnly Property QueryContaContabil As CPEInterfaces.IRepositoryQueryContaContabil Implements ICPEContext.QueryContaContabil

            Public ReadOnly Property MovimentoCC_TCE As CPEInterfaces.IRepositoryMovimentoCC_TCE Implements ICPEContext.MovimentoCC_TCE
                Get
                    ' The context returns itself as its movement repository, so a repository built
                    ' on it calls straight into the recording method below.
                    Return Me
                End Get
            End Property

            Public Function GetAllByDtMesTipoMovimentoMovimento(parExercicio As Integer, dtMesMovimento As Integer, tipoMovimento As enuTipoMovimento, parSomenteContaComMovimento As Boolean, cdContaCorrenteTCE As Integer, parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) As IEnumerable(Of CPEPOCO.MovimentoCC_TCE) Implements CPEInterfaces.IRepositoryMovimentoCC_TCE.GetAllByDtMesTipoMovimentoMovimento
                ' The UG list is reduced to its Count, so only the number of UGs is recorded, not
                ' their codes.
                Pedido = String.Join(";", parExercicio, dtMesMovimento, CInt(tipoMovimento), parSomenteContaComMovimento, cdContaCorrenteTCE, parUGsComPermissaoImportacao.Count, parCdUG)
                Return {New CPEPOCO.MovimentoCC_TCE With {.CdContaCorrenteTCE = cdContaCorrenteTCE}}
            End Function

            Public Function GetAllByDtMesMovimentoValidacao(parExercicio As Integer, dtMesMovimento As Integer, tipoMovimento As enuTipoMovimento, parSomenteContaComMovimento As Boolean, parUGsComPermissaoImportacao As List(Of Short), parCdUG As Short) As IEnumerable(Of CPEPOCO.MovimentoCC_TCE) Implements CPEInterfaces.IRepositoryMovimentoCC_TCE.GetAllByDtMesMovimentoValidacao
                ' The tests here reach only the query above. Any call to this one throws and makes
                ' the test fail.
                Throw New NotSupportedException()
            End Function
        End Class

    End Class

End Namespace
