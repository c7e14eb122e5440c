' Builds one person's RRA monthly totals for the DIRF file and turns them into pipe-separated text
' lines. funMontaSQLTopicosRRA returns SQL that sums the thirteen monthly values of all of a
' person's contracts, one row per subtopic of topic 6. For months 1 to 12 that SQL takes a
' DIRFACERTO adjustment over the stored DIRF value when one exists. subGeraIdentificadorRRA reads
' one subtopic row from the glfSelecaoRRA dataset, whose VlTotalMesNN columns match that SQL's
' aliases, formats it after an identifier into glfLinhaBordero, and appends the line to the
' glfImpressaoRRA dataset. subGeraLinhasRRAArquivo then writes every buffered line to file number
' 1 and releases glfImpressaoRRA, so it has to run after all lines are generated.
Imports System.Convert
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeracaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Returns the SQL text only; nothing is executed here. glfAnoBase, glfNomeTabelaDirf and
    ''' parcdPessoa are concatenated straight into the text, so those fields must be set before the
    ''' call. The outer query keeps only rows of the given person with cdTopico = 6 and groups by
    ''' cdPessoa, cdTopico and cdSubTopico. Each subtopic therefore yields one row, whose
    ''' VlTotalMes01 to VlTotalMes13 are sums over all of that person's contracts.
    ''' </summary>
    Private Function funMontaSQLTopicosRRA(ByVal parcdPessoa As Integer) As String

        ' The contract list is the UNION of keys from DirfValor plus the base year and from
        ' DIRFACERTO of any year, with duplicates removed by UNION. The inner join to
        ' TabelaValidaDIRF supplies cdPessoa and drops keys with no match there. Because the
        ' adjustment lookups filter on dtAnoBase but this list does not, a contract known only
        ' from another year's adjustments still appears. Such a contract contributes 0 for months
        ' 1 to 12 unless glfNomeTabelaDirf holds values for it.
        Dim strSQL = ""
        ' Each month 1 to 12 repeats the same CASE, with only cdMes and the VlMesN column
        ' changing. If DIRFACERTO has a row for the contract key, the base year and that month,
        ' its vlDirfAcerto is used; otherwise VlMesN from glfNomeTabelaDirf is used, and COALESCE
        ' turns a missing row into 0. Month 13 has no adjustment lookup and comes only from
        ' glfNomeTabelaDirf. Example: a contract with VlMes3 = 500 and an adjustment of 450 for
        ' month 3 contributes 450 to VlTotalMes03.
        strSQL = strSQL _
                 & "SELECT " _
                & "  cdTopico, " _
                & "  cdSubTopico, " _
                & "  SUM(vlMes01) as VlTotalMes01," _
                & "  SUM(vlMes02) as VlTotalMes02," _
                & "  SUM(vlMes03) as VlTotalMes03," _
                & "  SUM(vlMes04) as VlTotalMes04," _
                & "  SUM(vlMes05) as VlTotalMes05," _
                & "  SUM(vlMes06) as VlTotalMes06," _
                & "  SUM(vlMes07) as VlTotalMes07," _
                & "  SUM(vlMes08) as VlTotalMes08," _
                & "  SUM(vlMes09) as VlTotalMes09," _
                & "  SUM(vlMes10) as VlTotalMes10," _
                & "  SUM(vlMes11) as VlTotalMes11," _
                & "  SUM(vlMes12) as VlTotalMes12," _
                & "  SUM(VlMes13) As VlTotalMes13 " _
                & "FROM " _
                & "( " _
                & "   select" _
                & "   tbContratos.CdMatricula," _
                & "   tbContratos.sqContrato," _
                & "   tbContratos.cdPessoa," _
                & "   tbContratos.cdTopico," _
                & "   tbContratos.cdSubTopico," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "           (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 1)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 1)" _
                & "        Else" _
                & "          (select top 1 VlMes1 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes01," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 2)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 2)" _
                & "        Else" _
                & "          (select top 1 VlMes2 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes02," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 3)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 3)" _
                & "        Else" _
                & "          (select top 1 VlMes3 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes03," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 4)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 4)" _
                & "        Else" _
                & "          (select top 1 VlMes4 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes04," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 5)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 5)" _
                & "        Else" _
                & "          (select top 1 VlMes5 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes05," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 6)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 6)" _
                & "        Else" _
                & "          (select top 1 VlMes6 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes06," _
                & "   COALESCE(" _
                & "   case when exists" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 7)" _
                & "        then" _
                & "          (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "          Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "          AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "          AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "          AND DIRFACERTO.cdMes = 7)" _
                & "        Else" _
                & "          (select top 1 VlMes7 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "          Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "          AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "          AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "          AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "        end, 0)" _
                & "   as VlMes07," _
                & "  COALESCE(" _
                & "  case when exists" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 8)" _
                & "       then" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 8)" _
                & "       Else" _
                & "         (select top 1 VlMes8 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "       end, 0)" _
                & "  as VlMes08," _
                & "  COALESCE(" _
                & "  case when exists" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 9)" _
                & "       then" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "          AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 9)" _
                & "       Else" _
                & "         (select top 1 VlMes9 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "       end, 0)" _
                & "  as VlMes09," _
                & "  COALESCE(" _
                & "  case when exists" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 10)" _
                & "       then" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 10)" _
                & "       Else" _
                & "         (select top 1 VlMes10 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "       end, 0)" _
                & "  as VlMes10," _
                & "  COALESCE(" _
                & "  case when exists" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 11)" _
                & "       then" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 11)" _
                & "       Else" _
                & "         (select top 1 VlMes11 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "       end, 0)" _
                & "  as VlMes11," _
                & "  COALESCE(" _
                & "  case when exists" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 12)" _
                & "       then" _
                & "         (select top 1 vlDirfAcerto FROM DIRFACERTO" _
                & "         Where DIRFACERTO.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DIRFACERTO.sqContrato = tbContratos.sqContrato" _
                & "         AND DIRFACERTO.cdTopico = tbContratos.cdTopico" _
                & "         AND DIRFACERTO.cdSubTopico = tbContratos.cdSubTopico" _
                & "         AND DIRFACERTO.dtAnoBase = " & glfAnoBase _
                & "         AND DIRFACERTO.cdMes = 12)" _
                & "       Else" _
                & "         (select top 1 VlMes12 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico)" _
                & "       end, 0)" _
                & "  as VlMes12," _
                & "  COALESCE(" _
                & "         (select top 1 VlMes13 FROM " & glfNomeTabelaDirf & " as DirfValor" _
                & "         Where DirfValor.cdMatricula = tbContratos.cdMatricula" _
                & "         AND DirfValor.sqContrato = tbContratos.sqContrato" _
                & "         AND DirfValor.cdTopico = tbContratos.cdTopico" _
                & "         AND DirfValor.cdSubTopico = tbContratos.cdSubTopico) , 0)" _
                & "  as VlMes13 " _
                & " From " _
                & "  (select tbSelecaoMatriculas.CdMatricula, tbSelecaoMatriculas.sqContrato, TabelaValidaDIRF.cdPessoa, tbSelecaoMatriculas.cdTopico, tbSelecaoMatriculas.cdSubTopico  from ( " _
                & "     (select DirfValor.cdMatricula as CdMatricula, DirfValor.sqContrato  as sqContrato, DirfValor.cdTopico, DirfValor.cdSubTopico from DirfValor" & glfAnoBase & " as DirfValor " _
                & "      Union" _
                & "      select DIRFACERTO.cdMatricula as CdMatricula, DIRFACERTO.sqContrato  as sqContrato, DIRFACERTO.cdTopico, DIRFACERTO.cdSubTopico from DIRFACERTO as DIRFACERTO) " _
                & "   ) tbSelecaoMatriculas " _
                & "   inner join TabelaValidaDIRF on TabelaValidaDIRF.cdMatricula = tbSelecaoMatriculas.cdMatricula and " _
                & "                                TabelaValidaDIRF.sqContrato = tbSelecaoMatriculas.sqContrato " _
                & "  )  tbContratos" _
                & " ) tbSelecaoTotaisPessoa " _
                & " WHERE cdPessoa = " & parcdPessoa _
                & " and cdTopico = 6 " _
                & " Group By " _
                & "  cdPessoa, " _
                & "  cdTopico, " _
                & "  cdSubTopico "

        ' When an adjustment row exists but its vlDirfAcerto is null, COALESCE yields 0 instead of
        ' falling back to the stored monthly value. TOP 1 reads a single matching row per lookup.
        Return strSQL

    End Function

    ''' <summary>
    ''' Builds and buffers one output line for a subtopic. parIdentificador starts the line and also
    ''' selects the format: "QTMESES" writes 12 fields scaled by 10, and any other identifier writes
    ''' 13 fields scaled by 100. Nothing is buffered when the subtopic is absent from glfSelecaoRRA
    ''' or all of its months are zero or negative. glfLinhaBordero is reassigned, not appended to,
    ''' so each line is independent of the previous call.
    ''' </summary>
    Private Sub subGeraIdentificadorRRA(ByVal parIdentificador As String, ByVal parCdSubTopico As Int32)

        Dim intCont As Int16
        ' Becomes True once any month holds a positive value; it decides whether a line is
        ' produced at all.
        Dim pblnPrimeiroValor As Boolean
        ' Declared with upper bound 13, so indexes 0 to 13 exist and months map directly to
        ' indexes 1 to 13.
        Dim ldblValor(13) As Decimal
        ' Number of month fields written: 12 for QTMESES, 13 otherwise.
        Dim maxMes As Byte


        Try
            ' Rewinds before searching, so each call starts from the first row whatever position
            ' an earlier call left.
            glfSelecaoRRA.MoveFirst()
            pblnPrimeiroValor = False

            ' If no row matches, the array keeps its default zeros and the flag stays False, so
            ' the method exits below without adding a line.
            If glfSelecaoRRA.Locate("cdSubtopico", parCdSubTopico) Then

                For intCont = 1 To UBound(ldblValor)
                    ' Column names are built as VlTotalMes01 to VlTotalMes13, matching the aliases
                    ' in funMontaSQLTopicosRRA; Format(intCont, "00") supplies the leading zero.
                    ldblValor(intCont) = glfSelecaoRRA.FieldByName("VlTotalMes" & Format(intCont, "00")).AsCurrency
                    ' All 13 months are read even after a positive one is found, because every
                    ' value is needed for the line.
                    If Not pblnPrimeiroValor Then
                        If ldblValor(intCont) > 0 Then
                            pblnPrimeiroValor = True
                        End If
                    End If
                Next
            End If

            ' Zero or negative totals alone never produce a line.
            If pblnPrimeiroValor = False Then
                Exit Sub
            End If

            Me.glfLinhaBordero = parIdentificador
            ' QTMESES writes only months 1 to 12; month 13 is still loaded into the array but not
            ' emitted.
            If parIdentificador = "QTMESES" Then
                maxMes = 12
            Else
                maxMes = UBound(ldblValor)
            End If
            For intCont = 1 To maxMes

                ' Every month gets a separator even when its value is skipped, so field positions
                ' stay fixed. A month with zero or a negative value leaves an empty field between
                ' two pipes.
                glfLinhaBordero &= "|"

                If ldblValor(intCont) > 0 Then

                    If parIdentificador <> "QTMESES" Then
                        ' Amounts are written in cents with no decimal separator, padded to at
                        ' least three digits: 1234.56 becomes 123456 and 0.5 becomes 050.
                        ' Convert.ToInt64 rounds to the nearest integer, and halfway values go to
                        ' the even one.
                        glfLinhaBordero &= (ToInt64(Decimal.Multiply(ldblValor(intCont), 100))).ToString("000")
                    Else
                        ' QTMESES values are scaled by 10 instead, keeping one decimal place: 3.5
                        ' becomes 035 and 12 becomes 120.
                        glfLinhaBordero &= (ToInt64(Decimal.Multiply(ldblValor(intCont), 10))).ToString("000")

                    End If


                End If

            Next


            ' Closing pipe after the last field. Example: identifier X with only month 1 = 100.50
            ' gives X|10050, then twelve empty fields and this closing pipe, 14 pipes in all.
            glfLinhaBordero &= "|"

            ' The line is added as a new record of glfImpressaoRRA. subGeraLinhasRRAArquivo later
            ' writes the records out in that dataset's order.
            glfImpressaoRRA.Insert()
            glfImpressaoRRA.FieldByName("dsLinha").AsString = glfLinhaBordero

        Catch ex As Exception
            ' Any exception, including one from glfSelecaoRRA or glfImpressaoRRA being Nothing, is
            ' passed to supTrataErro with the VB Err object and is not rethrown. A partly built
            ' glfLinhaBordero may remain in the field afterwards.
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes every buffered line, one per record, to file number 1 and then drops the
    ''' glfImpressaoRRA reference. This method neither opens nor closes the file, so file 1 has to
    ''' be opened before the call and closed after it. It has no Try block, unlike
    ''' subGeraIdentificadorRRA, so an error here reaches the caller.
    ''' </summary>
    Private Sub subGeraLinhasRRAArquivo()

        ' Starts from the first record, so all lines are written whatever cursor position the
        ' earlier inserts left.
        glfImpressaoRRA.MoveFirst()
        While Not glfImpressaoRRA.EOF

            ' Each dsLinha is written as a full line, in dataset order.
            VB6FileMethods.FilePrintLine6(1, glfImpressaoRRA.FieldByName("dsLinha").AsString)

            ' Advancing the cursor is what lets the loop reach EOF and end.
            glfImpressaoRRA.MoveNext()

        End While

        ' After this glfImpressaoRRA is Nothing. A later subGeraIdentificadorRRA call, or a second
        ' call here, fails until the field is given a new dataset.
        glfImpressaoRRA = Nothing
    End Sub

End Class
