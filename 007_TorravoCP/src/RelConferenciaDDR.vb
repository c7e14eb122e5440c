' Exposes the DDR conference data through a service that wraps one DAO, built in the constructor
' from every filter parameter, so all later calls share those filters. The simple method returns
' the DAO's rows as a container. The other method first asks the DAO for the account list and
' turns it into a quoted list. It then runs the account, TCE and MSC queries with that same list
' and hands each result back through a ByRef container. The DTO classes are the row shapes those
' queries fill.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Utils

''' <summary>
''' Row shape that carries the TCE fonte and value next to the MSC fonte and value for one unit and
''' account.
''' </summary>
Public Class RelConferenciaMscTceDTO
    Property cdUnidadeGestora As Integer
    Property cdContaContabil As Long
    Property cdNivelContabil As String
    Property dsConta As String
    Property cdFonteRecurso As Long
    Property dsFonteRecurso As String
    Property cdAplicacaoTCE As String
    Property ID_FONTEDESTINACAO As Long
    Property vlTCE As Decimal
    Property CODIGO_FONTE_DESTINACAO As String
    Property DESCRICAO_FONTE_DESTINACAO As String
    Property vlMSC As Decimal
End Class

Public Class RelConferenciaContaContabilDTO
    Property cdUnidadeGestora As Integer
    Property cdContaContabil As Long
    Property cdNivelContabil As String
    Property dsConta As String
    Property cdFonteRecursoCC As String
    Property cdAplicacaoCC As String
    Property vlCC As Decimal
End Class

Public Class RelConferenciaMscDTO
    Property cdUnidadeGestora As Integer
    Property cdContaContabil As Long
    Property ID_FONTEDESTINACAO As Long
    Property CODIGO_FONTE_DESTINACAO As String
    Property DESCRICAO_FONTE_DESTINACAO As String
    Property vlMSC As Decimal
End Class
Public Class RelConferenciaTceDTO
    Property cdUnidadeGestora As Integer
    Property cdContaContabil As Long
    Property cdFonteRecursoTCE As Long
    Property dsFonteRecursoTCE As String
    Property cdAplicacaoTCE As String
    Property vlTCE As Decimal
End Class

''' <summary>
''' Holds only the account code; ObterListaConta returns these to build the account list.
''' </summary>
Public Class RelContaContabil
    Property cdContaContabil As Integer
End Class

Public Class ConferenciaDDRServico
    Implements IConferenciaDDRServico
''' <summary>
''' Created once in the constructor and reused by every query method.
''' </summary>
Private glfRelConferenciaDDRDAO As IRelConferenciaDDRDAO
    Public Sub New(ByVal parUnidadeGestora As String,
                    ByVal parExercicio As Integer,
                    ByVal parDataInicial As String,
                    ByVal parDataFinal As String,
                    ByVal parCtaCorrente As Long,
                    ByVal parCtaContabil As Long,
                    ByVal parContasAnaliticas As String,
                    ByVal parEnumTipoRegistro As enuFiltroTipoRegistro,
                    ByVal parPrefixoPPA As String,
                    ByVal parPrefixoSQL As String,
                    ByVal parAplicacao As Boolean,
                    ByVal parMascaraAplicacao As String,
                    ByVal parFiltroGrid As clsFiltro)
        glfRelConferenciaDDRDAO = New RelConferenciaDDRDAO(parUnidadeGestora, parExercicio, parDataInicial, parDataFinal, parCtaCorrente, parCtaContabil, parContasAnaliticas, parEnumTipoRegistro, parPrefixoPPA, parPrefixoSQL, parAplicacao, parMascaraAplicacao, parFiltroGrid)
    End Sub

    Public Function ObterDadosConferenciaTceMsc(parDataBaseMvto As VBLibrary.DAODatabase) As SULibrary.clsContainer Implements IConferenciaDDRServico.ObterDadosConferenciaTceMsc
        Return glfRelConferenciaDDRDAO.ObterDadosConferenciaTceMsc(parDataBaseMvto).ToContainer()
    End Function

    Public Function ObterDadosConferenciaContaContabilTceMsc(parDataBaseMvto As DAODatabase, ByRef parContainerValoresCC As SULibrary.clsContainer, ByRef parContainerValoresTCE As SULibrary.clsContainer, ByRef parContainerValoresMSC As SULibrary.clsContainer) As Boolean Implements IConferenciaDDRServico.ObterDadosConferenciaContaContabilTceMsc

        Dim lstContas As List(Of RelContaContabil) = glfRelConferenciaDDRDAO.ObterListaConta(parDataBaseMvto)

        ' Seeded with '0' so the list is never empty, even when no account is returned; accounts
        ' 111 and 222 give "'0', '111', '222'".
        Dim strContas As AutoStringBuilder = "'0'"

        For Each Conta In lstContas
            strContas &= String.Format(", '{0}'", Conta.cdContaContabil)
        Next
        ' For PR, rows that match on every column except cdFonteRecursoCC collapse into one, with
        ' their fonte codes joined by ", ". Two rows that differ only in fonte 1 and 2 become one
        ' row with "1, 2". Because vlCC is part of the key, values are not summed, and rows with
        ' different values stay apart.
        If glbUFPrefeitura = "PR" Then
            parContainerValoresCC = glfRelConferenciaDDRDAO.ObterConferenciaContaContabil(strContas, parDataBaseMvto).GroupBy(Function(c) New With {Key c.cdAplicacaoCC, Key c.cdContaContabil, Key c.cdNivelContabil, Key c.cdUnidadeGestora, Key c.dsConta, Key c.vlCC}).Select(Function(b) New RelConferenciaContaContabilDTO With {.cdAplicacaoCC = b.Key.cdAplicacaoCC, .cdContaContabil = b.Key.cdContaContabil, .cdFonteRecursoCC = String.Join(", ", b.Select(Function(c) c.cdFonteRecursoCC)), .cdNivelContabil = b.Key.cdNivelContabil, .cdUnidadeGestora = b.Key.cdUnidadeGestora, .dsConta = b.Key.dsConta, .vlCC = b.Key.vlCC}).ToList.ToContainer()
        Else
            parContainerValoresCC = glfRelConferenciaDDRDAO.ObterConferenciaContaContabil((strContas), parDataBaseMvto).ToContainer()
        End If
        ' The TCE and MSC queries get the same account list as the account query, so the three
        ' containers cover the same accounts.
        parContainerValoresTCE = glfRelConferenciaDDRDAO.ObterDadosConferenciaTce((strContas), parDataBaseMvto).ToContainer()
        parContainerValoresMSC = glfRelConferenciaDDRDAO.ObterDadosConferenciaMsc((strContas), parDataBaseMvto).ToContainer()

        ' The data always comes back in the three ByRef containers, and the return value is always
        ' True.
        Return True
    End Function


End Class
