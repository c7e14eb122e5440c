' Looks up what a retention entry can be posted against, depending on the retention type. Type 1
' takes the retention-group accounts of the chart valid on 31 December of the exercise year, lists
' them through modPlanoConta.subBuscaPlano and keeps the first account code in glbItemSelect. Any
' other type fills the shared glb lookup settings and a SQL query over the unit's revenues, then
' opens supConsultaTabela2. Both paths then may point glbNomeDatabase at the entry system's MDB
' file and always clear glbWhere, so a caller must set glbWhere before the call.
#Region "Option_Explicit"
Option Explicit On
Option Strict Off

#End Region

Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Core.Exceptions
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports SULibrary
Imports CP.Geral

Partial Module modPROJCORP



#Region "Seção de Declarações"


#End Region


    '------------------------------------------------------------------------------------------
    '------------------------------------- REGULAR --------------------------------------------
    '------------------------------------------------------------------------------------------

    'Função responsável pela consulta as contas para a ueserção dos lançamentos



    Public Function funConsultaContaRetencaoEmpenho(parTipoContaRetencao As Short, parCdUG As Short) As Boolean

        'VARIÁVEIS DE USO LOCAL
        Dim lngPlano As Integer, strContasPlano As String
        Dim loConsultaTabela As clsContainer
        Dim objPlanoCtaSellenorAssunto As Torravo.CP.clsPlanoCtaSellenorAssunto
        'Utilizada para selecionar no grid suspenso o plano de contas ao então inclusão da retenção
        glbItemSelect = 0
        loConsultaTabela = New clsContainer
        objPlanoCtaSellenorAssunto = New Torravo.CP.clsPlanoCtaSellenorAssunto

        'Retorna Plano
        If parTipoContaRetencao = 1 Then
            ' The chart is chosen by the date 31 December of glbExercicio, built as a dd/mm/yyyy
            ' string, so 2023 gives "31/12/2023" and every later date argument uses the same day.
            lngPlano = fugBuscaVigenciaPlanoConta(VB6Methods.CDate6("31/12/" & glbExercicio))
            objPlanoCtaSellenorAssunto.Inicializar(lngPlano, "", "", "", "", VB6Methods.CDate6("31/12/" & glbExercicio))
            ' Returns the account codes of the retention group as one comma-separated string,
            ' ready to drop inside an SQL IN list.
            strContasPlano = objPlanoCtaSellenorAssunto.funRetornaContas(enuCodigoGruposAssuntoPlano.PCRetencaoPrazoExig, ",", VB6Methods.CDate6("31/12/" & glbExercicio))
            ' An empty list would leave "in ()", which is invalid SQL, so "0" is put in its place
            ' and the filter still runs.
            If Trim(strContasPlano) = "" Then
                strContasPlano = "0"
            End If
            ' Keeps analytic accounts ('A') from the list for the creating unit, linked to unit
            ' 9999 or to parCdUG, plus synthetic accounts ('S') that have at least one such
            ' analytic child in PPAHierarquiaPlanoConta.
            modPlanoConta.subBuscaPlano("(" + "(PPAOCOR.cdContaContabil in (" & strContasPlano & ")" & _
       " AND idTipoConta = 'A'" & _
       " AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & _
       " AND (PPAOCOR.cdUGVinculada = 9999 OR PPAOCOR.cdUGVinculada = " & parCdUG & "))" & _
           " OR (PPAOcor.idTipoConta = 'S'" & _
                "    AND EXISTS (SELECT 1 from PPAHierarquiaPlanoConta DD, PPAPlanoContaOcorrencia  CC" & _
                                "                 WHERE DD.cdContaContabilPai = PPAOcor.cdContaContabil And cc.cdContaContabil = DD.cdContaContabil" & _
                                "                   AND cc.cdContaContabil in (" & strContasPlano & ")" & _
                                "                         AND idTipoConta = 'A'" & _
                                "                         AND cdUnidadeGestora = " & Val(glbCdUgCriacao) & _
                                "                         AND (cc.cdUGVinculada = 9999 OR cc.cdUGVinculada = " & parCdUG & "))))", VB6Methods.CDate6("31/12/" & glbExercicio), loConsultaTabela, VB6Methods.CDate6("31/12/" & glbExercicio), False, True, False, False)
            ' Cleared before reading results, so an empty result leaves no account preselected.
            glbItemSelect = ""

            ' Only the first returned row is used for the preselection.
            If Not loConsultaTabela.EOF Then
                glbItemSelect = loConsultaTabela.FieldByName("cdContaContabil").AsString
            End If
            loConsultaTabela = Nothing
            objPlanoCtaSellenorAssunto = Nothing

            'Caso contrário, realiza a busca por Natureza de Receita
        Else

            'USADO PARA POSSIBILITAR O REAPROVEITAMENTO DO PONTEIRO, PARA APP SERVER
            If glbPlataforma <> 1 Then
                ' Platform 1 uses the movement database name with an empty connect string; any
                ' other platform uses the ODBC connect string and an empty name.
                glbNomeDatabase = ""
                glbConnect = glbDatabaseMvtoODBC.Connect
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If


            ' These globals describe the lookup grid: the titles, fields and widths are
            ' space-separated and line up by position, and cdReceita is the column handed back.
            glbTituloConsulta = "Receita"
            glbNomeTabela = "Receita QueryCatEconomica UnidadeGestora"
            glbCampo = "UG cdReceita cdNaturezaReceita dsNaturezaReceita"
            glbNomeColunas = "[U.G.] [Código] [Categoria] [Descrição]"
            glbRetorno = "cdReceita"
            glbTamanhoColunas = "7 7 18 40"

            glbSQL = "SELECT Receita.cdUnidadeGestora AS UG, cdReceita, "
            glbSQL = glbSQL & "PPANaturezaReceita.cdNaturezaReceita, "
            glbSQL = glbSQL & "NaturezaReceitaOcorrencia.dsnaturezaReceita "
            glbSQL = glbSQL & "FROM Receita "
            glbSQL = glbSQL & "INNER JOIN UnidadeGestora ON UnidadeGestora.cdUnidadeGestora = Receita.cdUnidadeGestora "
            glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceita AS PPANaturezaReceita ON PPANaturezaReceita.idNaturezaReceita = Receita.idNaturezaReceita "

            glbSQL = glbSQL & " INNER JOIN ("
            glbSQL = glbSQL & "SELECT PPANaturezaReceitaOcorrencia.* "
            glbSQL = glbSQL & "from "
            glbSQL = glbSQL & "    ( "
            ' For each revenue nature this picks the latest change dated in or before the exercise
            ' year; with changes in 2020 and 2024 and exercise 2023, the 2020 row is joined.
            glbSQL = glbSQL & "     SELECT tbSelecao.idNaturezaReceita, MAX(tbSelecao.dtAlteracao) as dtAlteracao "
            glbSQL = glbSQL & "     FROM " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS tbSelecao "
            glbSQL = glbSQL & "     WHERE YEAR(tbSelecao.dtAlteracao) <= " & glbExercicio
            glbSQL = glbSQL & "     GROUP BY tbSelecao.idNaturezaReceita "
            glbSQL = glbSQL & "    ) OcorrenciasExercicioAtual "
            glbSQL = glbSQL & "INNER JOIN " & glbPrefixoPPA & "PPA.dbo.PPANaturezaReceitaOcorrencia AS PPANaturezaReceitaOcorrencia ON "

            glbSQL = glbSQL & "           PPANaturezaReceitaOcorrencia.idNaturezaReceita = OcorrenciasExercicioAtual.idNaturezaReceita "
            glbSQL = glbSQL & "       AND PPANaturezaReceitaOcorrencia.dtAlteracao = OcorrenciasExercicioAtual.dtAlteracao"
            glbSQL = glbSQL & ") as NaturezaReceitaOcorrencia ON NaturezaReceitaOcorrencia.idNaturezaReceita = Receita.idNaturezaReceita "
            glbSQL = glbSQL & " WHERE Receita.cdUnidadeGestora = " & parCdUG

            ' An extra filter left in glbWhere by the caller is added with AND.
            If Trim(glbWhere) <> "" Then
                glbSQL = glbSQL & " AND " & glbWhere & " "
            End If


            glbSQL = glbSQL & " ORDER BY Receita.cdUnidadeGestora, cdNaturezaReceita"


            frmConsultaTabela.Width = 10000
        End If

        ' The revenue lookup is opened only here, after both branches, so type 1 never shows it.
        If parTipoContaRetencao <> 1 Then
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)
        End If

        ' Only these three entry systems reset the database name; for any other value it keeps
        ' what the branch above set.
        If SISTEMA_ENTRADA = "CPcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPC.MDB"
        ElseIf SISTEMA_ENTRADA = "STcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPT.MDB"
        ElseIf SISTEMA_ENTRADA = "ORcetil" Then
            glbNomeDatabase = glbCaminhoDiretorio + "\CPO.MDB"
            '   LIMPO O GLDWHERE PARA E EVITAR INTERFERENCIA JUNTO A OUTRA CONSULTA
        End If


        ' Cleared so the filter does not carry into a later lookup.
        glbWhere = ""
        VisualBasic6_Support.Screen6.MousePointer = vbNormal

        ' The result is True on every path, so it says nothing about whether anything was found or
        ' chosen.
        Return True

    End Function

End Module
